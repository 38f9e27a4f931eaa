''' <summary>
''' Re-points the linked and pass-through tables of an Access database at an ODBC data source by
''' rewriting each table's connection property through ADOX over an ACE OLE DB connection. Each
''' routine opens its Access file, walks the catalog's tables, leaves alone any link whose current
''' string mentions npw_temp, and writes a new ODBC string built from ApriSql.Nome_Db. The main
''' routines also skip tables whose names are on a fixed list. RefreshLinks ends by calling
''' RefreshLinksPersonalizzate, so both files are relinked in one pass while FormRefreshLinks stays
''' on screen as progress. ApriSql.Stringa is shared scratch state that is overwritten throughout
''' and ends holding the last connection string handled.
''' </summary>
Module CollegaTabelleLinked
    ''' <summary>
    ''' Relinks the main database with a DSN=CogeETS string carrying credentials from Leggi_UID and
    ''' Leggi_PWD; unlike RefreshLinks it does not update the progress label or go on to the
    ''' temp-folder database.
    ''' </summary>
    Sub RefreshLinksNew()

        Dim catalog As ADOX.Catalog
        Dim con As ADODB.Connection
        Dim cn As String
        Dim Table As ADOX.Table

        ' Nothing is opened or shown when IsNt is true for the database name or the file path, so
        ' the form never appears in those cases.
        If IsNt(ApriSql.Nome_Db) Then
            Exit Sub
        End If
        If IsNt(VariabiliComuni.Percorso_db) Then
            Exit Sub
        End If

        ' Dir returns an empty string when no file matches the path, so a missing database file
        ' also ends the routine quietly.
        If Dir(VariabiliComuni.Percorso_db) = "" Then
            Exit Sub
        End If

        ' Refresh paints the form immediately so it is visible before the long-running loop below
        ' starts.
        FormRefreshLinks.Show()
        FormRefreshLinks.Refresh()

        catalog = New ADOX.Catalog
        cn = VariabiliComuni.Percorso_db
        con = New ADODB.Connection
        With con
            ' The ACE OLE DB provider opens the Access file directly; ADOX needs this open
            ' connection to enumerate and edit its tables.
            .ConnectionString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & VariabiliComuni.Percorso_db
        End With
        con.Open()

        ' Errors while attaching the catalog are ignored and execution continues with the next
        ' statement.
        On Error Resume Next
        catalog.ActiveConnection = con

        ' Stringa is set here but is overwritten by each relinked table's connection string inside
        ' the loop.
        ApriSql.Stringa = "CogeETS"

        ' From here any error jumps to L1, which resumes at the statement after the one that
        ' failed, so one table that cannot be relinked does not stop the loop.
        On Error GoTo L1
        If Not IsNt(catalog.Tables.Count) Then

            ' Reloads the table list from the database so the loop sees the catalog's current
            ' tables.
            catalog.Tables.Refresh()

            For Each Table In catalog.Tables
                With Table
                    ' ADOX reports LINK for linked tables and PASS-THROUGH for ODBC links; local
                    ' tables and views are left untouched.
                    If .Type = "LINK" Or Table.Type = "PASS-THROUGH" Then

                        ' Names are lowercased before comparison, so a match sends the table
                        ' straight to veri and its current link is kept; a table with none of
                        ' these names falls through to be relinked.
                        If LCase(.Name) = "dbo_fattura" Then
                            GoTo veri
                        ElseIf LCase(.Name) = "dbo_TotaliIva" Then
                            GoTo veri
                        ElseIf LCase(.Name) = "dbo_stampabolla" Then
                            GoTo veri
                        ElseIf LCase(.Name) = "dbo_chiusura" Then
                            GoTo veri
                        ElseIf LCase(.Name) = "dbo_utile" Then
                            GoTo veri
                        ElseIf LCase(.Name) = "dbo_stampabolla" Then
                            GoTo veri
                        ElseIf LCase(.Name) = "dbo_fattura" Then
                            GoTo veri

                        ElseIf LCase(.Name) = "dbo_ordine" Then
                            GoTo veri
                        ElseIf LCase(.Name) = "dbo_piedeordine" Then
                            GoTo veri

                        ElseIf LCase(.Name) = "dbo_bolla" Then
                            GoTo veri
                        ElseIf LCase(.Name) = "dbo_offerta" Then
                            GoTo veri

                        ElseIf LCase(.Name) = "dbo_piedebolla" Then
                            GoTo veri

                        ElseIf LCase(.Name) = "dbo_totaliiva" Then
                            GoTo veri

                        ElseIf LCase(.Name) = "dbo_scadenzefattura" Then
                            GoTo veri

                        ElseIf LCase(.Name) = "dbo_piedefattura" Then
                            GoTo veri

                        ElseIf LCase(.Name) = "dbo_stampabolla" Then
                            GoTo veri

                        ElseIf LCase(.Name) = "dbo_fattura" Then
                            GoTo veri

                        ElseIf LCase(.Name) = "dbo_TotaliIva" Then
                            GoTo veri
                        ElseIf LCase(.Name) = "dbo_stampabolla" Then
                            GoTo veri

                        ElseIf LCase(.Name) = "dbo_chiusura" Then
                            GoTo veri

                        ElseIf LCase(.Name) = "dbo_utile" Then
                            GoTo veri
                        ElseIf LCase(.Name) = "dbo_stampabolla" Then
                            GoTo veri

                        ElseIf LCase(.Name) = "dbo_fattura" Then
                            GoTo veri
                        ElseIf LCase(.Name) = "dbo_ordine" Then
                            GoTo veri

                        ElseIf LCase(.Name) = "dbo_piedeordine" Then
                            GoTo veri


                        ElseIf LCase(.Name) = "dbo_bolla" Then
                            GoTo veri

                        ElseIf LCase(.Name) = "dbo_piedebolla" Then
                            GoTo veri

                        ElseIf LCase(.Name) = "dbo_totaliiva" Then
                            GoTo veri

                        ElseIf LCase(.Name) = "dbo_scadenzefattura" Then
                            GoTo veri

                        ElseIf LCase(.Name) = "dbo_piedefattura" Then
                            GoTo veri

                        ElseIf LCase(.Name) = "dbo_stampabolla" Then
                            GoTo veri

                        ElseIf LCase(.Name) = "dbo_offerta" Then
                            GoTo veri

                        ElseIf LCase(.Name) = "dbo_piedeofferta" Then
                            GoTo veri

                        End If

                        ' Index 5 of the table's property collection is treated as its link
                        ' connection string; it is copied into the shared Stringa so it can be
                        ' tested.
                        ApriSql.Stringa = .Properties(5).Value
                        ' Like with asterisks matches npw_temp anywhere in the lowercased string,
                        ' so a link to a path containing NPW_Temp is also left as it is.
                        If LCase(ApriSql.Stringa) Like "*npw_temp*" Then
                            GoTo veri
                        End If

                        ' Writing the property rebuilds the link against the CogeETS DSN; with
                        ' Nome_Db set to Contabilita the string begins
                        ' ODBC;DATABASE=Contabilita;UID= followed by the Leggi_UID result.
                        .Properties(5).Value = "ODBC;DATABASE=" & ApriSql.Nome_Db & ";UID=" & Leggi_UID() & ";PWD=" & Leggi_PWD() & ";DSN=CogeETS"

                        ApriSql.Stringa = .Properties(5).Value
                        GoTo veri

' Every path through the loop body reaches this label, whether the table was skipped or relinked,
' so the property collection is reread in every case.
veri:
                        .Properties.Refresh()
                    End If
                End With
            Next Table
        End If
        catalog = Nothing
        con.Close()
        con = Nothing

        ' The progress form is closed only after the whole catalog has been walked.
        FormRefreshLinks.Close()

Exit Sub

' Resume Next returns to the statement after the failing one, so a failed relink leaves that
' table's property as it was and processing moves on.
L1:
        Resume Next

    End Sub
    ''' <summary>
    ''' Relinks the main database to the ETS_Odbc DSN with a trusted connection, shows each
    ''' processed table name on the progress form, and then relinks the temp-folder database through
    ''' RefreshLinksPersonalizzate.
    ''' </summary>
    Sub RefreshLinks()
        ' collega le tabelle
        Dim catalog As ADOX.Catalog
        Dim Db As String

        Dim Table As ADOX.Table

        Dim Uid As String
        Dim PWD As String

        If IsNt(ApriSql.Nome_Db) Then
            Exit Sub
        End If
        If IsNt(VariabiliComuni.Percorso_db) Then
            Exit Sub
        End If

        If Dir(VariabiliComuni.Percorso_db) = "" Then
            Exit Sub
        End If

        ' Errors are ignored from here on, including while the form is shown and the connection
        ' opened, so a failed Open still lets the routine continue.
        On Error Resume Next

        FormRefreshLinks.Show()
        FormRefreshLinks.Refresh()

        catalog = New ADOX.Catalog
        Table = New ADOX.Table

        Db = VariabiliComuni.Percorso_db
        Dim conn As ADODB.Connection = New ADODB.Connection()
        With conn
            .ConnectionString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & VariabiliComuni.Percorso_db & ";Persist Security Info=True"
        End With

        conn.Open()

        On Error Resume Next
        catalog.ActiveConnection = conn

        ApriSql.Stringa = "CogeETS"
        'collega

        On Error GoTo L1
        ' When IsNt is true for the table count nothing is relinked, but the connection is still
        ' closed and the temp-folder database is still processed.
        If Not IsNt(catalog.Tables.Count) Then

            catalog.Tables.Refresh()

            ' Credentials are read once before the loop rather than once per table.
            Uid = Leggi_UID()
            PWD = Leggi_PWD()

            For Each Table In catalog.Tables
                With Table
                    If .Type = "LINK" Or Table.Type = "PASS-THROUGH" Then

                        ' Same skip list as RefreshLinksNew: a matching lowercased name goes
                        ' straight to veri with its link unchanged.
                        If LCase(.Name) = "dbo_fattura" Then
                            GoTo veri
                        ElseIf LCase(.Name) = "dbo_TotaliIva" Then
                            GoTo veri
                        ElseIf LCase(.Name) = "dbo_stampabolla" Then
                            GoTo veri
                        ElseIf LCase(.Name) = "dbo_chiusura" Then
                            GoTo veri
                        ElseIf LCase(.Name) = "dbo_utile" Then
                            GoTo veri
                        ElseIf LCase(.Name) = "dbo_stampabolla" Then
                            GoTo veri
                        ElseIf LCase(.Name) = "dbo_fattura" Then
                            GoTo veri

                        ElseIf LCase(.Name) = "dbo_ordine" Then
                            GoTo veri
                        ElseIf LCase(.Name) = "dbo_piedeordine" Then
                            GoTo veri


                        ElseIf LCase(.Name) = "dbo_bolla" Then
                            GoTo veri
                        ElseIf LCase(.Name) = "dbo_offerta" Then
                            GoTo veri

                        ElseIf LCase(.Name) = "dbo_piedebolla" Then
                            GoTo veri

                        ElseIf LCase(.Name) = "dbo_totaliiva" Then
                            GoTo veri

                        ElseIf LCase(.Name) = "dbo_scadenzefattura" Then
                            GoTo veri

                        ElseIf LCase(.Name) = "dbo_piedefattura" Then
                            GoTo veri

                        ElseIf LCase(.Name) = "dbo_stampabolla" Then
                            GoTo veri

                        ElseIf LCase(.Name) = "dbo_fattura" Then
                            GoTo veri

                        ElseIf LCase(.Name) = "dbo_TotaliIva" Then
                            GoTo veri
                        ElseIf LCase(.Name) = "dbo_stampabolla" Then
                            GoTo veri

                        ElseIf LCase(.Name) = "dbo_chiusura" Then
                            GoTo veri

                        ElseIf LCase(.Name) = "dbo_utile" Then
                            GoTo veri
                        ElseIf LCase(.Name) = "dbo_stampabolla" Then
                            GoTo veri

                        ElseIf LCase(.Name) = "dbo_fattura" Then
                            GoTo veri
                        ElseIf LCase(.Name) = "dbo_ordine" Then
                            GoTo veri

                        ElseIf LCase(.Name) = "dbo_piedeordine" Then
                            GoTo veri


                        ElseIf LCase(.Name) = "dbo_bolla" Then
                            GoTo veri

                        ElseIf LCase(.Name) = "dbo_piedebolla" Then
                            GoTo veri

                        ElseIf LCase(.Name) = "dbo_totaliiva" Then
                            GoTo veri

                        ElseIf LCase(.Name) = "dbo_scadenzefattura" Then
                            GoTo veri

                        ElseIf LCase(.Name) = "dbo_piedefattura" Then
                            GoTo veri

                        ElseIf LCase(.Name) = "dbo_stampabolla" Then
                            GoTo veri

                        ElseIf LCase(.Name) = "dbo_offerta" Then
                            GoTo veri

                        ElseIf LCase(.Name) = "dbo_piedeofferta" Then
                            GoTo veri

                        End If

                        ApriSql.Stringa = .Properties(5).Value
                        If LCase(ApriSql.Stringa) Like "*npw_temp*" Then
                            GoTo veri
                        End If


                        ' Builds the new connection string in Stringa first, then assigns it;
                        ' Trusted_Connection=Yes authenticates with the Windows account instead of
                        ' a UID and PWD pair.
                        ApriSql.Stringa = "ODBC;DSN=ETS_Odbc;Description=ETS Database;Trusted_Connection=Yes;APP=Microsoft Office;DATABASE=" & ApriSql.Nome_Db & ""
                        .Properties(5).Value = ApriSql.Stringa

                        ' Reading the property back leaves Stringa holding the value as the
                        ' provider stored it.
                        ApriSql.Stringa = .Properties(5).Value
                        GoTo veri


