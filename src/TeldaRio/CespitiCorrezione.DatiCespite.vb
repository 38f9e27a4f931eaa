' Handles keyboard-driven data entry for the CespitiCorrezione form. Enter (and Tab on the amount
' boxes) moves focus along fixed chains such as Titolo, Marca, DCStato, DCContatti,
' DCConservazione and Prezzo, Quantita, Euro, QuotaAmm, QuotaAmmAcc, Command2, and the amount
' boxes are normalised to two decimals as they are left. Combo boxes are filled by building SQL
' text in the shared sql field and passing it to CaricaCB, and CaricaValore reads back the
' description for the current id. Selected ids live in form-level fields (C_Stato, C_TipoAcq,
' C_Area, C_Procedura and others) that the lookups read later. F3 on several combos sets Ripeti
' and opens another form, and the Activated handler reloads the lists when focus returns.
Partial Class CespitiCorrezione
    Inherits System.Windows.Forms.Form

    Private Sub DcContatti_KeyPress(eventSender As Object, e As KeyPressEventArgs) Handles DCContatti.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' Key 13 is Enter; it re-reads the company name for the id already held in C_Contatto, so
        ' free text typed into the combo is replaced by the stored name. C_ContoContatto is
        ' refreshed for that same contact before focus moves on.
        If KeyAscii = 13 Then

            If Not IsNt(C_Contatto) Then
                DCContatti.Text = CaricaValore("contatti", "NomeSocietà ", "idcontatto", C_Contatto)
                C_ContoContatto = IdGruppoRiLeggi(C_Contatto)
                DCConservazione.Focus()
            End If
        End If
    End Sub

    Private Sub DCContatti_KeyUp(eventSender As Object, eventArgs As KeyEventArgs) Handles DCContatti.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.Shift

        ' KeyCode 119 is Keys.F8. Shift is a Boolean converted to Short, so it is 0 only when
        ' Shift is not held and -1 when it is.
        If KeyCode = 119 And Shift = 0 Then

            sql = "SELECT  "
            sql = sql & vbCrLf & " IdContatto, "
            sql = sql & vbCrLf & " NomeSocietà as nomesocietà "
            sql = sql & vbCrLf & " From contatti C "
            sql = sql & vbCrLf & " where NOT ("
            sql = sql & vbCrLf & "   idtipoanagrafica = 1 "
            sql = sql & vbCrLf & "                      or idtipoanagrafica = 8   "
            sql = sql & vbCrLf & "                      or idtipoanagrafica = 6   "
            sql = sql & vbCrLf & "                      or idtipoanagrafica = 12   "
            sql = sql & vbCrLf & "                      or idtipoanagrafica = 13 )  "

            ' The base query already contains " where NOT (", so InStr returns a position above 0
            ' and the name filter is always joined with " and "; the " where " branch would only
            ' apply if the base text lost its where clause.
            Select Case InStr(1, sql, "where")
                Case 0
                    sql = sql & vbCrLf & " where "
                Case Else
                    sql = sql & vbCrLf & " and "
            End Select

            ' The typed text becomes a contains-match, so typing "ross" lists every company whose
            ' name holds "ross" anywhere, sorted by name. The text goes through
            ' Controlla_Likestringa before it is placed inside the quotes.
            sql = sql & vbCrLf & " nomesocietà like '%" & Controlla_Likestringa(DCContatti.Text) & "%' "
            sql = sql & vbCrLf & " ORDER BY NomeSocietà "

            CaricaCB(DCContatti, sql, "nomesocietà", "idcontatto")

            ' Errors from here to the end of the handler are ignored, so a failed name lookup or
            ' selection leaves the combo as CaricaCB filled it.
            On Error Resume Next

            DCContatti.Text = CaricaValore("contatti", "nomesocietà", "idcontatto", C_Contatto)

            With DCContatti


                .Select(0, Len(.Text))
            End With
        End If

        ' KeyCode 114 is Keys.F3. Ripeti is set before the other form opens so that
        ' CespitiCorrezione_Activated reloads the lists when this form is activated again.
        If KeyCode = 114 And Shift = 0 Then
            Ripeti = True
            Me.Cursor = Cursors.AppStarting
            LoadForm("Anagrafica", True)
            Me.Cursor = Cursors.Default
        End If
    End Sub
    Private Sub DCStato_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles DCStato.SelectionChangeCommitted

        ' SelectedValue is Nothing when nothing in the list is committed; the empty branch leaves
        ' C_Stato unchanged.
        If DCStato.SelectedValue Is Nothing Then
        Else
            C_Stato = DCStato.SelectedValue
            DCStato.Text = DCStato.GetItemText(DCStato.SelectedItem)
            If Not IsNt(C_Stato) Then
                DCContatti.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Fills DCStato with all states ordered by description, then shows the description for
    ''' C_Stato. An empty C_Stato is first forced to 0, so the lookup always gets a numeric id.
    ''' </summary>
    Private Sub CaricaDcStati()

        If IsNt(C_Stato) Then C_Stato = 0

        sql = "SELECT  "
        sql = sql & vbCrLf & " IdStato"
        sql = sql & vbCrLf & " ,DescStato"
        sql = sql & vbCrLf & " From Stati"
        sql = sql & vbCrLf & " order by DescStato"

        CaricaCB(DCStato, sql, "DescStato", "idStato")

        On Error Resume Next
        DCStato.Text = CaricaValore("Stati", "DescStato", "idStato", C_Stato)

    End Sub

    ''' <summary>
    ''' On entry the text is reset from C_Stato and fully selected, so typing replaces it. As in
    ''' CaricaDcStati, an empty id becomes 0 before the lookup.
    ''' </summary>
    Private Sub DCStato_Enter(eventSender As Object, eventArgs As EventArgs) Handles DCStato.Enter

        If IsNt(C_Stato) Then C_Stato = 0

        DCStato.Text = CaricaValore("Stati", "DescStato", "idStato", C_Stato)

        With DCStato


            .Select(0, Len(.Text))
        End With

    End Sub

    Private Sub DCStato_KeyPress(eventSender As Object, e As KeyPressEventArgs) Handles DCStato.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            If Not IsNt(C_Stato) Then
                DCStato.Text = CaricaValore("Stati", "DescStato", "idStato", C_Stato)
                DCContatti.Focus()
            End If
        End If
    End Sub

    Private Sub Command4_Click(eventSender As Object, eventArgs As EventArgs) Handles Command4.Click


        Me.Close()

    End Sub

    Private Sub Marca_Enter(eventSender As Object, eventArgs As EventArgs) Handles Marca.Enter

        With Marca


            .Select(0, Len(.Text))
        End With

    End Sub
    Private Sub Marca_KeyPress(eventSender As Object, eventArgs As KeyPressEventArgs) Handles Marca.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = 13 Then
            ' Focus advances only when Marca holds text; an empty box keeps focus.
            If Not IsNt(Marca.Text) Then
                DCStato.Focus()
            End If
        End If
        ' KeyAscii is never changed above, so the key is written back as it was and passed
        ' through; only a value of 0 would mark it handled and swallow it. The same tail closes
        ' the other KeyPress handlers.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub
    Private Sub Prezzo_Enter(eventSender As Object, eventArgs As EventArgs) Handles Prezzo.Enter

        With Prezzo


            .Select(0, Len(.Text))

        End With

    End Sub

    Private Sub Prezzo_KeyPress(eventSender As Object, eventArgs As KeyPressEventArgs) Handles Prezzo.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        Dim Prx As Decimal
        ' Enter (13) and Tab (9) both commit the price. The text goes through the shared
        ' ImportoConVirgola field and ControllaVirgola before FormatNumber rounds it to two
        ' decimals; an empty box becomes "0,00".
        If KeyAscii = 13 Or KeyAscii = 9 Then
            On Error Resume Next
            If Not IsNt(Prezzo.Text) Then

                ImportoConVirgola = Prezzo.Text
                ControllaVirgola(ImportoConVirgola)
                Prezzo.Text = FormatNumber(ImportoConVirgola, 2)

            Else
                Prezzo.Text = "0,00"

            End If

            If Not IsNt(Prezzo.Text) And Not IsNt(Quantita.Text) Then

                ' Prx and Importo get the same product. For example, with a comma-decimal culture,
                ' Prezzo 12,50 and Quantita 2,00 give 25 and Importo shows 25,00.
                Prx = (CDbl(Prezzo.Text) + 0) * (CDbl(Quantita.Text) + 0)

                Importo.Text = FormatNumber((CDbl(Prezzo.Text) + 0) * (CDbl(Quantita.Text) + 0), 2)

                ' When C_Valuta is 1001 the euro box takes the product. Otherwise it shows the
                ' form-level Cambio value, formatted to two decimals.
                If C_Valuta = 1001 Then

                    Euro.Text = FormatNumber(CDbl(Prx), 2)

                Else

                    Euro.Text = FormatNumber(Cambio, 2)

                End If


            End If
            ' Committing the price always sends focus to Quantita, even when the product step was
            ' skipped because one box was empty.
            Quantita.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub

    Private Sub Euro_Enter(eventSender As Object, eventArgs As EventArgs) Handles Euro.Enter

        Dim Prx As Double
        Dim Valuta As String
        Dim data As DateTime


        ' Importo must hold a number when the euro box gets focus; the rate lookup runs only when
        ' DataInProcedura holds a date. There is no error trap here, so a failed conversion raises.
        Prx = CDbl(Importo.Text)
        ' Valuta and the date are read before F_CambioProcedura is called, and both are written
        ' back after it. DataInProcedura is reassigned from the DateTime, so its text ends up in
        ' the date's default string form.
        Valuta = DCValute.Text
        If IsDate(DataInProcedura.Text) Then
            data = DataInProcedura.Text
            Prx = F_CambioProcedura(Prx, Valuta, data)

            DataInProcedura.Text = data
        End If
        DCValute.Text = Valuta


        With Euro


            .Select(0, Len(.Text))
        End With

    End Sub
    Private Sub Euro_KeyPress(eventSender As Object, eventArgs As KeyPressEventArgs) Handles Euro.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = 13 Or KeyAscii = 9 Then
            On Error Resume Next
            If Not IsNt(Euro.Text) Then

                ImportoConVirgola = Euro.Text
                ControllaVirgola(ImportoConVirgola)
                Euro.Text = FormatNumber(ImportoConVirgola, 2)

            Else
                Euro.Text = "0,00"

            End If
            QuotaAmm.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub

    Private Sub Quantita_Enter(eventSender As Object, eventArgs As EventArgs) Handles Quantita.Enter

        With Quantita


            .Select(0, Len(.Text))

        End With
    End Sub
    Private Sub Quantita_KeyPress(eventSender As Object, eventArgs As KeyPressEventArgs) Handles Quantita.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim Prx As Decimal

        ' Same commit rule as Prezzo: Enter or Tab, two-decimal formatting, and "0,00" when the
        ' box is empty.
        If KeyAscii = 13 Or KeyAscii = 9 Then
            On Error Resume Next
            If Not IsNt(Quantita.Text) Then

                ImportoConVirgola = Quantita.Text
                ControllaVirgola(ImportoConVirgola)
                Quantita.Text = FormatNumber(ImportoConVirgola, 2)

            Else
                Quantita.Text = "0,00"

            End If
            ' Importo and Euro are recomputed here as well, so editing either price or quantity
            ' refreshes both. Both fields must be non-empty for the recompute to run.
            If Not IsNt(Prezzo.Text) And Not IsNt(Quantita.Text) Then

                Prx = (CDbl(Prezzo.Text) + 0) * (CDbl(Quantita.Text) + 0)


                Importo.Text = FormatNumber(CDbl(Prezzo.Text) * CDbl(Quantita.Text), 2)


                If C_Valuta = 1001 Then

                    Euro.Text = FormatNumber(CDbl(Prx), 2)

                Else

                    Euro.Text = FormatNumber(CDbl(Cambio), 2)

                End If

            End If

            Euro.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub

    Private Sub QuotaAmm_Enter(eventSender As Object, eventArgs As EventArgs) Handles QuotaAmm.Enter

        With QuotaAmm
            .Select(0, Len(.Text))
        End With
    End Sub
    Private Sub QuotaAmm_KeyPress(eventSender As Object, eventArgs As KeyPressEventArgs) Handles QuotaAmm.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Enter or Tab formats the depreciation amount to two decimals or sets "0,00", then moves
        ' focus on to QuotaAmmAcc.
        If KeyAscii = 13 Or KeyAscii = 9 Then
            On Error Resume Next
            If Not IsNt(QuotaAmm.Text) Then
                ImportoConVirgola = QuotaAmm.Text
                ControllaVirgola(ImportoConVirgola)
                QuotaAmm.Text = FormatNumber(ImportoConVirgola, 2)
            Else
                QuotaAmm.Text = "0,00"
            End If
            QuotaAmmAcc.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub QuotaAmmAcc_Enter(eventSender As Object, eventArgs As EventArgs) Handles QuotaAmmAcc.Enter

        With QuotaAmmAcc


            .Select(0, Len(.Text))
        End With
    End Sub
    Private Sub QuotaAmmAcc_KeyPress(eventSender As Object, eventArgs As KeyPressEventArgs) Handles QuotaAmmAcc.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        ' The last amount in the chain; committing it hands focus to Command2.
        If KeyAscii = 13 Or KeyAscii = 9 Then
            On Error Resume Next
            If Not IsNt(QuotaAmmAcc.Text) Then

                ImportoConVirgola = QuotaAmmAcc.Text
                ControllaVirgola(ImportoConVirgola)
                QuotaAmmAcc.Text = FormatNumber(ImportoConVirgola, 2)

            Else
                QuotaAmmAcc.Text = "0,00"

            End If
            Command2.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub

    Private Sub Titolo_Enter(eventSender As Object, eventArgs As EventArgs) Handles Titolo.Enter

        With Titolo


            .Select(0, Len(.Text))
        End With
    End Sub
    Private Sub NumeroFattura_Enter(eventSender As Object, eventArgs As EventArgs) Handles NumeroFattura.Enter

        With NumeroFattura


            .Select(0, Len(.Text))

        End With
    End Sub
    Private Sub Titolo_KeyPress(eventSender As Object, eventArgs As KeyPressEventArgs) Handles Titolo.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = 13 Then
            ' An empty title keeps focus in Titolo; any text moves focus to Marca.
            If Not IsNt(Titolo.Text) Then
                Marca.Focus()

            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub

    Private Sub NumeroFattura_KeyPress(eventSender As Object, eventArgs As KeyPressEventArgs) Handles NumeroFattura.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            If Not IsNt(NumeroFattura) Then
                DataInProcedura.Focus()

            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Runs on every activation, but it reloads only once after an F3 lookup form has set Ripeti.
    ''' The flag is cleared first, so later activations skip the reload until F3 is pressed again.
    ''' </summary>
    Private Sub CespitiCorrezione_Activated(sender As Object, e As EventArgs) Handles Me.Activated

        If Ripeti = True Then
            Ripeti = False
            CaricaDcFornitori()
            CaricaDcConservazione()
            CaricaDcValute()
            CaricaDcProcAcq()

        End If


    End Sub

    Private Sub DCValute_KeyUp(sender As Object, e As KeyEventArgs) Handles DCValute.KeyUp
        ' F3 without Shift opens the currency form. Ripeti makes the lists refresh when control
        ' comes back.
        If e.KeyCode = 114 And e.Shift = 0 Then
            Ripeti = True

            Me.Cursor = System.Windows.Forms.Cursors.AppStarting

            LoadForm("InsValute", True)

            Me.Cursor = System.Windows.Forms.Cursors.Default
        End If
    End Sub
    Private Sub DcProcAcq_KeyUp(sender As Object, e As KeyEventArgs) Handles DcProcAcq.KeyUp
        ' F3 without Shift opens the CespitiTender form. Ripeti makes the lists refresh when
        ' control comes back.
        If e.KeyCode = 114 And e.Shift = 0 Then
            Ripeti = True

            Me.Cursor = System.Windows.Forms.Cursors.AppStarting

            LoadForm("CespitiTender", True)

            Me.Cursor = System.Windows.Forms.Cursors.Default
        End If
    End Sub

    Private Sub DCConservazione_KeyUp(sender As Object, e As KeyEventArgs) Handles DCConservazione.KeyUp
        ' F3 without Shift opens the conservation form. Ripeti makes the lists refresh when
        ' control comes back.
        If e.KeyCode = 114 And e.Shift = 0 Then
            Ripeti = True

            Me.Cursor = System.Windows.Forms.Cursors.AppStarting

            LoadForm("CespitiConservazione", True)

            Me.Cursor = System.Windows.Forms.Cursors.Default
        End If
    End Sub


    ''' <summary>
    ''' Fills DCTipoAcq from CespitiTipoBene and then shows the descriptions for C_TipoAcq and
    ''' C_Procedura. An empty C_TipoAcq becomes 0 first. The lookups run under Resume Next, so
    ''' either one can fail without stopping the other.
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
        DcProcAcq.Text = CaricaValore("CespitiProceduraAcquisti", "Descrizione", "ID", C_Procedura)

    End Sub

    Private Sub DcTipoAcq_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles DCTipoAcq.SelectionChangeCommitted
        If DCTipoAcq.SelectedValue Is Nothing Then
        Else
            ' The committed id is stored before CaricaDcProcAcq runs, so the procedure list is
            ' rebuilt after the type changes and before focus reaches it.
            C_TipoAcq = DCTipoAcq.SelectedValue
            DCTipoAcq.Text = DCTipoAcq.GetItemText(DCTipoAcq.SelectedItem)
            If Not IsNt(C_TipoAcq) Then

                CaricaDcProcAcq()
                DcProcAcq.Focus()
            End If
        End If
    End Sub
    Private Sub DcTipoAcq_Enter(eventSender As Object, eventArgs As EventArgs) Handles DCTipoAcq.Enter
        With DCTipoAcq
            DCTipoAcq.Select(0, Len(DCTipoAcq.Text))
        End With
    End Sub
    Private Sub DcTipoAcq_KeyPress(eventSender As Object, e As KeyPressEventArgs) Handles DCTipoAcq.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            If Not IsNt(C_TipoAcq) Then
                DCTipoAcq.Text = CaricaValore("CespitiTipoBene", "Descrizione", "ID", C_TipoAcq)
                DcProcAcq.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' C_Area takes the combo's display text, not its SelectedValue. VeriricaProcedura later
    ''' receives this text as the area.
    ''' </summary>
    Private Sub DCAreaAttivita_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles DCAreaAttivita.SelectionChangeCommitted
        If IsNt(DCAreaAttivita.Text) Then
        Else
            C_Area = DCAreaAttivita.Text
            DCTipoAcq.Focus()
        End If
    End Sub

    Private Sub DcProcAcq_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DcProcAcq.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        If KeyAscii = 13 Then
            ' Focus moves to Command2 only when C_Procedura already holds a value.
            If Not IsNt(C_Procedura) Then

                Command2.Focus()
            End If
        End If
    End Sub
    Private Sub DcProcAcq_Enter(sender As Object, e As EventArgs) Handles DcProcAcq.Enter

        ' C_ProceduraO is passed by reference and reset to 0 inside VeriricaProcedura. The Euro
        ' text is converted to Double when it is passed, so this call needs a numeric euro amount.
        VeriricaProcedura(C_ProceduraO, C_TipoAcq, C_Area, Euro.Text)

        DCTipoAcq.Text = CaricaValore("CespitiTipoBene", "Descrizione", "ID", C_TipoAcq)
        DcProcAcq.Text = CaricaValore("CespitiProceduraAcquisti", "Descrizione", "ID", C_Procedura)

        With DcProcAcq


            .Select(0, Len(.Text))
        End With
    End Sub

    ''' <summary>
    ''' Computes a procedure id through F_ProceduraTender from type, area and amount. The parameters
    ''' share the form fields' names and hide them inside this method. Any empty input, or a date
    ''' box that does not parse as a date, returns early and leaves the result at 0.
    ''' </summary>
    Private Sub VeriricaProcedura(ByRef C_ProceduraO As Double, C_TipoAcq As Double, C_Area As String, Euro As Double)

        C_ProceduraO = 0

        If IsNt(DataInProcedura.Text) Then Exit Sub
        If IsNt(C_TipoAcq) Then Exit Sub

        If IsNt(C_Area) Then Exit Sub
        If Not IsDate(DataInProcedura.Text) Then Exit Sub

        C_ProceduraO = F_ProceduraTender(C_TipoAcq, C_Area, Euro)

    End Sub


    ''' <summary>
    ''' Fills DCConservazione and shows the description for C_Conservazione. Unlike the other
    ''' loaders, an empty id defaults to 1 rather than 0.
    ''' </summary>
    Private Sub CaricaDcConservazione()
        If IsNt(C_Conservazione) Then C_Conservazione = 1
        sql = "SELECT  "
        sql = sql & vbCrLf & " ID, "
        sql = sql & vbCrLf & " Descrizione "
        sql = sql & vbCrLf & " From CespitiConservazione "
        sql = sql & vbCrLf & " ORDER BY Descrizione"
        CaricaCB(DCConservazione, sql, "Descrizione", "ID")
        ' The later On Error Resume Next replaces this handler. While it is active, a failing
        ' lookup moves on to the next statement.
        On Error GoTo L0
        On Error Resume Next
        DCConservazione.Text = CaricaValore("CespitiConservazione", "Descrizione", "ID", C_Conservazione)
        Exit Sub
L0:
        MsgBox(Err.Description)

    End Sub

End Class
