' Keeps a table of purchase-procedure checks. The user picks a project, account, asset type,
' currency and procedure, enters a date, description, price and quantity, and saves one row at a
' time into controlloproceduraacquisti, while the grid below lists the saved rows and can be
' exported to an Excel sheet. The chosen ids live in the C_ fields: the combo handlers set them,
' Salvataggio writes them, DataGrid1_DoubleClick reloads them from a grid row and Azzera clears
' them. Price times quantity gives the amount, which is copied unchanged as the euro amount when
' the currency id is 1001 and otherwise converted by Cambio. Enter and Tab move focus along a
' fixed chain: project, description, date, account, type, currency, price, quantity, euro amount,
' procedure, then the save button.
Option Strict Off
Option Explicit On

Imports ADODB
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop

Friend Class ControlloProceduraAcquisto
    Inherits System.Windows.Forms.Form

    Dim C_Stato As Double
    ''' <summary>
    ''' Scroll offset and current row index, taken in Command2_Click before the grid is reloaded;
    ''' Ridimensiona uses them to put the view back where it was.
    ''' </summary>
    Dim PosDgv1 As Integer, PosStart1 As Integer
    ''' <summary>
    ''' Holds the SQL text of the last grid query built by Ridimensiona.
    ''' </summary>
    Private StringaExportDataGrid1 As String
    ''' <summary>
    ''' Ids of the current choices. C_Riga is the IdNum of the row being edited, set by a grid
    ''' double-click; Salvataggio updates that row when it is set and appends a new row otherwise.
    ''' </summary>
    Dim C_Progetto, C_Conto, C_Valuta, C_Procedura, C_Riga, C_TipoAcq As Double
    Dim StatusStrip1 As New System.Windows.Forms.StatusStrip()
    Dim FilterStatusLabel As New System.Windows.Forms.ToolStripStatusLabel()
    Private WithEvents ShowAllLabel As New System.Windows.Forms.ToolStripStatusLabel("Show &All")

    ''' <summary>
    ''' Opens the row by IdNum with a keyset cursor and a pessimistic lock so it can be edited in
    ''' place; for a new entry the same query is opened and AddNew appends a row instead. rs refers
    ''' to the same recordset object as rrcd1, so the error handler in Command2_Click can still
    ''' cancel and close it if Update fails; setting rs to Nothing at the end only drops the local
    ''' reference.
    ''' </summary>
    Private Sub Salvataggio()
        Dim rs As ADODB.Recordset = rrcd1
        If IsNt(C_Riga) = False Then
            sql = "select * from controlloproceduraacquisti where IdNum = " & C_Riga
            rs.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        Else
            sql = "select * from controlloproceduraacquisti where IdNum = " & C_Riga
            rs.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            ' The new row is added to the recordset opened by the IdNum query; its IdNum is not
            ' set here.
            rs.AddNew()
        End If
        ' With errors ignored, a field that cannot take its value is skipped silently. The
        ' remaining fields are still written; a failed Update is raised to the caller.
        On Error Resume Next
        rs.Fields("DutyDate").Value = DutyDate.Text
        rs.Fields("idprogetto").Value = C_Progetto
        rs.Fields("idconto").Value = C_Conto
        ' IdGruppo is derived from the account through Conto_Collegato. Ridimensiona inner-joins
        ' gruppicoge on this column, so a row whose group has no match there is saved but does not
        ' appear in the grid.
        rs.Fields("IdGruppo").Value = Conto_Collegato(C_Conto)
        ' The supplier id is always stored as 0.
        rs.Fields("idFornitore").Value = 0
        rs.Fields("idProcedura").Value = C_Procedura
        rs.Fields("Descrizione").Value = Descrizione.Text
        rs.Fields("IdValuta").Value = C_Valuta
        rs.Fields("Prezzo").Value = Prezzo.Text
        rs.Fields("Quantita").Value = Quantita.Text
        rs.Fields("Amount").Value = Importo.Text
        rs.Fields("Amounteuro").Value = Euro.Text
        On Error GoTo 0
        rs.Update()
        rs.Close()
        rs = Nothing
    End Sub

    ''' <summary>
    ''' Clears the entry fields for a new row. C_Progetto, C_Procedura and C_TipoAcq are left as
    ''' they are, so the next entry keeps the same project, procedure and type. The project and
    ''' currency combos are then reloaded so that their text matches the current ids.
    ''' </summary>
    Private Sub Azzera()
        C_Riga = 0
        DutyDate.Text = ""
        C_Conto = 0
        Descrizione.Text = ""
        C_Valuta = 0
        Prezzo.Text = 0
        Quantita.Text = 0
        Importo.Text = 0
        Euro.Text = 0
        CaricaDcProgettiL()
        CaricaDcValute()
    End Sub

    ''' <summary>
    ''' Save button. Each required value is checked in turn and focus goes to the first one that is
    ''' missing or not numeric, so each click points out only one problem.
    ''' </summary>
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        If IsNt(Descrizione.Text) Then
            Descrizione.Focus()
            Exit Sub
        End If
        If IsNt(C_Valuta) Then
            DCValute.Focus()
            Exit Sub
        End If
        If IsNt(Prezzo.Text) Or Not IsNumeric(Prezzo.Text) Then
            Prezzo.Focus()
            Exit Sub
        End If
        If IsNt(Quantita.Text) Or Not IsNumeric(Quantita.Text) Then
            Quantita.Focus()
            Exit Sub
        End If
        If IsNt(C_Progetto) Then
            DcProgettoL.Focus()
            Exit Sub
        End If
        If IsNt(C_Conto) Then
            DCBItem.Focus()
            Exit Sub
        End If
        ' The amount and euro amount are recomputed here instead of being taken from the text
        ' boxes, so the saved Amount matches price times quantity. For example, price 12.5 and
        ' quantity 4 give 50.00, and with currency 1001 the euro amount is also 50.00.
        Dim Euroapp As Decimal
        Euroapp = CDec((CDbl(Prezzo.Text) + 0) * (CDbl(Quantita.Text) + 0))
        Importo.Text = FormatNumber(Euroapp, 2, TriState.False, TriState.UseDefault, TriState.UseDefault)
        If C_Valuta = 1001 Then
            Euro.Text = FormatNumber(Euroapp, 2, TriState.False, TriState.UseDefault, TriState.UseDefault)
        Else
            ' Any other currency goes through Cambio, which reads Importo.Text, so Importo must be
            ' filled before this call.
            Euro.Text = FormatNumber(Cambio(), 2, TriState.False, TriState.UseDefault, TriState.UseDefault)
        End If
        ' A failed save shows its message and stops before the grid is reloaded. After the save,
        ' errors are ignored.
        On Error GoTo ErroreSalvataggio
        Salvataggio()
        On Error Resume Next
        ' The scroll offset and current row are stored so that Ridimensiona can restore them after
        ' it replaces the grid's data source; with no current row the error is ignored and the old
        ' position stays.
        PosStart1 = CInt(DataGrid1.FirstDisplayedScrollingRowIndex)
        PosDgv1 = CInt(DataGrid1.CurrentRow.Index)
        Ridimensiona()
        Exit Sub
' Reached only when Salvataggio raises. If the recordset is still open, a pending new row or edit
' is cancelled and the recordset is closed, so the next save can open rrcd1 again.
ErroreSalvataggio:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        If rrcd1.State <> ADODB.ObjectStateEnum.adStateClosed Then
            If rrcd1.EditMode <> ADODB.EditModeEnum.adEditNone Then rrcd1.CancelUpdate()
            rrcd1.Close()
        End If
    End Sub

    ''' <summary>
    ''' New button: drops the link to the edited row so the next save appends instead of updating.
    ''' </summary>
    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        C_Riga = 0
        Azzera()
    End Sub

    ''' <summary>
    ''' Exports the grid through the clipboard. ExpForm.xlsx in the temp folder is opened and shown,
    ''' its ExpForm sheet is focused, all grid cells are copied and pasted at A1, rows and columns
    ''' are resized, and the first pasted column is deleted before SalvaXls is called with the
    ''' form's name. Nothing happens without a project or with an empty grid. Whatever was on the
    ''' user's clipboard is replaced.
    ''' </summary>
    Private Sub Command8_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command8.Click
        If IsNt(C_Progetto) = True Then Exit Sub
        If DataGrid1 Is Nothing OrElse DataGrid1.Rows.Count = 0 Then
            Exit Sub
        Else
            Dim filexls As String
            filexls = NomeFolderTemp & "\ExpForm.xlsx"
            GetExcel(filexls)
            MyXl.Application.Visible = True
            filexls = "ExpForm"
            FocusSheet(filexls)
            DataGrid1.SelectAll()
            Clipboard.SetDataObject(DataGrid1.GetClipboardContent)
            xlSheet.Range("A1").Activate()
            xlSheet.Paste()
            xlSheet.Cells.Select()
            xlSheet.Cells.RowHeight = 14.4
            xlSheet.Cells.EntireColumn.AutoFit()
            xlSheet.Cells.EntireRow.AutoFit()
            xlSheet.Columns("A:A").Select
            MyXl.Selection.Delete(Shift:=Excel.XlDirection.xlToLeft)
            SalvaXls(Me.Name)
        End If
    End Sub

    Private Sub FormattaCelleCespite(ByRef Rig As Integer)
        xlSheet.Range("A" & Rig & ":B" & Rig & "").Select()
        With MyXl.Application.Selection
            .HorizontalAlignment = Excel.Constants.xlCenter
            .VerticalAlignment = Excel.Constants.xlBottom
            .WrapText = False
            .Orientation = 0
            .AddIndent = False
            .IndentLevel = 0
            .ShrinkToFit = False
            .ReadingOrder = Excel.Constants.xlContext
            .MergeCells = False
        End With
        MyXl.Application.Selection.Merge()
        With MyXl.Application.Selection.Interior
            .Pattern = Excel.Constants.xlSolid
            .PatternColorIndex = Excel.Constants.xlAutomatic
            .TintAndShade = 0.799981688894314
            .PatternTintAndShade = 0
        End With
        xlSheet.Range("A" & Rig & ":B" & Rig & "").Select()
        MyXl.Application.ActiveCell.FormulaR1C1 = "Quota ammortamento su"

        xlSheet.Range("C" & Rig & ":E" & Rig & "").Select()
        With MyXl.Application.Selection
            .HorizontalAlignment = Excel.Constants.xlCenter
            .VerticalAlignment = Excel.Constants.xlBottom
            .WrapText = False
            .Orientation = 0
            .AddIndent = False
            .IndentLevel = 0
            .ShrinkToFit = False
            .ReadingOrder = Excel.Constants.xlContext
            .MergeCells = False
        End With
        MyXl.Application.Selection.Merge()
        xlSheet.Range("F" & Rig & "").Select()
        With MyXl.Application.Selection.Interior
            .Pattern = Excel.Constants.xlSolid
            .PatternColorIndex = Excel.Constants.xlAutomatic
            .TintAndShade = 0.799981688894314
            .PatternTintAndShade = 0
        End With
        MyXl.Application.ActiveCell.FormulaR1C1 = "Fondo su"

        xlSheet.Range("G" & Rig & ":I" & Rig & "").Select()
        With MyXl.Application.Selection
            .HorizontalAlignment = Excel.Constants.xlCenter
            .VerticalAlignment = Excel.Constants.xlBottom
            .WrapText = False
            .Orientation = 0
            .AddIndent = False
            .IndentLevel = 0
            .ShrinkToFit = False
            .ReadingOrder = Excel.Constants.xlContext
            .MergeCells = False
        End With
        MyXl.Application.Selection.Merge()

        ' The border block always starts at row 16, so rows 16 through Rig are framed together as
        ' one table.
        xlSheet.Range("A16:I" & Rig & "").Select()
        xlSheet.Range("G" & Rig & "").Activate()

        MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlDiagonalDown).LineStyle = Excel.Constants.xlNone
        MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlDiagonalUp).LineStyle = Excel.Constants.xlNone
        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlEdgeLeft)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With
        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlEdgeTop)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With
        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlEdgeBottom)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With
        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlEdgeRight)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With
        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlInsideVertical)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With
        With MyXl.Application.Selection.Borders(Excel.XlBordersIndex.xlInsideHorizontal)
            .LineStyle = Excel.XlLineStyle.xlContinuous
            .ColorIndex = 0
            .Weight = Excel.XlBorderWeight.xlThin
        End With
    End Sub

    ''' <summary>
    ''' Fills the account combo with the accounts of the current project, or of project 101 when no
    ''' project is set. Accounts listed in tipoanagrafica or TabellaContiUtiliTransfersHq are left
    ''' out, and so are those whose ContoReport ends in ".0". Option10 shows and sorts ContoReport
    ''' before NomeConto; every other choice puts NomeConto first. The displayed text is then read
    ''' again from conti for C_Conto, so the current account stays shown after the list is rebuilt.
    ''' </summary>
    Private Sub CaricaDcBItem()
        If IsNt(C_Conto) Then C_Conto = 0
        If Option12.Checked Then
            sql = "SELECT  "
            sql = sql & vbCrLf & " Idconto, "
            sql = sql & vbCrLf & " NomeConto + ' ' + ContoReport as NomeConto "
            sql = sql & vbCrLf & " From conti "
            sql = sql & vbCrLf & " where ("
            If IsNt(C_Progetto) = False Then
                sql = sql & vbCrLf & " (idprogetto =  " & C_Progetto & ") "
            Else
                sql = sql & vbCrLf & " (idprogetto = 101) "
            End If
            sql = sql & vbCrLf & " and not exists (select idconto from tipoanagrafica T"
            sql = sql & vbCrLf & " where t.idconto = conti.idconto)"
            sql = sql & vbCrLf & " and not exists (select idconto from TabellaContiUtiliTransfersHq tT"
            sql = sql & vbCrLf & " where tt.idconto = conti.idconto)"
            sql = sql & vbCrLf & " and not (contoreport like '%.0')"
            sql = sql & vbCrLf & " )"
            sql = sql & vbCrLf & " ORDER BY NomeConto + ' ' + ContoReport"
        ElseIf Option10.Checked Then
            sql = "SELECT  "
            sql = sql & vbCrLf & " Idconto, "
            sql = sql & vbCrLf & " ContoReport + ' ' + NomeConto as NomeConto "
            sql = sql & vbCrLf & " From conti "
            sql = sql & vbCrLf & " where ("
            If IsNt(C_Progetto) = False Then
                sql = sql & vbCrLf & " (idprogetto =  " & C_Progetto & ") "
            Else
                sql = sql & vbCrLf & " (idprogetto = 101) "
            End If
            sql = sql & vbCrLf & " and not exists (select idconto from tipoanagrafica T"
            sql = sql & vbCrLf & " where t.idconto = conti.idconto)"
            sql = sql & vbCrLf & " and not exists (select idconto from TabellaContiUtiliTransfersHq tT"
            sql = sql & vbCrLf & " where tt.idconto = conti.idconto)"
            sql = sql & vbCrLf & " and not (contoreport like '%.0')"
            sql = sql & vbCrLf & " )"
            sql = sql & vbCrLf & " ORDER BY ContoReport + ' ' + NomeConto"
        ElseIf Option11.Checked Then
            sql = "SELECT  "
            sql = sql & vbCrLf & " Idconto, "
            sql = sql & vbCrLf & " NomeConto + ' ' + ContoReport as NomeConto "
            sql = sql & vbCrLf & " From conti "
            sql = sql & vbCrLf & " where ("
            If IsNt(C_Progetto) = False Then
                sql = sql & vbCrLf & " (idprogetto =  " & C_Progetto & ") "
            Else
                sql = sql & vbCrLf & " (idprogetto = 101) "
            End If
            sql = sql & vbCrLf & " and not exists (select idconto from tipoanagrafica T"
            sql = sql & vbCrLf & " where t.idconto = conti.idconto)"
            sql = sql & vbCrLf & " and not exists (select idconto from TabellaContiUtiliTransfersHq tT"
            sql = sql & vbCrLf & " where tt.idconto = conti.idconto)"
            sql = sql & vbCrLf & " and not (contoreport like '%.0')"
            sql = sql & vbCrLf & " )"
            sql = sql & vbCrLf & " ORDER BY NomeConto + ' ' + ContoReport"
        Else
            sql = "SELECT  "
            sql = sql & vbCrLf & " Idconto, "
            sql = sql & vbCrLf & " NomeConto + ' ' + ContoReport as NomeConto "
            sql = sql & vbCrLf & " From conti "
            sql = sql & vbCrLf & " where ("
            If IsNt(C_Progetto) = False Then
                sql = sql & vbCrLf & " (idprogetto =  " & C_Progetto & ") "
            Else
                sql = sql & vbCrLf & " (idprogetto = 101) "
            End If
            sql = sql & vbCrLf & " and not exists (select idconto from tipoanagrafica T"
            sql = sql & vbCrLf & " where t.idconto = conti.idconto)"
            sql = sql & vbCrLf & " and not exists (select idconto from TabellaContiUtiliTransfersHq tT"
            sql = sql & vbCrLf & " where tt.idconto = conti.idconto)"
            sql = sql & vbCrLf & " and not (contoreport like '%.0')"
            sql = sql & vbCrLf & " )"
            sql = sql & vbCrLf & " ORDER BY NomeConto + ' ' + ContoReport"
        End If
        CaricaCB(DCBItem, sql, "NomeConto", "idconto")
        ' A failed text lookup is ignored so that it does not interrupt the caller.
        On Error Resume Next
        DCBItem.Text = CaricaValore("conti", "nomeconto + ' ' + contoreport", "idconto", C_Conto)
    End Sub

    ''' <summary>
    ''' Loads every currency sorted by description. When no currency is set it defaults to id 1001,
    ''' then shows the description of the current one.
    ''' </summary>
    Private Sub CaricaDcValute()
        If IsNt(C_Valuta) Then C_Valuta = 1001
        sql = "select ID, descrizione from Valute order by descrizione"
        CaricaCB(DCValute, sql, "Descrizione", "ID")
        On Error Resume Next
        DCValute.Text = CaricaValore("valute", "descrizione", "id", C_Valuta)
    End Sub

    ''' <summary>
    ''' Copies the double-clicked row into the edit fields, so the next save updates that row
    ''' through C_Riga. Values are read by column name, so IdNum, idconto, IdProcedura and IdValuta
    ''' must stay in the grid query. Project and asset type are not in the row, so their combos show
    ''' the current C_Progetto and C_TipoAcq. Amount and euro amount are recomputed from price and
    ''' quantity instead of being read from the Amount columns.
    ''' </summary>
    Private Sub DataGrid1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataGrid1.DoubleClick
        If IsNt(DataGrid1.Rows.Count) Then
            Exit Sub
        Else
            With DataGrid1.Rows(DataGrid1.CurrentRow.Index)
                C_Riga = CDbl(.Cells("IdNum").Value)
                DutyDate.Text = CStr(.Cells("DutyDate").Value)
                C_Conto = CDbl(.Cells("idconto").Value)
                C_Procedura = CDbl(.Cells("idProcedura").Value)
                C_Valuta = CDbl(.Cells("IdValuta").Value)
                Descrizione.Text = CStr(.Cells("Descrizione").Value)
                Quantita.Text = FormatNumber(.Cells("Quantita").Value, 2)
                Prezzo.Text = FormatNumber(.Cells("Prezzo").Value, 2)
            End With
            DCValute.Text = CaricaValore("valute", "descrizione", "id", C_Valuta)
            DCTipoAcq.Text = CaricaValore("CespitiTipoBene", "Descrizione", "ID", C_TipoAcq)
            DcProcAcq.Text = CaricaValore("CespitiProceduraAcquisti", "Descrizione", "ID", C_Procedura)
            DCBItem.Text = CaricaValore("conti", "nomeconto + ' ' + contoreport", "idconto", C_Conto)
            DcProgettoL.Text = CaricaValore("progetti", "titolobreve", "id", C_Progetto)
            If (IsNt(Prezzo.Text) = False) And (IsNt(Quantita.Text) = False) Then
                Dim Euroapp As Decimal
                Euroapp = CDec((CDbl(Prezzo.Text) + 0) * (CDbl(Quantita.Text) + 0))
                Importo.Text = FormatNumber(Euroapp, 2, TriState.False, TriState.UseDefault, TriState.UseDefault)
                If C_Valuta = 1001 Then
                    Euro.Text = FormatNumber(Euroapp, 2, TriState.False, TriState.UseDefault, TriState.UseDefault)
                Else
                    Euro.Text = FormatNumber(Cambio(), 2, TriState.False, TriState.UseDefault, TriState.UseDefault)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' F15 without Shift recomputes the amounts the same way the price and quantity handlers do.
    ''' Then, when the euro amount and project are set, it refreshes the procedure text from
    ''' C_Procedura, or shows the "Parametri valore, Valuta o data errati" message when no procedure
    ''' is chosen.
    ''' </summary>
    Private Sub DcProcAcq_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DcProcAcq.KeyUp
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F15 And eventArgs.Shift = 0 Then
            Dim Euroapp As Decimal
            If (IsNt(Prezzo.Text) = False) And (IsNt(Quantita.Text) = False) Then
                Euroapp = CDec((CDbl(Prezzo.Text) + 0) * (CDbl(Quantita.Text) + 0))
                Importo.Text = FormatNumber(Euroapp, 2, TriState.False, TriState.UseDefault, TriState.UseDefault)
                If C_Valuta = 1001 Then
                    Euro.Text = FormatNumber(Euroapp, 2, TriState.False, TriState.UseDefault, TriState.UseDefault)
                Else
                    Euro.Text = FormatNumber(Cambio(), 2, TriState.False, TriState.UseDefault, TriState.UseDefault)
                End If
            End If
            If IsNt(Euro.Text) Then Exit Sub
            If IsNt(C_Progetto) Then Exit Sub
            Dim PData As Date
            If IsNt(DutyDate.Text) = False Then PData = DateSerial(Year(CDate(DutyDate.Text)), Month(CDate(DutyDate.Text)), DateAndTime.Day(CDate(DutyDate.Text)))
            If IsNt(C_Procedura) = False Then
                DcProcAcq.Text = CaricaValore("CespitiProceduraAcquisti", "Descrizione", "ID", C_Procedura)
            Else
                DcProcAcq.Text = "Parametri valore, Valuta o data errati"
            End If

        End If
    End Sub

    ''' <summary>
    ''' Stores the chosen asset type. Focus moves on to the currency only when a procedure is
    ''' already set; otherwise it stays here.
    ''' </summary>
    Private Sub DcTipoAcq_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DCTipoAcq.SelectionChangeCommitted
        If DCTipoAcq.SelectedValue Is Nothing Then Exit Sub
        C_TipoAcq = DCTipoAcq.SelectedValue
        DCTipoAcq.Text = DCTipoAcq.GetItemText(DCTipoAcq.SelectedItem)
        If IsNt(C_Procedura) = False Then DCValute.Focus()
    End Sub

    Public WithEvents Elenco As New DataTable

    ''' <summary>
    ''' Replaced by a new command on every Ridimensiona call and disposed once its reader has been
    ''' loaded into the table.
    ''' </summary>
    Private Command01 As New SqlCommand

    ''' <summary>
    ''' Loads all asset types sorted by description and shows the one for C_TipoAcq, using 0 when
    ''' none is set.
    ''' </summary>
    Private Sub CaricaDcTipoAcq()
        If IsNt(C_TipoAcq) Then C_TipoAcq = 0
        sql = "SELECT  "
        sql = sql & vbCrLf & " ID, "
        sql = sql & vbCrLf & " Descrizione "
        sql = sql & vbCrLf & " From CespitiTipoBene "
        sql = sql & vbCrLf & " ORDER BY Descrizione"
        CaricaCB(DCTipoAcq, sql, "Descrizione", "ID")
        On Error Resume Next
        DCTipoAcq.Text = CaricaValore("CespitiTipoBene", "Descrizione", "ID", C_TipoAcq)
    End Sub

    ''' <summary>
    ''' Selecting all the text on entry makes typing replace the current value; the other Enter
    ''' handlers on this form do the same.
    ''' </summary>
    Private Sub DcTipoAcq_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCTipoAcq.Enter
        With DCTipoAcq
            DCTipoAcq.Select(0, Len(DCTipoAcq.Text))
        End With
    End Sub

    ''' <summary>
    ''' Enter (character 13) confirms the type already chosen and moves to the currency; with no
    ''' type chosen focus stays here.
    ''' </summary>
    Private Sub DcTipoAcq_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCTipoAcq.KeyPress
        If Asc(e.KeyChar) = 13 Then
            If IsNt(C_TipoAcq) = False Then
                DCTipoAcq.Text = CaricaValore("CespitiTipoBene", "Descrizione", "ID", C_TipoAcq)
                DCValute.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores the chosen currency and moves to the price. This id decides the conversion: 1001
    ''' copies the amount, and any other id goes through Cambio.
    ''' </summary>
    Private Sub DCValute_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DCValute.SelectionChangeCommitted
        If DCValute.SelectedValue Is Nothing Then Exit Sub
        C_Valuta = DCValute.SelectedValue
        DCValute.Text = DCValute.GetItemText(DCValute.SelectedItem)
        If IsNt(C_Valuta) = False Then Prezzo.Focus()
    End Sub

    ''' <summary>
    ''' Entering with no currency set selects id 1001 by default and shows its description.
    ''' </summary>
    Private Sub DCValute_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCValute.Enter
        If IsNt(C_Valuta) Then C_Valuta = 1001
        DCValute.Text = CaricaValore("valute", "descrizione", "id", C_Valuta)
        With DCValute
            DCValute.Select(0, Len(DCValute.Text))
        End With
    End Sub

    Private Sub DCValute_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCValute.KeyPress
        If Asc(e.KeyChar) = 13 Then
            If IsNt(C_Valuta) = False Then
                DCValute.Text = CaricaValore("valute", "descrizione", "id", C_Valuta)
                Prezzo.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Leaving the euro box refreshes the procedure text, but only when the euro amount and project
    ''' are set; with no procedure it shows the "Parametri valore, Valuta o data errati" message.
    ''' </summary>
    Private Sub Euro_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Euro.Leave
        If IsNt(Euro.Text) Then Exit Sub
        If IsNt(C_Progetto) Then Exit Sub
        Dim PData As Date
        If IsNt(DutyDate.Text) = False Then PData = DateSerial(Year(CDate(DutyDate.Text)), Month(CDate(DutyDate.Text)), DateAndTime.Day(CDate(DutyDate.Text)))
        If IsNt(C_Procedura) = False Then
            DcProcAcq.Text = CaricaValore("CespitiProceduraAcquisti", "Descrizione", "ID", C_Procedura)
        Else
            DcProcAcq.Text = "Parametri valore, Valuta o data errati"
        End If
    End Sub

    ''' <summary>
    ''' Lists procedures labelled with Finanziatore and Descrizione joined by a space. When an asset
    ''' type is chosen, only procedures with that idtipo are listed; the query built so far never
    ''' contains "where", so the InStr test always appends one. Ridimensiona calls this on each
    ''' reload, so the list follows the current type.
    ''' </summary>
    Private Sub CaricaDcProcAcq()
        If IsNt(C_Procedura) Then C_Procedura = 0
        sql = "SELECT  "
        sql = sql & vbCrLf & " ID, "
        sql = sql & vbCrLf & " Finanziatore + ' ' + Descrizione AS Descrizione"
        sql = sql & vbCrLf & " From CespitiProceduraAcquisti "
        If IsNt(C_TipoAcq) = False Then
            Select Case InStr(1, sql, "where")
                Case 0
                    sql = sql & vbCrLf & " where "
                Case Else
                    sql = sql & vbCrLf & " and "
            End Select
            sql = sql & vbCrLf & " idtipo = " & C_TipoAcq
        End If
        sql = sql & vbCrLf & " ORDER BY Finanziatore + ' ' + Descrizione"
        CaricaCB(DcProcAcq, sql, "Descrizione", "ID")
        On Error Resume Next
        If IsNt(C_Procedura) = False Then
            DcProcAcq.Text = CaricaValore("CespitiProceduraAcquisti", "Descrizione", "ID", C_Procedura)
        Else
            DcProcAcq.Text = "Parametri valore, Valuta o data errati"
        End If
    End Sub

    ''' <summary>
    ''' Stores the chosen procedure and moves focus to the save button.
    ''' </summary>
    Private Sub DcProcAcq_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DcProcAcq.SelectionChangeCommitted
        If DcProcAcq.SelectedValue Is Nothing Then Exit Sub
        C_Procedura = DcProcAcq.SelectedValue
        DcProcAcq.Text = DcProcAcq.GetItemText(DcProcAcq.SelectedItem)
        If IsNt(C_Procedura) = False Then Command2.Focus()
    End Sub

    Private Sub DcProcAcq_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DcProcAcq.Enter
        With DcProcAcq
            DcProcAcq.Select(0, Len(DcProcAcq.Text))
        End With
    End Sub

    ''' <summary>
    ''' Enter confirms the procedure already chosen and moves to the save button.
    ''' </summary>
    Private Sub DcProcAcq_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DcProcAcq.KeyPress
        If Asc(e.KeyChar) = 13 Then
            If IsNt(C_Procedura) = False Then
                DcProcAcq.Text = CaricaValore("CespitiProceduraAcquisti", "Descrizione", "ID", C_Procedura)
                Command2.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps the grid 29 pixels narrower than the form and stretched to 40 pixels above its bottom
    ''' edge, with Label21 spanning the top; errors while resizing are ignored.
    ''' </summary>
    Private Sub ControlloProceduraAcquisto_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        On Error Resume Next
        DataGrid1.Width = Me.Width - 29
        Label21.Width = Me.Width
        Label21.SetBounds(0, 0, Me.Width, 0, BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)
        DataGrid1.Height = Me.Height - DataGrid1.Top - 40
    End Sub

    Private Sub ControlloProceduraAcquisto_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        TreatForms.Back_Form()
    End Sub

    ''' <summary>
    ''' The three options work as one group by hand. Checking one clears the other two, whose
    ''' handlers then do nothing because they are unchecked, so only the newly checked option
    ''' reloads the account list with its own ordering.
    ''' </summary>
    Private Sub Option10_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option10.CheckedChanged
        If eventSender.Checked Then
            Option11.Checked = False
            Option12.Checked = False
            CaricaDcBItem()
        End If
    End Sub

    Private Sub Option11_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option11.CheckedChanged
        If eventSender.Checked Then
            Option10.Checked = False
            Option12.Checked = False
            CaricaDcBItem()
        End If
    End Sub

    Private Sub Option12_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option12.CheckedChanged
        If eventSender.Checked Then
            Option10.Checked = False
            Option11.Checked = False
            CaricaDcBItem()
        End If
    End Sub

    ''' <summary>
    ''' Stores the chosen account and moves to the asset type.
    ''' </summary>
    Private Sub DCBItem_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DCBItem.SelectionChangeCommitted
        If DCBItem.SelectedValue Is Nothing Then Exit Sub
        C_Conto = DCBItem.SelectedValue
        DCBItem.Text = DCBItem.GetItemText(DCBItem.SelectedItem)
        If IsNt(C_Conto) = False Then DCTipoAcq.Focus()
    End Sub

    ''' <summary>
    ''' The account list is rebuilt each time the combo gets focus, so it follows any project chosen
    ''' since the last visit.
    ''' </summary>
    Private Sub DCBItem_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCBItem.Enter
        If IsNt(C_Conto) Then C_Conto = 0
        CaricaDcBItem()
        DCBItem.Text = CaricaValore("conti", "nomeconto + ' ' + contoreport", "idconto", C_Conto)
        With DCBItem
            DCBItem.Select(0, Len(DCBItem.Text))
        End With
    End Sub

    Private Sub DCBItem_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCBItem.KeyPress
        If Asc(e.KeyChar) = 13 Then
            If IsNt(C_Conto) = False Then DCTipoAcq.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Choosing a project reloads the grid and moves to the description.
    ''' </summary>
    Private Sub DcProgettoL_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DcProgettoL.SelectionChangeCommitted
        If DcProgettoL.SelectedValue Is Nothing Then Exit Sub
        C_Progetto = DcProgettoL.SelectedValue
        DcProgettoL.Text = DcProgettoL.GetItemText(DcProgettoL.SelectedItem)
        If IsNt(C_Progetto) = False Then
            Ridimensiona()
            Descrizione.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Lists projects sorted by short title; when Id_Progetto is set, the list holds only that
    ''' project.
    ''' </summary>
    Private Sub CaricaDcProgettiL()
        If IsNt(C_Progetto) Then C_Progetto = 0
        sql = "SELECT ID, titolobreve,Description, Type, Number, IdDateStart, IdDateEnd From progetti  "
        If IsNt(Id_Progetto) = False Then
            sql = sql & vbCrLf & " where  ID =  " & Id_Progetto
        End If
        sql = sql & vbCrLf & " order by titolobreve"
        CaricaCB(DcProgettoL, sql, "TitoloBreve", "id")
        On Error Resume Next
        DcProgettoL.Text = CaricaValore("progetti", "titolobreve", "id", C_Progetto)
    End Sub

    Private Sub DcProgettoL_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DcProgettoL.Enter
        If IsNt(C_Progetto) Then C_Progetto = 0
        DcProgettoL.Text = CaricaValore("progetti", "titolobreve", "id", C_Progetto)
        With DcProgettoL
            DcProgettoL.Select(0, Len(DcProgettoL.Text))
        End With
    End Sub

    Private Sub DcProgettoL_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DcProgettoL.KeyPress
        If Asc(e.KeyChar) = 13 Then
            If IsNt(C_Progetto) = False Then
                Ridimensiona()
                Descrizione.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' F8 without Shift searches: the typed text, after Controlla_Likestringa, becomes a contains
    ''' pattern on titolobreve, and projects whose chiuso is neither 0 nor null are left out.
    ''' C_Progetto does not change, and its title is shown again afterwards. The InStr test never
    ''' finds "where" in this fixed query, so "where" is always appended.
    ''' </summary>
    Private Sub DcProgettoL_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DcProgettoL.KeyUp
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F8 And eventArgs.Shift = 0 Then
            sql = "Select id,titolobreve from progetti"
            Select Case InStr(1, sql, "where")
                Case 0
                    sql = sql & vbCrLf & " where "
                Case Else
                    sql = sql & vbCrLf & " and "
            End Select
            sql = sql & vbCrLf & " titolobreve like '%" & Controlla_Likestringa(DcProgettoL.Text) & "%' "
            sql = sql & vbCrLf & "  and (chiuso=0 or chiuso is null )  order by titolobreve"
            CaricaCB(DcProgettoL, sql, "TitoloBreve", "id")
            On Error Resume Next
            DcProgettoL.Text = CaricaValore("progetti", "titolobreve", "id", C_Progetto)
            With DcProgettoL
                .Select(0, Len(.Text))
            End With
        End If
    End Sub

    ''' <summary>
    ''' Leaving the project combo reloads the accounts for the chosen project.
    ''' </summary>
    Private Sub DcProgettoL_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DcProgettoL.Leave
        If IsNt(C_Progetto) = False Then
            CaricaDcBItem()
            On Error Resume Next
        End If
    End Sub

    ''' <summary>
    ''' Errors are ignored for the whole load. The combos are filled first, then C_Progetto is taken
    ''' from Id_Progetto when that is set, and Ridimensiona loads the grid last.
    ''' </summary>
    Private Sub ControlloProceduraAcquisto_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        CaricaDcProgettiL()
        CaricaDcValute()
        CaricaDcProcAcq()
        CaricaDcTipoAcq()
        If IsNt(Id_Progetto) = False Then C_Progetto = Id_Progetto
        Ridimensiona()
    End Sub

    Private Sub DutyDate_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DutyDate.Enter
        With DutyDate
            .Select(0, Len(.Text))
        End With
    End Sub

    ''' <summary>
    ''' Enter or Tab hands the text to Formatta_data, which may rewrite it and sets reject. With
    ''' reject False and PData not IsNt, the text is selected again and focus stays in the date box.
    ''' With reject True, the returned text replaces the box and focus moves to the account combo.
    ''' KeyAscii is never changed, so a key is marked handled only when its code is already 0.
    ''' </summary>
    Private Sub DutyDate_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DutyDate.KeyPress
        Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))
        Dim PData As String, reject As Boolean
        If (KeyAscii = 13 Or KeyAscii = 9) Then
            PData = DutyDate.Text
            Call Formatta_data(PData, reject)
            If reject = False And IsNt(PData) = False Then
                With DutyDate
                    .Select(0, Len(.Text))
                End With
                DutyDate.Focus()
            Else
                If reject = True Then
                    DutyDate.Text = PData
                    DCBItem.Focus()
                End If
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Descrizione_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Descrizione.Enter
        With Descrizione
            .Select(0, Len(.Text))
        End With
    End Sub

    ''' <summary>
    ''' Tab moves focus on to the date box.
    ''' </summary>
    Private Sub Descrizione_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Descrizione.KeyPress
        Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))
        If KeyAscii = 9 Then
            If IsNt(Descrizione) = False Then DutyDate.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Me.Close()
    End Sub

    Private Sub Prezzo_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Prezzo.Enter
        With Prezzo
            .Select(0, Len(.Text))
        End With
    End Sub

    ''' <summary>
    ''' Enter or Tab passes the price through ControllaVirgola and shows it with two decimals, or
    ''' shows "0,00" when it is empty. It then recomputes the amount and euro amount and moves to
    ''' the quantity. For example, price 12.5 with quantity 3 gives an amount of 37.50; for a
    ''' currency other than 1001, Cambio converts that new amount. Errors such as non-numeric text
    ''' are ignored.
    ''' </summary>
    Private Sub Prezzo_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Prezzo.KeyPress
        Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))
        If (KeyAscii = 13 Or KeyAscii = 9) Then
            On Error Resume Next
            If IsNt(Prezzo.Text) = False Then
                ImportoConVirgola = Prezzo.Text
                Call ControllaVirgola(ImportoConVirgola)
                Prezzo.Text = FormatNumber(ImportoConVirgola, 2)
            Else
                Prezzo.Text = "0,00"
            End If
            If (IsNt(Prezzo.Text) = False) And (IsNt(Quantita.Text) = False) Then
                Dim Euroapp As Decimal
                Euroapp = CDec((CDbl(Prezzo.Text) + 0) * (CDbl(Quantita.Text) + 0))
                Importo.Text = FormatNumber(Euroapp, 2, TriState.False, TriState.UseDefault, TriState.UseDefault)
                If C_Valuta = 1001 Then
                    Euro.Text = FormatNumber(Euroapp, 2, TriState.False, TriState.UseDefault, TriState.UseDefault)
                Else
                    Euro.Text = FormatNumber(Cambio(), 2, TriState.False, TriState.UseDefault, TriState.UseDefault)
                End If
            End If
            Quantita.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Euro_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Euro.Enter
        With Euro
            .Select(0, Len(.Text))
        End With
    End Sub

    ''' <summary>
    ''' Applies the same normalization to a euro amount typed by hand, which overrides the computed
    ''' one; nothing is recalculated, and focus moves to the procedure.
    ''' </summary>
    Private Sub Euro_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Euro.KeyPress
        Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))
        If (KeyAscii = 13 Or KeyAscii = 9) Then
            On Error Resume Next
            If IsNt(Euro.Text) = False Then
                ImportoConVirgola = Euro.Text
                Call ControllaVirgola(ImportoConVirgola)
                Euro.Text = FormatNumber(ImportoConVirgola, 2)
            Else
                Euro.Text = "0,00"
            End If
            DcProcAcq.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Quantita_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Quantita.Enter
        With Quantita
            .Select(0, Len(.Text))
        End With
    End Sub

    ''' <summary>
    ''' Works like the price handler but for the quantity, then moves on to the euro box.
    ''' </summary>
    Private Sub Quantita_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Quantita.KeyPress
        Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))
        If (KeyAscii = 13 Or KeyAscii = 9) Then
            On Error Resume Next
            If IsNt(Quantita.Text) = False Then
                ImportoConVirgola = Quantita.Text
                Call ControllaVirgola(ImportoConVirgola)
                Quantita.Text = FormatNumber(ImportoConVirgola, 2)
            Else
                Quantita.Text = "0,00"
            End If
            If (IsNt(Prezzo.Text) = False) And (IsNt(Quantita.Text) = False) Then
                Dim Euroapp As Decimal
                Euroapp = CDec((CDbl(Prezzo.Text) + 0) * (CDbl(Quantita.Text) + 0))
                Importo.Text = FormatNumber(Euroapp, 2, TriState.False, TriState.UseDefault, TriState.UseDefault)
                If C_Valuta = 1001 Then
                    Euro.Text = FormatNumber(Euroapp, 2, TriState.False, TriState.UseDefault, TriState.UseDefault)
                Else
                    Euro.Text = FormatNumber(Cambio(), 2, TriState.False, TriState.UseDefault, TriState.UseDefault)
                End If
            End If
            Euro.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Converts Importo to euro using the rate valid on DutyDate, read from CambiUIC or
    ''' CambiInfoEuro depending on F_UsaUic. Only the first matching row is used, with the latest
    ''' inizio first.
    ''' </summary>
    Private Function Cambio() As Decimal
        Dim Tasso As Decimal
        Cambio = 0
        If IsNt(DCValute.Text) Then Exit Function
        Dim PData As Date
        If IsNt(DutyDate.Text) = False Then PData = DateSerial(Year(CDate(DutyDate.Text)), Month(CDate(DutyDate.Text)), DateAndTime.Day(CDate(DutyDate.Text)))
        If IsDate(PData) = False Or IsNt(PData) Then Exit Function
        sql = "select * from "
        If F_UsaUic() Then
            sql = sql & vbCrLf & " CambiUIC  "
        Else
            sql = sql & vbCrLf & " CambiInfoEuro  "
        End If
        sql = sql & vbCrLf & " where ("
        ' Both bounds are inclusive: a rate counts when inizio is on or before the date and fine
        ' is on or after it, with dates written by StringaData.
        sql = sql & vbCrLf & " (inizio <" & StringaData(PData)
        sql = sql & vbCrLf & " or inizio = " & StringaData(PData) & ")"
        sql = sql & vbCrLf & " and  "
        sql = sql & vbCrLf & " (fine >" & StringaData(PData)
        sql = sql & vbCrLf & " or fine = " & StringaData(PData) & ")"
        sql = sql & vbCrLf & ") AND "
        sql = sql & vbCrLf & " ("
        ' The currency combo text is matched against isoValuta, with single quotes doubled, so a
        ' rate is found only when the displayed text equals the stored isoValuta.
        sql = sql & vbCrLf & " isoValuta = '" & Replace(DCValute.Text, "'", "''")
        sql = sql & "' )"
        sql = sql & vbCrLf & " ORDER BY Inizio desc"

        ' Only currencies with an id above 1001 use the amount; for any other id rAmount stays 0,
        ' and so does the result.
        Dim rAmount As Decimal = 0
        If IsNt(Importo.Text) = False And C_Valuta > 1001 Then
            rAmount = Importo.Text
        End If
        rrcd30.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        On Error Resume Next
        ' No matching row gives 0. Errors from here on are ignored, so a missing or zero rate also
        ' leaves the result at the 0 set at the start.
        If rrcd30.EOF = True Or rrcd30.BOF = True Then
            Cambio = 0
        Else
            If IsNt(rrcd30.Fields("Tasso").Value) = False Then
                ' The rate is multiplied by 1,000,000 and rounded to a whole number, keeping six
                ' decimals, and the division then multiplies back. For example, amount 1000 at
                ' rate 1.25 gives Tasso 1250000, and 1000 / 1250000 × 1000000 = 800.00.
                Tasso = Math.Round(rrcd30.Fields("Tasso").Value * 1000000)
            End If
            If IsNt(Tasso) Then
                Cambio = 0
            Else
                Cambio = Math.Round((rAmount + 0) / Tasso * 1000000, 2)
            End If
        End If
        rrcd30.Close()
    End Function

    ''' <summary>
    ''' Reloads the procedure combo, then rebuilds the grid from the saved rows with their currency,
    ''' group and, when present, procedure and asset type, sorted by date, BudgetItem and
    ''' description. The inner joins keep only rows whose currency and group exist. The result is
    ''' read into a new DataTable behind a BindingSource, every column gets an auto-filter header
    ''' and is made read-only, and the earlier scroll position and selected row are restored.
    ''' </summary>
    Private Sub Ridimensiona()
        CaricaDcProcAcq()
        sql = "SELECT  "
        sql = sql & vbCrLf & " CA.IdNum"
        sql = sql & vbCrLf & " , CA.DutyDate"
        sql = sql & vbCrLf & " , CA.Descrizione"
        sql = sql & vbCrLf & " , BudgetItem "
        sql = sql & vbCrLf & " , Dettagli "
        sql = sql & vbCrLf & " , valute.Descrizione AS Curr"
        sql = sql & vbCrLf & " , CA.Quantita"
        sql = sql & vbCrLf & " , CA.Prezzo"
        sql = sql & vbCrLf & " , CA.Amount"
        sql = sql & vbCrLf & " , CA.AmountEuro"
        sql = sql & vbCrLf & " , CA.idconto"
        sql = sql & vbCrLf & " , CA.idFornitore"
        sql = sql & vbCrLf & " , CA.IdProcedura"
        sql = sql & vbCrLf & " , CA.IdValuta"
        sql = sql & vbCrLf & " FROM         ControlloProceduraAcquisti AS CA "
        sql = sql & vbCrLf & " INNER JOIN valute ON CA.IdValuta = valute.Id "
        sql = sql & vbCrLf & " INNER JOIN gruppicoge ON CA.IdGruppo = Gruppicoge.IdGruppo"
        sql = sql & vbCrLf & " LEFT OUTER JOIN CespitiProceduraAcquisti AS CP ON CP.ID = CA.IdProcedura "
        sql = sql & vbCrLf & " LEFT OUTER JOIN CespitiTipoBene AS CT ON CT.ID = CP.IdTipo "
        sql = sql & vbCrLf & " ORDER BY"
        sql = sql & vbCrLf & "  CA.DutyDate"
        sql = sql & vbCrLf & " , BudgetItem "
        sql = sql & vbCrLf & " , CA.Descrizione"
        Apri_Cs()
        Dim tb As New DataTable
        Dim bs As BindingSource
        Command01 = cs.CreateCommand
        Command01.CommandText = sql
        StringaExportDataGrid1 = Command01.CommandText
        tb.Clear()
        tb.Load(Command01.ExecuteReader)
        Command01.Dispose()
        DataGrid1.InitializeLifetimeService()
        bs = New BindingSource(tb, Nothing)
        DataGrid1.ReadOnly = False
        DataGrid1.DataSource = bs
        If (Not DataGrid1.DataSource Is Nothing) Then
            Dim column As DataGridViewColumn
            For Each column In DataGrid1.Columns
                ' Headers are wrapped after DataSource is set, because the bound columns exist
                ' only from that point.
                column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
                column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2, GraphicsUnit.Pixel)
            Next
        End If
        DataGrid1.RowTemplate.Height = 19
        cs.Close()
        DataGrid1.ReadOnly = True
        On Error Resume Next
        For i = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(i).ReadOnly = True
        Next
        ' The layout goes by column index and follows the SELECT order: 0 IdNum hidden, 1
        ' DutyDate, 2 Descrizione, 3 BudgetItem, 4 Dettagli, 5 Curr, 6 to 9 quantity, price,
        ' amount and euro amount with a number format, 10 idconto, and 11 onward hidden.
        ' Reordering the SELECT shifts all of these.
        DataGrid1.Columns(0).Visible = False
        DataGrid1.Columns(1).Width = 100
        DataGrid1.Columns(2).Width = 400
        DataGrid1.Columns(3).Width = 100
        DataGrid1.Columns(4).Width = 200
        DataGrid1.Columns(5).Width = 70
        DataGrid1.Columns(6).Width = 70
        DataGrid1.Columns(7).Width = 90
        For i = 6 To 9
            DataGrid1.Columns(i).DefaultCellStyle.Format = "#,##0.00"
            DataGrid1.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Next
        DataGrid1.Columns(10).Width = 120
        For i = 11 To DataGrid1.Columns.Count - 1 Step 1
            DataGrid1.Columns(i).Visible = False
        Next
        ' When PosDgv1 is set, the stored scroll offset and row are applied again. Errors are
        ' ignored, so an index past the end of a shorter grid leaves no selection instead of
        ' failing.
        On Error Resume Next
        DataGrid1.Rows(0).Selected = False
        If IsNt(PosDgv1) = False Then
            DataGrid1.FirstDisplayedScrollingRowIndex = PosStart1
            DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid1.Rows(0).Selected = False
            DataGrid1.Rows(PosDgv1).Selected = True
        End If
    End Sub

    ''' <summary>
    ''' F12 resets the row template height to 19; in a DataGridView this affects only rows created
    ''' afterwards, not rows already shown.
    ''' </summary>
    Private Sub DataGrid1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp
        On Error Resume Next
        If DataGrid1 Is Nothing Then Exit Sub
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F12 Then
            DataGrid1.RowTemplate.Height = 19
        End If
    End Sub

End Class
