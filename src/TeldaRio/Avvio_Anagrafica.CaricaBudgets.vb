' Creates the yearly budget rows in the conti table and hosts the project grid and navigation for
' this form. CaricaBudgets takes a year and walks the projects active in that year that have no
' conti rows for it. For each project it first hands each grouped account row to ScriviTitolo. It
' then inserts one conti row per missing IdGruppo, and finally normalises every conti row with
' set-based SQL. The Activated handler runs once per Ripeti cycle, filling the project combo and
' calling Ridimensiona to rebuild the grid. A click on the grid's Chiuso column writes to progetti
' and rebuilds the grid, restoring the scroll position and selected row through PosStart1 and
' PosDgv1.
#Region "Imports"
#End Region

Partial Class Avvio_Anagrafica
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Inside this method AnnoB is the Integer year parameter, so it hides the AnnoB textbox that
    ''' the key handlers below use. Errors go to ErrHandler, which reports them and resumes at the
    ''' next statement, so a failure inside the loops skips one step and processing carries on.
    ''' </summary>
    Private Sub CaricaBudgets(ByVal AnnoB As Integer)
        Dim rs0 As ADODB.Recordset
        Dim rs1 As ADODB.Recordset
        Dim rs2 As ADODB.Recordset
        ' The Double id is concatenated straight into the SQL text of every query below.
        Dim IdProgetto As Double
        Dim NumRiga As Integer
        Dim Nome As String
        Dim NomeMastro As String
        Dim IdTitolo As Long
        Dim Numero As Double
        ' d is the progress-bar step per record and z is the running bar value; both are reset for
        ' each recordset.
        Dim d As Double
        Dim z As Double


        On Error GoTo ErrHandler

        ' Picks projects whose start year is at or before AnnoB and whose IdDateProroga year is at
        ' or after it, and which have no conti row for that year. A project with a NULL
        ' IdDateProroga gets a NULL YEAR(), fails the comparison and is never picked.
        sql = "Select id from progetti "
        sql = sql & vbCrLf & "  where "

        sql = sql & vbCrLf & " ((YEAR(IdDateStart) < " & AnnoB & ") Or  (YEAR(IdDateStart) = " & AnnoB & ")) "
        sql = sql & vbCrLf & " And ((YEAR(IdDateProroga) > " & AnnoB & ") Or  (YEAR(IdDateProroga) = " & AnnoB & "))"

        sql = sql & vbCrLf & " AND NOT EXISTS (Select idprogetto from conti "
        sql = sql & vbCrLf & " WHERE ANNO = " & AnnoB & " and IdProgetto= progetti.id)"

        ' rs0 is assigned the shared rrcd3 object itself rather than a new recordset, and it is
        ' closed after the outer loop.
        rs0 = rrcd3
        rs0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        Do While rs0.EOF = False

            IdProgetto = rs0!Id

            ' Joins the project's area to its accounts, the ETS link and Gruppicoge. GROUP BY over
            ' every selected column collapses the duplicates the joins can produce, leaving one
            ' row per distinct combination.
            sql = " Select "
            sql = sql & vbCrLf & " Progetti.ID"
            sql = sql & vbCrLf & " , Progetti.IdAreaBil"

            sql = sql & vbCrLf & " , BilRendConti.IdGruppi_1"
            sql = sql & vbCrLf & " , BilRendConti.NomeConto_1"

            sql = sql & vbCrLf & " , Gruppicoge.Category"
            sql = sql & vbCrLf & " , Gruppicoge.Gruppi"
            sql = sql & vbCrLf & " , Gruppicoge.Number"
            sql = sql & vbCrLf & " , Gruppicoge.Sottogruppi"

            sql = sql & vbCrLf & " From Progetti "
            sql = sql & vbCrLf & " INNER Join BilRendConti On Progetti.IdAreaBil = BilRendConti.IdAreaBil "
            sql = sql & vbCrLf & " INNER Join BilancioRiclETSConn On BilRendConti.IdEcon = BilancioRiclETSConn.IdEcon "
            sql = sql & vbCrLf & " INNER Join Gruppicoge On BilancioRiclETSConn.Id = Gruppicoge.IDBilETS"
            sql = sql & vbCrLf & " where Progetti.IdAreaBil = BilRendConti.idareabil"
            sql = sql & vbCrLf & " and Progetti.id = " & IdProgetto

            sql = sql & vbCrLf & " Group By "
            sql = sql & vbCrLf & " Progetti.ID"
            sql = sql & vbCrLf & " , Progetti.IdAreaBil"

            sql = sql & vbCrLf & " , BilRendConti.IdGruppi_1"
            sql = sql & vbCrLf & " , BilRendConti.NomeConto_1"

            sql = sql & vbCrLf & " , Gruppicoge.Category"
            sql = sql & vbCrLf & " , Gruppicoge.Gruppi"
            sql = sql & vbCrLf & " , Gruppicoge.Number"
            sql = sql & vbCrLf & " , Gruppicoge.Sottogruppi"

            rs1 = rrcd0
            rs1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            ' MoveLast makes RecordCount reliable on this cursor before the bar step is computed.
            ' For example, a Maximum of 100 and 4 rows gives d = 25, and z then runs 25, 50, 75,
            ' 100.
            If rs1.EOF = False Then
                ProgressBar1.Visible = True
                rs1.MoveLast()
                d = ProgressBar1.Maximum / rs1.RecordCount
                z = 0
                rs1.MoveFirst()
            End If

            Do While rs1.EOF = False

                Nome = ""

                ' ScriviTitolo receives the recordset positioned on the current row, so it must
                ' run before MoveNext.
                ScriviTitolo(IdProgetto, rs1)

                ' Wraps the bar back to zero rather than exceeding Maximum, which setting Value
                ' above Maximum would reject.
                If z + d > ProgressBar1.Maximum Then
                    z = 0
                End If

                z = z + d
                ProgressBar1.Value = z

                rs1.MoveNext()

            Loop
            rs1.Close()

            rs1 = Nothing

            '        Riporto l'identificazione del Budgets

            rs2 = rrcd0

            ' Same joins as above, but keeps only the Gruppicoge groups with no conti row for this
            ' project and year, giving one row per missing IdGruppo.
            sql = "Select Progetti.ID"
            sql = sql & vbCrLf & ", Progetti.IdAreaBil"

            sql = sql & vbCrLf & ", BilRendConti.IdGruppi_1"
            sql = sql & vbCrLf & ", BilRendConti.NomeConto_1"

            sql = sql & vbCrLf & ", Gruppicoge.IdGruppo"
            sql = sql & vbCrLf & ", Gruppicoge.IdMacro"
            sql = sql & vbCrLf & ", Gruppicoge.number1"
            sql = sql & vbCrLf & ", Gruppicoge.BudgetItem"
            sql = sql & vbCrLf & ", Gruppicoge.Dettagli"
            sql = sql & vbCrLf & " From Progetti "

            sql = sql & vbCrLf & " INNER Join BilRendConti ON Progetti.IdAreaBil = BilRendConti.IdAreaBil "

            sql = sql & vbCrLf & " INNER Join BilancioRiclETSConn ON BilRendConti.IdEcon = BilancioRiclETSConn.IdEcon "

            sql = sql & vbCrLf & " INNER Join Gruppicoge ON BilancioRiclETSConn.Id = Gruppicoge.IDBilETS"

            sql = sql & vbCrLf & " where not exists (Select idgruppo from conti where idgruppo = gruppicoge.idgruppo"
            sql = sql & vbCrLf & " and idprogetto = Progetti.id "
            sql = sql & vbCrLf & " and anno = " & AnnoB
            sql = sql & vbCrLf & " )"
            sql = sql & vbCrLf & " and Progetti.id = " & IdProgetto


            sql = sql & vbCrLf & " And Progetti.IdAreaBil = BilRendConti.idareabil"

            sql = sql & vbCrLf & " Group By "
            sql = sql & vbCrLf & " Progetti.ID"
            sql = sql & vbCrLf & ", BilRendConti.IdGruppi_1"
            sql = sql & vbCrLf & ", BilRendConti.NomeConto_1"
            sql = sql & vbCrLf & ", Progetti.IdAreaBil"

            sql = sql & vbCrLf & ", Gruppicoge.IdGruppo"
            sql = sql & vbCrLf & ", Gruppicoge.IdMacro"
            sql = sql & vbCrLf & ", Gruppicoge.number1"

            sql = sql & vbCrLf & ", Gruppicoge.Dettagli"
            sql = sql & vbCrLf & ", Gruppicoge.BudgetItem"

            rs2.Open(sql, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

            If rs2.EOF = False Then
                ProgressBar1.Visible = True
                rs2.MoveLast()
                d = ProgressBar1.Maximum / rs2.RecordCount
                z = 0
                rs2.MoveFirst()
            End If

            Do While rs2.EOF = False

                ' Looks up the conti row for this group, project and year. Because the query above
                ' excluded existing ones, it is normally empty and AddNew is used; if a row is
                ' found, its fields are overwritten instead.
                sql = "select * from conti where idgruppo =" & rs2!IdGruppo
                sql = sql & vbCrLf & " and idprogetto = " & IdProgetto
                sql = sql & vbCrLf & " and anno = " & AnnoB

                rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

                If rrcd1.EOF Then
                    rrcd1.AddNew()
                End If

                rrcd1.Fields("nomeconto").Value = rs2!Dettagli
                rrcd1.Fields("ContoReport").Value = rs2!BudgetItem
                rrcd1.Fields("idprogetto").Value = IdProgetto
                rrcd1.Fields("Anno").Value = AnnoB
                rrcd1.Fields("IdGruppo").Value = rs2!IdGruppo
                ' The category is the leading NumRiga - 1 characters of BudgetItem. For example,
                ' if Mastro_lungo returns 2 and Conto_lungo returns 3, NumRiga is 7 and the first
                ' 6 characters are kept.
                NumRiga = Mastro_lungo() + Conto_lungo() + 2
                NomeMastro = Strings.Left(rs2!BudgetItem, NumRiga - 1)
                rrcd1.Fields("category").Value = Strings.Left(rs2!BudgetItem, NumRiga - 1)
                'Ricerco il progetto
                IdTitolo = F_IdTitolo(IdProgetto, NomeMastro)
                rrcd1.Fields("IdTitolo").Value = IdTitolo

                Numero = rs2!Number1
                ' CLng rounds Number1 to a whole number (halves go to the even value) before
                ' FormatIntZero formats it with the SConto_lungo width and "0". The result passes
                ' through the shared ApriSql.Stringa.
                ApriSql.Stringa = FormatIntZero(CLng(Numero), SConto_lungo(), "0")

                rrcd1.Fields("number").Value = ApriSql.Stringa
                rrcd1.Fields("Idmacro").Value = rs2!IdMacro
                rrcd1.Fields("IdGruppi").Value = rs2.Fields("IdGruppi_1").Value


                ' The first Update stores the row so that idnum can be read from it for idconto.
                rrcd1.Update()

                ' For example, idnum 57 and Id_sedeglobale 3 give idconto 57003; the site value
                ' fits in the last three digits only while it is below 1000.
                rrcd1.Fields("idconto").Value = rrcd1.Fields("idnum").Value * 1000 + Id_sedeglobale

                ' A second Update is needed to save idconto on the row already written.
                rrcd1.Update()


                rrcd1.Close()


                If z + d > ProgressBar1.Maximum Then
                    z = 0
                End If

                z = z + d
                ProgressBar1.Value = z

                rs2.MoveNext()

            Loop
            rs2.Close()
            rs2 = Nothing
            ' Moves to the next project; rs2 is rebuilt from rrcd0 on the next pass.
            rs0.MoveNext()
        Loop
        rs0.Close()
        rs0 = Nothing
        ProgressBar1.Visible = False
        ProgressBar1.Visible = False

        ' These statements run over every conti row of every year, not only the rows added above.
        ' They refresh the names and report items from Gruppicoge, then delete rows whose IdGruppo
        ' no longer exists there.
        sql = "update conti set nomeconto = (select dettagli from gruppicoge where idgruppo = conti.idgruppo)"
        cn.Execute(sql)

        sql = "update conti set contoreport = (select BudgetItem from gruppicoge where idgruppo = conti.idgruppo)"

        cn.Execute(sql)

        sql = "delete from conti where not exists (Select idgruppo from gruppicoge where idgruppo=Conti.idgruppo)"
        cn.Execute(sql)

        ' Replaces NULLs with 0 in the amount and flag columns so rows inserted above hold
        ' numbers.
        sql = "update conti set FirstBudget=0 where FirstBudget is NULL"
        cn.Execute(sql)

        sql = "update conti set Revisions=0 where Revisions is NULL"
        cn.Execute(sql)

        sql = "update conti set BudgetEuro=0 where BudgetEuro is NULL"
        cn.Execute(sql)

        sql = "update conti set SpesoEuro=0 where SpesoEuro is NULL"
        cn.Execute(sql)

        sql = "update conti set Seleziona=0 where Seleziona is NULL"
        cn.Execute(sql)
        ' Covers the twelve monthly column pairs Budget1..Budget12 and Speso1..Speso12.
        For i = 1 To 12
            sql = "update conti set Budget" & i & "=0 where Budget" & i & " Is NULL"
            cn.Execute(sql)
            sql = "update conti set Speso" & i & "=0 where Speso" & i & " Is NULL"
            cn.Execute(sql)
        Next i

        Exit Sub
' Resume Next continues at the statement after the one that failed, even inside the loops, once
' the message has been shown.
ErrHandler:
        MsgBox(Err.Description)
        Resume Next

    End Sub

    ''' <summary>
    ''' Selects the whole text on entry so typing replaces the year.
    ''' </summary>
    Private Sub AnnoB_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AnnoB.Enter
        With AnnoB
            .Select(0, Len(.Text))
        End With

    End Sub
    ''' <summary>
    ''' Enter (13) or Tab (9) turns an IsNt value into "0" and moves focus to Button8. KeyAscii is
    ''' never changed here, so every key still reaches the textbox.
    ''' </summary>
    Private Sub AnnoB_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles AnnoB.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            If IsNt(AnnoB.Text) Then AnnoB.Text = "0"
            Button8.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same whole-text selection as AnnoB_Enter.
    ''' </summary>
    Private Sub AnnoC_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AnnoC.Enter
        With AnnoC
            .Select(0, Len(.Text))
        End With

    End Sub
    ''' <summary>
    ''' Same Enter/Tab handling as AnnoB_KeyPress, applied to AnnoC.
    ''' </summary>
    Private Sub AnnoC_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles AnnoC.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            If IsNt(AnnoC.Text) Then AnnoC.Text = "0"
            Button8.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Activated fires whenever the form regains focus. The Ripeti flag, cleared at the end, limits
    ''' the body to one run until Ripeti is set again.
    ''' </summary>
    Private Sub Avvio_Anagrafica_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        On Error Resume Next
        If Ripeti = False Then
            Exit Sub
        End If
        Id_origine = 0

        ' A user with AB_Disabilita set is told they lack authorisation and the form closes before
        ' any data is loaded.
        If AB_Disabilita Then
            MsgBox(S_NonAutorizzato)
            Me.Close()
            Exit Sub
        End If

        CaricaProgettiL()
        DcProg1.Text = ""
        'Cerco il valore
        If Not IsNt(Id_Progetto) Then
            DcProg1.Text = CaricaValore("progetti", "titolobreve", "id", Id_Progetto)
        End If
        Ridimensiona()
        Ripeti = False
    End Sub
    ''' <summary>
    ''' Rebuilds the grid from every project, closed ones included. The LEFT JOIN keeps projects
    ''' that have no area; their Area is NULL because the + concatenation yields NULL when either
    ''' side is NULL.
    ''' </summary>
    Private Sub Ridimensiona()
        On Error Resume Next
        StringaExportDataGrid1 = "SELECT "
        StringaExportDataGrid1 = StringaExportDataGrid1 & " ID "
        StringaExportDataGrid1 = StringaExportDataGrid1 & ", TitoloBreve as Progetto"
        StringaExportDataGrid1 = StringaExportDataGrid1 & ", iddatestart"
        StringaExportDataGrid1 = StringaExportDataGrid1 & ", iddateend "
        StringaExportDataGrid1 = StringaExportDataGrid1 & ", IdDateProroga"
        ' Casting Chiuso to Bit gives a Boolean column, which the grid shows as a check box.
        StringaExportDataGrid1 = StringaExportDataGrid1 & ", Cast(( Chiuso  ) as Bit) as Chiuso"
        StringaExportDataGrid1 = StringaExportDataGrid1 & ",  AB.Capitolo + ') ' + AB.DescrArea AS Area   "
        StringaExportDataGrid1 = StringaExportDataGrid1 & " From "
        StringaExportDataGrid1 = StringaExportDataGrid1 & " progetti "
        StringaExportDataGrid1 = StringaExportDataGrid1 & " Left Join BilancioAreeAttETS AB on progetti.IdAreaBil = AB.IdArea"

        StringaExportDataGrid1 = StringaExportDataGrid1 & " ORDER BY Id"

        ' Apri_Cs has to run before cs.CreateCommand below; cs is closed again once the table is
        ' loaded and bound.
        Apri_Cs()

        Dim tabella As New DataTable
        Dim BSource As BindingSource
        Dim col As DataGridViewColumn

        On Error GoTo ErrHandler


        Command = cs.CreateCommand
        Command.CommandText = StringaExportDataGrid1
        StringaExportDataGrid1 = Command.CommandText
        tabella.Clear()

        tabella.Load(Command.ExecuteReader())
        Command.Dispose()

        DataGrid1.InitializeLifetimeService()
        BSource = New BindingSource(tabella, Nothing)

        DataGrid1.ReadOnly = False
        DataGrid1.DataSource = BSource
        ' Each column header is wrapped in an auto-filter header cell, and the cell font is set in
        ' pixels.
        If DataGrid1.DataSource IsNot Nothing Then
            For Each col In DataGrid1.Columns
                col.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(col.HeaderCell)
                col.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", CSng(10.2), GraphicsUnit.Pixel)
            Next
        End If

        DataGrid1.RowTemplate.Height = 19

        cs.Close()
        DataGrid1.Refresh()

        DataGrid1.ReadOnly = True


        ' These widths follow the query's column order: ID, Progetto, the three dates, Chiuso and
        ' Area.
        DataGrid1.Columns(0).Width = 45
        DataGrid1.Columns(1).Width = 200
        DataGrid1.Columns(2).Width = 80
        DataGrid1.Columns(3).Width = 80
        DataGrid1.Columns(4).Width = 80
        DataGrid1.Columns(5).Width = 70
        DataGrid1.Columns(6).Width = 195

        ' Restores the scroll position and selected row saved by the click handler. Resume Next
        ' ignores an index that no longer exists after the reload.
        On Error Resume Next
        DataGrid1.Rows(0).Selected = False
        If Not IsNt(PosDgv1) Then
            DataGrid1.FirstDisplayedScrollingRowIndex = PosStart1
            DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid1.Rows(0).Selected = False
            DataGrid1.Rows(PosDgv1).Selected = True
        End If

        Exit Sub

ErrHandler:
        Resume Next

    End Sub


    Private Sub CaricaProgettiL()
        ' Only open projects (Chiuso 0 or NULL) are offered, sorted by title.
        sql = "Select id,titolobreve from progetti  where (chiuso=0 or chiuso is null ) order by titolobreve"

        On Error Resume Next
        CaricaCB(DcProg1, sql, "titolobreve", "ID")

    End Sub

    ''' <summary>
    ''' Header clicks (RowIndex below 0) and the row with id 101 are ignored. The id is read from
    ''' CurrentRow rather than e.RowIndex.
    ''' </summary>
    Private Sub DataGrid1_CellMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGrid1.CellMouseClick
        Dim Chiuso As Integer
        Dim Campo As String

        On Error Resume Next

        If IsNt(DataGrid1.Rows.Count) Then
            Exit Sub
        End If
        If e.RowIndex < 0 Then Exit Sub
        If DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("id").Value = 101 Then
            Exit Sub
        End If
        Campo = DataGrid1.Columns(e.ColumnIndex).Name

        Select Case Campo
            Case "Chiuso"
                ' Saves the scroll and row position before the update so that Ridimensiona can
                ' restore them after rebuilding the grid.
                Chiuso = ControllaCheckCell(DataGrid1, e.ColumnIndex)
                PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
                PosDgv1 = DataGrid1.CurrentRow.Index

                sql = "update progetti set Chiuso = " & Chiuso
                sql = sql & vbCrLf & " where id = " & DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("id").Value

                EseguiSqlComm(sql)

                On Error Resume Next
                Ridimensiona()

            Case Else
                Exit Sub


        End Select

    End Sub


    Private Sub Command18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command18.Click

        ' Requires AB_Inserisci. It opens the named form and hides this one, with a busy cursor
        ' shown meanwhile.
        If AB_Inserisci = False Then
            MsgBox(S_NonAutorizzato)
            Exit Sub
        End If

        Me.Cursor = Cursors.AppStarting
        LoadForm("frmBrowserUic", True)
        Me.Hide()
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        ' Same AB_Inserisci check before opening the CSV import form.
        If AB_Inserisci = False Then
            MsgBox(S_NonAutorizzato)
            Exit Sub
        End If

        LoadForm("cambiUicImportaCsv", True)

        Me.Hide()

    End Sub


    ''' <summary>
    ''' Unlike the two handlers above, this one and those below open their forms with no permission
    ''' check.
    ''' </summary>
    Private Sub Command31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command31.Click

        LoadForm("cambiUic", True)
        Me.Hide()

    End Sub

    Private Sub Command29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command29.Click

        LoadForm("cambiUicInterroga", True)

        Me.Hide()

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        LoadForm("BaseTabellaContiUtili", True)
        Me.Hide()

    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click

        LoadForm("BaseTabellaContiUtiliIva", True)
        Me.Hide()

    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click

        LoadForm("BaseTabellaContiUtiliFatture", True)
        Me.Hide()

    End Sub

End Class
