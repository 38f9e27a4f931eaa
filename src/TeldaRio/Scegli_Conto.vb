' Lets the user pick an account for one row of a table whose name and Id come from the NomeTabella
' and N_riga controls, and can rebuild a per-machine working chart of accounts. On load the form
' fills the DCBItem list with accounts of project 101 and shows the row's Description; committing
' a choice writes the account id straight back to that row through Salvataggio. Command1 instead
' fills the tempConti table for this machine from project 101's accounts, the project type's
' budget table or the financier's account types, then opens the dettaglio_conti form. The class
' works through the shared sql variable, the connection cn and the rrcd recordsets, which it
' closes on exit.
Option Strict Off
Option Explicit On

Imports ADODB

Friend Class Scegli_Conto
    Inherits System.Windows.Forms.Form
    Dim valida As Boolean
    ''' <summary>
    ''' Account id picked in DCBItem; Load sets it to 0, and Salvataggio writes it to the row.
    ''' </summary>
    Dim C_Conto As Double

    ''' <summary>
    ''' Brackets a table name for SQL and doubles any ']' inside it, so "a]b" becomes "[a]]b]";
    ''' appending "" makes a Nothing name an empty string before Trim.
    ''' </summary>
    Private Function NomeOggetto(ByVal nome As String) As String
        Return "[" & Replace(Trim(nome & ""), "]", "]]") & "]"
    End Function

    ''' <summary>
    ''' Parses N_riga as a whole Long with the invariant culture and prints it back, so " 42 " gives
    ''' "42"; text that is not an integer throws instead of reaching the SQL.
    ''' </summary>
    Private Function IdRiga() As String
        Return Long.Parse(Trim(N_riga.Text), Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture).ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Sub Salvataggio()

        sql = "select "
        sql = sql & vbCrLf & " * from " & NomeOggetto(NomeTabella.Text)
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " Id = " & IdRiga()
        ' A keyset cursor with pessimistic locking makes the single row editable; Update saves it
        ' and Close frees the recordset for the other methods.
        rrcd1.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        rrcd1.Fields("IdConto").Value = Conto_Collegato(rrcd1.Fields("idgruppo").Value)
        ' ADO field names ignore case, so the assignment below replaces the one above. The stored
        ' account is the one chosen in the list.
        rrcd1.Fields("idconto").Value = C_Conto

        rrcd1.Update()
        rrcd1.Close()
    End Sub


    Private Sub DCBItem_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles DCBItem.SelectionChangeCommitted
        ' Nothing is selected when the commit carries no value, so nothing is saved.
        If DCBItem.SelectedValue Is Nothing Then Exit Sub
        C_Conto = DCBItem.SelectedValue
        DCBItem.Text = DCBItem.GetItemText(DCBItem.SelectedItem)

        ' The row is written only when IsNT does not flag the chosen id. Moving focus to Command4
        ' then fires its Enter handler, which closes the form.
        If Not IsNT(C_Conto) Then
            Salvataggio()
            Command4.Focus()
        End If
    End Sub

    Private Sub DCBItem_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCBItem.Enter
        ' Falls back to 0 so CaricaValore gets a numeric key to look up.
        If IsNT(C_Conto) Then C_Conto = 0
        ' Shows the current account as its nomeconto and contoreport joined by a space, then
        ' selects the whole text so typing replaces it.
        DCBItem.Text = CaricaValore("conti", "nomeconto + ' ' + contoreport", "idconto", C_Conto)
        With DCBItem
            DCBItem.Select(0, Len(DCBItem.Text))
        End With
    End Sub

    Private Sub DCBItem_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DCBItem.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = 13 Or KeyAscii = 9 Then
            If IsNT(C_Conto) Then
            Else
            End If
        End If
    End Sub


    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ' Fixes the project at 101, the same project whose accounts Load lists, before rebuilding
        ' the working table.
        Id_Progetto = 101
        Cursor = System.Windows.Forms.Cursors.AppStarting
        Aggiorna_piano_dei_conti()
        Cursor = System.Windows.Forms.Cursors.Default

    End Sub

    Private Sub Aggiorna_piano_dei_conti()
        Dim IdFinanziatoreProgetto As Integer
        Dim IdSedeProgetto As Double

        ' The table name ends in NomePc, so each machine gets its own copy. When it already exists
        ' the CREATE fails under Resume Next and the DELETE below empties it instead.
        sql = "CREATE TABLE [tempConti" & NomePc & "] ("
        sql = sql & vbCrLf & " [IdConto] int NULL,"
        sql = sql & vbCrLf & " [NumeroConto] nvarchar (80) NULL,"
        sql = sql & vbCrLf & " [NomeConto] nvarchar (100) NULL,"
        sql = sql & vbCrLf & " [IDTipoConto] int NULL,"
        sql = sql & vbCrLf & " [ContoReport] nvarchar (40) NULL,"
        sql = sql & vbCrLf & " [IdProgetto] int NULL,"
        sql = sql & vbCrLf & " [idGruppo] int NULL,"
        sql = sql & vbCrLf & " [IdChiave] nvarchar (50) NULL,"
        sql = sql & vbCrLf & " [Category] nvarchar (20) NULL,"
        sql = sql & vbCrLf & " [Number] nvarchar (20) NULL,"
        sql = sql & vbCrLf & " [Descrizione] nvarchar (100) NULL,"
        sql = sql & vbCrLf & " [IdSede] int NULL,"
        sql = sql & vbCrLf & " [IdNum] int NOT NULL identity(1,1),"
        sql = sql & vbCrLf & " [IdMacro] int NULL,"
        sql = sql & vbCrLf & " [idGruppi] nvarchar (80) NULL,"
        sql = sql & vbCrLf & " [idGruppoold] int NULL"
        sql = sql & vbCrLf & " ,[FirstBudget] numeric(19, 2) NULL"
        sql = sql & vbCrLf & " ,[Revisions] numeric(19, 2) NULL"
        sql = sql & vbCrLf & " )"


        On Error Resume Next

        EseguiSqlComm(sql)
        EseguiSqlComm("Delete  From tempConti" & NomePc)
        TblOutput = "tempConti" & NomePc

        ' Opening the bare table name gives an updatable recordset that the AddNew calls below
        ' append to.
        rrcd1.Open(TblOutput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        TblInput = "Select * from Progetti where Id = "
        TblInput = TblInput & Id_Progetto
        rrcd2.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        ' With no project row the sede and financier stay 0, and control drops to the fallback on
        ' account types.
        If rrcd2.EOF Then
            rrcd2.Close()
        Else
            rrcd2.MoveFirst()
            IdSedeProgetto = rrcd2.Fields("idsede").Value
            IdFinanziatoreProgetto = rrcd2.Fields("IdFinanziatore").Value
            rrcd2.Close()

            TblInput = "Select * from Conti where idprogetto = "
            TblInput = TblInput & Id_Progetto
            rrcd0.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If rrcd0.EOF Then
                rrcd0.Close()
            Else
                rrcd0.MoveFirst()
                ' Copies each of the project's accounts into the working table, stamped with the
                ' project's sede.
                Do While rrcd0.EOF = False
                    rrcd1.AddNew()
                    rrcd1.Fields("idsede").Value = IdSedeProgetto

                    rrcd1.Fields("idconto").Value = rrcd0.Fields("idconto").Value

                    rrcd1.Fields("numeroconto").Value = rrcd0.Fields("numeroconto").Value

                    ' Name and category are copied only when not empty, so those columns stay NULL
                    ' otherwise.
                    If rrcd0.Fields("nomeconto").Value <> "" Then
                        rrcd1.Fields("nomeconto").Value = rrcd0.Fields("nomeconto").Value
                    End If
                    rrcd1.Fields("IdTipoConto").Value = rrcd0.Fields("IdTipoConto").Value

                    rrcd1.Fields("ContoReport").Value = rrcd0.Fields("ContoReport").Value
                    rrcd1.Fields("IdMacro").Value = rrcd0.Fields("IdMacro").Value

                    rrcd1.Fields("idprogetto").Value = rrcd0.Fields("idprogetto").Value
                    rrcd1.Fields("idGruppo").Value = rrcd0.Fields("idGruppo").Value
                    rrcd1.Fields("idchiave").Value = rrcd0.Fields("idchiave").Value
                    If rrcd0.Fields("category").Value <> "" Then
                        rrcd1.Fields("category").Value = rrcd0.Fields("category").Value
                    End If
                    ' A missing number is stored as the text "0".
                    If Not IsNT(rrcd0.Fields("number").Value) Then
                        rrcd1.Fields("number").Value = rrcd0.Fields("number").Value
                    Else
                        rrcd1.Fields("number").Value = "0"
                    End If

                    If Not IsNT(rrcd0.Fields("descrizione").Value) Then
                        rrcd1.Fields("descrizione").Value = rrcd0.Fields("descrizione").Value
                    End If



                    rrcd1.Fields("FirstBudget").Value = rrcd0.Fields("FirstBudget").Value
                    rrcd1.Fields("Revisions").Value = rrcd0.Fields("Revisions").Value
                    rrcd1.Update()
                    rrcd0.MoveNext()
                Loop
            End If
            TblInput = "Select * from Progetti where Id = "
            TblInput = TblInput & Id_Progetto
            rrcd2.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If rrcd2.EOF Then
                rrcd2.Close()
            Else
                rrcd2.MoveFirst()
                On Error GoTo NoTabella
                ' The budget table is named from the project's Type, so a Type of "X" reads
                ' XConti. From here any error jumps to NoTabella.
                TblInput2 = rrcd2.Fields("Type").Value & "Conti"
                TblInput = "Select * from " & NomeOggetto(TblInput2) & " where seleziona <> 0 "
                rrcd20.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
                rrcd2.Close()
                If rrcd20.EOF Then
                    rrcd20.Close()
                Else
                    ' rrcd1 is reused below to look up each budget item by contoreport.
                    rrcd1.Close()
                    Do While rrcd20.EOF = False
                        If rrcd20.Fields("Seleziona").Value = False Then
                        Else
                            ' Quotes are doubled so a budget item such as O'Neil stays inside the
                            ' string literal.
                            TblOutput = "select * from tempConti" & NomePc & " where contoreport = '" & Replace(rrcd20.Fields("BudgetItem").Value & "", "'", "''") & "'"
                            rrcd1.Open(TblOutput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
                            ' A budget item is added only when no row already has it as
                            ' contoreport, so copied accounts and earlier items are never
                            ' duplicated.
                            If rrcd1.EOF Then
                                rrcd1.AddNew()
                                rrcd1.Fields("idsede").Value = IdSedeProgetto

                                rrcd1.Fields("category").Value = rrcd20.Fields("category").Value
                                If Not IsNT(rrcd20.Fields("number").Value) Then
                                    rrcd1.Fields("number").Value = rrcd20.Fields("number").Value
                                Else
                                    rrcd1.Fields("number").Value = "0"
                                End If

                                rrcd1.Fields("numeroconto").Value = rrcd20.Fields("BudgetItem").Value
                                rrcd1.Fields("ContoReport").Value = rrcd20.Fields("BudgetItem").Value
                                rrcd1.Fields("nomeconto").Value = rrcd20.Fields("Description").Value
                                rrcd1.Fields("descrizione").Value = rrcd20.Fields("Description").Value

                                rrcd1.Fields("IdTipoConto").Value = rrcd20.Fields("IdTipoConto").Value
                                rrcd1.Fields("idGruppo").Value = rrcd20.Fields("idGruppo").Value
                                rrcd1.Fields("idprogetto").Value = Id_Progetto
                                rrcd1.Update()

                            End If
                            rrcd1.Close()
                        End If
                        rrcd20.MoveNext()
                    Loop
                    ' When the type table supplied rows, the account-type fallback is skipped.
                    GoTo Vai
                End If
            End If
        End If
        On Error GoTo Vai
        ' Moving to the last row makes RecordCount reliable. The fallback below runs only when the
        ' working table is still empty.
        If Not rrcd1.EOF Then rrcd1.MoveLast()
        If rrcd1.RecordCount > 0 Then
        Else
            TblInput = "Select * from Tipi_di_conto where Tipi_di_conto.IdFinanziatore = "
            TblInput = TblInput & IdFinanziatoreProgetto
            rrcd21.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If rrcd21.EOF Then
                GoTo Vai
            Else
                rrcd21.MoveFirst()
                Do While rrcd21.EOF = False
                    rrcd1.AddNew()
                    ' Category and number are joined into category, so "B" and "3" give "B3";
                    ' numeroconto gets ".0" added, so "A1" gives "A1.0".
                    rrcd1.Fields("category").Value = rrcd21.Fields("category").Value & rrcd21.Fields("number").Value
                    rrcd1.Fields("number").Value = "0"
                    rrcd1.Fields("numeroconto").Value = rrcd21.Fields("BudgetItem").Value & ".0"
                    rrcd1.Fields("ContoReport").Value = rrcd21.Fields("BudgetItem").Value
                    rrcd1.Fields("nomeconto").Value = rrcd21.Fields("tipoconto").Value
                    rrcd1.Fields("descrizione").Value = rrcd21.Fields("tipoconto").Value

                    rrcd1.Fields("IdTipoConto").Value = rrcd21.Fields("IdTipoConto").Value
                    rrcd1.Fields("idprogetto").Value = Id_Progetto
                    rrcd1.Fields("idsede").Value = IdSedeProgetto
                    rrcd1.Update()
                    rrcd21.MoveNext()
                Loop
            End If


        End If
' Every path ends here: the recordsets are closed, dettaglio_conti is opened and this form is
' hidden rather than closed.
Vai:
        Close_rrcd()
        Cursor = System.Windows.Forms.Cursors.AppStarting
        LoadForm("dettaglio_conti", True)
        Me.Hide()
        Cursor = System.Windows.Forms.Cursors.Default
        Exit Sub
' Shows the error, such as a missing type table, then resumes at the statement after the one that
' failed.
NoTabella:
        MsgBox(Err.Description)
        Resume Next

    End Sub
    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Me.Close()

    End Sub
    Private Sub Command4_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Enter
        Me.Close()

    End Sub

    ''' <summary>
    ''' Resetting the choice first means a form opened again does not keep the last account.
    ''' </summary>
    Private Sub Scegli_Conto_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        C_Conto = 0
        On Error Resume Next
        ' Without both a row number and a table name there is no row to edit, so the form closes
        ' at once.
        If IsNT(N_riga.Text) Then
            Me.Close()
            Exit Sub
        End If
        If IsNT(NomeTabella.Text) Then
            Me.Close()
            Exit Sub
        End If


        sql = "Select "
        sql = sql & vbCrLf & " idconto,"
        sql = sql & vbCrLf & " nomeconto "
        sql = sql & vbCrLf & " from "
        sql = sql & vbCrLf & " conti "
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " idprogetto = 101 "
        ' Drops accounts whose idchiave ends in a dot and one to five zeros, so "3.00" is hidden
        ' while "3.01" stays.
        sql = sql & vbCrLf & " and not idchiave like '%.0' "
        sql = sql & vbCrLf & " and not idchiave like '%.00'"
        sql = sql & vbCrLf & " and not idchiave like '%.000'"
        sql = sql & vbCrLf & " and not idchiave like '%.0000'"
        sql = sql & vbCrLf & " and not idchiave like '%.00000'"
        sql = sql & vbCrLf & " order by nomeconto"
        CaricaCB(DCBItem, sql, "NomeConto", "idconto")

        On Error Resume Next
        sql = "select "
        sql = sql & vbCrLf & " * from " & NomeOggetto(NomeTabella.Text)
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " Id = " & IdRiga()
        ' Reads the edited row only to show its Description in Label2; S_NoRcd supplies the text
        ' when the Id matches no row.
        rrcd0.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rrcd0.EOF Then
            Label2.Text = rrcd0.Fields("Description").Value
        Else
            Label2.Text = S_NoRcd()
        End If
        rrcd0.Close()

    End Sub

    ''' <summary>
    ''' Closes any recordsets still open and hands control back through Back_Form, errors being
    ''' ignored.
    ''' </summary>
    Private Sub Scegli_Conto_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        Close_rrcd()
        Back_Form()
    End Sub
End Class
