' Lets the user pick a date range and either an account range or a contact range, then either
' writes ledger balances into an Excel workbook with nested subtotals or loads ledger data and
' opens an Access report. The date boxes, combo handlers and buttons share form-level state:
' ContoInizio and ContoFine are written by the DataCombo1/2 and DataCombo5/6 handlers and read by
' Button5_Click_1, C_TipoAnagrafe from DataCombo8 filters the DataCombo5/6 lists, and the date
' texts feed DataComodo, DateStart and DateEnd. Load must run first, because it fills the account
' combos and sets the default dates. Leaving DataInizio1 rewrites DataInizio0 as January 1 of the
' same year and enables DataFine, so the dates are entered in screen order.
Partial Class PreparaMastri_Acces
    Inherits System.Windows.Forms.Form

#Region "Dichiarazione Variabili"
#Region "DIFINIZIONE DELLA MASCHERA"

#End Region
#End Region

    ''' <summary>
    ''' Exports balances for the period to the "saldiMastri" sheet of a workbook in the temp folder,
    ''' adds three nested subtotal levels, and saves it under a name built from the end date.
    ''' </summary>
    Private Sub Command9_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command9.Click
        Dim Colonne() As Integer
        Dim StrApp As String
        Dim Appoggio() As Object
        Dim StrAppoggio1 As String
        Dim StrAppoggio2 As String
        Dim StrAppoggio3 As Object
        Dim ArrayParamNomi() As String
        Dim ArrayParamValori() As Boolean
        Dim ArrayParamRitorni() As Integer

        ' Exits quietly when a date box is empty. Only the second check puts the cursor back to
        ' the default.
        If IsNt(DataInizio1.Text) Or IsNt(DataFine.Text) Then Exit Sub
        If IsNt(DataInizio0.Text) Or IsNt(DataFine.Text) Then

            Me.Cursor = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        ' CI BISOGNA CARICARE TUTTI I VALORI PER I MASTRI CONTENUTI
        ' NEL DB DALLA DATA DI INIZIO ALLA DATA DI FINE
        Carica_Date_Bilancio()
        ' Both the base date and the start date come from DataInizio0 (January 1 of the chosen
        ' year), not from DataInizio1, so this export always covers the period from the start of
        ' the year.
        DataComodo = DateSerial(Year(DataInizio0.Text), Month(DataInizio0.Text), DateAndTime.Day(DataInizio0.Text))
        DateStart = DateSerial(Year(DataInizio0.Text), Month(DataInizio0.Text), DateAndTime.Day(DataInizio0.Text))
        DateEnd = DateSerial(Year(DataFine.Text), Month(DataFine.Text), DateAndTime.Day(DataFine.Text))
        ' GetExcel opens this file, and the sheet and cell calls below work on that workbook
        ' through MyXl and xlSheet.
        StrApp = NomeFolderTemp & "\Mastri2018.xlsx"
        GetExcel(StrApp)
        ' Excel is made visible just while the whole sheet is selected and A1 is activated, then
        ' hidden again before the cells are written.
        MyXl.Application.Visible = True
        StrAppoggio1 = "saldiMastri"
        FocusSheet(StrAppoggio1)
        MyXl.Application.Cells.Select()
        xlSheet.Range("A1").Activate()
        MyXl.Application.Visible = False
        MyXl.Application.Cells(1, 1).Value = "Contabilità dal  " & DataInizio0.Text & " al " & DataFine.Text
        MyXl.Application.Cells(1, 1).Font.Bold = True
        ' The project line goes in B2 only when a project id is set. Load resets it to 0.
        If IsNt(Id_Progetto) = False Then
            MyXl.Application.Cells(2, 2).Value = "Progetto  :" & CaricaValore("Progetti", "Titolobreve", "id", Id_Progetto)
        End If

        ' The SQL is built from the same three dates, and its rows are written with A5 as the
        ' top-left cell.
        sql = F_StrSaldiMastriXls(DataComodo, DateStart, DateEnd)
        ExportRsetInXls("A5", sql)
        ' Row 4 plus N_RigheRset data rows from row 5. With 10 rows this gives A4:P14, the block
        ' that gets the subtotals.
        Stringa = "A4:P" & (N_RigheRset + 4)

        MyXl.Application.Visible = True
        MyXl.Application.Cells(2, 1).Select()
        MyXl.Application.Range(Stringa).Select()
        ' Columns 8 to 12 of the selection are summed at each subtotal break.
        Colonne = New Integer() {8, 9, 10, 11, 12}
        If IsNt(N_RigheRset) = False Then
            ' Replace is False, so each call keeps the subtotals already added and the levels nest
            ' on columns 2, 4 and 6. Excel starts a new group wherever the value in the group-by
            ' column changes between adjacent rows, so the exported rows must already be grouped
            ' in that order.
            MyXl.Application.Selection.Subtotal(2, Microsoft.Office.Interop.Excel.XlConsolidationFunction.xlSum, Colonne, False, False, True)
            MyXl.Application.Selection.Subtotal(4, Microsoft.Office.Interop.Excel.XlConsolidationFunction.xlSum, Colonne, False, False, True)
            MyXl.Application.Selection.Subtotal(6, Microsoft.Office.Interop.Excel.XlConsolidationFunction.xlSum, Colonne, False, False, True)
        End If
        MyXl.Application.Visible = False
        ' Day, month and year are joined with no separators or zero padding.
        NomeFile = "SaldiMastri_" & DateAndTime.Day(DataFine.Text) & Month(DataFine.Text) & Year(DataFine.Text)
        SalvaXls(NomeFile)
        Me.Cursor = System.Windows.Forms.Cursors.Default

    End Sub
    ''' <summary>
    ''' Picking a start account also makes it the end account, so a single account is the default
    ''' range. Focus then moves to DataCombo2 for an optional end.
    ''' </summary>
    Private Sub DataCombo1_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles DataCombo1.SelectionChangeCommitted
        If DataCombo1.SelectedValue Is Nothing Then
            Exit Sub
        End If
        ContoInizio = DataCombo1.SelectedValue
        DataCombo1.Text = DataCombo1.GetItemText(DataCombo1.SelectedItem)
        ContoFine = ContoInizio
        DataCombo2.Enabled = True
        DataCombo2.Focus()
        ' DataCombo2 shows the account code held in ContoFine, not the item's display text.
        DataCombo2.Text = ContoFine
    End Sub
    ''' <summary>
    ''' Selecting the whole text on entry lets typing replace the current value.
    ''' </summary>
    Private Sub DataCombo1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataCombo1.Enter
        DataCombo1.Select(0, Len(DataCombo1.Text))
    End Sub
    Private Sub DataCombo1_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataCombo1.KeyPress
        ' Key codes 13 and 9 are Enter and Tab.
        If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
            ' A typed start is the code itself; the text of a picked item stands for that item's code.
            ContoInizio = If(DataCombo1.Text = DataCombo1.GetItemText(DataCombo1.SelectedItem) AndAlso DataCombo1.SelectedValue IsNot Nothing, DataCombo1.SelectedValue, DataCombo1.Text)
            ContoFine = ContoInizio
            DataCombo2.Refresh()
            DataCombo2.Enabled = True
            DataCombo2.Focus()
            DataCombo2.Text = DataCombo1.Text
        End If
    End Sub
    Private Sub DataCombo2_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles DataCombo2.Enter

        With DataCombo2
            .Select(0, Len(.Text))
        End With
    End Sub
    Private Sub DataCombo2_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles DataCombo2.SelectionChangeCommitted
        If DataCombo2.SelectedValue Is Nothing Then
            Exit Sub
        End If
        ContoFine = DataCombo2.SelectedValue
        DataCombo2.Text = DataCombo2.GetItemText(DataCombo2.SelectedItem)
    End Sub
    Private Sub DataCombo2_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataCombo2.KeyPress
        If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
            ' Same rule as the start combo: matching item text means the item's code, anything
            ' else is taken as typed.
            ContoFine = If(DataCombo2.Text = DataCombo2.GetItemText(DataCombo2.SelectedItem) AndAlso DataCombo2.SelectedValue IsNot Nothing, DataCombo2.SelectedValue, DataCombo2.Text)
            ' If Command30 cannot take focus, the error is ignored and the key handler still
            ' finishes.
            On Error Resume Next
            Command30.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Contact version of the start pick: the value and the displayed name are the same company
    ''' name, and the end defaults to it.
    ''' </summary>
    Private Sub DataCombo5_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles DataCombo5.SelectionChangeCommitted
        If DataCombo5.SelectedValue Is Nothing Then
            Exit Sub
        End If
        ContoInizio = DataCombo5.SelectedValue
        DataCombo5.Text = DataCombo5.GetItemText(DataCombo5.SelectedItem)
        DataCombo6.Refresh()
        DataCombo6.Text = ContoInizio
        ContoFine = ContoInizio

        DataCombo6.Focus()
    End Sub
    ''' <summary>
    ''' Clears the end so a new start pick sets it again. Both contact lists are reloaded on every
    ''' entry, so a type chosen in DataCombo8 takes effect here.
    ''' </summary>
    Private Sub DataCombo5_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataCombo5.Enter
        ContoFine = ""


        TblInput = "Select "
        TblInput = TblInput & " Contatti.NomeSocietà as budgetitem,"
        TblInput = TblInput & " Contatti.NomeSocietà as Conto"
        TblInput = TblInput & " from  contatti"
        ' Without a type id the list holds every company name in contatti. The group by removes
        ' duplicate names.
        If IsNt(C_TipoAnagrafe) = False Then
            TblInput = TblInput & " where contatti.idtipoanagrafica = " & C_TipoAnagrafe
        End If
        TblInput = TblInput & " group by "
        TblInput = TblInput & " Contatti.NomeSocietà, contatti.NomeSocietà"
        TblInput = TblInput & " order by conto"
        CaricaCB(DataCombo5, TblInput, "Conto", "budgetitem")
        CaricaCB(DataCombo6, TblInput, "Conto", "budgetitem")

        With DataCombo5
            .Select(0, Len(.Text))
        End With
    End Sub
    Private Sub DataCombo5_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataCombo5.KeyPress
        ' Typed text is used as is, and an empty start leaves the end and focus unchanged.
        If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
            ContoInizio = DataCombo5.Text
            If IsNt(ContoInizio) Then
                Exit Sub
            End If
            DataCombo6.Text = DataCombo5.Text
            ContoFine = ContoInizio
            DataCombo6.Focus()
            DataCombo6.Focus()

        End If
    End Sub
    ''' <summary>
    ''' Sets the end company from the picked item, then moves to Command27.
    ''' </summary>
    Private Sub DataCombo6_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles DataCombo6.SelectionChangeCommitted
        If DataCombo6.SelectedValue Is Nothing Then
            Exit Sub
        End If
        On Error Resume Next
        ContoFine = DataCombo6.SelectedValue
        DataCombo6.Text = DataCombo6.GetItemText(DataCombo6.SelectedItem)
        Command27.Focus()

    End Sub
    ''' <summary>
    ''' Entering the end box resets the range to the single start value until an end is picked or
    ''' typed.
    ''' </summary>
    Private Sub DataCombo6_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataCombo6.Enter
        On Error Resume Next
        ContoFine = ContoInizio

    End Sub
    Private Sub DataCombo6_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataCombo6.KeyPress
        If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
            ContoFine = DataCombo6.Text
            Command27.Focus()
        End If
    End Sub

    Private Sub DataCombo8_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataCombo8.Enter
        ' Entering the type box clears the filter, so leaving it without a pick reloads the
        ' contact lists with this 0 value.
        C_TipoAnagrafe = 0
        With DataCombo8
            .Select(0, Len(.Text))
        End With
    End Sub

    Private Sub DataCombo8_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles DataCombo8.SelectionChangeCommitted
        If DataCombo8.SelectedValue Is Nothing Then
            Exit Sub
        End If
        ' The selected type id is stored and later put straight into the contact query's where
        ' clause.
        C_TipoAnagrafe = DataCombo8.SelectedValue
        DataCombo8.Text = DataCombo8.GetItemText(DataCombo8.SelectedItem)
        DataCombo5.Focus()
    End Sub
    Private Sub DataCombo8_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataCombo8.KeyPress
        If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
            DataCombo5.Focus()
        End If
    End Sub


    ''' <summary>
    ''' Enter or Tab moves on to the start account. The key char is written back unchanged, and only
    ''' a code of 0 is marked handled.
    ''' </summary>
    Private Sub Datafine_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DataFine.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            DataCombo1.Focus()
        End If
        ' Writes the key back unchanged, and only a code of 0 is marked handled.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub DataInizio_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataInizio1.Enter
        With DataInizio1
            .Select(0, Len(.Text))
        End With
    End Sub
    Private Sub DataInizio1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DataInizio1.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            DataFine.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Loads ledger data for the dates and account range, refreshes linked tables, then opens the
    ''' balances report. Any error is skipped and execution carries on.
    ''' </summary>
    Private Sub Button5_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Me.Cursor = System.Windows.Forms.Cursors.AppStarting
        On Error Resume Next
        Carica_Date_Bilancio()
        ' Here DateStart comes from DataInizio1, while DataComodo stays at DataInizio0, the start
        ' of the year.
        DataComodo = DateSerial(Year(DataInizio0.Text), Month(DataInizio0.Text), DateAndTime.Day(DataInizio0.Text))
        DateStart = DateSerial(Year(DataInizio1.Text), Month(DataInizio1.Text), DateAndTime.Day(DataInizio1.Text))
        DateEnd = DateSerial(Year(DataFine.Text), Month(DataFine.Text), DateAndTime.Day(DataFine.Text))
        ' Makes sure the range is ordered: an empty end becomes the start, and if the start sorts
        ' after the end as text the two swap, so "B","A" becomes "A","B".
        If IsNt(ContoInizio) = False Then
            If IsNt(ContoFine) Then
                ContoFine = ContoInizio
            End If
            Stringa = ContoInizio
            If ContoInizio > ContoFine Then
                ContoInizio = ContoFine
                ContoFine = Stringa
            End If
        End If

        If IsNt(ContoInizio) = False Then
            If IsNt(ContoFine) Then
                ContoFine = ContoInizio
            End If
            Stringa = ContoInizio
            If ContoInizio > ContoFine Then
                ContoInizio = ContoFine
                ContoFine = Stringa
            End If
        End If

        ' CaricaMastri gets the ordered range, which may be empty when no start account was
        ' chosen.
        CaricaMastri(DataComodo, DateStart, DateEnd, ContoInizio, ContoFine)
        CollegaTabelleLinked.RefreshLinks()
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Cursor = System.Windows.Forms.Cursors.Default

        ' Opens report "ContiSaldiArea2018" in the database at Percorso_db. The 2 is passed
        ' through as the mode argument.
        Call AccessReport(Percorso_db, "ContiSaldiArea2018", 2)
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
#Region "RICERCO ULTIMA DATA DI INSERIMENTO PER LA CONTABILITA"

    ''' <summary>
    ''' Both start boxes pass through Formatta_data. With errors skipped, unparsable text leaves the
    ''' later assignments undone.
    ''' </summary>
    Private Sub DataInizio1_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataInizio1.Leave
        On Error Resume Next
        Valore_Data = DataInizio0.Text
        Formatta_data(Valore_Data, Risultato_Data)
        DataInizio0.Text = Valore_Data
        Valore_Data = DataInizio1.Text
        Formatta_data(Valore_Data, Risultato_Data)
        DataInizio1.Text = Valore_Data
        ' The base date is always January 1 of the start date's year. For a start in March of a
        ' year it becomes the first of January of that year.
        DataInizio0.Text = DateSerial(Year(DataInizio1.Text), 1, 1)

        ' Only when the base date is later than the start is the start pulled back to the base
        ' date.
        If CDate(DataInizio0.Text) > CDate(DataInizio1.Text) Then
            Valore_Data = DataInizio0.Text
            Formatta_data(Valore_Data, Risultato_Data)
            DataInizio1.Text = Valore_Data
            DataInizio0.Text = DateSerial(Year(Valore_Data), 1, 1)

            Exit Sub
        End If

        ' An empty start falls back to the base date. DataFine is enabled only once this handler
        ' completes.
        If IsNt(DataInizio1.Text) Then
            DataInizio1.Text = DataInizio0.Text
        End If
        DataFine.Enabled = True
    End Sub
