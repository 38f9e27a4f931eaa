' Loads and wires the lookup combos and date fields of the asset-entry form, keeping each
' selection in form-level fields such as C_Progetto, C_Conto, C_ContoFondo, C_ContoQuota,
' C_Procedura and C_Contatto. Each loader builds a query in the shared sql field and hands it to
' CaricaCB to fill a combo, then shows the text for the stored id through CaricaValore. Committing
' a selection, or pressing Enter, stores the id and moves focus along a fixed chain, for example
' project, budget item, fund, quota, currency. Load fills every list once, while Activated refills
' some lists only when Ripeti is set. The procedure list depends on the area text and C_TipoAcq
' being chosen first.
Imports System.Windows.Forms
Partial Friend Class CespitiInserimento
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' On leaving the amount field, picks a reference date from the first non-empty of
    ''' DataInProcedura, DataTransazione, DataInstallazione and DataAcquisto, in that order, then
    ''' refreshes the procedure text. Nothing happens while the amount or the project is empty.
    ''' </summary>
    Private Sub Euro_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Euro.Leave
        Dim dataControllo As Date
        Dim NCampo As String
        If IsNt(Euro.Text) Then Exit Sub
        If IsNt(C_Progetto) Then Exit Sub
        If Not IsNt(Me.DataInProcedura.Text) Then
            ' DateSerial rebuilds the date from year, month and day, so a text carrying a time
            ' part gives midnight of that same day.
            dataControllo = DateSerial(Year(CDate(DataInProcedura.Text)), Month(CDate(DataInProcedura.Text)), DateAndTime.Day(CDate(DataInProcedura.Text)))
        ElseIf Not IsNt(Me.DataTransazione.Text) Then
            dataControllo = DateSerial(Year(CDate(DataTransazione.Text)), Month(CDate(DataTransazione.Text)), DateAndTime.Day(CDate(DataTransazione.Text)))
        ElseIf Not IsNt(Me.DataInstallazione.Text) Then
            dataControllo = DateSerial(Year(CDate(DataInstallazione.Text)), Month(CDate(DataInstallazione.Text)), DateAndTime.Day(CDate(DataInstallazione.Text)))
        ElseIf Not IsNt(Me.DataAcquisto.Text) Then
            dataControllo = DateSerial(Year(CDate(DataAcquisto.Text)), Month(CDate(DataAcquisto.Text)), DateAndTime.Day(CDate(DataAcquisto.Text)))
        End If
        ' The procedure text is taken from the stored id rather than from the combo list.
        If Not IsNt(C_Procedura) Then
            NCampo = CaricaValore("CespitiProceduraAcquisti", "Descrizione", "ID", C_Procedura)
            DcProcAcq.Text = NCampo
        Else
            DcProcAcq.Text = "Parametri valore, Valuta o data errati"
        End If
    End Sub
    ''' <summary>
    ''' Fills the procedure combo with the procedures whose Finanziatore matches the chosen area
    ''' text and whose IdTipo equals C_TipoAcq, sorted by description, then shows the stored
    ''' procedure. Both the area and the purchase type are needed first; otherwise the list is left
    ''' as it was.
    ''' </summary>
    Private Sub CaricaDcProcAcq()
        If IsNt(Me.DCAreaAttivita.Text) Then Exit Sub
        If IsNt(C_TipoAcq) Then Exit Sub
        ' Defaulting to 0 lets the later lookup and display run with a numeric id instead of an
        ' empty one.
        If IsNt(C_Procedura) Then
            C_Procedura = 0
        End If
        sql = "SELECT  "
        sql = sql & vbCrLf & " ID, "
        sql = sql & vbCrLf & " Descrizione "
        sql = sql & vbCrLf & " From CespitiProceduraAcquisti "
        sql = sql & vbCrLf & " WHERE "
        ' The area text goes through Controlla_Likestringa before being placed inside the quoted
        ' like pattern. No % is added here, so the pattern carries no wildcards of its own.
        sql = sql & vbCrLf & " Finanziatore like '" & Controlla_Likestringa(Me.DCAreaAttivita.Text) & "'"
        sql = sql & vbCrLf & " AND IdTipo = " & C_TipoAcq
        sql = sql & vbCrLf & " ORDER BY Descrizione"
        ' CaricaCB takes the combo, the query, the display column and the value column, so
        ' SelectedValue then holds ID.
        Call CaricaCB(DcProcAcq, sql, "Descrizione", "ID")
        Dim NCampo As String
        ' From here on, errors are ignored, so a failing lookup leaves the text as it was instead
        ' of stopping the handler.
        On Error Resume Next
        If Not IsNt(C_Procedura) Then
            NCampo = CaricaValore("CespitiProceduraAcquisti", "Descrizione", "ID", C_Procedura)
            DcProcAcq.Text = NCampo
        Else
            DcProcAcq.Text = "Parametri valore, Valuta o data errati"
        End If
    End Sub

    ''' <summary>
    ''' Stores the chosen ID in C_Procedura, which the Activated reload and Euro_Leave read back. An
    ''' empty selection leaves the stored id unchanged.
    ''' </summary>
    Private Sub DcProcAcq_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DcProcAcq.SelectionChangeCommitted
        If DcProcAcq.SelectedValue Is Nothing Then
            Exit Sub
        Else
            C_Procedura = DcProcAcq.SelectedValue
            ' Writing the item text back keeps the visible text in step with the stored id.
            DcProcAcq.Text = DcProcAcq.GetItemText(DcProcAcq.SelectedItem)
        End If
    End Sub

    Private Sub CespitiInserimento_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Back_Form()
    End Sub

    ''' <summary>
    ''' Option10, Option11 and Option12 act as one group: checking one clears the other two and
    ''' reloads the budget-item list. Unchecking raises the event too, but the Checked test makes
    ''' that call do nothing.
    ''' </summary>
    Private Sub Option10_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option10.CheckedChanged
        If eventSender.Checked Then
            Option11.Checked = False
            Option12.Checked = False
            CaricaDcBitem()
        End If
    End Sub

    Private Sub Option11_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option11.CheckedChanged
        If eventSender.Checked Then
            Option10.Checked = False
            Option12.Checked = False
            CaricaDcBitem()
        End If
    End Sub

    Private Sub Option12_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option12.CheckedChanged
        If eventSender.Checked Then
            Option10.Checked = False
            Option11.Checked = False
            CaricaDcBitem()
        End If
    End Sub

    ''' <summary>
    ''' Stores the budget item id in C_Conto. Only a non-empty id moves focus on to the fund combo.
    ''' </summary>
    Private Sub DCBitem_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DCBItem.SelectionChangeCommitted
        If DCBItem.SelectedValue Is Nothing Then
            Exit Sub
        Else
            C_Conto = DCBItem.SelectedValue
            DCBItem.Text = DCBItem.GetItemText(DCBItem.SelectedItem)
            If Not IsNt(C_Conto) Then DcBItemFondo.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Every entry reloads the budget-item list, so a change in the option group shows up. It then
    ''' restores the text of the stored C_Conto and selects all of it, so typing replaces it.
    ''' </summary>
    Private Sub DCBitem_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCBItem.Enter
        ' An empty C_Conto becomes 0, so the lookup gets a numeric key.
        If IsNt(C_Conto) Then C_Conto = 0
        Call CaricaDcBitem()
        ' The display text joins BudgetItem and Dettagli with a space, matching what Load shows
        ' for the same id.
        DCBItem.Text = CaricaValore("GruppiCoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_Conto)
        With DCBItem
            DCBItem.Select(0, Len(DCBItem.Text))
        End With
    End Sub

    ''' <summary>
    ''' Enter (code 13) moves on only once an item has been committed; otherwise focus stays here.
    ''' </summary>
    Private Sub DCBitem_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DCBItem.KeyPress
        If Asc(eventArgs.KeyChar) = 13 Then
            If Not IsNt(C_Conto) Then DcBItemFondo.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Stores the quota account in C_ContoQuota and moves on to the currency combo, which is the
    ''' last step of the budget chain.
    ''' </summary>
    Private Sub DcBItemQuota_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DcBItemQuota.SelectionChangeCommitted
        If DcBItemQuota.SelectedValue Is Nothing Then
            Exit Sub
        Else
            C_ContoQuota = DcBItemQuota.SelectedValue
            DcBItemQuota.Text = DcBItemQuota.GetItemText(DcBItemQuota.SelectedItem)
            If Not IsNt(C_ContoQuota) Then DCValute.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Unlike the budget-item combo, the list is not reloaded here; only the text for the stored id
    ''' is refreshed.
    ''' </summary>
    Private Sub DcBItemQuota_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DcBItemQuota.Enter
        If IsNt(C_ContoQuota) Then C_ContoQuota = 0
        DcBItemQuota.Text = CaricaValore("GruppiCoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_ContoQuota)

        With DcBItemQuota
            DcBItemQuota.Select(0, Len(DcBItemQuota.Text))
        End With
    End Sub

    Private Sub DcBItemQuota_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DcBItemQuota.KeyPress
        If Asc(eventArgs.KeyChar) = 13 Then
            If Not IsNt(C_ContoQuota) Then DCValute.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Stores the fund account in C_ContoFondo. The chain runs budget item, fund, quota.
    ''' </summary>
    Private Sub DcBItemFondo_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DcBItemFondo.SelectionChangeCommitted
        If DcBItemFondo.SelectedValue Is Nothing Then
            Exit Sub
        Else
            C_ContoFondo = DcBItemFondo.SelectedValue
            DcBItemFondo.Text = DcBItemFondo.GetItemText(DcBItemFondo.SelectedItem)
            If Not IsNt(C_ContoFondo) Then DcBItemQuota.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Only defaults the id to 0 and selects the current text; the displayed text is not looked up
    ''' again.
    ''' </summary>
    Private Sub DcBItemFondo_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DcBItemFondo.Enter
        If IsNt(C_ContoFondo) Then C_ContoFondo = 0
        With DcBItemFondo
            DcBItemFondo.Select(0, Len(DcBItemFondo.Text))
        End With
    End Sub

    Private Sub DcBItemFondo_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DcBItemFondo.KeyPress
        If Asc(eventArgs.KeyChar) = 13 Then
            If Not IsNt(C_ContoFondo) Then DcBItemQuota.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Stores the conservation id and moves on to the installation date.
    ''' </summary>
    Private Sub DcConservazione_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DCConservazione.SelectionChangeCommitted
        If DCConservazione.SelectedValue Is Nothing Then
            Exit Sub
        Else
            C_Conservazione = DCConservazione.SelectedValue
            DCConservazione.Text = DCConservazione.GetItemText(DCConservazione.SelectedItem)
            If Not IsNt(C_Conservazione) Then DataInstallazione.Focus()
        End If
    End Sub
    Private Sub DcConservazione_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCConservazione.Enter
        With DCConservazione
            DCConservazione.Select(0, Len(DCConservazione.Text))
        End With
    End Sub

    ''' <summary>
    ''' On Enter, the text is redisplayed from the stored id, so partial typing is replaced by the
    ''' committed choice before focus moves on.
    ''' </summary>
    Private Sub DcConservazione_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DCConservazione.KeyPress
        If Asc(eventArgs.KeyChar) = 13 Then
            If Not IsNt(C_Conservazione) Then
                DCConservazione.Text = CaricaValore("CespitiConservazione", "Descrizione", "ID", C_Conservazione)
                DataInstallazione.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The project id drives later steps: Euro_Leave needs it, and leaving this combo loads the
    ''' accantonamenti list.
    ''' </summary>
    Private Sub DcProgettoL_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DcProgettoL.SelectionChangeCommitted
        If DcProgettoL.SelectedValue Is Nothing Then
            Exit Sub
        Else
            C_Progetto = DcProgettoL.SelectedValue
            DcProgettoL.Text = DcProgettoL.GetItemText(DcProgettoL.SelectedItem)
            If Not IsNt(C_Progetto) Then DCBItem.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Lists only projects whose chiuso flag is 0 or null, sorted by short title, then shows the
    ''' stored project.
    ''' </summary>
    Private Sub CaricaDcProgettiL()
        If IsNt(C_Progetto) Then C_Progetto = 0
        sql = "Select id,titolobreve from progetti  where chiuso=0 or chiuso is null  order by titolobreve"
        Call CaricaCB(DcProgettoL, sql, "TitoloBreve", "id")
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

    Private Sub DcProgettoL_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DcProgettoL.KeyPress
        If Asc(eventArgs.KeyChar) = 13 Then
            If Not IsNt(C_Progetto) Then DCBItem.Focus()
        End If
    End Sub

    ''' <summary>
    ''' F8 without Shift narrows the project list to titles containing the typed text, and still
    ''' leaves closed projects out.
    ''' </summary>
    Private Sub DcProgettoL_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DcProgettoL.KeyUp
        If eventArgs.KeyCode = Keys.F8 And eventArgs.Shift = 0 Then
            sql = "Select id,titolobreve from progetti"
            ' The base query holds no "where", so InStr returns 0 and the first branch appends it.
            ' The second branch matters only if the base query gains its own filter.
            Select Case InStr(1, sql, "where", CompareMethod.Binary)
                Case 0
                    sql = sql & vbCrLf & " where "
                Case Else
                    sql = sql & vbCrLf & " and "
            End Select
            ' The typed text sits between % signs, so typing ab matches any title containing ab.
            sql = sql & vbCrLf & " titolobreve like '%" & Controlla_Likestringa((Me.DcProgettoL.Text)) & "%' "
            sql = sql & vbCrLf & "  and (chiuso=0 or chiuso is null )  order by titolobreve"
            Call CaricaCB(DcProgettoL, sql, "TitoloBreve", "id")

            On Error Resume Next
            ' After the reload, the stored project's title is shown again and selected, so the
            ' typed filter text is replaced.
            DcProgettoL.Text = CaricaValore("progetti", "titolobreve", "id", C_Progetto)
            With DcProgettoL
                .Select(0, Len(.Text))
            End With
        End If
    End Sub

    ''' <summary>
    ''' The dependent list is loaded only when a project is set; leaving with none skips it.
    ''' </summary>
    Private Sub DcProgettoL_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DcProgettoL.Leave
        If Not IsNt(C_Progetto) Then
            Call CaricaDcBItemAccantonamenti()
            On Error Resume Next
        End If
    End Sub
    ''' <summary>
    ''' Fills every combo before setting any text, because each text is looked up from ids held in
    ''' the form fields. Errors in any loader are ignored, so the remaining loaders still run.
    ''' </summary>
    Private Sub CespitiInserimento_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        On Error Resume Next
        Call CaricaDcAdoArea()
        Call CaricaDcStati()
        Call CaricaDcFornitori()
        Call CaricaDcProgettiL()

        Call CaricaDcConservazione()
        Call CaricaDcValute()
        Call CaricaDcTipoAcq()

        Call CaricaDcBitem()
        On Error Resume Next
        ' These lines show the saved ids for the purchase type, the procedure and the three budget
        ' accounts.
        DCTipoAcq.Text = CaricaValore("CespitiTipoBene", "Descrizione", "ID", C_TipoAcq)
        DcProcAcq.Text = CaricaValore("CespitiProceduraAcquisti", "Descrizione", "ID", C_Procedura)
        DCBItem.Text = CaricaValore("GruppiCoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_Conto)
        DcBItemFondo.Text = CaricaValore("GruppiCoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_ContoFondo)
        DcBItemQuota.Text = CaricaValore("GruppiCoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_ContoQuota)
        ' The area is cleared after CaricaDcAdoArea set it from C_Area, so the form opens with no
        ' area shown even though C_Area keeps its value.
        DCAreaAttivita.Text = ""
        ' Each load starts with Id_Cespite at 0, whatever a previous use of the form left in it.
        Id_Cespite = 0
    End Sub
    ''' <summary>
    ''' Ripeti works as a one-shot flag. It is cleared before the reload, so the lists are refilled
    ''' once each time it is set, not on every activation.
    ''' </summary>
    Private Sub CespitiInserimento_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If Ripeti = True Then
            Ripeti = False
            Call CaricaDcFornitori()
            Call CaricaDcConservazione()
            Call CaricaDcValute()
            ' The procedure reload still returns early unless the area text and C_TipoAcq are set.
            Call CaricaDcProcAcq()
        End If
    End Sub
    ''' <summary>
    ''' Loads areas with IdArea 1, 2, 3 or 5, in IdArea order. Display and value are both DescrArea,
    ''' so an area is identified by its text, and C_Area holds that text.
    ''' </summary>
    Private Sub CaricaDcAdoArea()
        sql = "SELECT DescrArea FROM BilancioAreeAttETS WHERE IdArea =1 Or  IdArea =2 OR  IdArea =3 Or  IdArea =5 Order By IdArea"
        Call CaricaCB(DCAreaAttivita, sql, "DescrArea", "DescrArea")
        On Error Resume Next
        DCAreaAttivita.Text = C_Area
    End Sub

    Private Sub DCAreaAttivita_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCAreaAttivita.Enter
        With DCAreaAttivita
            DCAreaAttivita.Select(0, Len(DCAreaAttivita.Text))
        End With
    End Sub

    ''' <summary>
    ''' Enter stores the typed or chosen area text in C_Area, which CaricaDcProcAcq filters on, and
    ''' moves to the purchase type.
    ''' </summary>
    Private Sub DCAreaAttivita_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DCAreaAttivita.KeyPress
        If Asc(eventArgs.KeyChar) = 13 Then
            If Not IsNt(Me.DCAreaAttivita.Text) Then
                C_Area = DCAreaAttivita.Text
                DCTipoAcq.Focus()
            End If
        End If
    End Sub

    Private Sub DataAcquisto_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataAcquisto.Enter
        With DataAcquisto
            .Select(0, Len(.Text))
        End With
    End Sub

    ''' <summary>
    ''' Enter (13) or Tab (9) runs Formatta_data on a copy of the text. On success the formatted
    ''' text is written back and focus moves to the transaction date.
    ''' </summary>
    Private Sub DataAcquisto_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DataAcquisto.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim esito As Boolean
        Dim datatext As String
        If KeyAscii = 13 Or KeyAscii = 9 Then
            datatext = DataAcquisto.Text
            Call Formatta_data(datatext, esito)
            ' A bad, non-empty date keeps focus here with the text selected. An empty field with a
            ' failed result does nothing, and the key goes through.
            If esito = False And Not IsNt(datatext) Then
                With DataAcquisto
                    .Select(0, Len(.Text))
                End With
                DataAcquisto.Focus()
            ElseIf esito Then
                DataAcquisto.Text = datatext
                DataTransazione.Focus()
            End If
        End If
        ' The key code is written back unchanged; a code of 0 would mark the key handled, so the
        ' box would never see it.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub DataInProcedura_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataInProcedura.Enter
        With DataInProcedura
            .Select(0, Len(.Text))
        End With
    End Sub

    ''' <summary>
    ''' Follows the same pattern as DataAcquisto. A valid date here moves on to the purchase date,
    ''' so the date chain starts at DataInProcedura.
    ''' </summary>
    Private Sub DataInProcedura_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DataInProcedura.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim esito As Boolean
        Dim datatext As String
        If KeyAscii = 13 Or KeyAscii = 9 Then
            datatext = DataInProcedura.Text
            Call Formatta_data(datatext, esito)
            If esito = False And Not IsNt(datatext) Then
                With DataInProcedura
                    .Select(0, Len(.Text))
                End With
                DataInProcedura.Focus()
            ElseIf esito Then
                DataInProcedura.Text = datatext
                DataAcquisto.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Follows the same pattern; a valid installation date moves on to the invoice number.
    ''' </summary>
    Private Sub DataInstallazione_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DataInstallazione.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim esito As Boolean
        Dim datatext As String
        If KeyAscii = 13 Or KeyAscii = 9 Then
            datatext = DataInstallazione.Text
            Call Formatta_data(datatext, esito)
            If esito = False And Not IsNt(datatext) Then
                With DataInstallazione
                    .Select(0, Len(.Text))
                End With
                DataInstallazione.Focus()
            ElseIf esito Then
                DataInstallazione.Text = datatext
                NumeroFattura.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub DataInstallazione_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataInstallazione.Enter
        With DataInstallazione
            .Select(0, Len(.Text))
        End With
    End Sub

    Private Sub Descrizione_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Descrizione.Enter
        With Descrizione
            .Select(0, Len(.Text))
        End With
    End Sub

    ''' <summary>
    ''' Tab moves to Titolo when IsNt(Descrizione) is false; other keys pass through.
    ''' </summary>
    Private Sub Descrizione_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Descrizione.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 9 Then
            If Not IsNt(Descrizione) Then Titolo.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Stores the supplier id in C_Contatto and moves to the conservation combo.
    ''' </summary>
    Private Sub DcContatti_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DCContatti.SelectionChangeCommitted
        If DCContatti.SelectedValue Is Nothing Then
            Exit Sub
        Else
            C_Contatto = DCContatti.SelectedValue
            DCContatti.Text = DCContatti.GetItemText(DCContatti.SelectedItem)
            If Not IsNt(C_Contatto) Then DCConservazione.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Lists contacts whose idtipoanagrafica is not 1, 6, 8, 12 or 13, sorted by company name, then
    ''' shows the stored contact.
    ''' </summary>
    Private Sub CaricaDcFornitori()
        sql = "SELECT  "
        sql = sql & vbCrLf & " IdContatto, "
        sql = sql & vbCrLf & " NomeSocietà  as nomesocietà "
        sql = sql & vbCrLf & " From contatti C "
        sql = sql & vbCrLf & " where NOT ("
        sql = sql & vbCrLf & "   idtipoanagrafica = 1 "
        sql = sql & vbCrLf & "                      or idtipoanagrafica = 8   "
        sql = sql & vbCrLf & "                      or idtipoanagrafica = 6   "
        sql = sql & vbCrLf & "                      or idtipoanagrafica = 12   "
        sql = sql & vbCrLf & "                      or idtipoanagrafica = 13 )  "
        sql = sql & vbCrLf & " ORDER BY NomeSocietà "
        Call CaricaCB(DCContatti, sql, "nomesocietà", "idcontatto")
        On Error Resume Next
        DCContatti.Text = CaricaValore("contatti", "nomesocietà", "idcontatto", C_Contatto)

    End Sub
    Private Sub DcContatti_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCContatti.Enter
        With DCContatti
            DCContatti.Select(0, Len(DCContatti.Text))
        End With
    End Sub

    ''' <summary>
    ''' Enter, once a contact is stored, redisplays its name, sets C_ContoContatto from
    ''' IdGruppoRiLeggi(C_Contatto) and moves on. Committing a selection without Enter sets only
    ''' C_Contatto, not C_ContoContatto.
    ''' </summary>
    Private Sub DcContatti_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DCContatti.KeyPress
        If Asc(eventArgs.KeyChar) = 13 Then
            If Not IsNt(C_Contatto) Then
                DCContatti.Text = CaricaValore("contatti", "NomeSocietà ", "idcontatto", C_Contatto)
                C_ContoContatto = IdGruppoRiLeggi(C_Contatto)
                DCConservazione.Focus()
            End If
        End If
    End Sub
End Class
