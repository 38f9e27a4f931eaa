' Builds VAT register printouts (purchases, sales or receipts) for one IVA sezionale and one
' period by filling a work table that an Access report prints. Combo4, DCSezionale, Mese and Anno
' choose the type, sezionale and period. VerificaData keeps Check1, the definitive flag, ticked
' only for the period right after the definitive date stored in ivasezionale. Command6 prints a
' month or quarter through StampaMdbNew and, when the print is definitive, saves the new
' progressive number, end date and last page. Command1 prints a whole year through StampaMdb,
' Stampa_fatturaMdb and Stampa_totaliMdb, and all of them share the form's page counters and
' amount arrays.
Imports ADODB

Friend Class I_iva_stamparegistri
  Public Sub New()

    MyBase.New()

    'Questa chiamata è richiesta dalla finestra di progettazione. 
    InitializeComponent()

    'Aggiungere il codice di inizializzazione dopo la chiamata InitializeComponent 

  End Sub
  ''' <summary>
  ''' Highest index of the label and value arrays built in Stampa_totaliMdb, and also the page-break
  ''' margin: detail lines break when Riga exceeds 60 - Int(MaxArray + 0.5). With the default 7 a
  ''' page holds lines up to 53. After the totals have grown the arrays to index 11, the limit drops
  ''' to 49, which leaves room for the bigger totals block.
  ''' </summary>
  Dim MaxArray As Double
  ''' <summary>
  ''' Command run once in the Load handler on the cs connection to fill the grid with the sezionali
  ''' and their definitive dates; it is disposed right after its reader is loaded.
  ''' </summary>
  Dim Command01 As New SqlClient.SqlCommand
  Dim PosDgv1 As Integer
  Dim PosStart1 As Integer
  Dim StringaExportDataGrid1 As String

  Dim Stringa_sql As String
  ''' <summary>
  ''' Last definitive print date of the chosen register, read from the purchases, sales or receipts
  ''' column of ivasezionale according to the type. VerificaData, Check1_Click, DCSezionale_Leave
  ''' and Mese_Leave all measure the chosen period against it.
  ''' </summary>
  Dim DataDefinitiva As Date
  ''' <summary>
  ''' Mese_Prima and Mese_Ultimo are the first and last day of the queried period; Mese_Ultimo is
  ''' what a definitive print stores as the new definitive date.
  ''' </summary>
  Dim Mese_Prima, Mese_Adesso, Mese_Ultimo As Date
  ''' <summary>
  ''' Settlement cadence read in the Load handler. The value 1 means monthly and Label2 reads Mese;
  ''' any other value makes the month box hold a quarter number from 1 to 4. When no ivasezionale
  ''' row is found it defaults to 1.
  ''' </summary>
  Dim Liquidazione As Double
  Dim C_Sede As Short
  ''' <summary>
  ''' Set while the current invoice's header row has an R in its tipoiva; that invoice's rows then
  ''' get " R" appended to the invoice number. It is reset each time the invoice number changes.
  ''' </summary>
  Dim accredito As Boolean
  Dim i As Integer
  Dim L As Short

  Dim importo As Double
  Dim EuroImporto As String
  Dim Absolute_Position As Double
  Dim Passo_attuale As Double
  Dim Passi As Double
  Dim Stringa As String
  Dim Campo As String, S_Tasso, S_Quota, S_Aliquota As Double
  Dim tipo As Double
  Dim NumeroAliquote As Double
  Dim NumeroArticoli As Double
  Dim Pagina As Double
  Dim PaginaPrima As Double
  Dim Riga As Double
  Dim Righe As Double
  ''' <summary>
  ''' Running registration number. It starts from the sezionale's stored last number and grows by
  ''' one per invoice header row, so a definitive print can save where numbering stopped.
  ''' </summary>
  Dim Progressivo As Integer
  ''' <summary>
  ''' Invoice number of the group being accumulated. When a row arrives with a different number, the
  ''' previous invoice's detail lines are flushed by Stampa_fatturaMdb. It is seeded with the first
  ''' row's number so that the first row does not cause an empty flush.
  ''' </summary>
  Dim MemoryFattura As Double
  Dim Memorycontatto As Double
  Dim memorydatafattura As Date
  Dim NomeFile As String
  Dim dataTransazione As Date
  Dim NumeroFattura As String
  Dim NonImp As Double
  Dim Esen As Double
  Dim Escl As Decimal
  Dim DesParzialiArray(99) As Decimal
  Dim TipoArray(99) As Decimal
  Dim Col As Double
  Dim nome As String
  Dim PIva As String
  ''' <summary>
  ''' The arrays from here down are indexed by ivatrattamento IdNum and sized 0 to F. Imp, IvD and
  ''' IvND hold one invoice's taxable base, deductible VAT and non-deductible VAT per treatment, and
  ''' are zeroed after each invoice. The P and T arrays accumulate the same amounts over the run;
  ''' the T ones feed Stampa_totaliMdb, and index 1 of each also carries the sum of invoice totals.
  ''' </summary>
  Dim DescrizioneArray() As String
  Dim DetrArray() As Decimal
  Dim AliqArray() As String
  Dim ImpArray() As Decimal
  Dim IvDArray() As Decimal
  Dim IvNDArray() As Decimal
  Dim PImpArray() As Decimal
  Dim PIvDArray() As Decimal
  Dim PIvNDArray() As Decimal
  Dim TImpArray() As Decimal
  Dim TIvDArray() As Decimal
  Dim TIvNDArray() As Decimal
  ''' <summary>
  ''' F is max(IdNum) + 1 from IvaTrattamento and is the upper bound of the arrays above. ii is the
  ''' last written index in the totals label and value arrays; Stampa_totaliMdb starts it at -1.
  ''' </summary>
  Dim F, ii As Double
  ''' <summary>
  ''' Opens a new page. If the current page has more than its two header lines, the totals block is
  ''' written first, which also sets Riga back to zero. PaginaPrima keeps the page being closed,
  ''' Pagina moves on by one and Riga reserves two header lines. The company name from datiazienda
  ''' gets the register label appended, and PIva gets the VAT number plus the sezionale id and
  ''' description; both strings are copied into every row written afterwards.
  ''' </summary>
  Private Sub Intesta_PaginaMdb()
    If Riga > 2 Then
      Stampa_totaliMdb()
    End If

    PaginaPrima = Pagina
    Pagina = Pagina + 1
    TblInput = "select * from datiazienda"
    rrcd10.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
    If IsNothing.IsNt(Riga) Then
      Riga = 0
    End If
    Riga = Riga + 2
    If rrcd10.EOF = False Then
      nome = rrcd10.Fields("nome").Value
      ' The pattern has no wildcard, so only the exact value A gets the purchases label; every
      ' other type gets the sales label.
      If C_TipoIva Like "A" Then
        nome = nome & "    " & "Registro Acquisti"
      Else
        nome = nome & "    " & "Registro Vendite"
      End If
      PIva = "Partita Iva:" & rrcd10.Fields("PartitaIva").Value & " Sez.:" & C_Sezionale_Iva & " " & Trim(CaricaValoriControlli.CaricaValore("IvaSezionale", "descrizione", "id", C_Sezionale_Iva))
    End If
    rrcd10.Close()

  End Sub

  ''' <summary>
  ''' Rechecks the definitive flag on entry and selects the whole year text, so that typing replaces
  ''' it.
  ''' </summary>
  Private Sub Anno_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Anno.Enter

    VerificaData()
    With Anno
      .Select(0, Len(.Text))
    End With

  End Sub
  ''' <summary>
  ''' Reloads DataDefinitiva for the current sezionale and type, then clears Check1 unless the
  ''' chosen period is the one right after it; it never ticks the box itself. Monthly example: a
  ''' definitive date in month 5 of year Y keeps the tick only for Mese 6 with Anno Y, while Mese 1
  ''' needs a date in month 12 of year Y-1. The text boxes are compared with numbers, so their texts
  ''' are converted to numbers first.
  ''' </summary>
  Private Sub VerificaData()

    If Not IsNothing.IsNt(C_Sezionale_Iva) And Not IsNothing.IsNt(C_TipoIva) Then
      TblInput = " select * from ivasezionale where id = " & C_Sezionale_Iva
      rrcd0.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
      If rrcd0.EOF = False Then
        rrcd0.MoveFirst()
        ' Type codes A, RA and AR read the purchases column; V, VR and VD read the sales column; C
        ' reads the receipts column. Any other code leaves DataDefinitiva as it was.
        If C_TipoIva = "A" Or C_TipoIva = "RA" Or C_TipoIva = "AR" Then
          DataDefinitiva = rrcd0.Fields("UltimaDataAcquistir").Value
        ElseIf C_TipoIva = "V" Or C_TipoIva = "VR" Or C_TipoIva = "VD" Then
          DataDefinitiva = rrcd0.Fields("UltimaDatavenditer").Value
        ElseIf C_TipoIva = "C" Then
          DataDefinitiva = rrcd0.Fields("UltimaDataCorrispettiviR").Value
        End If
      End If
      Close_rrcd()
    End If
    ' Without both a month and a year there is no period to compare, so the tick is dropped.
    If IsNothing.IsNt(Mese.Text) Or IsNothing.IsNt(Anno.Text) Then
      Check1.CheckState = CheckState.Unchecked
      Exit Sub
    End If
    ' An empty Liquidazione falls to the monthly rules in the Else branch below.
    If Not IsNothing.IsNt(Liquidazione) Then
      Select Case Liquidazione
        Case 1
          ' --- 1 Mese
          Select Case Mese.Text
            Case 1
              If Month(DataDefinitiva) <> 12 Then
                Check1.CheckState = CheckState.Unchecked
                Exit Sub
              End If
              If Anno.Text <> Year(DataDefinitiva) + 1 Then
                Check1.CheckState = CheckState.Unchecked
              End If
            Case Else
              If Mese.Text <> Month(DataDefinitiva) + 1 Then
                Check1.CheckState = CheckState.Unchecked
                Exit Sub
              End If
              If Anno.Text <> Year(DataDefinitiva) Then
                Check1.CheckState = CheckState.Unchecked
              End If
          End Select
        ' Quarterly: Mese holds the quarter, and each quarter requires the definitive date to sit
        ' in the last month of the previous quarter. Quarter 2 needs month 3, quarter 3 needs
        ' month 6, quarter 4 needs month 9, and quarter 1 needs month 12 of the previous year. Any
        ' other quarter number drops the tick.
        Case Else
          '--- 3 Mesi
          Select Case Mese.Text
            Case 1
              If Month(DataDefinitiva) <> 12 Then
                Check1.CheckState = CheckState.Unchecked
                Exit Sub
              End If
              If Anno.Text <> Year(DataDefinitiva) + 1 Then
                Check1.CheckState = CheckState.Unchecked
              End If
            Case 2
              If Month(DataDefinitiva) <> 3 Then
                Check1.CheckState = CheckState.Unchecked
                Exit Sub
              End If
              If Anno.Text <> Year(DataDefinitiva) Then
                Check1.CheckState = CheckState.Unchecked
              End If
            Case 3
              If Month(DataDefinitiva) <> 6 Then
                Check1.CheckState = CheckState.Unchecked
                Exit Sub
              End If
              If Anno.Text <> Year(DataDefinitiva) Then
                Check1.CheckState = CheckState.Unchecked
              End If
            Case 4
              If Month(DataDefinitiva) <> 9 Then
                Check1.CheckState = CheckState.Unchecked
                Exit Sub
              End If
              If Anno.Text <> Year(DataDefinitiva) Then
                Check1.CheckState = CheckState.Unchecked
              End If
            Case Else
              Check1.CheckState = CheckState.Unchecked
          End Select
      End Select
    Else
      Select Case Mese.Text
        Case 1
          If Month(DataDefinitiva) <> 12 Then
            Check1.CheckState = CheckState.Unchecked
            Exit Sub
          End If
          If Anno.Text <> Year(DataDefinitiva) + 1 Then
            Check1.CheckState = CheckState.Unchecked
          End If
        Case Else

          If Mese.Text <> Month(DataDefinitiva) + 1 Then
            Check1.CheckState = CheckState.Unchecked
            Exit Sub
          End If
          If Anno.Text <> Year(DataDefinitiva) Then
            Check1.CheckState = CheckState.Unchecked
          End If
      End Select

    End If
  End Sub

  ''' <summary>
  ''' Enter (13) or Tab (9) moves focus to the Command6 print button; the key itself still passes
  ''' through.
  ''' </summary>
  Private Sub Anno_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Anno.KeyPress
    Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

    If KeyAscii = 13 Or KeyAscii = 9 Then
      Command6.Focus()
    End If
    eventArgs.KeyChar = Chr(KeyAscii)
    If KeyAscii = 0 Then
      eventArgs.Handled = True
    End If

  End Sub

  ''' <summary>
  ''' Each time the year box is left, the tick is cleared and the user is asked whether the print is
  ''' definitive. Yes ticks it and reruns VerificaData, which drops it again when the period does
  ''' not follow the stored definitive date.
  ''' </summary>
  Private Sub Anno_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Anno.Leave
    Check1.CheckState = CheckState.Unchecked
    If MsgBox("Vuoi stampare in definitivo ? ", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
      Check1.CheckState = CheckState.Checked
      VerificaData()
      Command6.Focus()
    End If

    Command6.Focus()
  End Sub

  ''' <summary>
  ''' When ticked, rewrites Mese and Anno with the period that follows DataDefinitiva. Quarterly:
  ''' Int((month + 3) / 3) turns month 3 into quarter 2, and month 12 into 5, which wraps to quarter
  ''' 1 of the next year. Monthly: month + 1, with 13 wrapping to month 1 of the next year.
  ''' </summary>
  Private Sub Check1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check1.Click

    If IsNothing.IsNt(Anno.Text) Or IsNothing.IsNt(Anno.Text) Then
      Check1.CheckState = CheckState.Unchecked
    End If
    If Check1.CheckState = CheckState.Unchecked Then
      Exit Sub
    End If
    Select Case Liquidazione
      ' Only the value 3 takes the quarterly formula here; any other cadence value uses the
      ' monthly one.
      Case 3
        ' --- 3 Mesi
        Mese.Text = Int((Month(DataDefinitiva) + 3) / 3)
        Anno.Text = Year(DataDefinitiva)
        If Mese.Text = 5 Then
          Mese.Text = 1
          Anno.Text = Anno.Text + 1
        End If
      Case Else
        Mese.Text = Month(DataDefinitiva) + 1
        Anno.Text = Year(DataDefinitiva)
        If Mese.Text = 13 Then
          Mese.Text = 1
          Anno.Text = Anno.Text + 1
        End If
    End Select
  End Sub

  ''' <summary>
  ''' Entering or leaving the check box reruns VerificaData, so the tick reflects the current month,
  ''' year and type.
  ''' </summary>
  Private Sub Check1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check1.Enter
    VerificaData()

  End Sub

  Private Sub Check1_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check1.Leave

    VerificaData()

  End Sub

  ''' <summary>
  ''' Turns the chosen register letter into a type code: P becomes A, S becomes V, PD becomes AR and
  ''' SD becomes VR; other texts shorter than three characters are kept as typed. C_TipoIva later
  ''' filters entries with LIKE and picks the ivasezionale columns, so focus moves on to the
  ''' sezionale only after a type is set.
  ''' </summary>
  Private Sub Combo4_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo4.SelectedIndexChanged
    If Not IsNothing.IsNt(Combo4.Text) And Len(Combo4.Text) < 3 Then
      C_TipoIva = Trim(Combo4.Text)
      If C_TipoIva = "P" Then C_TipoIva = "A"
      If C_TipoIva = "S" Then C_TipoIva = "V"
      If C_TipoIva = "PD" Then C_TipoIva = "AR"
      If C_TipoIva = "SD" Then C_TipoIva = "VR"
      DCSezionale.Focus()
    End If
  End Sub

  ''' <summary>
  ''' Any text other than A, C or V is wiped on entry. On Error Resume Next lets the text selection
  ''' go ahead even if a step fails.
  ''' </summary>
  Private Sub Combo4_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo4.Enter
    On Error Resume Next
    If Not IsNothing.IsNt(Combo4.Text) And Len(Combo4.Text) < 3 Then
      Select Case Combo4.Text
        Case "A"
        Case "C"
        Case "V"
        Case Else
          Combo4.Text = ""
      End Select
    End If
    With Combo4
      .Select(0, Len(.Text))
    End With
  End Sub

  ''' <summary>
  ''' On Enter or Tab this applies the same mapping, but only to one-character text, then moves to
  ''' the sezionale combo.
  ''' </summary>
  Private Sub Combo4_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo4.KeyPress
    Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

    If KeyAscii = 13 Or KeyAscii = 9 Then
      If Not IsNothing.IsNt(Combo4.Text) And Len(Combo4.Text) < 2 Then
        C_TipoIva = Trim(Combo4.Text)
        If C_TipoIva = "P" Then C_TipoIva = "A"
        If C_TipoIva = "S" Then C_TipoIva = "V"
        If C_TipoIva = "PD" Then C_TipoIva = "AR"
        If C_TipoIva = "SD" Then C_TipoIva = "VR"
        DCSezionale.Focus()

      End If
    End If
    eventArgs.KeyChar = Chr(KeyAscii)
    If KeyAscii = 0 Then
      eventArgs.Handled = True
    End If
  End Sub

  ''' <summary>
  ''' After the mapping, only A, C and V are accepted. Any other value, including the two-letter
  ''' results, empties C_TipoIva, which makes both print buttons return at once.
  ''' </summary>
  Private Sub Combo4_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo4.Leave
    If Not IsNothing.IsNt(Combo4.Text) And Len(Combo4.Text) < 3 Then
      C_TipoIva = Trim(Combo4.Text)
      If C_TipoIva = "P" Then C_TipoIva = "A"
      If C_TipoIva = "S" Then C_TipoIva = "V"
      If C_TipoIva = "PD" Then C_TipoIva = "AR"
      If C_TipoIva = "SD" Then C_TipoIva = "VR"

    End If
    Select Case C_TipoIva
      Case "A"
      Case "C"
      Case "V"
      Case Else
        C_TipoIva = ""
    End Select
  End Sub

  ''' <summary>
  ''' Stores the committed sezionale id and shows the item's display text; a null value leaves the
  ''' previous sezionale in place. With a sezionale set, focus goes to the month box.
  ''' </summary>
  Private Sub DCSezionale_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles DCSezionale.SelectionChangeCommitted


    If DCSezionale.SelectedValue Is Nothing Then
      Exit Sub
    End If
    C_Sezionale_Iva = DCSezionale.SelectedValue
    DCSezionale.Text = DCSezionale.GetItemText(DCSezionale.SelectedItem)

    If Not IsNothing.IsNt(C_Sezionale_Iva) Then
      Mese.Focus()
    End If

  End Sub


  ''' <summary>
  ''' The sezionale is chosen after the type: with no type yet, focus is sent back to Combo4.
  ''' </summary>
  Private Sub DCSezionale_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCSezionale.Enter


    If IsNothing.IsNt(C_TipoIva) Then
      Combo4.Focus()
      Exit Sub
    End If

    With DCSezionale
      .Select(0, Len(.Text))
    End With

  End Sub

  ''' <summary>
  ''' Enter (13) or Tab (9) goes to the month box once a sezionale is set.
  ''' </summary>
  Private Sub DCSezionale_KeyPress(ByVal eventSender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCSezionale.KeyPress
    If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
      If Not IsNothing.IsNt(C_Sezionale_Iva) Then
        Mese.Focus()
      End If
    End If
  End Sub

  ''' <summary>
  ''' On leaving the sezionale, this reloads DataDefinitiva for the type and proposes the next
  ''' period, using the sezionale's own Liquidazione column as the step. Monthly with step 1: a date
  ''' in month 12 gives 13, which wraps to month 1 of the next year. Quarterly with step 3: month 9
  ''' gives Int(12 / 3) = 4, and month 12 gives 5, which wraps to quarter 1. The branch is chosen by
  ''' the form's Liquidazione, not by this row.
  ''' </summary>
  Private Sub DCSezionale_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCSezionale.Leave

    If Not IsNothing.IsNt(C_Sezionale_Iva) And Not IsNothing.IsNt(C_TipoIva) Then
      TblInput = " select * from ivasezionale where id =  " & C_Sezionale_Iva
      rrcd0.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
      If rrcd0.EOF = False Then
        rrcd0.MoveFirst()
        If C_TipoIva = "A" Or C_TipoIva = "RA" Or C_TipoIva = "AR" Then
          DataDefinitiva = rrcd0.Fields("UltimaDataAcquistir").Value
        ElseIf C_TipoIva = "V" Or C_TipoIva = "VR" Or C_TipoIva = "VD" Then
          DataDefinitiva = rrcd0.Fields("UltimaDatavenditer").Value
        ElseIf C_TipoIva = "C" Then
          DataDefinitiva = rrcd0.Fields("UltimaDataCorrispettiviR").Value
        End If

      End If
      Select Case Liquidazione
        Case 3
          ' --- 3 Mesi
          Mese.Text = Int((Month(DataDefinitiva) + rrcd0.Fields("Liquidazione").Value) / 3)
          Anno.Text = Year(DataDefinitiva)
          If Mese.Text = 5 Then
            Mese.Text = 1
            Anno.Text = Anno.Text + 1
          End If
        Case Else
          Mese.Text = Month(DataDefinitiva) + rrcd0.Fields("Liquidazione").Value
          Anno.Text = Year(DataDefinitiva)
          If Mese.Text = 13 Then
            Mese.Text = 1
            Anno.Text = Anno.Text + 1
          End If
      End Select
      Close_rrcd()
      Mese.Focus()
    End If
  End Sub


  ''' <summary>
  ''' Lays out the sezionali grid: every column is made read-only, the first two are hidden, widths
  ''' and two-line headers are set, and the two date columns are right-aligned. The indexes follow
  ''' the column order of the Load query; On Error Resume Next lets it run even when the grid has
  ''' fewer columns.
  ''' </summary>
  Private Sub Ridimensiona()
    On Error Resume Next

    For i = 0 To DataGrid1.Columns.Count - 1
      DataGrid1.Columns(i).ReadOnly = True
    Next
    DataGrid1.Columns(0).Visible = False
    DataGrid1.Columns(1).Visible = False
    DataGrid1.Columns(1).HeaderText = " Sede" & vbCrLf & " Gest.Iva"
    DataGrid1.Columns(2).Width = 100
    DataGrid1.Columns(2).HeaderText = "    Sez. " & vbCrLf & "    "
    DataGrid1.Columns(3).Width = 250
    DataGrid1.Columns(3).HeaderText = "    Sez. " & vbCrLf & "    "
    DataGrid1.Columns(4).Width = 100
    DataGrid1.Columns(4).HeaderText = "    Data" & vbCrLf & "Def.Vend."
    DataGrid1.Columns(5).Width = 100
    DataGrid1.Columns(5).HeaderText = "    Data" & vbCrLf & "Def.Acq."
    DataGrid1.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
    DataGrid1.Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

    DataGrid1.Columns(1).ReadOnly = True
    DataGrid1.Columns(2).ReadOnly = True
    DataGrid1.Columns(3).ReadOnly = True

  End Sub

  ''' <summary>
  ''' Prints the register for the whole year in Anno and ignores the month. It rebuilds the
  ''' StampaIva work table, loads treatment descriptions and rates into arrays, reads every entry of
  ''' the year for the sezionale and type, and hands the recordset to StampaMdb with page and
  ''' progressive numbers continued from ivasezionale. The tick is cleared before printing, so this
  ''' path never saves new counters back.
  ''' </summary>
  Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click

    If IsNothing.IsNt(C_TipoIva) Then
      Exit Sub
    End If

    If IsNothing.IsNt(C_Sezionale_Iva) Then
      Exit Sub
    End If

    If IsNothing.IsNt(Anno.Text) Then
      Exit Sub
    End If

    Me.Cursor = Cursors.AppStarting

    ' From here on, errors are skipped, so dropping a StampaIva table that does not exist does not
    ' stop the rebuild.
    On Error Resume Next

    EseguiSqlComm("DRop table StampaIva")


    sql = "CREATE TABLE [StampaIva]("
    sql = sql & vbCrLf & " [ID] [int] IDENTITY(1,1) NOT NULL,"
    sql = sql & vbCrLf & " [Pagina] [int] NULL,"
    sql = sql & vbCrLf & " [Riga] [int] NULL,"
    sql = sql & vbCrLf & " [Nome] [nvarchar](255) NULL,"
    sql = sql & vbCrLf & " [PIva] [nvarchar](255) NULL,"
    sql = sql & vbCrLf & " [Progressivo] [int] NULL,"
    sql = sql & vbCrLf & " [DataReg] [smalldatetime] NULL,"
    sql = sql & vbCrLf & " [NumeroFattura] [nvarchar](15) NULL,"
    sql = sql & vbCrLf & " [Descrizione] [nvarchar](60) NULL,"
    sql = sql & vbCrLf & " [Aliquota] [nvarchar](18) NULL,"
    sql = sql & vbCrLf & " [ImponibileEuro] [nvarchar](18) NULL,"
    sql = sql & vbCrLf & " [IvaDeducibile] [nvarchar](18) NULL,"
    sql = sql & vbCrLf & " [IvaNonDeducibile] [nvarchar](18) NULL,"
    sql = sql & vbCrLf & " [IvaSospesa] [nvarchar](18) NULL,"
    sql = sql & vbCrLf & " [QuotaDeduzione] [nvarchar](18) NULL"
    sql = sql & vbCrLf & " ) "
    EseguiSqlComm(sql)

    TblInput = "SELECT max(IdNum) AS Righe FROM IvaTrattamento"
    rrcd0.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
    ' F is the highest IdNum + 1, so every IdNum from ivatrattamento is a valid index; with a
    ' highest IdNum of 40, the arrays run from 0 to 41.
    F = rrcd0.Fields("Righe").Value + 1
    rrcd0.Close()
    ReDim DescrizioneArray(F)
    ReDim AliqArray(F)
    ReDim DetrArray(F)
    ReDim ImpArray(F)
    ReDim IvDArray(F)
    ReDim IvNDArray(F)
    ReDim PImpArray(F)
    ReDim PIvDArray(F)
    ReDim PIvNDArray(F)
    ReDim TImpArray(F)
    ReDim TIvDArray(F)
    ReDim TIvNDArray(F)
    rrcd0.Open("select * from ivatrattamento order by IdNum", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
    While rrcd0.EOF = False
      Stringa = Trim(rrcd0.Fields("descrizione").Value)
      DescrizioneArray(rrcd0.Fields("IdNum").Value) = Stringa
      ' When a treatment has no rate, its Articolo text takes the rate's place in the label array.
      If Not IsNothing.IsNt(rrcd0.Fields("Aliquota").Value) Then
        AliqArray(rrcd0.Fields("IdNum").Value) = rrcd0.Fields("Aliquota").Value
      Else
        AliqArray(rrcd0.Fields("IdNum").Value) = rrcd0.Fields("Articolo").Value
      End If
      rrcd0.MoveNext()
    End While
    rrcd0.Close()
    For L = 1 To F
      ImpArray(L) = 0
      IvDArray(L) = 0
      IvNDArray(L) = 0
      PImpArray(L) = 0
      PIvDArray(L) = 0
      PIvNDArray(L) = 0
      TImpArray(L) = 0
      TIvDArray(L) = 0
      TIvNDArray(L) = 0
    Next

    TblInput = "SELECT  P.TipoIva,"
    TblInput = TblInput & " P.SezIva,"
    TblInput = TblInput & " P.DataTransazione,"
    TblInput = TblInput & " P.NumeroFattura, "
    TblInput = TblInput & " contatti.NomeSocietà, "
    TblInput = TblInput & " P.NumeroFatturaAcquisto, "
    TblInput = TblInput & " P.DataFattura,"
    TblInput = TblInput & " P.TraIva,"
    TblInput = TblInput & " T.tipo,"
    TblInput = TblInput & " P.Aliquota, "
    TblInput = TblInput & " P.QuotaDeduzione, "
    TblInput = TblInput & " P.idcontatto, "
    TblInput = TblInput & " p.idValuta,"
    TblInput = TblInput & " P.TassoCambio,"
    TblInput = TblInput & " P.ImportoDepositi, "
    TblInput = TblInput & " P.ImportoPrelievi, "
    TblInput = TblInput & " P.EuroDepositi,"
    TblInput = TblInput & " P.europrelievi"
    TblInput = TblInput & " FROM partitadoppia as P  "
    TblInput = TblInput & " LEFT OUTER JOIN contatti "
    TblInput = TblInput & " ON p.IDContatto = contatti.IdContatto"
    TblInput = TblInput & " LEFT OUTER JOIN ivaTrattamento as T "
    TblInput = TblInput & " ON T.IdNum = P.TraIva"
    TblInput = TblInput & " WHERE     (P.SezIva =" & C_Sezionale_Iva
    ' LIKE with % on both sides matches any type containing the code, so A also picks AR and RA
    ' entries, and V picks VR and VD.
    TblInput = TblInput & ") AND (P.TipoIva like '%" & C_TipoIva
    TblInput = TblInput & "%')"
    TblInput = TblInput & " and (P.DataTransazione BETWEEN"
    ' The period runs from day 1 of month 1 to day 31 of month 12 of Anno. Each bound is written
    ' as year-month-day text and converted by SQL Server CONVERT with style 102.
    Mese_Prima = DateSerial(CInt(Anno.Text), 1, 1)
    TblInput = TblInput & " CONVERT(DATETIME,'" & Year(Mese_Prima) & "-" & Month(Mese_Prima) & "-" & DateAndTime.Day(Mese_Prima) & "',102) "
    Stringa = DateSerial(CInt(Anno.Text), 12, 31)
    TblInput = TblInput & " and CONVERT(DATETIME,  '" & Year(CDate(Stringa)) & "-" & Month(CDate(Stringa)) & "-" & DateAndTime.Day(CDate(Stringa)) & "',102))"
    Mese_Ultimo = Stringa
    ' Within one date and invoice number, rows come with idcontatto descending, which in SQL
    ' Server puts rows that have a contact before rows with a null contact.
    TblInput = TblInput & " ORDER BY P.DataTransazione,P.NumeroFattura,  p.idcontatto desc, P.TraIva"
    rrcd0.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
    If rrcd0.EOF = True Then
      Me.Cursor = Cursors.Default
      MsgBox("Nessuna Registrazione in Iva nel periodo dal " & Mese_Prima & " al " & Stringa)
    Else
      ' Pagina and Progressivo start from the sezionale's stored last values; DBNull columns leave
      ' them at zero.
      Pagina = Nothing
      Progressivo = 0
      TblInput = " select * from ivasezionale where id = " & C_Sezionale_Iva
      rrcd2.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
      If rrcd2.EOF = False Then
        rrcd2.MoveFirst()
        If C_TipoIva = "A" Or C_TipoIva = "RA" Or C_TipoIva = "AR" Then
          If Not IsDBNull(rrcd2.Fields("ultimoprogressivoAcquisti").Value) Then
            Progressivo = rrcd2.Fields("ultimoprogressivoAcquisti").Value
          End If
          If Not IsDBNull(rrcd2.Fields("UltimaPaginaAcquisti").Value) Then
            Pagina = rrcd2.Fields("UltimaPaginaAcquisti").Value
          End If
        ElseIf C_TipoIva = "V" Or C_TipoIva = "VR" Or C_TipoIva = "VD" Then
          If Not IsDBNull(rrcd2.Fields("Ultimoprogressivovendite").Value) Then
            Progressivo = rrcd2.Fields("Ultimoprogressivovendite").Value
          End If
          If Not IsDBNull(rrcd2.Fields("UltimaPaginaVendite").Value) Then
            Pagina = rrcd2.Fields("UltimaPaginaVendite").Value
          End If
        End If
      End If
      rrcd2.Close()
      If IsNothing.IsNt(Pagina) Then
        Pagina = 0
      End If

      ' PaginaPrima keeps the starting page before StampaMdb advances Pagina.
      PaginaPrima = Pagina
      Check1.CheckState = CheckState.Unchecked

      Me.Cursor = Cursors.Default
      StampaMdb()
    End If

    MsgBox(Err.Description)
    Close_rrcd()
  End Sub

  Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click

    Close()

  End Sub

  ''' <summary>
  ''' Writes the totals block for the page. It gathers label and value pairs from TImpArray,
  ''' TIvDArray and TIvNDArray by treatment kind (tipo 2, 7 and 6 per treatment, then the summed
  ''' tipo 3, 4 and 5 amounts), packs them four to a group, and writes each group as a label row and
  ''' a value row into rrcd1. Col counts the cells of the current group starting from 4. Once Col
  ''' passes the limit for the next entry, a fresh group of four is started and Riga grows by 2.
  ''' </summary>
  Private Sub Stampa_totaliMdb()

    NonImp = 0
    Esen = 0
    Escl = 0
    Col = 4
    MaxArray = 0
    TblInput = "select * from ivatrattamento where tipo = 2 order by tipo"
    rrcd20.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
    MaxArray = 3

    Dim DesArray(MaxArray) As String
    Dim ValArray(MaxArray) As Double

    ii = -1

    While rrcd20.EOF = False
      If Not IsNothing.IsNt(TImpArray(rrcd20.Fields("IdNum").Value)) Then
        If Col > 6 Then
          ' Rounds ii up to the last index of its group of four, so the next cell starts a new
          ' group: ii = 1 gives Int(5 / 4) * 4 - 1 = 3, ii = 5 gives 7, and ii = 3 stays 3.
          ii = Int((ii + 4) / 4) * 4 - 1
          MaxArray = MaxArray + 4

          ReDim Preserve DesArray(MaxArray)
          ReDim Preserve ValArray(MaxArray)
          Col = 4
          Riga = Riga + 2
        End If
        ' Each tipo 2 treatment fills two cells, base and VAT. Col goes from 4 to 6 to 8, so two
        ' treatments share a group and the third opens the next one.
        Col = Col + 1
        ii = ii + 1
        DesArray(ii) = DescrizioneArray(rrcd20.Fields("IdNum").Value)

        ValArray(ii) = FormatNumber(TImpArray(rrcd20.Fields("IdNum").Value), 2)
        Col = Col + 1
        ii = ii + 1
        DesArray(ii) = "Iva  " & AliqArray(rrcd20.Fields("IdNum").Value) & "%"
        ValArray(ii) = FormatNumber(TIvDArray(rrcd20.Fields("IdNum").Value), 2)

      End If
      rrcd20.MoveNext()

    End While
    rrcd20.Close()
    TblInput = "select * from ivatrattamento where tipo = 7 order by tipo"
    rrcd20.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
    TblInput = "select * from ivatipotrattamento where tipo = 6 order by tipo"
    rrcd21.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
    While rrcd20.EOF = False
      If Not IsNothing.IsNt(TImpArray(rrcd20.Fields("IdNum").Value)) Then
        ' Tipo 7 treatments take three cells each: base, deductible VAT labelled with the
        ' DetrArray rate, and non-deductible VAT. MaxArray below 4 means only the first group
        ' exists, and a new group is then opened at once; from ii = -1 the rounding leaves ii at
        ' -1, so the entry still starts at index 0.
        If Col > 5 Or MaxArray < 4 Then
          ii = Int((ii + 4) / 4) * 4 - 1
          MaxArray = MaxArray + 4

          ReDim Preserve DesArray(MaxArray)
          ReDim Preserve ValArray(MaxArray)
          Col = 4
          Riga = Riga + 2
        End If
        Col = Col + 1
        ii = ii + 1
        ' The label comes from the current row of ivatipotrattamento, which is not moved inside
        ' the loop.
        DesArray(ii) = rrcd21.Fields("descrizione").Value
        ValArray(ii) = FormatNumber(TImpArray(rrcd20.Fields("IdNum").Value), 2)
        Col = Col + 1
        ii = ii + 1
        DesArray(ii) = "Iva Ded." & DetrArray(rrcd20.Fields("IdNum").Value) & "%"
        ValArray(ii) = FormatNumber(TIvDArray(rrcd20.Fields("IdNum").Value), 2)
        Col = Col + 1
        ii = ii + 1
        DesArray(ii) = "Iva N.D." & AliqArray(rrcd20.Fields("IdNum").Value) & "%"
        ValArray(ii) = FormatNumber(TIvNDArray(rrcd20.Fields("IdNum").Value), 2)
      End If
      rrcd20.MoveNext()
    End While
    rrcd20.Close()
    rrcd21.Close()


    TblInput = "select * from ivatrattamento where tipo = 6 order by tipo"
    rrcd20.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
    TblInput = "select * from ivatipotrattamento where tipo = 6 order by tipo"
    rrcd21.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
    While rrcd20.EOF = False
      If Not IsNothing.IsNt(TImpArray(rrcd20.Fields("IdNum").Value)) Then
        ' Tipo 6 treatments take two cells: base and non-deductible VAT.
        If Col > 6 Or MaxArray < 4 Then
          ii = Int((ii + 4) / 4) * 4 - 1
          MaxArray = MaxArray + 4

          ReDim Preserve DesArray(MaxArray)
          ReDim Preserve ValArray(MaxArray)
          Col = 4
          Riga = Riga + 2
        End If
        Col = Col + 1
        ii = ii + 1
        DesArray(ii) = rrcd21.Fields("descrizione").Value
        ValArray(ii) = FormatNumber(TImpArray(rrcd20.Fields("IdNum").Value), 2)
        Col = Col + 1
        ii = ii + 1
        DesArray(ii) = "Iva  " & AliqArray(rrcd20.Fields("IdNum").Value) & "%"
        ValArray(ii) = FormatNumber(TIvNDArray(rrcd20.Fields("IdNum").Value), 2)
      End If
      rrcd20.MoveNext()
    End While
    rrcd20.Close()
    rrcd21.Close()


    TblInput = "select * from ivatrattamento where tipo = 3 order by tipo"
    rrcd20.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
    While rrcd20.EOF = False
      If Not IsNothing.IsNt(TImpArray(rrcd20.Fields("IdNum").Value)) Then
        ' Tipo 3, 4 and 5 treatments are not listed one by one. Each kind is summed into NonImp,
        ' Esen or Escl and added as a single cell, which opens a new group when Col is past 7.
        NonImp = NonImp + TImpArray(rrcd20.Fields("IdNum").Value)
      End If
      rrcd20.MoveNext()
    End While


    If Col > 7 And Not IsNothing.IsNt(NonImp) Then
      ii = Int((ii + 4) / 4) * 4 - 1
      MaxArray = MaxArray + 4

      ReDim Preserve DesArray(MaxArray)
      ReDim Preserve ValArray(MaxArray)
      Col = 4
      Riga = Riga + 2
    End If

    If Not IsNothing.IsNt(NonImp) Then
      Col = Col + 1
      ii = ii + 1
      DesArray(ii) = "Non Imp."
      ValArray(ii) = FormatNumber(NonImp, 2)
    End If

    rrcd20.Close()
    TblInput = "select * from ivatrattamento where tipo = 4 order by tipo"
    rrcd20.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
    While rrcd20.EOF = False
      If Not IsNothing.IsNt(TImpArray(rrcd20.Fields("IdNum").Value)) Then
        Esen = Esen + TImpArray(rrcd20.Fields("IdNum").Value)
      End If
      rrcd20.MoveNext()
    End While

    If Col > 7 And Not IsNothing.IsNt(Esen) Then
      ii = Int((ii + 4) / 4) * 4 - 1
      MaxArray = MaxArray + 4

      ReDim Preserve DesArray(MaxArray)
      ReDim Preserve ValArray(MaxArray)
      Col = 4
      Riga = Riga + 2
    End If

    If Not IsNothing.IsNt(Esen) Then
      Col = Col + 1
      ii = ii + 1
      DesArray(ii) = "Esenti Iva"
      ValArray(ii) = FormatNumber(Esen, 2)
    End If

    rrcd20.Close()
    TblInput = "select * from ivatrattamento where tipo = 5 order by tipo"
    rrcd20.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
    While rrcd20.EOF = False
      If Not IsNothing.IsNt(TImpArray(rrcd20.Fields("IdNum").Value)) Then
        Escl = Escl + TImpArray(rrcd20.Fields("IdNum").Value)
      End If
      rrcd20.MoveNext()
    End While
    If Col > 7 And Not IsNothing.IsNt(Escl) Then
      ii = Int((ii + 4) / 4) * 4 - 1
      MaxArray = MaxArray + 4

      ReDim Preserve DesArray(MaxArray)
      ReDim Preserve ValArray(MaxArray)
      Col = 4
      Riga = Riga + 2

    End If

    If Not IsNothing.IsNt(Escl) Then
      Col = Col + 1
      ii = ii + 1
      DesArray(ii) = "F.C. Iva"
      ValArray(ii) = FormatNumber(Escl, 2)
    End If

    rrcd20.Close()

    ' Nothing is written when no cell was filled. Otherwise (MaxArray + 1) / 4 groups are written;
    ' with MaxArray 7 that makes two groups. Group k uses indexes 4k to 4k + 3, spread over
    ' Aliquota, ImponibileEuro, ivadeducibile and ivanondeducibile.
    If ii > -1 Then
      Dim Passi_art As Double
      Dim Primo_passo As Double
      Dim ultimo_passo As Double

      Passi_art = 0
      Primo_passo = (MaxArray + 1) / 4
      For ultimo_passo = 1 To Primo_passo
        With rrcd1
          Riga = Riga + 1

          .AddNew()
          .Fields("Pagina").Value = Pagina
          .Fields("descrizione").Value = "Totali "
          .Fields("Riga").Value = Riga
          .Fields("NumeroFattura").Value = ""
          .Fields("nome").Value = Mid(nome, 1, 255)
          .Fields("PIva").Value = Microsoft.VisualBasic.Left(PIva, 250)
          .Fields("descrizione").Value = "Totali "
          If 0 + Passi_art <= MaxArray Then .Fields("Aliquota").Value = DesArray(0 + Passi_art)
          If 1 + Passi_art <= MaxArray Then .Fields("ImponibileEuro").Value = DesArray(1 + Passi_art)
          If 2 + Passi_art <= MaxArray Then .Fields("ivadeducibile").Value = DesArray(2 + Passi_art)
          If 3 + Passi_art <= MaxArray Then .Fields("ivanondeducibile").Value = DesArray(3 + Passi_art)
          ' Only the last group carries the overall invoice total: the label here, and
          ' TImpArray(1) in the value row.
          If ultimo_passo = Primo_passo Then .Fields("QuotaDeduzione").Value = "Totale Fatture"
          .Update()
          Riga = Riga + 1
          .AddNew()
          .Fields("Pagina").Value = Pagina
          .Fields("NumeroFattura").Value = ""
          .Fields("descrizione").Value = ""
          .Fields("nome").Value = Mid(nome, 1, 255)
          .Fields("PIva").Value = Microsoft.VisualBasic.Left(PIva, 250)
          .Fields("Aliquota").Value = ValArray(0 + Passi_art)
          .Fields("ImponibileEuro").Value = ValArray(1 + Passi_art)
          .Fields("ivadeducibile").Value = ValArray(2 + Passi_art)
          .Fields("ivanondeducibile").Value = ValArray(3 + Passi_art)
          If ultimo_passo = Primo_passo Then .Fields("QuotaDeduzione").Value = FormatNumber(TImpArray(1), 2)
          .Update()
          Passi_art = Passi_art + 4
        End With

      Next
    End If


    ' Riga goes back to zero, so the page that follows counts its lines from the start.
    Riga = Nothing

  End Sub

  ''' <summary>
  ''' Adds the current entry of rrcd0 into the per-invoice arrays; rows with TraIva 1 are ignored.
  ''' Rows with tipo below 96 are taxable-base rows and add to ImpArray at their own TraIva. Rows
  ''' from 96 up are VAT rows, whose amount is filed under the ivatrattamento row matching the
  ''' entry's rate and deduction share. The sign depends on the register: for V the amount is
  ''' prelievi minus depositi; otherwise it is depositi minus prelievi.
  ''' </summary>
  Private Sub Carica_Fattura()

    If rrcd0.Fields("TraIva").Value = 1 Then
      Exit Sub
    End If
    If rrcd0.Fields("tipo").Value < 96 Then

      If C_TipoIva = "V" Then
        ImpArray(rrcd0.Fields("TraIva").Value) = ImpArray(rrcd0.Fields("TraIva").Value) + rrcd0.Fields("europrelievi").Value - rrcd0.Fields("eurodepositi").Value
      Else
        ImpArray(rrcd0.Fields("TraIva").Value) = ImpArray(rrcd0.Fields("TraIva").Value) + rrcd0.Fields("eurodepositi").Value - rrcd0.Fields("europrelievi").Value
      End If

      ' The entry's rate overwrites the treatment's label rate, so the printed line shows the rate
      ' booked on the entry.
      AliqArray(rrcd0.Fields("TraIva").Value) = rrcd0.Fields("Aliquota").Value
    Else
      ' Deductible VAT (Tipo_Iva or Tipo_IvaPD) is matched among tipo 2, 6 and 7 treatments;
      ' non-deductible VAT (Tipo_IvaND, below) only among tipo 6 and 7. Str writes numbers with a
      ' period as the decimal separator whatever the locale, so the SQL literal stays numeric.
      If rrcd0.Fields("TraIva").Value = Tipo_Iva() Or rrcd0.Fields("TraIva").Value = Tipo_IvaPD() Then
        TblInput = "select IdNum from ivatrattamento where "
        TblInput = TblInput & " aliquota = " & Str(rrcd0.Fields("Aliquota").Value)
        TblInput = TblInput & " and "
        TblInput = TblInput & " QuotaDetrazione = " & Str(rrcd0.Fields("QuotaDeduzione").Value)
        TblInput = TblInput & " and "
        TblInput = TblInput & " (tipo = 2"
        TblInput = TblInput & " or "
        TblInput = TblInput & " tipo = 6"
        TblInput = TblInput & " or "
        TblInput = TblInput & " tipo = 7)"
        ' From here on errors are skipped, so closing rrcd2 when it is not open does not stop the
        ' loop.
        On Error Resume Next
        rrcd2.Close()
        rrcd2.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        ' When no treatment matches, the invoice number is shown and this VAT amount is left out
        ' of the arrays.
        If rrcd2.EOF = True Then
          MsgBox("Errore in Iva N.Fatt. " & rrcd0.Fields("NumeroFattura").Value)
          System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
          rrcd2.Close()

          Exit Sub
        End If
        rrcd2.MoveFirst()
        If C_TipoIva = "V" Then
          IvDArray(rrcd2.Fields("IdNum").Value) = IvDArray(rrcd2.Fields("IdNum").Value) - rrcd0.Fields("eurodepositi").Value + rrcd0.Fields("europrelievi").Value
        Else
          IvDArray(rrcd2.Fields("IdNum").Value) = IvDArray(rrcd2.Fields("IdNum").Value) + rrcd0.Fields("eurodepositi").Value - rrcd0.Fields("europrelievi").Value
        End If
        rrcd2.Close()

      End If
      If rrcd0.Fields("TraIva").Value = Tipo_IvaND() Then

        TblInput = "select IdNum from ivatrattamento where "
        TblInput = TblInput & " aliquota = " & Str(rrcd0.Fields("Aliquota").Value)
        TblInput = TblInput & " and "
        TblInput = TblInput & " QuotaDetrazione = " & Str(rrcd0.Fields("QuotaDeduzione").Value)
        TblInput = TblInput & " and "
        TblInput = TblInput & " ( tipo = 6"
        TblInput = TblInput & " or "
        TblInput = TblInput & " tipo = 7)"
        rrcd2.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If rrcd2.EOF = True Then
          MsgBox("Errore in Iva N.Fatt. " & rrcd0.Fields("NumeroFattura").Value)

          Exit Sub
        End If
        rrcd2.MoveFirst()
        If C_TipoIva = "V" Then
          IvNDArray(rrcd2.Fields("IdNum").Value) = IvNDArray(rrcd2.Fields("IdNum").Value) - rrcd0.Fields("eurodepositi").Value + rrcd0.Fields("europrelievi").Value
        Else
          IvNDArray(rrcd2.Fields("IdNum").Value) = IvNDArray(rrcd2.Fields("IdNum").Value) + rrcd0.Fields("eurodepositi").Value - rrcd0.Fields("europrelievi").Value
        End If
        rrcd2.Close()
      End If
    End If
  End Sub

  ''' <summary>
  ''' Flushes one invoice. For every treatment with a base amount it writes a detail line with the
  ''' invoice's date and number, and adds the amounts to the P and T totals. At the end it zeros the
  ''' per-invoice arrays for the next invoice. dataTransazione and NumeroFattura are the values
  ''' captured when the invoice's header rows were written.
  ''' </summary>
  Private Sub Stampa_fatturaMdb()

    For i = 1 To F
      If Not IsNothing.IsNt(ImpArray(i)) Then
        Col = 3
        If IsNothing.IsNt(MaxArray) Then MaxArray = 7
        With rrcd1
          Riga = Riga + 1
          ' Intesta_PaginaMdb writes the page totals and moves to a new page when this line would
          ' run into the space kept for totals.
          If Riga > 60 - Int(MaxArray + 0.5) Then
            Intesta_PaginaMdb()
          End If
          .AddNew()
          .Fields("Pagina").Value = Pagina
          .Fields("Riga").Value = Riga
          .Fields("nome").Value = Mid(nome, 1, 255)
          .Fields("PIva").Value = Microsoft.VisualBasic.Left(PIva, 250)
          .Fields("DataReg").Value = dataTransazione
          .Fields("NumeroFattura").Value = NumeroFattura
          If accredito = True Then
            .Fields("NumeroFattura").Value = NumeroFattura & " R"
          End If
          .Fields("descrizione").Value = DescrizioneArray(i)
          .Fields("Aliquota").Value = AliqArray(i)
          .Fields("ImponibileEuro").Value = FormatNumber(ImpArray(i), 2)
          .Fields("ivadeducibile").Value = FormatNumber(IvDArray(i), 2)
          .Fields("ivanondeducibile").Value = FormatNumber(IvNDArray(i), 2)
          .Update()
          PImpArray(i) = PImpArray(i) + ImpArray(i)
          PIvDArray(i) = PIvDArray(i) + IvDArray(i)
          PIvNDArray(i) = PIvNDArray(i) + IvNDArray(i)
          TImpArray(i) = TImpArray(i) + ImpArray(i)
          TIvDArray(i) = TIvDArray(i) + IvDArray(i)
          TIvNDArray(i) = TIvNDArray(i) + IvNDArray(i)
        End With
      End If
    Next i

    For L = 1 To F
      ImpArray(L) = 0
      IvDArray(L) = 0
      IvNDArray(L) = 0
    Next
  End Sub

  ''' <summary>
  ''' Prints the register for the chosen month or quarter; type, sezionale, month and year are all
  ''' required, and a missing one ends the click without a message. After VerificaData has settled
  ''' the tick, it loads the treatment arrays and builds the period query on
  ''' EstraiIntestazioneFattura. StampaMdbNew then fills, paginates and reports the work table, and
  ''' a definitive print writes the new counters into ivasezionale.
  ''' </summary>
  Private Sub Command6_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command6.Click

    If IsNothing.IsNt(C_TipoIva) Then
      Exit Sub
    End If

    If IsNothing.IsNt(C_Sezionale_Iva) Then
      Exit Sub
    End If

    If IsNothing.IsNt(Mese.Text) Then
      Exit Sub
    End If
    If IsNothing.IsNt(Anno.Text) Then
      Exit Sub
    End If

    VerificaData()

    ' Local Date that shadows the form's Stringa field; it holds the period's last day.
    Dim Stringa As Date

    ElenchiIva.CreaRigaFattura("", 0, "")

    TblInput = "SELECT max(IdNum) AS Righe FROM IvaTrattamento"
    rrcd0.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
    F = rrcd0.Fields("Righe").Value + 1
    rrcd0.Close()
    ReDim DescrizioneArray(F)
    ReDim AliqArray(F)
    ReDim DetrArray(F)
    ReDim ImpArray(F)
    ReDim IvDArray(F)
    ReDim IvNDArray(F)
    ReDim PImpArray(F)
    ReDim PIvDArray(F)
    ReDim PIvNDArray(F)
    ReDim TImpArray(F)
    ReDim TIvDArray(F)
    ReDim TIvNDArray(F)

    rrcd0.Open("select * from ivatrattamento order by IdNum")
    While rrcd0.EOF = False
      DescrizioneArray(rrcd0.Fields("IdNum").Value) = rrcd0.Fields("descrizione").Value
      If Not IsNothing.IsNt(rrcd0.Fields("Aliquota").Value) Then
        AliqArray(rrcd0.Fields("IdNum").Value) = rrcd0.Fields("Aliquota").Value
      Else
        AliqArray(rrcd0.Fields("IdNum").Value) = rrcd0.Fields("Articolo").Value
      End If
      rrcd0.MoveNext()
    End While
    rrcd0.Close()
    For L = 1 To F
      ImpArray(L) = 0
      IvDArray(L) = 0
      IvNDArray(L) = 0
      PImpArray(L) = 0
      PIvDArray(L) = 0
      PIvNDArray(L) = 0
      TImpArray(L) = 0
      TIvDArray(L) = 0
      TIvNDArray(L) = 0
    Next

    TblInput = "SELECT  P.TipoIva,"
    TblInput = TblInput & " P.SezIva,"
    TblInput = TblInput & " P.DataTransazione,"
    ' NumeroTransazione is selected here because StampaMdbNew passes it to the ElenchiIva
    ' routines.
    TblInput = TblInput & " P.NumeroTransazione as NumeroTransazione, "
    TblInput = TblInput & " contatti.NomeSocietà, "
    TblInput = TblInput & " P.NumeroFattura as NumeroFattura, "
    TblInput = TblInput & " P.NumeroFatturaAcquisto, "
    TblInput = TblInput & " P.DataFattura,"
    TblInput = TblInput & " P.TraIva,"
    TblInput = TblInput & " T.tipo,"
    TblInput = TblInput & " P.Aliquota, "
    TblInput = TblInput & " P.QuotaDeduzione, "
    TblInput = TblInput & " P.idcontatto, "
    TblInput = TblInput & " p.idValuta,"
    TblInput = TblInput & " P.TassoCambio,"
    TblInput = TblInput & " P.ImportoDepositi, "
    TblInput = TblInput & " P.ImportoPrelievi, "
    TblInput = TblInput & " P.EuroDepositi,"
    TblInput = TblInput & " P.europrelievi"
    TblInput = TblInput & " FROM EstraiIntestazioneFattura as P  "
    TblInput = TblInput & " LEFT OUTER JOIN contatti "
    TblInput = TblInput & " ON p.IDContatto = contatti.IdContatto"
    TblInput = TblInput & " LEFT OUTER JOIN ivaTrattamento as T "
    TblInput = TblInput & " ON T.IdNum = P.TraIva"
    TblInput = TblInput & " WHERE     (P.SezIva =" & C_Sezionale_Iva
    TblInput = TblInput & ") AND (P.TipoIva like '%" & C_TipoIva
    TblInput = TblInput & "%')"
    TblInput = TblInput & " and (P.DataTransazione BETWEEN"
    ' Monthly: DateSerial with day 0 of the following month gives the month's last day. For
    ' example, Mese 2 gives the last day of month 2 (28 or 29), and Mese 12 gives day 31 of month
    ' 12, since month 13 rolls into the next year. Quarterly: Mese 2, 3 and 4 give months 4-6, 7-9
    ' and 10-12, and any other value gives months 1-3. An empty Liquidazione is treated as
    ' monthly.
    If Not IsNothing.IsNt(Liquidazione) Then
      Select Case Liquidazione
        Case 1
          ' --- 1 Mese
          Mese_Prima = DateSerial(CInt(Anno.Text), CInt(Mese.Text), 1)
          TblInput = TblInput & StringaData(Mese_Prima)
          Stringa = DateSerial(CInt(Anno.Text), Mese.Text + 1, 0)
          TblInput = TblInput & " and " & StringaData(Stringa) & ")"
        Case Else
          Select Case Mese.Text
            Case 2
              ' --- 3 Mesi
              Mese_Prima = DateSerial(CInt(Anno.Text), 4, 1)
              TblInput = TblInput & StringaData(Mese_Prima)
              Stringa = DateSerial(CInt(Anno.Text), 7, 0)
              TblInput = TblInput & " and " & StringaData(Stringa) & ")"
            Case 3
              ' --- 3 Mesi
              Mese_Prima = DateSerial(CInt(Anno.Text), 7, 1)
              TblInput = TblInput & StringaData(Mese_Prima)
              Stringa = DateSerial(CInt(Anno.Text), 10, 0)
              TblInput = TblInput & " and " & StringaData(Stringa) & ")"
            Case 4
              ' --- 3 Mesi
              Mese_Prima = DateSerial(CInt(Anno.Text), 10, 1)
              TblInput = TblInput & StringaData(Mese_Prima)
              Stringa = DateSerial(CInt(Anno.Text), 12, 31)
              TblInput = TblInput & " and " & StringaData(Stringa) & ")"
            Case Else
              '--- 3 Mesi
              Mese_Prima = DateSerial(CInt(Anno.Text), 1, 1)
              TblInput = TblInput & StringaData(Mese_Prima)
              Stringa = DateSerial(CInt(Anno.Text), 4, 0)
              TblInput = TblInput & " and " & StringaData(Stringa) & ")"
          End Select
      End Select
    Else
      Mese_Prima = DateSerial(CInt(Anno.Text), CInt(Mese.Text), 1)
      TblInput = TblInput & StringaData(Mese_Prima)
      Stringa = DateSerial(CInt(Anno.Text), Mese.Text + 1, 0)
      TblInput = TblInput & " and " & StringaData(Stringa) & ")"

    End If
    ' The period's last day becomes the new definitive date if the print is definitive.
    Mese_Ultimo = Stringa
    ' Ordered like the yearly query, with TipoIva added after the date.
    TblInput = TblInput & " ORDER BY P.DataTransazione, P.TipoIva,P.NumeroFattura,  p.idcontatto desc, P.TraIva"

' The handler points back at L0, so an error raised by the Open sends control to the label and the
' Open is run again; after the Open, errors are skipped.
L0:
    On Error GoTo L0

    rrcd0.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
    On Error Resume Next
    If rrcd0.EOF = True Then
      MsgBox("Nessuna Registrazione in Iva nel periodo dal " & Mese_Prima & " al " & Stringa)
    Else
      ' A draft print starts pages at zero, so StampaMdbNew numbers them from 1. A definitive
      ' print continues from the stored progressive number and last page.
      Pagina = Nothing
      If Check1.CheckState = CheckState.Checked Then
        If Not IsNothing.IsNt(C_Sezionale_Iva) And Not IsNothing.IsNt(C_TipoIva) Then
          TblInput = " select * from ivasezionale where id = " & C_Sezionale_Iva
          rrcd2.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
          If rrcd2.EOF = False Then
            rrcd2.MoveFirst()
            If C_TipoIva = "A" Or C_TipoIva = "RA" Or C_TipoIva = "AR" Then
              Progressivo = rrcd2.Fields("ultimoprogressivoAcquisti").Value
              Pagina = rrcd2.Fields("UltimaPaginaAcquisti").Value
            ElseIf C_TipoIva = "V" Or C_TipoIva = "VR" Or C_TipoIva = "VD" Then
              Progressivo = rrcd2.Fields("Ultimoprogressivovendite").Value
              Pagina = rrcd2.Fields("UltimaPaginaVendite").Value
            End If
          End If
          rrcd2.Close()
        End If
      End If
      PaginaPrima = Pagina

      StampaMdbNew()
      ' A register build that stops on an error is shown, and the sezionale is left as it was.
      If Err.Number <> 0 Then MsgBox(Err.Description) : Close_rrcd() : Exit Sub
    End If

    ' Definitive print: the progressive number reached, the period's last day and the last page
    ' become the sezionale's new starting point, so VerificaData will then accept only the
    ' following period. Pagina is the last page given by the repagination pass in StampaMdbNew.
    If Check1.CheckState = CheckState.Checked Then
      TblInput = " select * from ivasezionale where id = " & C_Sezionale_Iva
      rrcd2.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
      If rrcd2.EOF = False Then
        rrcd2.MoveFirst()
        If C_TipoIva = "A" Or C_TipoIva = "RA" Or C_TipoIva = "AR" Then
          rrcd2.Fields("ultimoprogressivoAcquisti").Value = Progressivo
          rrcd2.Fields("UltimaDataAcquistir").Value = Mese_Ultimo
          rrcd2.Fields("UltimaPaginaAcquisti").Value = Pagina
        ElseIf C_TipoIva = "V" Or C_TipoIva = "VR" Or C_TipoIva = "VD" Then
          rrcd2.Fields("Ultimoprogressivovendite").Value = Progressivo
          rrcd2.Fields("UltimaDatavenditer").Value = Mese_Ultimo
          rrcd2.Fields("UltimaPaginaVendite").Value = Pagina
        End If
      End If
      rrcd2.Update()
      rrcd2.Close()
    End If

    On Error Resume Next

    ' Reapplies the grid column layout after the print.
    Ridimensiona()

    Close_rrcd()
  End Sub

  Private Sub Command6_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command6.Enter

    VerificaData()

  End Sub

  ''' <summary>
  ''' Yearly print loop over rrcd0 into the StampaIva table, opened as rrcd1. For each invoice, the
  ''' row that has a contact writes two lines, the counterpart name and then the invoice reference
  ''' and date, and bumps Progressivo. Every row then goes through Carica_Fattura, and a change of
  ''' invoice number flushes the detail lines. After the last row, the last invoice and the totals
  ''' are written and AccessReport is called with the database path and the report name
  ''' StampaRegistroIva.
  ''' </summary>
  Private Sub StampaMdb()

    If IsNothing.IsNt(Progressivo) Then
      Progressivo = 0
    End If

    Riga = 2
    Col = 1
    MemoryFattura = 0
    Progressivo = Progressivo
    MemoryFattura = rrcd0.Fields("NumeroFattura").Value
    memorydatafattura = rrcd0.Fields("DataFattura").Value
    rrcd1.Open("stampaIva", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
    ' With Riga at 0, the first Intesta_PaginaMdb writes no totals; it moves Pagina on by one and
    ' reserves the two header lines.
    Riga = 0
    Intesta_PaginaMdb()
    ' --- RESET TOTALI INZIALI
    accredito = False
    While rrcd0.EOF = False
      ' Compares with the number of the invoice being collected; a change means every row of the
      ' previous invoice has been loaded.
      If Not MemoryFattura = rrcd0.Fields("NumeroFattura").Value Then
        Stampa_fatturaMdb()

        accredito = False
      End If
      ' --- STAMPA MANUALE
      If Not IsNothing.IsNt(rrcd0.Fields("idContatto").Value) Then
        ' Like with *R* matches any type containing R, such as AR, RA or VR, and sets accredito
        ' for the invoice.
        If rrcd0.Fields("tipoiva").Value Like "*R*" Then
          accredito = True
        End If
        MemoryFattura = rrcd0.Fields("NumeroFattura").Value
        Progressivo = Progressivo + 1
        Riga = Riga + 1
        If Riga > 60 - Int(MaxArray + 0.5) Then
          Intesta_PaginaMdb()
        End If

        With rrcd1
          .AddNew()
          .Fields("Pagina").Value = Pagina
          .Fields("Progressivo").Value = Progressivo
          .Fields("Riga").Value = Riga
          .Fields("DataReg").Value = FormatDateTime(rrcd0.Fields("dataTransazione").Value, DateFormat.ShortDate)
          .Fields("nome").Value = Mid(nome, 1, 255)
          .Fields("PIva").Value = Microsoft.VisualBasic.Left(PIva, 250)
          .Fields("NumeroFattura").Value = rrcd0.Fields("NumeroFattura").Value
          If accredito = True Then
            .Fields("NumeroFattura").Value = rrcd0.Fields("NumeroFattura").Value & " R"
          End If
          NumeroFattura = rrcd0.Fields("NumeroFattura").Value
          .Fields("descrizione").Value = rrcd0.Fields("nomesocietà").Value
          .Update()

        End With

        If Riga > 60 - Int(MaxArray + 0.5) Then
          Intesta_PaginaMdb()
        End If
        Riga = Riga + 1
        With rrcd1
          .AddNew()
          .Fields("Pagina").Value = Pagina
          .Fields("Progressivo").Value = Progressivo
          .Fields("Riga").Value = Riga
          .Fields("nome").Value = Mid(nome, 1, 255)
          .Fields("PIva").Value = Microsoft.VisualBasic.Left(PIva, 250)
          .Fields("DataReg").Value = FormatDateTime(rrcd0.Fields("dataTransazione").Value, DateFormat.ShortDate)
          dataTransazione = FormatDateTime(rrcd0.Fields("dataTransazione").Value, DateFormat.ShortDate)
          .Fields("NumeroFattura").Value = rrcd0.Fields("NumeroFattura").Value
          If accredito = True Then
            .Fields("NumeroFattura").Value = rrcd0.Fields("NumeroFattura").Value & " R"
          End If
          NumeroFattura = rrcd0.Fields("NumeroFattura").Value
          .Fields("descrizione").Value = "N.Fatt."
          .Fields("descrizione").Value = .Fields("descrizione").Value & rrcd0.Fields("NumerofatturaAcquisto").Value
          .Fields("descrizione").Value = .Fields("descrizione").Value & " del " & rrcd0.Fields("DataFattura").Value
          ' For receipts (C) the line reads Corrisp. with the document date in place of the
          ' supplier invoice reference.
          If C_TipoIva = "C" Then
            .Fields("descrizione").Value = "Corrisp."
            .Fields("descrizione").Value = .Fields("descrizione").Value & "  " & rrcd0.Fields("DataFattura").Value
            .Fields("DataReg").Value = FormatDateTime(rrcd0.Fields("dataTransazione").Value, DateFormat.ShortDate)
          End If
          .Update()

          ' The invoice total is signed opposite to Carica_Fattura's base rows for the same
          ' register: depositi minus prelievi for V, otherwise prelievi minus depositi. It is
          ' added to index 1 of the P and T arrays, which Stampa_totaliMdb prints beside Totale
          ' Fatture.
          If C_TipoIva = "V" Then
            .Fields("QuotaDeduzione").Value = FormatNumber(rrcd0.Fields("eurodepositi").Value - rrcd0.Fields("europrelievi").Value, 2)

            PImpArray(1) = PImpArray(1) + rrcd0.Fields("eurodepositi").Value - rrcd0.Fields("europrelievi").Value
            TImpArray(1) = TImpArray(1) + rrcd0.Fields("eurodepositi").Value - rrcd0.Fields("europrelievi").Value
          Else
            .Fields("QuotaDeduzione").Value = FormatNumber(rrcd0.Fields("europrelievi").Value - rrcd0.Fields("eurodepositi").Value, 2)
            PImpArray(1) = PImpArray(1) + rrcd0.Fields("europrelievi").Value - rrcd0.Fields("eurodepositi").Value
            TImpArray(1) = TImpArray(1) + rrcd0.Fields("europrelievi").Value - rrcd0.Fields("eurodepositi").Value
          End If
        End With
      End If

      ' Every row, the contact row included, is offered to Carica_Fattura; rows with TraIva 1 are
      ' dropped there.
      Carica_Fattura()
      rrcd0.MoveNext()
    End While
    Stampa_fatturaMdb()
    Stampa_totaliMdb()

    Stringa = "A1:I" & Riga & Chr(34)
    With CommonDialog1
      Call AccessReport(Percorso_db, "StampaRegistroIva", 2)
      On Error Resume Next
    End With

    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    Close_rrcd()

  End Sub
  ''' <summary>
  ''' Period print in two passes over a table named stampaIvaOr plus ApriSql.NomePc on cn_temp. The
  ''' first pass writes one line per invoice header row, with name, reference and signed total, and
  ''' calls the ElenchiIva routines. The second pass reopens the table and gives every row its page
  ''' number. AccessReport is then called with the report name StampaRegistroIvaOR.
  ''' </summary>
  Private Sub StampaMdbNew()

    If IsNothing.IsNt(Progressivo) Then
      Progressivo = 0
    End If

    Riga = 2
    Col = 1
    MemoryFattura = 0
    Progressivo = Progressivo
    MemoryFattura = rrcd0.Fields("NumeroFattura").Value
    memorydatafattura = rrcd0.Fields("DataFattura").Value
    ApriDataBases.ApriTabT()
    rrcd1.Open("stampaIvaOr" & ApriSql.NomePc, cn_temp, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
    Riga = 0
    Intesta_PaginaMdb()
    ' --- RESET TOTALI INZIALI
    accredito = False
    Dim campoprogress As Double
    Dim incremento As Double
    ' The cursor is moved to the last row and back before RecordCount is read. The progress step
    ' is Maximum / RecordCount, for example 100 / 400 = 0.25 per row, and it wraps to zero if the
    ' next step would pass Maximum.
    If Not rrcd0.EOF Then

      rrcd0.MoveLast()

      campoprogress = 0
      incremento = 0
      incremento = (ProgressBar1.Maximum) / rrcd0.RecordCount

      rrcd0.MoveFirst()
      ProgressBar1.Visible = True

    End If


    While rrcd0.EOF = False
      ' Carica_Fattura is not called in this pass, so the per-invoice arrays read by
      ' Stampa_fatturaMdb stay as the click zeroed them.
      If Not MemoryFattura = rrcd0.Fields("NumeroFattura").Value Then
        Stampa_fatturaMdb()

        accredito = False
      End If
      ' --- STAMPA MANUALE
      If Not IsNothing.IsNt(rrcd0.Fields("idContatto").Value) Then
        If rrcd0.Fields("tipoiva").Value Like "*R*" Then
          accredito = True
        End If
        MemoryFattura = rrcd0.Fields("NumeroFattura").Value
        Progressivo = Progressivo + 1
        Riga = Riga + 1

        With rrcd1
          Riga = Riga + 1
          .AddNew()
          .Fields("Pagina").Value = Pagina
          .Fields("Progressivo").Value = Progressivo
          .Fields("Riga").Value = Riga
          .Fields("DataReg").Value = FormatDateTime(rrcd0.Fields("dataTransazione").Value, DateFormat.ShortDate)
          .Fields("nome").Value = Mid(nome, 1, 255)
          .Fields("PIva").Value = Microsoft.VisualBasic.Left(PIva, 250)
          .Fields("NumeroFattura").Value = rrcd0.Fields("NumeroFattura").Value
          If accredito = True Then
            .Fields("NumeroFattura").Value = rrcd0.Fields("NumeroFattura").Value & " R"
          End If
          NumeroFattura = rrcd0.Fields("NumeroFattura").Value
          .Fields("descrizione").Value = rrcd0.Fields("nomesocietà").Value
          .Fields("IdValuta").Value = rrcd0.Fields("IdValuta").Value
          On Error Resume Next
          .Fields("descrizione").Value = .Fields("descrizione").Value & "N.Fatt."
          .Fields("descrizione").Value = .Fields("descrizione").Value & " " & rrcd0.Fields("NumerofatturaAcquisto").Value
          .Fields("descrizione").Value = .Fields("descrizione").Value & " del " & rrcd0.Fields("DataFattura").Value
          .Fields("DataReg").Value = FormatDateTime(rrcd0.Fields("dataTransazione").Value, DateFormat.ShortDate)
          dataTransazione = FormatDateTime(rrcd0.Fields("dataTransazione").Value, DateFormat.ShortDate)
          .Fields("NumeroFattura").Value = rrcd0.Fields("NumeroFattura").Value
          If accredito = True Then
            .Fields("NumeroFattura").Value = rrcd0.Fields("NumeroFattura").Value & " R"
          End If
          ' Tfattura is the signed invoice total: prelievi minus depositi for purchases (A), and
          ' depositi minus prelievi for every other type.
          If C_TipoIva = "A" Then
            .Fields("Tfattura").Value = rrcd0.Fields("europrelievi").Value - rrcd0.Fields("eurodepositi").Value
          Else
            .Fields("Tfattura").Value = rrcd0.Fields("eurodepositi").Value - rrcd0.Fields("europrelievi").Value
          End If
          NumeroFattura = rrcd0.Fields("NumeroFattura").Value

          .Update()

          ' Each ElenchiIva routine gets the sezionale, type and transaction number of the header
          ' row, together with the current Progressivo and Pagina.
          ElenchiIva.Sub_Imponibile(rrcd0.Fields("SezIva").Value, rrcd0.Fields("tipoiva").Value, rrcd0.Fields("numerotransazione").Value, Progressivo, Pagina)
          ElenchiIva.Sub_NonImponibile(rrcd0.Fields("SezIva").Value, rrcd0.Fields("tipoiva").Value, rrcd0.Fields("numerotransazione").Value, Progressivo, Pagina)
          ElenchiIva.Sub_Esente(rrcd0.Fields("SezIva").Value, rrcd0.Fields("tipoiva").Value, rrcd0.Fields("numerotransazione").Value, Progressivo, Pagina)
          ElenchiIva.Sub_Escluso(rrcd0.Fields("SezIva").Value, rrcd0.Fields("tipoiva").Value, rrcd0.Fields("numerotransazione").Value, Progressivo, Pagina)
          ElenchiIva.Sub_NonDed(rrcd0.Fields("SezIva").Value, rrcd0.Fields("tipoiva").Value, rrcd0.Fields("numerotransazione").Value, Progressivo, Pagina)
          ElenchiIva.Sub_ParzDed(rrcd0.Fields("SezIva").Value, rrcd0.Fields("tipoiva").Value, rrcd0.Fields("numerotransazione").Value, Progressivo, Pagina)
          ElenchiIva.Sub_IvaParzDed(rrcd0.Fields("SezIva").Value, rrcd0.Fields("tipoiva").Value, rrcd0.Fields("numerotransazione").Value, Progressivo, Pagina)
          ElenchiIva.Sub_IvaNonDed(rrcd0.Fields("SezIva").Value, rrcd0.Fields("tipoiva").Value, rrcd0.Fields("numerotransazione").Value, Progressivo, Pagina)
          ElenchiIva.Sub_IvaDed(rrcd0.Fields("SezIva").Value, rrcd0.Fields("tipoiva").Value, rrcd0.Fields("numerotransazione").Value, Progressivo, Pagina)
          ElenchiIva.Sub_IvaSosp(rrcd0.Fields("SezIva").Value, rrcd0.Fields("tipoiva").Value, rrcd0.Fields("numerotransazione").Value, Progressivo, Pagina)

        End With

      End If

      If (campoprogress + incremento) > ProgressBar1.Maximum Then
        campoprogress = 0
      End If

      campoprogress = campoprogress + incremento
      ProgressBar1.Value = CInt(campoprogress)
      rrcd0.MoveNext()

    End While

    rrcd0.Close()
    ApriDataBases.ApriTabT()
    rrcd0.Open("stampaIvaOr" & ApriSql.NomePc, cn_temp, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
    Riga = 0
    ' Repagination: numbering resumes after PaginaPrima, the page Intesta_PaginaMdb last recorded
    ' before this print. Riga counts rows, and 19 fit on a page. With PaginaPrima 10 and 45 rows,
    ' rows 1-19 go on page 11, rows 20-38 on page 12 and rows 39-45 on page 13, so Pagina ends at
    ' 13 for Command6_Click to store.
    Pagina = PaginaPrima + 1
    If Not rrcd0.EOF Then

      rrcd0.MoveLast()

      campoprogress = 0
      incremento = 0
      incremento = (ProgressBar1.Maximum) / rrcd0.RecordCount

      rrcd0.MoveFirst()
      ProgressBar1.Visible = True

    End If
    While rrcd0.EOF = False
      Riga = Riga + 1
      ' 22 - 3 = 19 rows per page; the row that would be the 20th starts the next page as row 1.
      If Riga > 22 - 3 Then
        Riga = 1
        Pagina = Pagina + 1
      End If
      rrcd0.Fields("Pagina").Value = Pagina
      rrcd0.Update()
      If (campoprogress + incremento) > ProgressBar1.Maximum Then
        campoprogress = 0
      End If

      campoprogress = campoprogress + incremento
      ProgressBar1.Value = CInt(campoprogress)
      rrcd0.MoveNext()

    End While
    Close_rrcd()
    ProgressBar1.Visible = False
    Call AccessReport(Percorso_db, "StampaRegistroIvaOR", 2)

    Close_rrcd()

  End Sub

  ''' <summary>
  ''' Sets sezionale 1 as the default and fills the sezionale combo with non-intra sezionali, shown
  ''' as the first two characters of the id plus the description. It offers A, C and V as types,
  ''' binds the grid to every sezionale with its definitive dates under auto-filter headers, reads
  ''' the cadence, and recreates the StampaIva work table.
  ''' </summary>
  Private Sub I_iva_stamparegistri_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

    C_Sezionale_Iva = 1


    CaricaValoriControlli.CaricaCB(DCSezionale, "SELECT IvaSezionale.ID,  LEFT(CAST(id AS NVARChar(18)), 2) + ' ' + descrizione  as descrizione From IvaSezionale where (intra = 0  or intra is null)  ORDER BY ivasezionale.id", "descrizione", "id")

    On Error Resume Next


    With Combo4
      .Items.Add("A")
      .Items.Add("C")
      .Items.Add("V")
    End With


    Apri_Cs()
    Elenco = New DataTable
    Command01 = cs.CreateCommand
    ' The columns here are in the order Ridimensiona addresses by index: IdNum, id, idsede,
    ' descrizione and the two definitive dates.
    Command01.CommandText = "select IdNum,id,IvaSezionale.idsede,descrizione , ultimadataacquistir As DataAcquistiDef, Ultimadatavenditer as DataVenditeDef from IvaSezionale  ORDER BY ivasezionale.id"


    StringaExportDataGrid1 = Command01.CommandText
    Elenco.Clear()


    Elenco.Load(Command01.ExecuteReader)
    Command01.Dispose() 'free resources


    DataGrid1.InitializeLifetimeService()
    Dim DTAE As New BindingSource(Elenco, Nothing)


    DataGrid1.ReadOnly = False


    DataGrid1.DataSource = DTAE
    If DataGrid1.DataSource IsNot Nothing Then
      Dim colonna As DataGridViewColumn
      For Each colonna In DataGrid1.Columns
        ' Each header cell is wrapped in a DataGridViewAutoFilterColumnHeaderCell built from the
        ' existing one, and the cell font is set to 10.2 pixels.
        colonna.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(colonna.HeaderCell)
        colonna.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)
      Next
    End If

    DataGrid1.RowTemplate.Height = 19

    cs.Close()

    DataGrid1.ReadOnly = True

    On Error Resume Next

    Call Ridimensiona()


    ' The cadence is read only for sezionale 1 here; choosing another sezionale does not reread it
    ' into the form's Liquidazione.
    TblInput = "select Liquidazione from ivasezionale where id = " & C_Sezionale_Iva
    rrcd0.Open(TblInput, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockPessimistic)
    If rrcd0.EOF = False Then
      Liquidazione = rrcd0.Fields("Liquidazione").Value
      If Liquidazione = 1 Then
        Label2.Text = "Mese"
      Else
        Label2.Text = "Trim."
      End If
    Else
      Liquidazione = 1
      Label2.Text = "Mese"

    End If
    Close_rrcd()


    ' --- AGGIUNTA MEMORIA STAMPA IVA
    ' --- CREAZIONE DELLA TABELLA TEMPORANEA PER POI GENERARE IL REPORT

    sql = "drop TABLE [StampaIva] "
    ' The work table is dropped and created again on every load, so each session starts with it
    ' empty; this layout has no IvaSospesa column, unlike the one Command1 creates.
    EseguiSqlComm(sql)
    sql = "CREATE TABLE [StampaIva] ("
    sql = sql & vbCrLf & "  [ID] int NOT NULL identity(1,1),"
    sql = sql & vbCrLf & "  [Pagina] int NULL,"
    sql = sql & vbCrLf & "  [Riga] int NULL,"
    sql = sql & vbCrLf & "  [Nome] nvarchar (255) NULL,"
    sql = sql & vbCrLf & "  [PIva] nvarchar (255) NULL,"
    sql = sql & vbCrLf & "  [Progressivo] int NULL,"
    sql = sql & vbCrLf & "  [DataReg] smalldatetime NULL,"
    sql = sql & vbCrLf & "  [NumeroFattura] nvarchar (15) NULL,"
    sql = sql & vbCrLf & "  [Descrizione] nvarchar (60) NULL,"
    sql = sql & vbCrLf & "  [Aliquota] nvarchar (18) NULL,"
    sql = sql & vbCrLf & "  [ImponibileEuro] nvarchar (18) NULL,"
    sql = sql & vbCrLf & "  [IvaDeducibile] nvarchar (18) NULL,"
    sql = sql & vbCrLf & "  [IvaNonDeducibile] nvarchar (18) NULL,"
    sql = sql & vbCrLf & "  [QuotaDeduzione] nvarchar (18) NULL"
    sql = sql & vbCrLf & "  )"
    EseguiSqlComm(sql)

  End Sub

  ''' <summary>
  ''' On close, TreatForms.Back_Form is called.
  ''' </summary>
  Private Sub I_iva_stamparegistri_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed


    TreatForms.Back_Form()

  End Sub

  Private Sub Mese_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Mese.Enter
    With Mese
      .Select(0, Len(.Text))
    End With
  End Sub

  ''' <summary>
  ''' Only Enter (13) moves on to the year box; Tab is left to the normal focus order.
  ''' </summary>
  Private Sub Mese_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Mese.KeyPress
    Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

    If KeyAscii = 13 Then
      Anno.Focus()
    End If
    eventArgs.KeyChar = Chr(KeyAscii)
    If KeyAscii = 0 Then
      eventArgs.Handled = True
    End If
  End Sub

  ''' <summary>
  ''' Drops the tick when both the month and the year fall below the period after DataDefinitiva,
  ''' that is, the month is at most its month and the year at most its year. Example with a
  ''' definitive date in month 6 of year Y: Mese 4 with Anno Y clears the tick, while Mese 8 with
  ''' Anno Y-1 does not and is left to VerificaData.
  ''' </summary>
  Private Sub Mese_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Mese.Leave
    If IsNothing.IsNt(Mese.Text) Or IsNothing.IsNt(Anno.Text) Then
      Check1.CheckState = CheckState.Unchecked
      Exit Sub
    End If
    If Mese.Text < Month(DataDefinitiva) + 1 And Anno.Text < Year(DataDefinitiva) + 1 Then
      Check1.CheckState = CheckState.Unchecked
    End If
  End Sub


  ''' <summary>
  ''' F12 resets the row template height to 19 pixels; RowTemplate applies to rows added afterwards.
  ''' </summary>
  Private Sub DataGrid1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp
    On Error Resume Next
    If DataGrid1 Is Nothing Then Exit Sub


    If eventArgs.KeyCode = Keys.F12 Then
      DataGrid1.RowTemplate.Height = 19
    End If


  End Sub
End Class