#End Region

    ''' <summary>
    ''' Runs ElaboraMastriAcces and then opens report "ContiSottocontiBase5" in the same database.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ElaboraMastriAcces()
        Me.Cursor = System.Windows.Forms.Cursors.AppStarting
        Call AccessReport(Percorso_db, "ContiSottocontiBase5", 2)
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        Me.Close()
    End Sub
    Private Sub DataFine_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataFine.Enter
        With DataFine
            .Select(0, Len(.Text))
        End With
        DataFine.Focus()
    End Sub
    ''' <summary>
    ''' Normalizes the end date through Formatta_data and stops early on empty or non-date text.
    ''' </summary>
    Private Sub DataFine_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataFine.Leave
        If IsNt(DataFine.Text) Then Exit Sub
        If IsNt(DataFine.Text) = False Then
            Valore_Data = DataFine.Text
            Formatta_data(Valore_Data, Risultato_Data)
            DataFine.Text = Valore_Data
        End If
        If IsNt(DataFine.Text) Then
            Exit Sub
        End If

        If IsDate(DataFine.Text) = False Then
            Exit Sub
        End If

        ' An end before DataInizio1 shows the wrong-date message and keeps focus in the box.
        If CDate(DataFine.Text) < CDate(DataInizio1.Text) Then

            MsgBox(S_WrongDate())
            DataFine.Focus()
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Resets the project and currency ids, sets the default dates, fills the combos and focuses
    ''' the start date.
    ''' </summary>
    Private Sub PreparaMastri_Acces_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Close_rrcd()
        Id_Progetto = 0
        Id_Valuta = 0
        Close_rrcd()
        Dim DataAppoggio As Date
        ' The default start is the day after LaDataDef. DateSerial rolls a day past the month's
        ' end into the next month, so day 31 + 1 becomes day 1 of the next month.
        DataAppoggio = DateSerial(Year(LaDataDef), Month(LaDataDef), DateAndTime.Day(LaDataDef) + 1)
        DataInizio0.Text = DataAppoggio
        DataInizio1.Text = DataAppoggio
        DataFine.Text = Today


        On Error Resume Next
        ComboLingua.Visible = False
        ComboLingua.Text = Id_LinguaClient
        verofalso = False
        Me.Visible = True
        ' If building or loading the account lists fails, L1 resumes at L0, which skips the type
        ' list and goes straight to enabling and focusing the start date.
        On Error GoTo L1

        ' Lists each account code used in partitadoppia once, displayed as the code, two spaces
        ' and its details, and ordered by that text.
        TblInput = "Select "
        TblInput = TblInput & " gruppicoge.budgetitem,"
        TblInput = TblInput & " gruppicoge.BudgetItem + N'  ' + gruppicoge.Dettagli as Conto"
        TblInput = TblInput & " from partitadoppia"
        TblInput = TblInput & " inner join gruppicoge on gruppicoge.idgruppo = partitadoppia.idgruppo"
        TblInput = TblInput & " group by "
        TblInput = TblInput & " gruppicoge.budgetitem,gruppicoge.BudgetItem + N'  ' + gruppicoge.Dettagli"
        TblInput = TblInput & " order by conto"

        CaricaCB(DataCombo1, TblInput, "Conto", "BudgetItem")
        CaricaCB(DataCombo2, TblInput, "Conto", "BudgetItem")
        On Error Resume Next

        ' Fills the type list that filters the contact combos. Errors are ignored here.
        CaricaCB(DataCombo8, "select idtipoanagrafica,tipoanagrafe from tipoanagrafica order by tipoanagrafe", "tipoanagrafe", "idtipoanagrafica")
L0:

        DataInizio1.Enabled = True


        DataInizio1.Enabled = True
        On Error Resume Next
        DataInizio1.Focus()

        Exit Sub


' Error target for the account-list loading. Resume clears the error and continues at L0.
L1:
        Resume L0


    End Sub
End Class