veri:
                        .Properties.Refresh()

                        ' This replaces the L1 handler for the rest of the routine, so after the
                        ' first table reaches veri errors are simply ignored and L1 is no longer
                        ' used.
                        On Error Resume Next
                        ' Shows the table name without its dbo_ prefix in capitals, e.g.
                        ' dbo_fattura appears as FATTURA.
                        FormRefreshLinks.Label2.Text = UCase$(Replace(.Name, "dbo_", ""))
                        FormRefreshLinks.Label2.Refresh()

                    End If
                End With
            Next Table
        End If
        ' Only the connection is closed here; the catalog is released with the procedure's locals.
        conn.Close()


        ' The temp-folder database is relinked while the progress form is still open and showing
        ' table names.
        RefreshLinksPersonalizzate()


        FormRefreshLinks.Close()

        Exit Sub

L1:
        Resume Next

    End Sub

    ''' <summary>
    ''' Relinks Npw_personalizzate.mdb in the temp folder with the same CogeETS DSN and credentials
    ''' as RefreshLinksNew, applying no name-based skip list, only the npw_temp check.
    ''' </summary>
    Sub RefreshLinksPersonalizzate()
        Dim catalog As ADOX.Catalog
        Dim conn As ADODB.Connection
        Dim Db As String

        Dim Table As ADOX.Table

        catalog = New ADOX.Catalog

        Db = VariabiliComuni.NomeFolderTemp & "\Npw_personalizzate.mdb"
        ' Returns before opening anything when the file is absent, leaving the progress form as
        ' the caller set it.
        If Dir(Db) = "" Then Exit Sub

        conn = New ADODB.Connection
        With conn
            .ConnectionString = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & VariabiliComuni.NomeFolderTemp & "\Npw_personalizzate.mdb"
        End With
        conn.Open()

        On Error Resume Next
        catalog.ActiveConnection = conn

        ApriSql.Stringa = "CogeETS"
