' Saves the invoice header of the VAT entry form and manages the keyboard flow of its entry
' fields, and fills the grid from the per-machine temporary journal table. SalvataggioIntestazione
' checks the entered fields and then writes the header into the templgg table whose name ends in
' NomePc. Afterwards it recalculates counterparts, totals and balance, and resets the line-entry
' state. The form-level fields C_Creditore, C_Valuta and Tipoiva are set elsewhere on the form but
' drive both the save and the focus order of the Enter-key handlers. Prepara_inserimento clears
' the form, recalculates, and reloads the grid through Ridimensiona, which reads the same
' temporary table.
Imports ADODB
Partial Friend Class I_Iva
	Inherits System.Windows.Forms.Form
  Dim C_Contatto#
  ''' <summary>
  ''' Creditor id written to idContatto; IdGruppo is looked up from it, and the macro, group, module
  ''' and quadro ids are then looked up from that IdGruppo.
  ''' </summary>
  Dim C_Creditore#
  Dim Sezionale_Iva#
  ''' <summary>
  ''' VAT type code; "A" and "VR" send the invoice total to the withdrawal columns on save and to
  ''' the native deposit or euro deposit field on Enter in Ref_Nr.
  ''' </summary>
  Dim Tipoiva$
  Dim Stringa_sql$
  Dim C_Conto#
  Dim C_Progetto#
  ''' <summary>
  ''' Currency id; 1001 is treated as euro both on save and when Ref_Nr picks which amount field
  ''' gets focus.
  ''' </summary>
  Dim C_Valuta#

  Private Sub SalvataggioIntestazione()
    ' Each failed check below shows a message and sets Errore, so the caller can tell the header
    ' was not saved; only the currency check does neither.
    If IsNothing.IsNt(C_Creditore) Then
      MsgBox(S_NonCompleto)
      Errore = True
      Exit Sub
    End If
    If Not IsNumeric(C_Valuta) Then
      MsgBox(S_SelCurr)
      DataCombo3.Enabled = True
      DataCombo3.Focus()
    End If
    If Not IsDate(Data.Text) Then
      MsgBox(S_WrongDate)
      Data.Focus()
      Errore = True
      Exit Sub
    End If
    If Not IsDate(DataFattura.Text) Then
      MsgBox(S_WrongDate)
      DataFattura.Focus()
      Errore = True
      Exit Sub
    End If
    If Not IsNumeric(TotFEuro.Text) Then
      MsgBox(S_WrongAmount)
      TotFEuro.Focus()
      Errore = True
      Exit Sub
    End If
    If IsNothing.IsNt(TotFEuro.Text) And IsNothing.IsNt(TotFValuta.Text) Then
      MsgBox(S_WrongAmount)
      Errore = True
      Exit Sub
    End If
    On Error GoTo ErrorHandler
    ' The header is the row with Traiva = 1; if one exists it is overwritten in place, otherwise a
    ' new row is added, so repeated saves update the same header.
    TblInput = "Select * from templgg" & NomePc & " where Traiva = 1"
    rrcd1.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
    If rrcd1.EOF Then
      rrcd1.AddNew()
    End If
    If IsDBNull(C_Progetto) Then C_Progetto = 0
    rrcd1.Fields("idContatto").Value = C_Creditore
    rrcd1.Fields("idpagamento").Value = C_Pagamento
    rrcd1.Fields("SezIva").Value = Sezionale_Iva
    rrcd1.Fields("tipoiva").Value = Tipoiva
    rrcd1.Fields("NumeroFattura").Value = 0
    rrcd1.Fields("NumerofatturaAcquisto").Value = NumeroFattura.Text
    rrcd1.Fields("DataFattura").Value = DataFattura.Text
    rrcd1.Fields("TraIva").Value = 1
    rrcd1.Fields("idContatto").Value = C_Creditore
    rrcd1.Fields("Aliquota").Value = 0
    rrcd1.Fields("QuotaDeduzione").Value = FormatNumber(0, 2)
    rrcd1.Fields("TassoCambio").Value = TassoCambio.Text
    rrcd1.Fields("idprogetto").Value = 0
    rrcd1.Fields("idconto").Value = 0
    ' The lookups at the following lines read IdGruppo back from the pending row, so this
    ' assignment must come first.
    rrcd1.Fields("IdGruppo").Value = F_IdGruppoContatti(C_Creditore)
    rrcd1.Fields("idMacro").Value = F_IdMacroP(rrcd1.Fields("IdGruppo").Value)
    rrcd1.Fields("idAreaBil").Value = 0
    rrcd1.Fields("idGruppi").Value = F_IdGruppiP(rrcd1.Fields("IdGruppo").Value)
    rrcd1.Fields("idModulo").Value = F_IdModulo(rrcd1.Fields("IdGruppo").Value)
    rrcd1.Fields("idQuadro").Value = F_IdQuadro(rrcd1.Fields("IdGruppo").Value)
    rrcd1.Fields("importodepositi").Value = 0
    rrcd1.Fields("importoprelievi").Value = 0
    rrcd1.Fields("eurodepositi").Value = 0
    rrcd1.Fields("europrelievi").Value = 0
    ' Example: with Tipoiva "A", a total of 100,00 € goes to europrelievi and the native total to
    ' importoprelievi, while both deposit columns stay at the zero set just above.
    If Tipoiva = "A" Or Tipoiva = "VR" Then
      rrcd1.Fields("europrelievi").Value = TotFEuro.Text
      rrcd1.Fields("importoprelievi").Value = TotFValuta.Text
    Else
      rrcd1.Fields("importodepositi").Value = TotFValuta.Text
      rrcd1.Fields("eurodepositi").Value = TotFEuro.Text
    End If
    If Check3.CheckState <> System.Windows.Forms.CheckState.Checked Then
      rrcd1.Fields("Correzione").Value = False
    Else
      rrcd1.Fields("Correzione").Value = True
    End If

    rrcd1.Fields("Description").Value = C_intesta.Text
    rrcd1.Fields("Ref_Nr").Value = ""
    rrcd1.Fields("IdValuta").Value = C_Valuta
    ' Se la valuta è in euro
    If rrcd1.Fields("IdValuta").Value = 1001 Then
      ' Euro amounts are copied over the native ones, so an euro header carries identical figures
      ' in both column pairs whatever TotFValuta held.
      rrcd1.Fields("importodepositi").Value = rrcd1.Fields("eurodepositi").Value
      rrcd1.Fields("importoprelievi").Value = rrcd1.Fields("europrelievi").Value
    End If
    rrcd1.Fields("idsede").Value = Id_sedeglobale
    rrcd1.Fields("dataTransazione").Value = Data.Text
    ' dataFattura first gets the transaction date, then is replaced by the invoice date whenever
    ' that box is not empty.
    rrcd1.Fields("dataFattura").Value = Data.Text
    If Not IsNothing.IsNt(DataFattura.Text) Then rrcd1.Fields("DataFattura").Value = DataFattura.Text
    rrcd1.Update()

    rrcd1.Close()
    ' These run after Close, so the recalculations read the header as saved; then the contact,
    ' account, item text and row counter are cleared for the next line.
    CalcolaContropartite()
    CalcolaTotaliPCP()
    Calcola_balance()
    C_Contatto = 0
    C_Conto = 0
    DCBItem.Text = ""
    N_riga = 0
    Exit Sub
