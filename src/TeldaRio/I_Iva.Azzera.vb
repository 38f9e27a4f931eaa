' Event handlers for a movement entry form. A counterparty combo is filled from contatti, and a
' currency combo writes the chosen id into a per-workstation temporary table named TempLgg plus
' NomePc. Paired amount fields, Importo and Euro for deposits and withdrawals, are converted
' through CambiUtilizza.Cambio using the invoice date. Pressing Enter on an Euro amount saves
' through Salvataggio and then Prepara_inserimento. The handlers share C_Contatto, C_Conto,
' C_Valuta and the sql string. Load fills every combo and resets the totals, and Azzera clears one
' entry for the next.
Partial Friend Class I_Iva
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' F8 without Shift reloads the contact list, keeping only names that contain the typed text,
    ''' and then restores the current contact's name. F3 without Shift opens the anagrafica form and
    ''' hides this one.
    ''' </summary>
    Private Sub ComboBox2_KeyUp(ByVal eventSender As Object, ByVal eventArgs As KeyEventArgs) _
        Handles ComboBox2.KeyUp

        If eventArgs.KeyCode = System.Windows.Forms.Keys.F8 And eventArgs.Shift = 0 Then
            sql = "SELECT  "
            sql = sql & vbCrLf & " IdContatto, "
            sql = sql & vbCrLf & " NomeSocietà  as NomeSocietà "

            sql = sql & vbCrLf & " From contatti "
            sql = sql & vbCrLf & " where "
            ' The typed text goes through Controlla_Likestringa before it is wrapped in %
            ' wildcards, so typing "Ros" lists every company name that contains "Ros" anywhere.
            sql = sql & vbCrLf & " NomeSocietà like '%" & Controlla_Likestringa(ComboBox2.Text) & "%' "

            sql = sql & vbCrLf & " ORDER BY NomeSocietà  "

            CaricaCB( _
             ComboBox2, _
             sql, _
             "NomeSocietà", _
             "idcontatto")

            ' Errors are ignored from here to the end of the handler, so a failed CaricaValore
            ' skips the assignment and the combo keeps whatever text it had.
            On Error Resume Next
            ' After the search reload, the text shows the name for C_Contatto again rather than
            ' the search string.
            ComboBox2.Text = CaricaValore( _
             "contatti", _
             "NomeSocietà", _
             "idcontatto", _
             C_Contatto)

        End If

        If eventArgs.KeyCode = System.Windows.Forms.Keys.F3 And eventArgs.Shift = 0 Then

            ' Ripeti is set before the other form opens; I_Iva_Activated reloads the full contact
            ' list when TreatForms.Ripeti is true and then clears it.
            Ripeti = True
            Id_Fornitore = 0

            Call LoadForm( _
             "anagrafica", _
             True)

            ' Hide rather than Close keeps this form instance and its field values for when it is
            ' shown again.
            Me.Hide()

        Else

        End If

    End Sub

    ''' <summary>
    ''' Fires only on a committed user choice. It stores the chosen idcontatto in C_Contatto and
    ''' moves focus to Descrizione; an empty SelectedValue is ignored.
    ''' </summary>
    Private Sub ComboBox2_SelectionChangeCommitted(sender As Object, e As System.EventArgs) _
        Handles ComboBox2.SelectionChangeCommitted

        Dim cBox As ComboBox = CType(sender, ComboBox)
        If Not cBox.SelectedValue Is Nothing Then

            On Error Resume Next
            C_Contatto = cBox.SelectedValue

            cBox.Text = cBox.GetItemText(cBox.SelectedItem)
            Descrizione.Focus()
        End If

    End Sub

    ''' <summary>
    ''' When an account is set, the contact list is narrowed to the filter that F_IdTipo returns for
    ''' it; with no account the list is left as it was.
    ''' </summary>
    Private Sub ComboBox2_Enter(ByVal eventSender As Object, ByVal eventArgs As EventArgs) _
        Handles ComboBox2.Enter

        If Not (IsNothing.IsNt(Me.C_Conto)) Then
            sql = "SELECT  IdContatto, NomeSocietà  as NomeSocietà From contatti"

            ' The clause is appended straight after the table name and before ORDER BY, so
            ' F_IdTipo must return its own leading space and condition, or nothing.
            sql = sql & F_IdTipo(Me.C_Conto)

            sql = sql & vbCrLf & " ORDER BY NomeSocietà "

            On Error Resume Next
            CaricaCB(Me.ComboBox2, sql, "NomeSocietà", "idcontatto")
            If Not IsNothing.IsNt(C_Contatto) Then
                Me.ComboBox2.Text = CaricaValore("contatti", "NomeSocietà", "idcontatto", C_Contatto)
            End If

        Else

        End If

        With ComboBox2
            ' Selecting all the text, whatever the account, lets the user type over the current
            ' name.
            Me.ComboBox2.Select(0, Len(Me.ComboBox2.Text))
        End With

    End Sub

    Private Sub ComboBox2_KeyPress(eventSender As Object, e As System.Windows.Forms.KeyPressEventArgs) _
        Handles ComboBox2.KeyPress

        ' Enter defaults an unset C_Conto to 0 and then moves on to Descrizione.
        If Asc(e.KeyChar) = 13 Then
            On Error Resume Next
            If IsNothing.IsNt(C_Conto) Then C_Conto = 0
            Descrizione.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Stores the chosen currency id and writes it into the temporary table. It then enables both
    ''' total fields and focuses TotFEuro when the id is 1001, TotFValuta otherwise.
    ''' </summary>
    Private Sub DataCombo3_SelectionChangeCommitted(sender As Object, e As System.EventArgs) _
        Handles DataCombo3.SelectionChangeCommitted

        Dim cBox As ComboBox = CType(sender, ComboBox)
        If cBox.SelectedValue Is Nothing Then
            Return
        End If

        On Error GoTo L0
L0:
        C_Valuta = cBox.SelectedValue

        cBox.Text = cBox.GetItemText(cBox.SelectedItem)

        ' With no WHERE clause, every row of this workstation's TempLgg table gets the new
        ' idValuta.
        Call EseguiSqlComm("update templgg" & NomePc & " set idValuta = " & C_Valuta)

        If Not (IsNothing.IsNt(Me.C_Valuta)) Then

            TotFValuta.Enabled = True
            TotFEuro.Enabled = True

            If C_Valuta = 1001 Then
                TotFEuro.Focus()
            Else
                TotFValuta.Focus()
            End If
        End If

    End Sub

    Private Sub DataCombo3_Enter(eventSender As Object, eventArgs As System.EventArgs) _
        Handles DataCombo3.Enter

        ' An unset currency defaults to 1001 before the currency and contact names are looked up
        ' again.
        If IsNothing.IsNt(Me.C_Valuta) Then
            Me.C_Valuta = 1001
        End If

        Me.DataCombo3.Text = CaricaValore( _
         "valute", _
         "descrizione", _
         "id", _
         C_Valuta)
        Me.ComboBox2.Text = CaricaValore( _
         "contatti", _
         "NomeSocietà", _
         "idcontatto", _
         C_Contatto)
        With DataCombo3
            .Select(0, Len(.Text))
        End With
        Me.Cursor = System.Windows.Forms.Cursors.Default

    End Sub

    Private Sub DataCombo3_KeyPress(eventSender As Object, e As System.Windows.Forms.KeyPressEventArgs) _
        Handles DataCombo3.KeyPress

        ' Enter repeats the selection logic with the C_Valuta already held; nothing happens when
        ' it is unset or not numeric.
        If Asc(e.KeyChar) = 13 Then

            If IsNothing.IsNt(C_Valuta) Or Not IsNumeric(C_Valuta) Then
            Else
                Call EseguiSqlComm("update templgg" & NomePc & " set idValuta = " & C_Valuta)

                TotFValuta.Enabled = True
                TotFEuro.Enabled = True

                If C_Valuta = 1001 Then

                    TotFEuro.Focus()

                Else

                    TotFValuta.Focus()

                End If

            End If

        End If

    End Sub

    Private Sub DataFattura_Enter(eventSender As Object, eventArgs As System.EventArgs) _
        Handles DataFattura.Enter

        ' An empty invoice date takes the value of Data, which Load sets to today.
        If IsNothing.IsNt(DataFattura.Text) Then
            DataFattura.Text = Data.Text
        End If
        With DataFattura
            .Select(0, Len(.Text))
        End With
    End Sub

    Private Sub Eurodepositi_DoubleClick(sender As Object, e As System.EventArgs) Handles Eurodepositi.DoubleClick
        ' Conversion is only attempted for ids above 1001 and only when both an amount and an
        ' invoice date are present. The currency is passed to Cambio by its description text.
        If Not IsNothing.IsNt(ImportoDepositi.Text) And C_Valuta > 1001 And Not IsNothing.IsNt(DataFattura.Text) Then

            ' TriState.False turns off the leading zero, so a converted value of 0.5 shows as
            ' ",50" or ".50", depending on the regional settings.
            Eurodepositi.Text = FormatNumber(CambiUtilizza.Cambio(DataCombo3.Text, ImportoDepositi.Text, DataFattura.Text), 2, TriState.False)
            ImportoDepositi.Text = FormatNumber(ImportoDepositi.Text, 2, TriState.False)
        End If
    End Sub

    Private Sub Eurodepositi_Enter(eventSender As Object, eventArgs As System.EventArgs) _
        Handles Eurodepositi.Enter

        On Error Resume Next
        ' For id 1001 the amount is copied across unchanged; any other id, including 0, goes
        ' through Cambio. This differs from the double-click test, which requires an id above
        ' 1001.
        If C_Valuta = 1001 Then
            Eurodepositi.Text = FormatNumber(ImportoDepositi.Text, 2, TriState.False)
        ElseIf Not IsNothing.IsNt(ImportoDepositi.Text) And Not IsNothing.IsNt(DataFattura.Text) Then
            Eurodepositi.Text = FormatNumber(CambiUtilizza.Cambio(DataCombo3.Text, ImportoDepositi.Text, DataFattura.Text), 2, TriState.False)
            ImportoDepositi.Text = FormatNumber(ImportoDepositi.Text, 2, TriState.False)
        End If

        With Eurodepositi
            .Select(0, Len(.Text))
        End With

    End Sub

    Private Sub Eurodepositi_KeyPress(eventSender As Object, eventArgs As System.Windows.Forms.KeyPressEventArgs) _
        Handles Eurodepositi.KeyPress

        ' Enter normalises the decimal separator with ControllaVirgola and formats to two
        ' decimals; non-numeric input becomes 0,00. For id 1001 the value is mirrored into
        ' ImportoDepositi.
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            If IsNumeric(Eurodepositi.Text) And Not IsNothing.IsNt(Eurodepositi.Text) Then
                ImportoConVirgola = Eurodepositi.Text
                ControllaVirgola(ImportoConVirgola)
                Eurodepositi.Text = FormatNumber(ImportoConVirgola, 2)
                If C_Valuta = 1001 Then
                    ImportoDepositi.Text = FormatNumber(ImportoConVirgola, 2)
                End If
            Else
                Eurodepositi.Text = FormatNumber(0, 2)
            End If

            On Error Resume Next
            ' When either deposit field is positive, the withdrawals are zeroed and the entry is
            ' saved. Otherwise focus moves to Europrelievi: for example, "abc" with
            ' ImportoDepositi at 0 becomes 0,00 and the user goes on to the withdrawal field.
            If (IsNumeric(Eurodepositi.Text) AndAlso CDbl(Eurodepositi.Text) > 0) Or (IsNumeric(ImportoDepositi.Text) AndAlso CDbl(ImportoDepositi.Text) > 0) Then

                Europrelievi.Text = 0
                ImportoPrelievi.Text = 0
                ' Errore is reset before each Salvataggio call, and Prepara_inserimento runs only
                ' after the save.
                Errore = False
                Call Salvataggio()
                Call Prepara_inserimento()

                ' After a deposit, focus goes to DcProgetto unless RadioButton1 is checked, in
                ' which case DCBItem is enabled and focused.
                If Not RadioButton1.Checked Then
                    DcProgetto.Focus()
                Else
                    DCBItem.Enabled = True
                    DCBItem.Focus()
                End If

            Else
                Europrelievi.Enabled = True
                Europrelievi.Focus()
            End If

        End If

        ' The key is passed back unchanged; Handled is set only when KeyAscii is 0.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Europrelievi_DoubleClick(sender As Object, e As System.EventArgs) Handles Europrelievi.DoubleClick
        If Not IsNothing.IsNt(ImportoPrelievi.Text) And C_Valuta > 1001 And Not IsNothing.IsNt(DataFattura.Text) Then
            Europrelievi.Text = FormatNumber(CambiUtilizza.Cambio(DataCombo3.Text, ImportoPrelievi.Text, DataFattura.Text), 2, TriState.False)
            ImportoPrelievi.Text = FormatNumber(ImportoPrelievi.Text, 2, TriState.False)
        End If
    End Sub

    Private Sub Europrelievi_Enter(eventSender As Object, eventArgs As System.EventArgs) _
        Handles Europrelievi.Enter

        On Error Resume Next
        If C_Valuta = 1001 Then
            Europrelievi.Text = FormatNumber(ImportoPrelievi.Text, 2, TriState.False)
        ElseIf Not IsNothing.IsNt(ImportoPrelievi.Text) And Not IsNothing.IsNt(DataFattura.Text) Then
            Europrelievi.Text = FormatNumber(CambiUtilizza.Cambio(DataCombo3.Text, ImportoPrelievi.Text, DataFattura.Text), 2, TriState.False)
            ImportoPrelievi.Text = FormatNumber(ImportoPrelievi.Text, 2, TriState.False)
        End If
        With Europrelievi
            .Select(0, Len(.Text))
        End With

    End Sub

    Private Sub Europrelievi_KeyPress(eventSender As Object, eventArgs As System.Windows.Forms.KeyPressEventArgs) _
        Handles Europrelievi.KeyPress

        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = 13 Then
            ' Same normalisation as for deposits, but Enter always saves here, even for a zero
            ' withdrawal.
            If Not IsNothing.IsNt(Europrelievi.Text) And IsNumeric(Europrelievi.Text) Then
                ImportoConVirgola = Europrelievi.Text
                ControllaVirgola(ImportoConVirgola)
                Europrelievi.Text = FormatNumber(ImportoConVirgola, 2)
                If C_Valuta = 1001 Then
                    ImportoPrelievi.Text = FormatNumber(ImportoConVirgola, 2)
                End If
            Else
                Europrelievi.Text = FormatNumber(0, 2)
            End If

            Errore = False
            Call Salvataggio()
            Call Prepara_inserimento()
            Me.Cursor = System.Windows.Forms.Cursors.Default

            ' The focus choice is the reverse of the deposit handler: DCBItem when RadioButton1 is
            ' unchecked, DcProgetto when it is checked.
            If Not RadioButton1.Checked Then
                DCBItem.Enabled = True
                DCBItem.Focus()
            Else
                DcProgetto.Focus()
            End If

        Else
        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub I_Iva_Activated(eventSender As Object, eventArgs As System.EventArgs) _
        Handles Me.Activated

        ' The flag is cleared at once, so the full contact list is reloaded only on the first
        ' activation after returning.
        If TreatForms.Ripeti Then
            TreatForms.Ripeti = False

            CaricaCB(ComboBox2, "SELECT  IdContatto, NomeSocietà  as NomeSocietà From contatti ORDER BY NomeSocietà ", "NomeSocietà", "idcontatto")
        End If
    End Sub

    Private Sub I_Iva_Resize(eventSender As Object, eventArgs As System.EventArgs) _
        Handles Me.Resize

        On Error Resume Next
        ' The grid follows the form width less 19 pixels. Label21 is pinned at the top left across
        ' the full width, and its height stays as it is because Height is not in the
        ' BoundsSpecified flags.
        DataGrid1.Width = Me.Width - 19

        Label21.Width = Me.Width
        Label21.SetBounds(0, 0, Me.Width, 0, Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y Or System.Windows.Forms.BoundsSpecified.Width)

    End Sub

    Private Sub I_Iva_Load(eventSender As Object, eventArgs As System.EventArgs) _
        Handles MyBase.Load

        ' The section list keeps only rows with Intra = 0 and shows the first two characters of
        ' the id before the description. For example, id 7 shows as "7 " plus the description, and
        ' id 123 shows as "12 " plus the description.
        CaricaCB(ComboBox1, "SELECT Idpagamento, Descrizione From condizionipagamento ORDER BY  Descrizione", "descrizione", "idpagamento")
        CaricaCB(DataCombo3, "SELECT Id, Descrizione From Valute ORDER BY  Descrizione", "descrizione", "id")
        CaricaCB(DCSezionale, "SELECT IvaSezionale.ID,  LEFT(CAST(id AS NVARChar(18)), 2) + ' ' + descrizione  as descrizione From IvaSezionale where Intra =0 ORDER BY ivasezionale.id", "descrizione", "id")

        Sezionale_Iva = 1

        DCSezionale.Text = CaricaValore("ivasezionale", "LEFT(CAST(id AS NVARChar(18)), 2) + ' ' + descrizione  as descrizione", "id", Sezionale_Iva)

        C_Valuta = 0
        Data.Text = Today
        ' Both branches add four codes in the same order; only the letters differ between "EN" and
        ' other client languages.
        If Id_LinguaClient = "EN" Then
            With Combo4
                .Items.Add("P")
                .Items.Add("PR")
                .Items.Add("S")
                .Items.Add("SD")
            End With
        Else
            With Combo4
                .Items.Add("A")
                .Items.Add("AR")
                .Items.Add("V")
                .Items.Add("VR")
            End With
        End If
        SaldoEuro.Text = "0,00"
        Saldo.Text = "0,00"

        ' From here on, a failing step is skipped and the rest of Load still runs.
        On Error Resume Next

        CaricaCB( _
         C_intesta, _
         "SELECT  IdContatto, NomeSocietà  as NomeSocieta From contatti ORDER BY NomeSocietà ", _
         "NomeSocieta", _
         "idcontatto")

        C_intesta.Text = CaricaValore( _
         "contatti", _
         "NomeSocietà ", _
         "idcontatto", _
         C_Contatto)

        Dare.Text = "0,00"
        Avere.Text = "0,00"

        On Error Resume Next

        C_Contatto = 0
        C_DataDef = LaDataDef
        Combo4.Focus()
        Call Prepara_inserimento()
        ' The per-workstation table names come from NomePc, so two machines do not share temporary
        ' rows.
        Stringa = "TempLgg" & NomePc
        NomeTemp = Stringa

        NomeTempTotali = "TotaliIva" & NomePc
        ' With C_Valuta at 0, the DataCombo3 text later comes from the lookup for id 0.
        C_Valuta = 0
        Ripeti = False

        Data.Text = Today
        SaldoEuro.Text = "0,00"
        Saldo.Text = "0,00"
        EuroAvere.Text = "0,00"
        EuroDare.Text = "0,00"
        Avere.Text = "0,00"
        Dare.Text = "0,00"
        Saldo1.Text = "0,00"
        S_Budget.Text = "0,00"

        On Error Resume Next

        CaricaCB(ComboBox2, "SELECT  IdContatto, NomeSocietà  as NomeSocietà From contatti ORDER BY NomeSocietà ", "NomeSocietà", "idcontatto")

        ' Only the year of today's date is used, concatenated as a number into the project filter
        ' below.
        Dim AnnoCorrente As Integer = Year(Today)

        sql = "SELECT ID,TitoloBreve"

        sql = sql & " From progetti "
        ' A project is listed if it started in or before the current year and its extension
        ' date falls in or after it (or it has no extension date).
        sql = sql & " WHERE   ((YEAR(IdDateStart) <  " & AnnoCorrente & " ) OR" &
            "    (YEAR(IdDateStart) =  " & AnnoCorrente & " )) AND" &
            "     ((YEAR(IdDateProroga) >  " & AnnoCorrente & " ) OR" &
            "   (YEAR(IdDateProroga) =  " & AnnoCorrente & " ) OR (IdDateProroga IS NULL)) "

        sql = sql & " ORDER BY Titolobreve"

        CaricaCB(DcProgetto, sql, "TitoloBreve", "id")
        CaricaCBValute(DataCombo3)

        DataCombo3.Text = CaricaValore("valute", "descrizione", "id", C_Valuta)

        C_intesta.Text = CaricaValore("contatti", "NomeSocietà", "idcontatto", C_Contatto)

        ' The temporary data is cleared first, then Prepara_inserimento readies the form for the
        ' first entry.
        Elimina_tmp()
        Call Prepara_inserimento()

        Dare.Text = "0,00"
        Avere.Text = "0,00"

        On Error Resume Next
        Check3.CheckState = System.Windows.Forms.CheckState.Checked

        Data.Focus()

    End Sub

    ''' <summary>
    ''' Returns the entry fields to blanks or "0,00" and the ids to 0. It reloads the unfiltered
    ''' contact list, resets the treatment selection and leaves focus on DCIvaTrattamento.
    ''' </summary>
    Private Sub Azzera()

        Me.Cursor = System.Windows.Forms.Cursors.Default
        On Error Resume Next

        Nrmov.Text = ""
        DCBItem.Text = ""
        ComboBox2.Text = ""
        Ref_Nr.Text = ""
        Eurodepositi.Text = "0,00"
        Europrelievi.Text = "0,00"
        ImportoDepositi.Text = "0,00"
        ImportoPrelievi.Text = "0,00"
        C_Conto = 0
        C_Contatto = 0
        C_Progetto = 0
        Descrizione.Text = ""
        DcProgetto.Enabled = True
        Saldo1.Text = "0,00"
        S_Budget.Text = "0,00"

        DataGrid1.Visible = True

        On Error Resume Next
        ' "Seleziona" replaces the empty text set above as the visible prompt.
        DCBItem.Text = "Seleziona"
        ComboBox2.Text = "Seleziona"

        On Error Resume Next
        Eurodepositi.Text = "0,00"
        Europrelievi.Text = "0,00"
        ImportoDepositi.Text = "0,00"
        ImportoPrelievi.Text = "0,00"
        DcProgetto.Text = ""

        Me.Cursor = System.Windows.Forms.Cursors.Default

        On Error Resume Next
        ' Unlike ComboBox2_Enter, this reload applies no account filter, matching C_Conto being
        ' reset to 0.
        sql = "SELECT  IdContatto, NomeSocietà  as NomeSocietà From contatti"

        sql = sql & vbCrLf & " ORDER BY NomeSocietà "
        CaricaCB( _
         ComboBox2, _
         sql, _
         "NomeSocietà", _
         "idcontatto")

        On Error Resume Next
        Label5.Text = "Deb/Creditore"

        On Error Resume Next
        DCIvaTrattamento.Text = "Seleziona"
        ' C_traiva is zeroed before VisualizzaTrattamentoIva runs, so it sees no treatment
        ' selected.
        C_traiva = 0
        Call VisualizzaTrattamentoIva()

        C_Conto = 0
        C_traiva = 0
        TraIva.Text = ""
        N_riga = 0

        Me.Cursor = System.Windows.Forms.Cursors.Default

        DCIvaTrattamento.Focus()

        Me.Cursor = System.Windows.Forms.Cursors.Default

    End Sub

End Class