'collega
        On Error GoTo L1
        If Not IsNt(catalog.Tables.Count) Then

            catalog.Tables.Refresh()

            For Each Table In catalog.Tables
                With Table
                    If .Type = "LINK" Or Table.Type = "PASS-THROUGH" Then

                        ' Every linked table is considered here, dbo_ names included; only links
                        ' already pointing at npw_temp are kept.
                        ApriSql.Stringa = .Properties(5).Value
                        If LCase(ApriSql.Stringa) Like "*npw_temp*" Then
                            GoTo veri
                        End If

                        .Properties(5).Value = "ODBC;DATABASE=" & ApriSql.Nome_Db & ";UID=" & Leggi_UID() & ";PWD=" & Leggi_PWD() & ";DSN=CogeETS"

                        ApriSql.Stringa = .Properties(5).Value

                        GoTo veri


veri:
                        .Properties.Refresh()
                        ' As in RefreshLinks, once the first table reaches this point errors are
                        ' ignored rather than sent to L1.
                        On Error Resume Next
                        FormRefreshLinks.Label2.Text = UCase$(Replace(.Name, "dbo_", ""))
                        FormRefreshLinks.Label2.Refresh()

                    End If
                End With
            Next Table
        End If


        catalog = Nothing
        conn.Close()
        conn = Nothing


        ' Closes the shared progress form, including when called from RefreshLinks before that
        ' routine closes it itself.
        FormRefreshLinks.Close()

        Exit Sub

' Reached only for errors raised before the first table reaches veri; execution resumes after the
' failing statement.
L1:
        Resume Next


    End Sub

End Module