' After the message, the header is marked as not saved, the pending row is dropped and the cursor
' closed; the remaining steps do not run.
ErrorHandler:
    MsgBox(Err.Description)
    Errore = True
    Resume ErroreUscita
ErroreUscita:
    On Error Resume Next
    rrcd1.CancelUpdate()
    rrcd1.Close()
  End Sub
  Private Sub I_Iva_FormClosed(ByVal eventSender As Object, ByVal eventArgs As FormClosedEventArgs) Handles Me.FormClosed
    On Error Resume Next
    ' Errors while returning to the previous form are ignored, so closing always completes.
    Back_Form()
  End Sub
  Private Sub Importodepositi_Enter(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles ImportoDepositi.Enter
    With ImportoDepositi
      .Select(0, Len(.Text))
    End With
  End Sub
  Private Sub Importodepositi_KeyPress(ByVal eventSender As Object, ByVal eventArgs As KeyPressEventArgs) Handles ImportoDepositi.KeyPress
    Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
    ' Only Enter (13) is acted on; other keys pass through unchanged.
    If KeyAscii = 13 Then
      If IsNumeric(ImportoDepositi.Text) Then
        ImportoConVirgola = ImportoDepositi.Text
        ' The text goes through ControllaVirgola before being shown with two decimals; non-numeric
        ' input becomes 0,00.
        ControllaVirgola(ImportoConVirgola)
        ImportoDepositi.Text = FormatNumber(ImportoConVirgola, 2)
      Else
        ImportoDepositi.Text = FormatNumber(0, 2)
      End If
      ' The string is compared numerically: "12,50" zeroes the withdrawal and moves to the euro
      ' deposit, while "0,00" moves to the native withdrawal instead.
      If ImportoDepositi.Text > 0 Then
        ImportoPrelievi.Text = 0
        Eurodepositi.Enabled = True
        Eurodepositi.Focus()
      Else
        ImportoPrelievi.Enabled = True
        ImportoPrelievi.Focus()
      End If
    End If
    eventArgs.KeyChar = Chr(KeyAscii)
    If KeyAscii = 0 Then
      eventArgs.Handled = True
    End If
  End Sub
  Private Sub Importodepositi_Leave(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles ImportoDepositi.Leave
    On Error Resume Next
    ' Unlike the Enter path, leaving with non-numeric text leaves it as typed rather than setting
    ' 0,00.
    If IsNumeric(ImportoDepositi.Text) Then
      ImportoConVirgola = ImportoDepositi.Text
      ControllaVirgola(ImportoConVirgola)
      ImportoDepositi.Text = FormatNumber(ImportoConVirgola, 2)
    End If
  End Sub
  Private Sub Importoprelievi_Enter(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles ImportoPrelievi.Enter
    With ImportoPrelievi
      .Select(0, Len(.Text))
    End With
  End Sub
  Private Sub Importoprelievi_KeyPress(ByVal eventSender As Object, ByVal eventArgs As KeyPressEventArgs) Handles ImportoPrelievi.KeyPress
    Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
    If KeyAscii = 13 Then
      If IsNumeric(ImportoPrelievi.Text) Then
        ImportoConVirgola = ImportoPrelievi.Text
        ControllaVirgola(ImportoConVirgola)
        ImportoPrelievi.Text = FormatNumber(ImportoConVirgola, 2)
      End If
      If Not IsNumeric(ImportoPrelievi.Text) Then ImportoPrelievi.Text = FormatNumber(0, 2)
      ' A positive deposit takes precedence and sends focus to the euro deposit, even if a
      ' withdrawal was typed.
      If IsNumeric(ImportoDepositi.Text) AndAlso CDbl(ImportoDepositi.Text) > 0 Then
        Eurodepositi.Enabled = True
        Eurodepositi.Focus()
      ElseIf ImportoPrelievi.Text > 0 Then
        ImportoDepositi.Text = "0,00"
        Europrelievi.Enabled = True
        Europrelievi.Focus()
      End If
    End If

    eventArgs.KeyChar = Chr(KeyAscii)
    If KeyAscii = 0 Then
      eventArgs.Handled = True
    End If
  End Sub
  Private Sub Importoprelievi_Leave(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles ImportoPrelievi.Leave
    On Error Resume Next
    ' Same reformatting as on Enter, without moving focus or clearing the other amount.
    If IsNumeric(ImportoPrelievi.Text) Then
      ImportoConVirgola = ImportoPrelievi.Text
      ControllaVirgola(ImportoConVirgola)
      ImportoPrelievi.Text = FormatNumber(ImportoConVirgola, 2)
    End If
  End Sub
  Private Sub NumeroFattura_Enter(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles NumeroFattura.Enter
    With NumeroFattura
      .Select(0, Len(.Text))
    End With
  End Sub
  Private Sub NumeroFattura_KeyPress(ByVal eventSender As Object, ByVal eventArgs As KeyPressEventArgs) Handles NumeroFattura.KeyPress
    Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
    Dim ans As Short
    If KeyAscii = 13 Then
      ' The duplicate check runs only when both an invoice number and C_Contatto are set;
      ' otherwise Enter goes straight to the currency combo.
      If Not IsNothing.IsNt(NumeroFattura.Text) And Not IsNothing.IsNt(C_Contatto) Then
        TblInput = " select *"
        TblInput &= " from partitadoppia"
        TblInput &= " where"
        TblInput &= " idcontatto = " & C_Contatto
        TblInput &= " and "
        ' The number is passed through Controlla_Likestringa before going into the LIKE pattern,
        ' and matching is against earlier entries of the same contact in partitadoppia.
        TblInput &= " numerofatturaacquisto like '" & Controlla_Likestringa(NumeroFattura.Text) & "'"
        rrcd0.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rrcd0.EOF Then
          ITA = "E' già stata registrata una fattura con lo stesso numero" & vbCrLf & "Vuoi registrare ugualmente ?"
          ENG = "Invoice number already exists, double it?"
          ESP = "Ya existe el número de la factura, el doble que?"
          POR = "Número da fatura já existe, duplicá-la?"
          FRA = "Numéro de facture existe déjà, le doubler?"

          ans = MsgBox(S_Ask, vbQuestion + vbYesNo)
          ' Yes keeps the duplicate number and moves on to the currency; No reselects the number
          ' so it can be retyped. The recordset is closed on every branch so rrcd0 can be
          ' reopened.
          If ans = vbYes Then
            rrcd0.Close()
            DataCombo3.Focus()
            Exit Sub
          Else
            rrcd0.Close()
            With NumeroFattura
              .Select(0, Len(.Text))
            End With
            Exit Sub
          End If
        Else
          rrcd0.Close()
        End If
      End If
      DataCombo3.Focus()
    End If
    eventArgs.KeyChar = Chr(KeyAscii)
    If KeyAscii = 0 Then
      eventArgs.Handled = True
    End If
  End Sub
  Private Sub CheckBox1_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CheckBox1.Click
    ' Handles Click and reads Checked late-bound from the sender; checking one box clears the
    ' other, so at most one filter is active when CaricaDcBitem reloads the item list.
    If eventSender.Checked Then
      CheckBox2.Checked = False
      CaricaDcBitem()
    End If
  End Sub

  Private Sub CheckBox2_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CheckBox2.Click
    If eventSender.Checked Then
      CheckBox1.Checked = False
      CaricaDcBitem()
    End If
  End Sub

	Private Sub Ref_Nr_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ref_Nr.Enter
		With Ref_Nr
      .Select(0, Len(.Text))
		End With
	End Sub
	Private Sub Ref_Nr_KeyPress(ByVal eventSender As Object, ByVal eventArgs As KeyPressEventArgs) Handles Ref_Nr.KeyPress
    Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
    If KeyAscii = 13 Then
      DataCombo3.BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFFF)
      DataCombo3.Enabled = True
      ' Ids above 1001 are not euro, so focus goes to the native-currency amount; at 1001 or below
      ' it goes straight to the euro amount, and Tipoiva picks deposit or withdrawal.
      If C_Valuta > 1001 Then
        If Tipoiva = "A" Or Tipoiva = "VR" Then
          ImportoDepositi.Focus()
        Else
          ImportoPrelievi.Focus()
        End If
      Else
        If Tipoiva = "A" Or Tipoiva = "VR" Then
          Eurodepositi.Focus()
        Else
          Europrelievi.Focus()
        End If
      End If
    End If
    eventArgs.KeyChar = Chr(KeyAscii)
    If KeyAscii = 0 Then
      eventArgs.Handled = True
    End If
  End Sub
  Private Sub Ridimensiona()
    Stringa_sql = " SELECT "
    Stringa_sql &= " templgg" & NomePc & ".IDNum,"
    Stringa_sql &= " gruppicoge.BudgetItem As budgetitem, "
    Stringa_sql &= " gruppicoge.dettagli as NomeConto,"
    Stringa_sql &= " templgg" & NomePc & ".Description, "
    Stringa_sql &= " templgg" & NomePc & ".Ref_Nr, "
    Stringa_sql &= " templgg" & NomePc & ".ImportoDepositi, "
    Stringa_sql &= " templgg" & NomePc & ".ImportoPrelievi, "
    Stringa_sql &= " templgg" & NomePc & ".euroDepositi, "
    Stringa_sql &= " templgg" & NomePc & ".euroPrelievi, "
    Stringa_sql &= " templgg" & NomePc & ".idContatto , "
    Stringa_sql &= " templgg" & NomePc & ".idconto, "
    Stringa_sql &= " templgg" & NomePc & ".idGruppo, "
    Stringa_sql &= " templgg" & NomePc & ".IdValuta, "
    Stringa_sql &= " templgg" & NomePc & ".IdProgetto,"
    Stringa_sql &= " templgg" & NomePc & ".numerofatturaacquisto,"
    Stringa_sql &= " templgg" & NomePc & ".datafattura, "
    Stringa_sql &= " templgg" & NomePc & ".correzione, "
    Stringa_sql &= " templgg" & NomePc & ".IdAreaBil, "
    Stringa_sql &= " templgg" & NomePc & ".idMacro, "
    Stringa_sql &= " templgg" & NomePc & ".IdGruppi, "
    Stringa_sql &= " templgg" & NomePc & ".Idquadro, "
    Stringa_sql &= " templgg" & NomePc & ".idModulo "

    Stringa_sql &= " FROM "
    Stringa_sql &= " templgg" & NomePc & " "
    ' The left join keeps rows whose idGruppo has no match in gruppicoge, showing them with empty
    ' budget item and account name.
    Stringa_sql &= " left JOIN gruppicoge ON templgg" & NomePc & ".idGruppo = gruppicoge.IDGruppo"
    'Imposto la Select dei dati
    Apri_Cs()
    Dim appoggio_dr20 As System.Data.DataTable
    Dim BindingSource1 As BindingSource
    appoggio_dr20 = New DataTable
    Command01 = cs.CreateCommand
    Command01.CommandText = Stringa_sql
    ' The query text is kept in StringaExportDataGrid1 as well as run.
    StringaExportDataGrid1 = Command01.CommandText
    appoggio_dr20.Clear()
    ' Rows are loaded fully into a DataTable, so cs can be closed below while the grid stays bound
    ' through BindingSource1.
    appoggio_dr20.Load(Command01.ExecuteReader())
    Command01.Dispose()

    DataGrid1.InitializeLifetimeService()
    BindingSource1 = New BindingSource(appoggio_dr20, Nothing)
    DataGrid1.ReadOnly = False
    DataGrid1.DataSource = BindingSource1

    'Questo è il metodo adottato per rendere leggibili le colonne adeguatamente
    If DataGrid1.DataSource IsNot Nothing Then
      For Each column As DataGridViewColumn In DataGrid1.Columns
        ' Every header is wrapped in an auto-filter header cell after binding, since the columns
        ' only exist once DataSource is set.
        column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
        column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)
      Next
    End If
    DataGrid1.AutoResizeColumns()
    DataGrid1.AutoResizeRows()
    cs.Close()
    DataGrid1.Refresh()
    DataGrid1.ReadOnly = True

    ' Errors from here on are skipped, so a missing column index does not stop the remaining
    ' formatting.
    On Error Resume Next
    For i = 0 To DataGrid1.Columns.Count - 1
      DataGrid1.Columns(i).ReadOnly = True
    Next i
    ' Indexes follow the SELECT order: 0 IDNum and 4 Ref_Nr are hidden, 1 to 3 are labelled, 5 to
    ' 8 are the native and euro debit and credit amounts.
    DataGrid1.Columns(0).Visible = False
    DataGrid1.Columns(1).HeaderText = "Budget Item"
    DataGrid1.Columns(2).HeaderText = "Conto"
    DataGrid1.Columns(3).HeaderText = "Descrizione"
    DataGrid1.Columns(4).Visible = False
    DataGrid1.Columns(5).HeaderText = "DARE"
    DataGrid1.Columns(6).HeaderText = "AVERE"
    DataGrid1.Columns(7).HeaderText = "€ DARE"
    DataGrid1.Columns(8).HeaderText = "€ AVERE"
    For i = 0 To DataGrid1.Columns.Count - 1
      DataGrid1.Columns(i).ReadOnly = True
    Next i
    ' Everything from idContatto (index 9) onwards is hidden, including the IdValuta column at 12
    ' that is centred below.
    For i = 9 To DataGrid1.Columns.Count - 1
      DataGrid1.Columns(i).Visible = False
    Next
    For i = 5 To 8
      DataGrid1.Columns(i).DefaultCellStyle.Format = "#,##0.00"

      DataGrid1.Columns(i).Width = 80

      '    | We define the align of the text |
      DataGrid1.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
    Next
    DataGrid1.Columns(12).DefaultCellStyle.Alignment _
            = DataGridViewContentAlignment.MiddleCenter
    On Error Resume Next
  End Sub

  Private Sub Prepara_inserimento()
    ' Order matters: the form is cleared and totals recalculated before Ridimensiona reloads the
    ' grid from the temporary table, then the cursor is reset and focus goes to the date.
    Azzera()
    CalcolaContropartite()
    CalcolaTotaliPCP()
    Ridimensiona()
    Me.Cursor = Cursors.Default

    On Error Resume Next
    Data.Focus()


  End Sub

End Class
