''' <summary>
''' Windows Forms entry screen that books one receipts total into a VAT register as a three-row
''' double-entry posting. At load it fills combo boxes for the register, account group, project,
''' revenue account, currency and VAT treatment from the database, and it keeps each chosen id in a
''' form field. Enter or a committed selection moves focus along a fixed chain: group, project,
''' revenue account, description, reference, currency, amount, treatment, then the save button. The
''' save handler checks those ids, the amount and the date against the register's dates, splits the
''' amount into taxable and VAT parts using AlIva and Quota, and calls Registra. Registra draws a
''' register number and a journal number, then writes the gross row, the net row and the VAT row
''' inside one connection transaction and stores the date on the register. Afterwards the new rows
''' get an IdTransazione and the entry fields are cleared for the next receipt.
''' </summary>
Friend Class I_IvaCorrispettivi

    Dim I_progetto As Double
    ''' <summary>
    ''' Group id for the gross row, chosen in DCBItem. Registra writes it as IdGruppo with idconto
    ''' 0.
    ''' </summary>
    Dim C_Conto As Double
    Dim C_contoCp As Double
    Dim C_ContoCp1 As Double
    ''' <summary>
    ''' Account id for the net row, chosen in DCBitem1. Registra writes it as idconto and gets the
    ''' row's group from Conto_Collegato.
    ''' </summary>
    Dim C_ContoR As Double
    Dim C_IdGruppoC As Double
    ''' <summary>
    ''' Currency id. It is set to 1001 at load, and CaricaDcValute lists only that id. With 1001,
    ''' Registra copies the euro columns into the importo columns.
    ''' </summary>
    Dim C_Valuta As Double
    ''' <summary>
    ''' Project id. It filters the revenue account list in CaricaDcBItem1, goes onto the net row,
    ''' and feeds F_IdAreaBil in Registra.
    ''' </summary>
    Dim C_Progetto As Double
    ''' <summary>
    ''' Last receipts date read from the register by CaricaDataReg. The register-selection handlers
    ''' use it to move an earlier date in the box forward.
    ''' </summary>
    Dim C_DataDef As Date
    ''' <summary>
    ''' Scratch copy of the typed amount. It is passed to ControllaVirgola before the box is
    ''' reformatted to two decimals.
    ''' </summary>
    Dim ImportoConVirgola As String
    ''' <summary>
    ''' VAT treatment id. AlIva and Quota are refreshed from it, and it is written as TraIva on the
    ''' net row.
    ''' </summary>
    Dim C_traiva As Double
    ''' <summary>
    ''' Register id, set to 1 at load and changed in DCSezionale. It keys the date lookups, the
    ''' register counter, the SezIva column and MemorizzaData.
    ''' </summary>
    Dim Sezionale_Iva As Double
    Dim Errore_Dati As Boolean
    ''' <summary>
    ''' Taxable part. The save handler sets it just before Registra, which writes it as the
    ''' withdrawal on the net row.
    ''' </summary>
    Dim Imponibile As Double
    ''' <summary>
    ''' VAT part, rounded to cents by the save handler. Registra writes it as the withdrawal on the
    ''' VAT row.
    ''' </summary>
    Dim Iva As Double
    ''' <summary>
    ''' Journal number from AggiornaProgressivoPrimaNotaserie. All three rows of one save carry it
    ''' as numerotransazione.
    ''' </summary>
    Dim Nr_Contatore As Double
    ''' <summary>
    ''' Register number from AggiornaProgressivoIva. Each row writes it to both NumeroFattura and
    ''' NumerofatturaAcquisto.
    ''' </summary>
    Dim Nr_ContatoreI As Double


    ''' <summary>
    ''' Clears only the description, reference and amount. The selections and the date stay, so
    ''' consecutive receipts reuse them. Nothing is cleared while ApriSql.Errore is set.
    ''' </summary>
    Private Sub Azzera()
        If ApriSql.Errore Then
        Else
            Errore_Dati = False
            Descrizione.Text = ""
            Ref_Nr.Text = ""
            Eurodepositi.Text = "0,00"
        End If
    End Sub

    ''' <summary>
    ''' Save handler. Each failed check puts focus on the offending control and leaves without
    ''' writing anything, so the checks must all pass before the amounts are derived and Registra
    ''' runs.
    ''' </summary>
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click

        Cursor = System.Windows.Forms.Cursors.Default
        Errore_Dati = False


        If IsNothing.IsNt(Eurodepositi.Text) Then
            Errore_Dati = True
            Cursor = System.Windows.Forms.Cursors.Default
            Exit Sub

        End If

        If IsNothing.IsNt(C_traiva) Then
            Errore_Dati = True
            Cursor = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If


        If IsNothing.IsNt(C_Progetto) Then
            DCProgetto.Focus()
            Errore_Dati = True
            Exit Sub
        End If

        ' The text must parse as a date before the CDate comparisons below, since CDate on
        ' unparsable text raises an error.
        If Not IsDate(DataCorrispettivo.Text) Or IsNothing.IsNt(DataCorrispettivo.Text) Then
            MsgBox("Data Errata! ")
            DataCorrispettivo.Focus()
            Errore_Dati = True
            Cursor = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        ' A date before the register's defined date stops the save. The next two checks only warn:
        ' saving continues past a date before its last receipts date, or on or before LaDataDef.
        If CDate(DataCorrispettivo.Text) < F_DataIvaDef(Sezionale_Iva, "C") Then
            MsgBox("Data Errata! ")
            DataCorrispettivo.Focus()
            Errore_Dati = True
            Cursor = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        If CDate(DataCorrispettivo.Text) < F_DataIvaUltima(Sezionale_Iva, "C") Then
            MsgBox("Data Errata! ")
            DataCorrispettivo.Focus()
            Cursor = System.Windows.Forms.Cursors.Default

        End If

        If CDate(DataCorrispettivo.Text) <= LaDataDef() Then
            MsgBox("Data Errata! ")
            DataCorrispettivo.Focus()
            Cursor = System.Windows.Forms.Cursors.Default
        End If


        ' A date on or before LaDataDef aborts the save.
        If CDate(DataCorrispettivo.Text) <= LaDataDef() Then
            MsgBox("Data Errata! ")
            DataCorrispettivo.Focus()
            Errore_Dati = True
            Cursor = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        ' Group, treatment and revenue account are all required. Registra writes them straight
        ' into the rows and uses them to look up module, frame and group data.
        If IsNothing.IsNt(C_Conto) Then
            MsgBox("Scegli il conto!!!")

            DCBItem.Focus()
            Errore_Dati = True
            Exit Sub
        End If
        If IsNothing.IsNt(C_traiva) Then
            MsgBox("Scegli il conto!!!")

            DCTraiva.Focus()
            Errore_Dati = True
            Exit Sub
        End If
        If IsNothing.IsNt(C_ContoR) Then
            MsgBox("Scegli il conto!!!")
            DCBitem1.Focus()
            Errore_Dati = True
            Exit Sub
        End If
        If IsNothing.IsNt(C_Valuta) Then
            DCValute.Focus()
            Cursor = System.Windows.Forms.Cursors.Default
            Errore_Dati = True
            Exit Sub
        End If

        ' The amount must be numeric, because CDbl on it feeds the split below.
        If IsNothing.IsNt(Eurodepositi.Text) Or Not IsNumeric(Eurodepositi.Text) Then
            Eurodepositi.Focus()
            Cursor = System.Windows.Forms.Cursors.Default
            Errore_Dati = True
            Exit Sub
        End If
        If IsNothing.IsNt(C_ContoR) Then
            DCBitem1.Focus()
            Cursor = System.Windows.Forms.Cursors.Default
            Errore_Dati = True
            Exit Sub
        End If

        If IsNothing.IsNt(Descrizione.Text) Then
            Descrizione.Focus()
            Cursor = System.Windows.Forms.Cursors.Default
            Errore_Dati = True
            Exit Sub
        End If

        If Not IsDate(DataCorrispettivo.Text) Or IsNothing.IsNt(DataCorrispettivo.Text) Then
            MsgBox("Data Errata! ")
            DataCorrispettivo.Focus()
            Errore_Dati = True
            Cursor = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If
        ' ControllaDate is a last date test. It gives its own critical message and exits without
        ' reaching the save.
        If Not ControllaDate(CDate(DataCorrispettivo.Text)) Then
            MsgBox("Data Errata! ", MsgBoxStyle.Critical)
            DataCorrispettivo.Focus()
            Cursor = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        ' The flag is reset here so the check after the save reflects only this call to Registra.
        ApriSql.Errore = False


        ' AlIva and Quota must hold numbers here. They are filled at load for the treatment set
        ' there, and again when a VAT treatment is committed in the list or confirmed with Enter.
        Errore_Dati = False
        ' First pass: gross / (100 + rate) * share. For example, 122 at rate 22 with share 100
        ' gives 122 / 122 * 100 = 100. With share 50 it gives 50.
        Imponibile = ((CDbl(Eurodepositi.Text) + 0) / (100 + (CDbl(AlIva.Text) + 0)) * (CDbl(Quota.Text) + 0))
        ' VAT is the first-pass value times the rate, rounded to cents. From the example: 100 * 22
        ' / 100 = 22, or with share 50, 50 * 22 / 100 = 11.
        Iva = Math.Round(Imponibile * (CDbl(AlIva.Text) + 0) / 100, 2)
        ' The taxable part is recomputed as gross minus VAT, so the two withdrawal rows always sum
        ' to the gross deposit. From the example: 122 - 22 = 100, or with share 50, 122 - 11 =
        ' 111, so the part not covered by the share stays on the net row.
        Imponibile = (CDbl(Eurodepositi.Text) + 0) - (Iva)


        Registra()


        ' Gives every row still lacking an IdTransazione a value of IdNum * 1000 plus the site id.
        ' For example, IdNum 57 at site 3 gives 57003. It runs whether or not Registra succeeded.
        sql = "UPDATE partitadoppia set IdTransazione = IdNum *1000 + " & Id_sedeglobale & " where idtransazione is null"
        cn.Execute(sql)


        ' This writes the register's last receipts date again, outside the transaction. Like the
        ' update above, it runs before ApriSql.Errore is checked.
        MemorizzaData()


        Cursor = System.Windows.Forms.Cursors.Default

        ' After a failed save the fields stay filled, so the user can try again without retyping.
        If ApriSql.Errore Then Exit Sub
        Azzera()
        Close_rrcd()

        DCBItem.Focus()


    End Sub

    ''' <summary>
    ''' Closes the shared recordsets before the form goes away.
    ''' </summary>
    Private Sub Command7_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command7.Click
        Close_rrcd()
        Me.Close()
    End Sub

    Private Sub Descrizione_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Descrizione.Enter
        With Descrizione
            .Select(0, Len(.Text))
        End With
    End Sub

    ''' <summary>
    ''' Enter moves on to the reference only when a description has been typed.
    ''' </summary>
    Private Sub Descrizione_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Descrizione.KeyPress
        If Asc(e.KeyChar) = 13 Then
            If Not IsNothing.IsNt(Descrizione.Text) Then
                Ref_Nr.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' An empty date box is seeded with the register's last receipts date, so successive entries
    ''' continue from it.
    ''' </summary>
    Private Sub DataCorrispettivo_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataCorrispettivo.Enter
        If IsNothing.IsNt(DataCorrispettivo.Text) Then

            DataCorrispettivo.Text = F_DataIvaUltima(Sezionale_Iva, "C")
        End If
        With DataCorrispettivo
            .Select(0, Len(.Text))
        End With
    End Sub

    ''' <summary>
    ''' On Enter the typed text is normalized by Formatta_data, which also returns the flag D_data.
    ''' On success the text is written back into the box.
    ''' </summary>
    Private Sub DataCorrispettivo_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DataCorrispettivo.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim D_data As Boolean
        Dim Testo As String
        If KeyAscii = 13 Then

            If IsNothing.IsNt(DataCorrispettivo.Text) Then
                Exit Sub
            End If
            Testo = DataCorrispettivo.Text
            Formatta_data(Testo, D_data)
            ' An invalid date keeps focus in the box with its text selected for retyping.
            If D_data = False Then
                With DataCorrispettivo
                    .Select(0, Len(.Text))
                End With
                DataCorrispettivo.Focus()
            Else
                DataCorrispettivo.Text = Testo
                ' All three date tests only warn here. Only the LaDataDef test decides whether
                ' focus moves on to the group combo. The save handler repeats the tests and stops
                ' on two of them.
                If CDate(DataCorrispettivo.Text) < F_DataIvaDef(Sezionale_Iva, "C") Then
                    MsgBox("Data Errata! ")
                    DataCorrispettivo.Focus()
                    Cursor = System.Windows.Forms.Cursors.Default

                End If
                If CDate(DataCorrispettivo.Text) < F_DataIvaUltima(Sezionale_Iva, "C") Then
                    MsgBox("Data Errata! ")
                    DataCorrispettivo.Focus()
                    Cursor = System.Windows.Forms.Cursors.Default
                End If

                If CDate(DataCorrispettivo.Text) <= LaDataDef() Then
                    MsgBox("Data Errata! ")
                    DataCorrispettivo.Focus()
                    Cursor = System.Windows.Forms.Cursors.Default
                Else
                    DCBItem.Focus()
                End If
            End If
        End If
        ' KeyAscii is never set to 0 in this handler, so the keystroke always passes through
        ' unsuppressed.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' Stores the chosen project id, then replaces the text with the project's short title and
    ''' moves on to the revenue account.
    ''' </summary>
    Private Sub DcProgetto_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DCProgetto.SelectionChangeCommitted

        If DCProgetto.SelectedValue Is Nothing Then Exit Sub

        'INIZIO inserimento 30/08/2021
        'valorizzare le variaibli

        C_Progetto = DCProgetto.SelectedValue
        DCProgetto.Text = DCProgetto.GetItemText(DCProgetto.SelectedItem)
        'FINE inserimento 30/08/2021


        If Not IsNothing.IsNt(C_Progetto) Then

            'preriempimento barra di ricerca
            DCProgetto.Text = CaricaValore("progetti", "titolobreve", "id", C_Progetto)
            'INIZIO impostazione focus
            DCBitem1.Focus()
            'FINE impostazione focus
        End If

    End Sub

    ''' <summary>
    ''' Lists every project by short title. When no project is chosen, 101 becomes the default. A
    ''' failing title lookup leaves the combo text as it was.
    ''' </summary>
    Private Sub CaricaDcProgetti()
        sql = "Select id,titolobreve from progetti order by titolobreve"

        If IsNothing.IsNt(C_Progetto) Then C_Progetto = 101

        CaricaCB(DCProgetto, sql, "TitoloBreve", "id")

        On Error Resume Next
        DCProgetto.Text = CaricaValore("progetti", "titolobreve", "id", C_Progetto)

    End Sub

    ''' <summary>
    ''' Shows the current project's title on entry and selects it for overtyping. Here the empty
    ''' fallback is 0, not the 101 used at load.
    ''' </summary>
    Private Sub DcProgetto_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCProgetto.Enter

        If IsNothing.IsNt(C_Progetto) Then C_Progetto = 0


        DCProgetto.Text = CaricaValore("progetti", "titolobreve", "id", C_Progetto)
        With DCProgetto
            .Select(0, Len(DCProgetto.Text))
        End With
    End Sub

    Private Sub DcProgetto_KeyPress(ByVal eventSender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCProgetto.KeyPress

        If Asc(e.KeyChar) = 13 Then

            If Not IsNothing.IsNt(C_Progetto) Then
                DCBitem1.Focus()
            End If
        End If


    End Sub


    ''' <summary>
    ''' F8 with no modifier reloads the project list, filtered by the text typed in the box.
    ''' </summary>
    Private Sub DcProgetto_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DCProgetto.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        ' KeyData keeps the Shift, Ctrl and Alt flags above bit 16. Dividing by &H10000 leaves 0
        ' only when no modifier is held.
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = System.Windows.Forms.Keys.F8 And Shift = 0 Then
            sql = "Select id,titolobreve from progetti"

            ' The base query has no where clause, so this always takes Case 0 and appends " where
            ' ".
            Select Case InStr(1, sql, "where")
                Case 0
                    sql = sql & vbCrLf & " where "
                Case Else
                    sql = sql & vbCrLf & " and "
            End Select

            ' The typed text passes through Controlla_Likestringa and is wrapped in % on both
            ' sides, so titles containing it anywhere match.
            sql = sql & vbCrLf & " titolobreve like '%" & Controlla_Likestringa(DCProgetto.Text) & "%' "
            sql = sql & vbCrLf & "  order by titolobreve"

            CaricaCB(DCProgetto, sql, "TitoloBreve", "id")

            On Error Resume Next
            DCProgetto.Text = CaricaValore("progetti", "titolobreve", "id", C_Progetto)
            With DCProgetto
                .Select(0, Len(.Text))
            End With
        End If


    End Sub

    ''' <summary>
    ''' The revenue account list is filtered by project, so leaving the project combo reloads it for
    ''' the project just chosen.
    ''' </summary>
    Private Sub DcProgetto_Leave(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles DCProgetto.Leave
        If Not IsNothing.IsNt(C_Progetto) Then
            CaricaDcBItem1()
        End If

    End Sub


    Private Sub Eurodepositi_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Eurodepositi.Enter
        With Eurodepositi
            .Select(0, Len(.Text))
        End With
    End Sub

    ''' <summary>
    ''' Enter or Tab accepts the amount. Non-numeric or empty text is selected for retyping.
    ''' Otherwise the text is normalized, shown with two decimals, and focus moves to the VAT
    ''' treatment.
    ''' </summary>
    Private Sub Eurodepositi_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Eurodepositi.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then


            If Not IsNumeric(Eurodepositi.Text) Or IsNothing.IsNt(Eurodepositi.Text) Then
                With Eurodepositi
                    .Select(0, Len(.Text))
                End With
                Eurodepositi.Focus()
            Else
                ImportoConVirgola = Eurodepositi.Text
                ControllaVirgola(ImportoConVirgola)
                Eurodepositi.Text = FormatNumber(ImportoConVirgola, 2)
                DCTraiva.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Load fills all combos first. Revenue accounts load before CaricaDcProgetti sets a default
    ''' project, so they use whatever C_Progetto and the date box hold at that moment.
    ''' </summary>
    Private Sub I_IvaCorrispettivi_Load(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        CaricaDcBItem1()
        CaricaDcBItem()
        CaricaDcProgetti()
        CaricaDcValute()
        CaricaDcTraiva()


        On Error Resume Next
        ' Lists only registers with Intra = 0. Each label is the first two characters of the id, a
        ' space, and the description.
        CaricaCB(DCSezionale, "SELECT IvaSezionale.ID,  LEFT(CAST(id AS NVARChar(18)), 2) + ' ' + descrizione  as descrizione From IvaSezionale where Intra =0 ORDER BY ivasezionale.id", "descrizione", "id")
        Sezionale_Iva = 1
        DCSezionale.Text = CaricaValore("ivasezionale", "LEFT(CAST(id AS NVARChar(18)), 2) + ' ' + descrizione  as descrizione", "id", Sezionale_Iva)
        Sezionale_Iva = 1

        ' This replaces the treatment CaricaDcTraiva chose after its text was already shown.
        ' DCTraiva_Enter brings the text back in line. AlIva and Quota are filled here for this
        ' treatment.
        C_traiva = F_TraivaCorr()
        AlIva.Text = FormatNumber(F_AliquotaIva(C_traiva), 2)
        Quota.Text = FormatNumber(F_QuotaDetr(C_traiva), 2)

        ' 1001 is the only currency CaricaDcValute lists, so the save always takes the euro-copy
        ' branch in Registra.
        C_Valuta = 1001
        DCValute.Text = CaricaValore("valute", "descrizione", "id", C_Valuta)

    End Sub

    ''' <summary>
    ''' The query is limited to id 1001, so the currency combo always holds a single entry.
    ''' </summary>
    Private Sub CaricaDcValute()
        If IsNothing.IsNt(C_Valuta) Then
            C_Valuta = 1001
        End If
        sql = "select ID, descrizione from Valute where id = 1001 order by descrizione"

        CaricaCB(DCValute, sql, "Descrizione", "ID")

        On Error Resume Next
        DCValute.Text = CaricaValore("valute", "descrizione", "id", C_Valuta)

    End Sub

    ''' <summary>
    ''' Stores the chosen currency and moves on to the amount.
    ''' </summary>
    Private Sub DCValute_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DCValute.SelectionChangeCommitted
        If DCValute.SelectedValue Is Nothing Then Exit Sub

        'INIZIO inserimento 30/08/2021
        'valorizzare le variaibli

        C_Valuta = DCValute.SelectedValue
        DCValute.Text = DCValute.GetItemText(DCValute.SelectedItem)
        'FINE inserimento 30/08/2021


        If Not IsNothing.IsNt(C_Valuta) Then

            'INIZIO impostazione focus
            Eurodepositi.Focus()
            'FINE impostazione focus
        End If

    End Sub

    ''' <summary>
    ''' Shows the current currency on entry, falling back to 1001 when none is set.
    ''' </summary>
    Private Sub DCValute_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCValute.Enter

        If IsNothing.IsNt(C_Valuta) Then C_Valuta = 1001


        DCValute.Text = CaricaValore("valute", "descrizione", "id", C_Valuta)
        With DCValute
            .Select(0, Len(DCValute.Text))
        End With
    End Sub

    Private Sub DCValute_KeyPress(ByVal eventSender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCValute.KeyPress

        If Asc(e.KeyChar) = 13 Then

            If Not IsNothing.IsNt(C_Valuta) Then
                DCValute.Text = CaricaValore("valute", "descrizione", "id", C_Valuta)
                Eurodepositi.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The two boxes act as a pair. Checking one clears the other and reloads the group list with
    ''' the other label order. Unchecking does not reload.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckBox1.Click
        If eventSender.Checked Then

            CheckBox2.Checked = False
            CaricaDcBItem()
        End If
    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckBox2.Click
        If eventSender.Checked Then
            CheckBox1.Checked = False
            CaricaDcBItem()
        End If
    End Sub

    ''' <summary>
    ''' Lists groups with idmacro = 1 that have no tipoanagrafica row. The label puts BudgetItem
    ''' first when CheckBox1 is checked and Dettagli first otherwise. The text is then set in the
    ''' same order as the list.
    ''' </summary>
    Private Sub CaricaDcBItem()

        If IsNothing.IsNt(C_Conto) Then C_Conto = 0

        sql = "SELECT  "
        sql = sql & vbCrLf & " IdGruppo, "
        If CheckBox1.Checked = True Then
            sql = sql & vbCrLf & " BudgetItem + ' ' + Dettagli as NomeConto "
        Else
            sql = sql & vbCrLf & " Dettagli + ' ' + BudgetItem as NomeConto "
        End If
        sql = sql & vbCrLf & " From GruppiCoge "
        sql = sql & vbCrLf & " Where  (idmacro=1)"
        sql = sql & vbCrLf & " AND NOT EXISTS (SELECT idgruppo from tipoanagrafica where idgruppo = gruppicoge.idgruppo)"
        sql = sql & vbCrLf & " Order BY "
        sql = sql & vbCrLf & " NomeConto  "
        CaricaCB(DCBItem, sql, "NomeConto", "IdGruppo")
        If CheckBox1.Checked = True Then
            DCBItem.Text = CaricaValore("Gruppicoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_Conto)
        Else
            DCBItem.Text = CaricaValore("Gruppicoge", "Dettagli + ' ' + BudgetItem", "idGruppo", C_Conto)
        End If

    End Sub

    ''' <summary>
    ''' Lists revenue accounts (IdMacro = 3) of the chosen project for the year of the date in the
    ''' box. If the box is empty, anno stays 0 and the query asks for anno = 0. Errors are ignored
    ''' throughout, so a failed load leaves the combo as it was.
    ''' </summary>
    Private Sub CaricaDcBItem1()

        On Error Resume Next

        If IsNothing.IsNt(C_ContoR) Then C_ContoR = 0


        Dim anno As Integer

        If Not IsNothing.IsNt(DataCorrispettivo.Text) Then
            anno = Year(DataCorrispettivo.Text)
        End If

        sql = "SELECT  "
        sql = sql & vbCrLf & " Idconto "
        sql = sql & vbCrLf & ", ContoReport + ' ' + NomeConto as NomeConto "
        sql = sql & vbCrLf & " From conti "
        sql = sql & vbCrLf & " where "
        ' Project id and year are concatenated into the SQL as numbers.
        sql = sql & vbCrLf & " (idprogetto =  " & C_Progetto & " )"
        sql = sql & vbCrLf & " and  (anno = " & anno & ")"
        sql = sql & vbCrLf & " and  (IdMacro = 3 )"
        sql = sql & vbCrLf & " ORDER BY ContoReport + ' ' + NomeConto"


        CaricaCB(DCBitem1, sql, "NomeConto", "idconto")


        On Error Resume Next
        ' The list above is always code first, so the text is too.
        DCBitem1.Text = CaricaValore("Conti", "Contoreport+' ' + Nomeconto as Dettagli", "idConto", C_ContoR)

    End Sub

    ''' <summary>
    ''' Stores the chosen group and moves on to the project.
    ''' </summary>
    Private Sub DCBItem_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DCBItem.SelectionChangeCommitted
        If DCBItem.SelectedValue Is Nothing Then Exit Sub

        'INIZIO inserimento 30/08/2021
        'valorizzare le variaibli

        C_Conto = DCBItem.SelectedValue
        DCBItem.Text = DCBItem.GetItemText(DCBItem.SelectedItem)
        'FINE inserimento 30/08/2021


        If Not IsNothing.IsNt(C_Conto) Then

            'INIZIO impostazione focus
            DCProgetto.Focus()
            'FINE impostazione focus
        End If

    End Sub

    ''' <summary>
    ''' Redisplays the chosen group on entry, in the same label order as the list.
    ''' </summary>
    Private Sub DCBItem_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCBItem.Enter

        If IsNothing.IsNt(C_Conto) Then C_Conto = 0


        DCBItem.Text = CaricaValore("Gruppicoge", If(CheckBox1.Checked, "BudgetItem + ' ' + Dettagli", "Dettagli + ' ' + BudgetItem"), "idGruppo", C_Conto)
        With DCBItem
            .Select(0, Len(DCBItem.Text))
        End With
    End Sub

    Private Sub DCBItem_KeyPress(ByVal eventSender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCBItem.KeyPress

        If Asc(e.KeyChar) = 13 Then

            If Not IsNothing.IsNt(C_Conto) Then
                DCProgetto.Focus()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Stores the chosen revenue account and moves on to the description.
    ''' </summary>
    Private Sub DCBItem1_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DCBitem1.SelectionChangeCommitted
        If DCBitem1.SelectedValue Is Nothing Then Exit Sub

        'INIZIO inserimento 30/08/2021
        'valorizzare le variaibli

        C_ContoR = DCBitem1.SelectedValue
        DCBitem1.Text = DCBitem1.GetItemText(DCBitem1.SelectedItem)
        'FINE inserimento 30/08/2021


        If Not IsNothing.IsNt(C_ContoR) Then

            'INIZIO impostazione focus
            Descrizione.Focus()
            'FINE impostazione focus
        End If

    End Sub

    Private Sub DCBItem1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCBitem1.Enter

        If IsNothing.IsNt(C_ContoR) Then C_ContoR = 0


        ' On entry the text puts the account name first, unlike the list, which puts the code
        ' first.
        DCBitem1.Text = CaricaValore("conti", "nomeconto + ' ' + contoreport", "idconto", C_ContoR)
        With DCBitem1
            .Select(0, Len(DCBitem1.Text))
        End With
    End Sub

    Private Sub DCBItem1_KeyPress(ByVal eventSender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCBitem1.KeyPress

        If Asc(e.KeyChar) = 13 Then

            If Not IsNothing.IsNt(C_ContoR) Then
                Descrizione.Focus()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Resets the shared N_transizione to 0 and hands control back with Back_Form. Errors here are
    ''' ignored so the close always finishes.
    ''' </summary>
    Private Sub I_IvaCorrispettivi_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        On Error Resume Next
        N_transizione = 0
        Back_Form()
    End Sub

    Private Sub Ref_Nr_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Ref_Nr.Enter
        With Ref_Nr
            .Select(0, Len(.Text))
        End With
    End Sub

    ''' <summary>
    ''' Enter or Tab cuts the reference to 50 characters and moves on to the currency.
    ''' </summary>
    Private Sub Ref_Nr_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Ref_Nr.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then

            If Len(Ref_Nr.Text) > 50 Then Ref_Nr.Text = Mid(Ref_Nr.Text, 1, 50)

            DCValute.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Lists VAT treatments with IdNum above 1 whose Sigla does not start with IV. Without a
    ''' current treatment it preselects Id_TraIvaStandard.
    ''' </summary>
    Private Sub CaricaDcTraiva()

        If IsNothing.IsNt(C_traiva) Then
            C_traiva = Id_TraIvaStandard()
        End If


        sql = "SELECT *"
        sql = sql & vbCrLf & " From IvaTrattamento"
        sql = sql & vbCrLf & " where IdNum > 1 and not sigla like 'IV%'"
        sql = sql & vbCrLf & " ORDER BY Sigla, IdNum, Articolo, Aliquota, Tipo, DetrazioneIva, QuotaDetrazione"

        CaricaCB(DCTraiva, sql, "Descrizione", "IdNum")
        On Error Resume Next
        DCTraiva.Text = CaricaValore("IvaTrattamento", "descrizione", "IdNum", C_traiva)
    End Sub


    ''' <summary>
    ''' A committed treatment refreshes the rate and deductible share that the save uses for the
    ''' split, then jumps to the save button.
    ''' </summary>
    Private Sub DCTraiva_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DCTraiva.SelectionChangeCommitted


        If DCTraiva.SelectedValue Is Nothing Then Exit Sub

        'INIZIO inserimento 30/08/2021
        'valorizzare le variaibli

        C_traiva = DCTraiva.SelectedValue
        DCTraiva.Text = DCTraiva.GetItemText(DCTraiva.SelectedItem)
        'FINE inserimento 30/08/2021


        If Not IsNothing.IsNt(C_traiva) Then
            AlIva.Text = FormatNumber(F_AliquotaIva(C_traiva), 2)
            Quota.Text = FormatNumber(F_QuotaDetr(C_traiva), 2)

            'INIZIO impostazione focus
            Command2.Focus()
            'FINE impostazione focus
        End If

    End Sub

    ''' <summary>
    ''' On entry an empty treatment falls back to 2 before its description is shown.
    ''' </summary>
    Private Sub DCTraiva_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCTraiva.Enter
        If IsNothing.IsNt(C_traiva) Then C_traiva = 2

        DCTraiva.Text = CaricaValore("IvaTrattamento", "descrizione", "IdNum", C_traiva)
        With DCTraiva
            .Select(0, Len(DCTraiva.Text))
        End With
    End Sub

    ''' <summary>
    ''' Enter re-reads the rate and share for the current treatment, the same as a committed
    ''' selection does.
    ''' </summary>
    Private Sub DCTraiva_KeyPress(ByVal eventSender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCTraiva.KeyPress

        If Asc(e.KeyChar) = 13 Then

            If Not IsNothing.IsNt(C_traiva) Then
                DCTraiva.Text = CaricaValore("IvaTrattamento", "descrizione", "IdNum", C_traiva)
                AlIva.Text = FormatNumber(F_AliquotaIva(C_traiva), 2)
                Quota.Text = FormatNumber(F_QuotaDetr(C_traiva), 2)
                Command2.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the date in the box into the register's UltimaDataCorrispettiviV. This is the value
    ''' the other handlers later read back as the last receipts date.
    ''' </summary>
    Private Sub MemorizzaData()

        If IsNothing.IsNt(DataCorrispettivo.Text) Then Exit Sub

        Dim U_data As ADODB.Recordset

        sql = " select * from ivasezionale where id = " & Sezionale_Iva
        ' U_data refers to the shared rrcd0, which Close_rrcd closes before each call made here.
        U_data = rrcd0
        U_data.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not U_data.EOF Then
            U_data.Fields("UltimaDataCorrispettiviV").Value = DataCorrispettivo.Text
        End If
        U_data.Update()

        U_data.Close()
        U_data = Nothing

    End Sub

    Private Sub Registra()

        ' A failing step stops the save, undoes the rows written so far and sets ApriSql.Errore.
        On Error GoTo ErroreRegistra

        ' Draws the next register number, repeating the call until a non-empty number comes back.
        Do
            AggiornaProgressivoIva(Sezionale_Iva, "C", Nr_ContatoreI)
        Loop Until Not IsNothing.IsNt(Nr_ContatoreI)

        ' Same pattern for the journal number. Both numbers are drawn before the transaction
        ' opens.
        Do
            AggiornaProgressivoPrimaNotaserie(Nr_Contatore)
        Loop Until Not IsNothing.IsNt(Nr_Contatore)

        ' Closes the shared recordsets so that rrcd1 can be opened afresh inside the transaction.
        Close_rrcd()
        cn.BeginTrans()
        ' This recordset is opened only to append with AddNew; the rows it selects are not read.
        rrcd1.Open("select * from partitadoppia where idtransazione =0", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' First row: the gross amount as a deposit on the chosen group, with idconto 0, project 0,
        ' TraIva 1 and rate 0.
        rrcd1.AddNew()

        With rrcd1
            .Fields("numerotransazione").Value = Nr_Contatore
            .Fields("idsede").Value = Id_sedeglobale
            .Fields("idconto").Value = 0
            .Fields("IdGruppo").Value = C_Conto
            .Fields("idContatto").Value = 0
            .Fields("dataTransazione").Value = DataCorrispettivo.Text
            .Fields("IdValuta").Value = C_Valuta
            .Fields("Description").Value = Trim(Microsoft.VisualBasic.Left(Descrizione.Text, 60))  'controllo di Descrizione
            .Fields("Ref_Nr").Value = Ref_Nr.Text
            .Fields("importodepositi").Value = Eurodepositi.Text
            .Fields("importoprelievi").Value = 0

            .Fields("eurodepositi").Value = Eurodepositi.Text
            .Fields("europrelievi").Value = 0
            .Fields("IdProgetto").Value = 0
            .Fields("Ref_Nr").Value = Ref_Nr.Text

            .Fields("QuotaDeduzione").Value = 0


            .Fields("Aliquota").Value = 0
            .Fields("TraIva").Value = 1
            .Fields("Spunta").Value = 0
            .Fields("Correzione").Value = 0
            .Fields("definito").Value = 0
            .Fields("SezIva").Value = Sezionale_Iva
            .Fields("NumeroFattura").Value = Nr_ContatoreI
            .Fields("tipoiva").Value = "C"
            .Fields("DataFattura").Value = DataCorrispettivo.Text
            .Fields("NumerofatturaAcquisto").Value = Nr_ContatoreI
            .Fields("TassoCambio").Value = 1

            ' A negative amount moves to the opposite column as a positive one. For example,
            ' eurodepositi -50 becomes europrelievi 50 and eurodepositi 0. The same rule is
            ' applied to the importo pair.
            If .Fields("europrelievi").Value < 0 Then

                .Fields("eurodepositi").Value = .Fields("europrelievi").Value * (-1)
                .Fields("europrelievi").Value = 0
            End If

            If .Fields("eurodepositi").Value < 0 Then

                .Fields("europrelievi").Value = .Fields("eurodepositi").Value * (-1)
                .Fields("eurodepositi").Value = 0

            End If

            If .Fields("importoprelievi").Value < 0 Then

                .Fields("importodepositi").Value = .Fields("importoprelievi").Value * (-1)
                .Fields("importoprelievi").Value = 0
            End If

            If .Fields("importodepositi").Value < 0 Then

                .Fields("importoprelievi").Value = .Fields("importodepositi").Value * (-1)
                .Fields("importodepositi").Value = 0

            End If

            ' With the euro currency, the importo columns take the final euro values after the
            ' sign swap.
            If .Fields("IdValuta").Value = 1001 Then
                .Fields("importodepositi").Value = .Fields("eurodepositi").Value
                .Fields("importoprelievi").Value = .Fields("europrelievi").Value
            End If
            ' Module and frame come from the row's group. Frames 3 and 5 take macro and group data
            ' from the account and area data from the project. All other frames use the group,
            ' with area 0.
            .Fields("idModulo").Value = F_IdModulo(.Fields("IdGruppo").Value)
            .Fields("idQuadro").Value = F_IdQuadro(.Fields("IdGruppo").Value)
            If Not .Fields("idQuadro").Value = 3 And Not .Fields("idQuadro").Value = 5 Then

                .Fields("idMacro").Value = F_IdMacroP(.Fields("IdGruppo").Value)
                .Fields("idAreaBil").Value = 0
                .Fields("idGruppi").Value = F_IdGruppiP(.Fields("IdGruppo").Value)

            Else

                ' On this row IdConto is 0, so the account-based lookups receive 0.
                .Fields("idMacro").Value = F_IdMacroC(.Fields("IdConto").Value)
                .Fields("idAreaBil").Value = F_IdAreaBil(C_Progetto)
                .Fields("idGruppi").Value = F_IdGruppiC(.Fields("IdConto").Value)

            End If

        End With
        rrcd1.Update()
        ' Second row: the taxable part as a withdrawal on the revenue account, under the chosen
        ' project, with the treatment's rate and share.
        rrcd1.AddNew()

        With rrcd1
            .Fields("numerotransazione").Value = Nr_Contatore
            .Fields("idsede").Value = Id_sedeglobale

            .Fields("idconto").Value = C_ContoR
            ' The group is derived from the account through Conto_Collegato. It also drives the
            ' module and frame lookups below.
            .Fields("IdGruppo").Value = Conto_Collegato(.Fields("idconto").Value)

            .Fields("idContatto").Value = 0
            .Fields("dataTransazione").Value = DataCorrispettivo.Text
            .Fields("IdValuta").Value = C_Valuta
            .Fields("Description").Value = Trim(Microsoft.VisualBasic.Left(Descrizione.Text, 60)) 'controllo di Descrizione
            .Fields("Ref_Nr").Value = Ref_Nr.Text
            .Fields("importodepositi").Value = 0
            .Fields("importoprelievi").Value = Imponibile
            .Fields("eurodepositi").Value = 0
            .Fields("europrelievi").Value = Imponibile
            .Fields("IdProgetto").Value = C_Progetto
            .Fields("Ref_Nr").Value = Ref_Nr.Text
            .Fields("QuotaDeduzione").Value = Quota.Text
            .Fields("Aliquota").Value = AlIva.Text
            .Fields("TraIva").Value = C_traiva
            .Fields("SezIva").Value = Sezionale_Iva
            .Fields("NumeroFattura").Value = Nr_ContatoreI
            .Fields("tipoiva").Value = "C"
            .Fields("DataFattura").Value = DataCorrispettivo.Text
            .Fields("NumerofatturaAcquisto").Value = Nr_ContatoreI
            .Fields("TassoCambio").Value = 1

            If .Fields("europrelievi").Value < 0 Then

                .Fields("eurodepositi").Value = .Fields("europrelievi").Value * (-1)
                .Fields("europrelievi").Value = 0
            End If

            If .Fields("eurodepositi").Value < 0 Then

                .Fields("europrelievi").Value = .Fields("eurodepositi").Value * (-1)
                .Fields("eurodepositi").Value = 0

            End If

            If .Fields("importoprelievi").Value < 0 Then

                .Fields("importodepositi").Value = .Fields("importoprelievi").Value * (-1)
                .Fields("importoprelievi").Value = 0
            End If

            If .Fields("importodepositi").Value < 0 Then

                .Fields("importoprelievi").Value = .Fields("importodepositi").Value * (-1)
                .Fields("importodepositi").Value = 0

            End If

            .Fields("Spunta").Value = 0
            .Fields("Correzione").Value = 0
            .Fields("definito").Value = 0
            .Fields("idpagamento").Value = 0
            .Fields("idModulo").Value = F_IdModulo(.Fields("IdGruppo").Value)
            .Fields("idQuadro").Value = F_IdQuadro(.Fields("IdGruppo").Value)
            If Not .Fields("idQuadro").Value = 3 And Not .Fields("idQuadro").Value = 5 Then
                .Fields("idMacro").Value = F_IdMacroP(.Fields("IdGruppo").Value)
                .Fields("idAreaBil").Value = 0
                .Fields("idGruppi").Value = F_IdGruppiP(.Fields("IdGruppo").Value)
            Else

                .Fields("idMacro").Value = F_IdMacroC(.Fields("IdConto").Value)
                .Fields("idAreaBil").Value = F_IdAreaBil(C_Progetto)
                .Fields("idGruppi").Value = F_IdGruppiC(.Fields("IdConto").Value)

            End If

        End With

        ' Euro copy for the second row, done after the With block but before Update, as on the
        ' first row.
        If rrcd1.Fields("IdValuta").Value = 1001 Then
            rrcd1.Fields("importodepositi").Value = rrcd1.Fields("eurodepositi").Value

            rrcd1.Fields("importoprelievi").Value = rrcd1.Fields("europrelievi").Value

        End If

        rrcd1.Update()


        ' Third row: the VAT as a withdrawal on the VAT group for type C, with idconto 0, project
        ' 0 and TraIva from Tipo_Iva.
        rrcd1.AddNew()
        With rrcd1
            .Fields("numerotransazione").Value = Nr_Contatore
            .Fields("idsede").Value = Id_sedeglobale

            .Fields("idGruppo").Value = F_GruppoIva("C")

            .Fields("IdConto").Value = 0

            .Fields("idContatto").Value = 0
            .Fields("dataTransazione").Value = DataCorrispettivo.Text
            .Fields("IdValuta").Value = C_Valuta
            .Fields("Description").Value = Trim(Microsoft.VisualBasic.Left(Descrizione.Text, 60)) 'controllo di Descrizione
            .Fields("Ref_Nr").Value = Ref_Nr.Text
            .Fields("importodepositi").Value = 0
            .Fields("importoprelievi").Value = Iva
            .Fields("eurodepositi").Value = 0
            .Fields("europrelievi").Value = Iva
            .Fields("IdProgetto").Value = 0
            .Fields("Ref_Nr").Value = Ref_Nr.Text
            .Fields("QuotaDeduzione").Value = Quota.Text
            .Fields("Aliquota").Value = AlIva.Text
            .Fields("TraIva").Value = Tipo_Iva()

            .Fields("SezIva").Value = Sezionale_Iva
            .Fields("NumeroFattura").Value = Nr_ContatoreI
            .Fields("tipoiva").Value = "C"
            .Fields("DataFattura").Value = DataCorrispettivo.Text
            .Fields("NumerofatturaAcquisto").Value = Nr_ContatoreI
            .Fields("TassoCambio").Value = 1

            If .Fields("europrelievi").Value < 0 Then
                .Fields("eurodepositi").Value = .Fields("europrelievi").Value * (-1)
                .Fields("europrelievi").Value = 0
            End If

            If .Fields("eurodepositi").Value < 0 Then
                .Fields("europrelievi").Value = .Fields("eurodepositi").Value * (-1)
                .Fields("eurodepositi").Value = 0
            End If

            If .Fields("importoprelievi").Value < 0 Then
                .Fields("importodepositi").Value = .Fields("importoprelievi").Value * (-1)
                .Fields("importoprelievi").Value = 0
            End If

            If .Fields("importodepositi").Value < 0 Then
                .Fields("importoprelievi").Value = .Fields("importodepositi").Value * (-1)
                .Fields("importodepositi").Value = 0
            End If

            .Fields("Spunta").Value = 0
            .Fields("Correzione").Value = 0
            .Fields("definito").Value = 0
            .Fields("idModulo").Value = F_IdModulo(.Fields("IdGruppo").Value)
            .Fields("idQuadro").Value = F_IdQuadro(.Fields("IdGruppo").Value)
            If Not .Fields("idQuadro").Value = 3 And Not .Fields("idQuadro").Value = 5 Then
                .Fields("idMacro").Value = F_IdMacroP(.Fields("IdGruppo").Value)
                .Fields("idAreaBil").Value = 0
                .Fields("idGruppi").Value = F_IdGruppiP(.Fields("IdGruppo").Value)
            Else
                .Fields("idMacro").Value = F_IdMacroC(.Fields("IdConto").Value)
                .Fields("idAreaBil").Value = F_IdAreaBil(C_Progetto)
                .Fields("idGruppi").Value = F_IdGruppiC(.Fields("IdConto").Value)
            End If
        End With

        If rrcd1.Fields("IdValuta").Value = 1001 Then
            rrcd1.Fields("importodepositi").Value = rrcd1.Fields("eurodepositi").Value
            rrcd1.Fields("importoprelievi").Value = rrcd1.Fields("europrelievi").Value


        End If

        ' With the example of 122 at 22, the rows hold a 122 deposit against 100 and 22
        ' withdrawals under one journal number.
        rrcd1.Update()
        Close_rrcd()


        ' The date write goes through the same connection, so it commits or rolls back together
        ' with the three rows. An error inside it also lands in ErroreRegistra.
        MemorizzaData()
        cn.CommitTrans()
        Exit Sub

' Error path: it flags the failure for the save handler, rolls back the open transaction, and
' closes the recordsets.
ErroreRegistra:
        ApriSql.Errore = True
        ' GoTo -1 clears the active error so that the Resume Next below takes effect inside the
        ' handler, and a failing rollback or close does not raise again.
        On Error GoTo -1
        On Error Resume Next
        cn.RollbackTrans()
        Close_rrcd()

    End Sub

    ''' <summary>
    ''' Choosing a register reloads its last receipts date into the box and enables the date for
    ''' editing.
    ''' </summary>
    Private Sub DCSezionale_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DCSezionale.SelectionChangeCommitted
        If DCSezionale.SelectedValue Is Nothing Then Exit Sub

        'INIZIO inserimento 30/08/2021
        'valorizzare le variaibli

        Sezionale_Iva = DCSezionale.SelectedValue
        DCSezionale.Text = DCSezionale.GetItemText(DCSezionale.SelectedItem)
        'FINE inserimento 30/08/2021


        If Not IsNothing.IsNt(Sezionale_Iva) Then

            'INIZIO nuovo
            CaricaDataReg()
            ' If the box still holds a date earlier than C_DataDef, it moves to the first day of
            ' the month after C_DataDef. For example, 15 March gives 1 April, and 20 December
            ' gives 1 January of the next year, because DateSerial rolls month 13 over.
            If CDate(DataCorrispettivo.Text) < C_DataDef Then DataCorrispettivo.Text = DateSerial(Year(C_DataDef), Month(C_DataDef) + 1, 1)
            DataCorrispettivo.Enabled = True
            'INIZIO impostazione focus
            DataCorrispettivo.Focus()
            'FINE impostazione focus
            'FINE NUOVO

        End If

    End Sub

    Private Sub DCSezionale_Enter(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles DCSezionale.Enter
        With DCSezionale
            .Select(0, Len(.Text))
        End With
    End Sub

    Private Sub DCSezionale_KeyPress(ByVal eventSender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCSezionale.KeyPress

        ' Enter or Tab redisplays the register label and does the same date reload and adjustment
        ' as a committed selection.
        If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then

            If Not IsNothing.IsNt(Sezionale_Iva) Then

                DCSezionale.Text = CaricaValore("ivasezionale", "LEFT(CAST(id AS NVARChar(18)), 2) + ' ' + descrizione  as descrizione", "id", Sezionale_Iva)
                CaricaDataReg()
                If CDate(DataCorrispettivo.Text) < C_DataDef Then DataCorrispettivo.Text = DateSerial(Year(C_DataDef), Month(C_DataDef) + 1, 1)
                DataCorrispettivo.Enabled = True

                DataCorrispettivo.Focus()
            End If

        End If
    End Sub


    ''' <summary>
    ''' Reads the register's last receipts date into both the date box and C_DataDef. If no row
    ''' matches, both keep their previous values.
    ''' </summary>
    Private Sub CaricaDataReg()
        TblInput = " select UltimaDataCorrispettiviV,UltimaDataCorrispettiviR from ivasezionale where id = " & Sezionale_Iva
        rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rrcd0.EOF Then
            DataCorrispettivo.Text = rrcd0.Fields("UltimaDataCorrispettiviV").Value
            C_DataDef = DataCorrispettivo.Text
        End If
        rrcd0.Close()
    End Sub

    ''' <summary>
    ''' F8 reloads the group list filtered by the typed text, in the current label order.
    ''' </summary>
    Private Sub DCBItem_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DCBItem.KeyUp


        ' e.Shift is a Boolean, so comparing it to 0 holds only when Shift is up. Ctrl and Alt are
        ' not tested.
        If e.KeyCode = Keys.F8 And e.Shift = 0 Then
            If IsNothing.IsNt(C_Conto) Then C_Conto = 0

            sql = "SELECT  "
            sql = sql & vbCrLf & " IdGruppo, "
            If CheckBox1.Checked = True Then
                sql = sql & vbCrLf & " BudgetItem + ' ' + Dettagli as NomeConto "
            Else
                sql = sql & vbCrLf & " Dettagli + ' ' + BudgetItem as NomeConto "
            End If
            sql = sql & vbCrLf & " From GruppiCoge "
            sql = sql & vbCrLf & " Where  (idmacro=1)"
            ' The typed text is used as the LIKE pattern exactly as typed, with quotes doubled and
            ' no % added, so only Dettagli equal to it match unless wildcards are typed. Unlike
            ' CaricaDcBItem, this query has no tipoanagrafica filter.
            sql = sql & vbCrLf & " and (Dettagli like '" & Replace(DCBItem.Text, "'", "''") & "')"
            sql = sql & vbCrLf & " Order BY "
            sql = sql & vbCrLf & " NomeConto  "
            CaricaCB(DCBItem, sql, "NomeConto", "IdGruppo")
            If CheckBox1.Checked = True Then
                DCBItem.Text = CaricaValore("Gruppicoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_Conto)
            Else
                DCBItem.Text = CaricaValore("Gruppicoge", "Dettagli + ' ' + BudgetItem", "idGruppo", C_Conto)
            End If
        End If
    End Sub

End Class
