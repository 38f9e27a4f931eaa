' Loads one stored transaction from partitadoppia, selected by N_transizione and Sede_Passaggio,
' and lets the user change its group, project, account, currency, VAT treatment, amount, date,
' description and reference before writing it back. On Load the combo lists are filled, Visualizza
' copies the stored rows into the controls and the C_ fields, and the currency is then set to
' 1001. Command2_Click validates the input and splits the gross amount into Imponibile and Iva.
' Registra then replaces the stored rows with three new rows inside one database transaction. The
' form shares sql, cn, rrcd1, Errore and the section and invoice values with the rest of the
' program.
Imports ADODB
Friend Class I_IvaCorrispettiviCor
    Dim I_progetto As Double
    ''' <summary>
    ''' Group id for the first saved row, the one with idconto 0. It is set from DCBItem or by
    ''' Visualizza, and the loaders treat an empty value as 0.
    ''' </summary>
    Dim C_Conto As Double
    Dim C_contoCp As Double
    Dim C_ContoCp1 As Double
    ''' <summary>
    ''' Account id for the second saved row. Registra also derives that row's IdGruppo from it
    ''' through Conto_Collegato.
    ''' </summary>
    Dim C_ContoR As Double
    Dim C_IdGruppoC As Double
    Dim C_Valuta As Double
    Dim C_Progetto As Double
    Dim ImportoConVirgola As String
    ''' <summary>
    ''' VAT treatment IdNum. Each time it is chosen, AlIva and Quota are refreshed from it, and the
    ''' second row stores it as TraIva.
    ''' </summary>
    Dim C_traiva As Double
    ''' <summary>
    ''' Command2_Click sets this flag for each check that fails, and Azzera clears it.
    ''' </summary>
    Dim Errore_Dati As Boolean
    ''' <summary>
    ''' Imponibile and Iva are computed in Command2_Click right before Registra reads them, so
    ''' Registra must not be called without that step.
    ''' </summary>
    Dim Imponibile As Double
    Dim Iva As Double
    Dim Nr_Contatore As Double
    Dim Nr_ContatoreI As Double
    ''' <summary>
    ''' When the shared Errore flag is set this does nothing, so the values typed on a failed save
    ''' stay on screen.
    ''' </summary>
    Private Sub Azzera()
        If Errore Then Exit Sub
        Errore_Dati = False
        Descrizione.Text = ""
        Ref_Nr.Text = ""
        Eurodepositi.Text = "0,00"
    End Sub

    ''' <summary>
    ''' Save button. The checks run in order, and most of them jump to uscita, which leaves the form
    ''' open with the focus on the field at fault. Only when every check passes are the amounts
    ''' split and Registra called. The form closes only when Registra leaves Errore false.
    ''' </summary>
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        '*******************************************************************************
        ' Controlla dati inseriti
        '*******************************************************************************
        Cursor = Cursors.Default
        Errore_Dati = False

        ' An empty amount or an empty VAT treatment stops the save without a message.
        If IsNt(Eurodepositi.Text) Then
            Errore_Dati = True
            Cursor = Cursors.Default
            GoTo uscita
        End If
        If IsNt(C_traiva) Then
            Errore_Dati = True
            Cursor = Cursors.Default
            GoTo uscita
        End If

        If IsNt(C_Progetto) Then
            DCProgetto.Focus()
            Errore_Dati = True
            GoTo uscita
        End If

        If Not (IsDate(DataCorrispettivo.Text)) Or IsNt(DataCorrispettivo.Text) Then
            MsgBox("Data Errata! ")
            DataCorrispettivo.Focus()
            Errore_Dati = True
            Cursor = Cursors.Default
            Exit Sub
        End If
        '*******************************************************************************
        ' Controlla data valida definitiva
        '*******************************************************************************
        Dim C_Data1 As Date = DataCorrispettivo.Text
        Dim C_data2 As Date
        ' A date before the definitive VAT date stops the save.
        C_data2 = F_DataIvaDef(C_Sezionale_Iva, "C")
        If C_Data1 < C_data2 Then
            MsgBox("Data Errata! ")
            DataCorrispettivo.Focus()
            Errore_Dati = True
            Cursor = Cursors.Default
            GoTo uscita
        End If

        '*******************************************************************************
        ' Controlla data valida piu ultra
        '*******************************************************************************
        C_data2 = F_DataIvaUltima(C_Sezionale_Iva, "C")
        If C_Data1 < C_data2 Then
            MsgBox("Data Errata! ")
            DataCorrispettivo.Focus()
            Cursor = Cursors.Default
        End If
        If C_Data1 <= LaDataDef() Then
            MsgBox("Data Errata! ")
            DataCorrispettivo.Focus()
            Cursor = Cursors.Default
        End If
        ' This check uses <=, so a date equal to LaDataDef is also rejected and stops the save.
        If C_Data1 <= LaDataDef() Then
            MsgBox("Data Errata! ")
            DataCorrispettivo.Focus()
            Errore_Dati = True
            Cursor = Cursors.Default
            GoTo uscita
        End If
        If IsNt(C_Conto) Then
            MsgBox("Scegli il conto!!!")
            DCBItem.Focus()
            Errore_Dati = True
            GoTo uscita
        End If
        If IsNt(C_traiva) Then
            MsgBox("Scegli il conto!!!")
            DCTraiva.Focus()
            Errore_Dati = True
            GoTo uscita
        End If
        '*******************************************************************************
        ' Controlla valuta
        '*******************************************************************************
        If IsNt(C_ContoR) Then
            MsgBox("Scegli il conto!!!")
            DCBitem1.Focus()
            Errore_Dati = True
            GoTo uscita
        End If
        If IsNt(C_Valuta) Then
            DCValute.Focus()
            Cursor = Cursors.Default
            Errore_Dati = True
            GoTo uscita
        End If

        '*******************************************************************************
        ' Controlla eurodepositi
        '*******************************************************************************
        If IsNt(Eurodepositi.Text) Or Not (IsNumeric(Eurodepositi.Text)) Then
            Eurodepositi.Focus()
            Cursor = Cursors.Default
            Errore_Dati = True
            GoTo uscita
        End If
        If IsNt(C_ContoR) Then
            DCBitem1.Focus()
            Cursor = Cursors.Default
            Errore_Dati = True
            GoTo uscita
        End If
        If IsNt(Descrizione.Text) Then
            Descrizione.Focus()
            Cursor = Cursors.Default
            Errore_Dati = True
            GoTo uscita
        End If
        If Not (IsDate(DataCorrispettivo.Text)) Or IsNt(DataCorrispettivo.Text) Then
            MsgBox("Data Errata! ")
            DataCorrispettivo.Focus()
            Errore_Dati = True
            Cursor = Cursors.Default
            GoTo uscita


        End If
        '*******************************************************************************
        ' Controlla data valida
        '*******************************************************************************
        If Not ControllaDate(DataCorrispettivo.Text) Then
            MsgBox("Data Errata! ", MsgBoxStyle.Critical)
            DataCorrispettivo.Focus()
            Cursor = Cursors.Default
            Exit Sub
        End If
        ' Errore is cleared here, so the test after Registra sees only what this save did.
        Errore = False
        Errore_Dati = False

        ' Gross amount divided by (100 + rate), times the deductible share. With 122, rate 22 and
        ' quota 100 this gives 122/122*100 = 100, and Iva is then 22.00. With quota 50 it gives
        ' 50, and Iva is 11.00.
        Imponibile = ((CDbl(Eurodepositi.Text) + 0) / (100.0# + (CDbl(AlIva.Text) + 0))) * (CDbl(Quota.Text) + 0)
        Iva = Math.Round(Imponibile * (CDbl(AlIva.Text) + 0) / 100, 2)


        ' Taxable is recomputed as gross minus the rounded VAT, so the two credit rows always add
        ' up to the gross debit. Quota 100 gives 122-22 = 100; quota 50 gives 122-11 = 111.
        Imponibile = CDbl(Eurodepositi.Text) + 0 - Iva

        Registra()
        ' Fills IdTransazione for every partitadoppia row where it is still null, not only for
        ' this transaction's rows. For example, IdNum 57 with Id_sedeglobale 3 gives 57003. This
        ' runs before Errore is tested.
        sql = "UPDATE partitadoppia set IdTransazione = IdNum *1000 + " & Id_sedeglobale & " where idtransazione is null"
        cn.Execute(sql)

        Cursor = Cursors.Default
        ' When Registra has rolled back, the form stays open with the entered data.
        If Errore Then Exit Sub
        Azzera()
        Me.Close()
        Exit Sub
uscita:
    End Sub

    Private Sub Command7_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command7.Click
        ' The shared recordset is closed before the form goes away, so a cursor that is still open
        ' is not left behind.
        Close_rrcd()
        Me.Close()
    End Sub

    Private Sub Descrizione_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Descrizione.Enter
        ' Entering the box selects its whole text, so typing replaces it. The other Enter handlers
        ' follow the same pattern.
        With Descrizione
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With
    End Sub

    Private Sub Descrizione_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Descrizione.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            ' Enter moves on to Ref_Nr only when a description has been typed.
            If Not IsNt(Me.Descrizione.Text) Then Ref_Nr.Focus()
        End If

    End Sub
    Private Sub DataCorrispettivo_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataCorrispettivo.Enter
        ' An empty date is filled with F_DataIvaUltima for the current section before the text is
        ' selected.
        If IsNt(Me.DataCorrispettivo.Text) Then Me.DataCorrispettivo.Text = F_DataIvaUltima(C_Sezionale_Iva, "C")
        With DataCorrispettivo
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With
    End Sub

    Private Sub DataCorrispettivo_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DataCorrispettivo.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = 13 Then
            ' Enter on an empty date only falls through to uscita.
            If IsNt(Me.DataCorrispettivo.Text) Then GoTo uscita
            Dim G As String = Me.DataCorrispettivo.Text
            Dim strDt As Boolean
            ' Formatta_data reports success in strDt. When it succeeds, the possibly reshaped G is
            ' written back into the box.
            Call Formatta_data(G, strDt)
            If strDt = False Then
                With DataCorrispettivo
                    .SelectionStart = 0
                    .SelectionLength = Len(.Text)
                End With

                DataCorrispettivo.Focus()
                Exit Sub
            Else
                Me.DataCorrispettivo.Text = G

                Dim C_Data1 As Date = Me.DataCorrispettivo.Text
                ' Here a date equal to F_DataIvaDef passes, because the test is <. A date equal to
                ' LaDataDef fails, because that test is <=.
                If C_Data1 < F_DataIvaDef(C_Sezionale_Iva, "C") Then
                    MsgBox("Data Errata! ")
                    DataCorrispettivo.Focus()
                    Cursor = Cursors.Default
                    Exit Sub
                End If


                ' Only a date that passes both limits moves the focus on to DCBItem.
                If C_Data1 <= LaDataDef() Then
                    MsgBox("Data Errata! ")
                    DataCorrispettivo.Focus()
                    Cursor = Cursors.Default
                    Exit Sub
                End If
                DCBItem.Focus()

            End If
        End If
uscita:
        ' KeyAscii is not changed in this handler, so the pressed key always reaches the box.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub DcProgetto_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DCProgetto.SelectionChangeCommitted
        If DCProgetto.SelectedValue Is Nothing Then Exit Sub
        ' SelectedValue holds the id column that CaricaCB bound. The text is then redisplayed from
        ' the progetti table.
        C_Progetto = DCProgetto.SelectedValue
        DCProgetto.Text = DCProgetto.GetItemText(DCProgetto.SelectedItem)
        If IsNt(C_Progetto) Then Exit Sub
        DCProgetto.Text = CaricaValore("progetti", "titolobreve", "id", C_Progetto)
        DCBitem1.Focus()
    End Sub
    Private Sub CaricaDcProgetti()
        sql = "Select id,titolobreve from progetti order by titolobreve"
        ' When no project is set, 101 is shown as the default project.
        If IsNt(C_Progetto) Then C_Progetto = 101
        Call CaricaCB(DCProgetto, sql, "TitoloBreve", "id")

        ' From here on an error is ignored, so a project id missing from the table does not stop
        ' the form from loading.
        On Error Resume Next
        DCProgetto.Text = CaricaValore("progetti", "titolobreve", "id", C_Progetto)


    End Sub
    Private Sub DcProgetto_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCProgetto.Enter

        ' Unlike CaricaDcProgetti, which uses 101, entering the combo with no project uses 0.
        If IsNt(C_Progetto) Then C_Progetto = 0
        DCProgetto.Text = CaricaValore("progetti", "titolobreve", "id", C_Progetto)
        With DCProgetto
            .SelectionStart = 0
            .SelectionLength = Len(DCProgetto.Text)
        End With

    End Sub
    Private Sub DcProgetto_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCProgetto.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            If Not (IsNt(C_Progetto)) Then DCBitem1.Focus()
        End If
    End Sub
    Private Sub DcProgetto_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DCProgetto.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        ' Only the Shift bit of the modifier flags is kept, so F8 together with Ctrl or Alt still
        ' triggers the search.
        Dim Shift As Short = eventArgs.Shift And 1

        If KeyCode = System.Windows.Forms.Keys.F8 And Shift = 0 Then
            sql = "Select id,titolobreve from progetti"
            ' The base query has no where clause, so the first branch is the one taken and " where
            ' " is appended.
            Select Case InStr(1, sql, "where")
                Case 0
                    sql = sql & vbCrLf & " where "
                Case Else
                    sql = sql & vbCrLf & " and "
            End Select
            ' The typed text, passed through Controlla_Likestringa, filters the titles with a LIKE
            ' '%text%' match.
            sql = sql & vbCrLf & " titolobreve like '%" & Controlla_Likestringa(DCProgetto.Text) & "%' "
            sql = sql & vbCrLf & "  order by titolobreve"

            Call CaricaCB(DCProgetto, sql, "TitoloBreve", "id")
            On Error Resume Next
            DCProgetto.Text = CaricaValore("progetti", "titolobreve", "id", C_Progetto)
            With DCProgetto
                .SelectionStart = 0
                .SelectionLength = Len(.Text)
            End With
        End If

    End Sub
    Private Sub DcProgetto_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCProgetto.Leave
        ' The account list is filtered by project, so leaving this combo with a project chosen
        ' reloads DCBitem1.
        If Not (IsNt(C_Progetto)) Then
            CaricaDcBItem1()
        End If

    End Sub
    Private Sub Eurodepositi_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Eurodepositi.Enter
        With Eurodepositi
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With
    End Sub

    Private Sub Eurodepositi_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Eurodepositi.KeyPress
        '*******************************************************************************
        ' Controlla importo inserito
        '*******************************************************************************
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' The codes compared are 13 (Enter) and 9 (Tab).
        If KeyAscii = System.Windows.Forms.Keys.Return Or KeyAscii = System.Windows.Forms.Keys.Tab Then
            If (Not IsNumeric(Eurodepositi.Text) Or IsNt(Eurodepositi.Text)) Then
                With Eurodepositi
                    .SelectionStart = 0
                    .SelectionLength = Len(.Text)
                End With
                Eurodepositi.Focus()
            Else
                ' ControllaVirgola gets the raw text in ImportoConVirgola, and that variable is
                ' then formatted to two decimals for display.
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

    Private Sub I_IvaCorrispettiviCor_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The lists load first, while the C_ fields are still empty, so they start with their
        ' defaults. Visualizza then sets the real ids and reloads the two lists that depend on
        ' them.
        Call CaricaDcBItem1()
        Call CaricaDcBItem()
        Call CaricaDcProgetti()
        Call CaricaDcValute()
        Call CaricaDcTraiva()
        ' Errors from Visualizza are ignored, so a transaction that cannot be found or read leaves
        ' its controls empty or at their defaults.
        On Error Resume Next
        Call Visualizza()
        DCBItem.Focus()
        ' This runs after Visualizza. The currency loaded from the saved rows is replaced by 1001.
        C_Valuta = 1001

        DCValute.Text = CaricaValore("valute", "descrizione", "id", C_Valuta)

    End Sub
    ''' <summary>
    ''' This loads an existing transaction. The first query finds the header row in a macro 1 group
    ''' other than the F_TraivaCorr() group; the second reads the treatment from the row with an
    ''' account (the revenue row); the third reads the account and project from a row joined to conti.
    ''' </summary>
    Private Sub Visualizza()

        sql = " select P.* from partitadoppia P"
        sql = sql & vbCrLf & " inner join gruppicoge c on c.idgruppo= p.idgruppo"
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " P.numerotransazione = " & N_transizione
        sql = sql & vbCrLf & " and P.idsede = " & Sede_Passaggio
        sql = sql & vbCrLf & " and P.idmacro=1"
        sql = sql & vbCrLf & " and not P.idgruppo =" & F_TraivaCorr()
        rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rrcd1.EOF Then
            C_Conto = rrcd1.Fields("idgruppo").Value
            Descrizione.Text = Trim(rrcd1.Fields("Description").Value)
            Ref_Nr.Text = rrcd1.Fields("Ref_Nr").Value
            DataCorrispettivo.Text = rrcd1.Fields("dataTransazione").Value
            Nr_ContatoreI = rrcd1.Fields("NumeroFattura").Value
            Nr_Contatore = N_transizione
            C_Valuta = rrcd1.Fields("IdValuta").Value

            ' The net of the stored header row is shown. A row saved as 0 deposits and 50
            ' withdrawals shows as -50,00.
            Eurodepositi.Text = FormatNumber(rrcd1.Fields("eurodepositi").Value - rrcd1.Fields("europrelievi").Value, 2)


        End If
        rrcd1.Close()

        sql = " select P.* from partitadoppia P"
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " P.numerotransazione = " & N_transizione
        sql = sql & vbCrLf & " and P.idsede = " & Sede_Passaggio
        sql = sql & vbCrLf & " and P.idconto <> 0"
        rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rrcd1.EOF Then
            C_traiva = rrcd1.Fields("TraIva").Value
        End If
        rrcd1.Close()
        ' When the row with an account has no treatment, the treatment from F_TraivaCorr is used
        ' instead.
        If IsNt(C_traiva) Then C_traiva = F_TraivaCorr()
        sql = " select P.* from partitadoppia P"
        sql = sql & vbCrLf & " inner join conti c on c.idconto= p.idconto"
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " P.numerotransazione = " & N_transizione
        sql = sql & vbCrLf & " and P.idsede = " & Sede_Passaggio
        rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rrcd1.EOF Then
            C_ContoR = rrcd1.Fields("idconto").Value
            C_Progetto = rrcd1.Fields("IdProgetto").Value

        End If
        rrcd1.Close()
        DCValute.Text = CaricaValore("valute", "descrizione", "id", C_Valuta)
        DCProgetto.Text = CaricaValore("progetti", "titolobreve", "id", C_Progetto)

        ' The date, project and group are known only now, so both account lists are rebuilt with
        ' the right filters.
        Call CaricaDcBItem()
        Call CaricaDcBItem1()

        DCTraiva.Text = CaricaValore("IvaTrattamento", "descrizione", "IdNum", C_traiva)

        ' The rate and quota shown come from the treatment, not from the stored row's Aliquota and
        ' QuotaDeduzione.
        AlIva.Text = FormatNumber(F_AliquotaIva(C_traiva), 2)
        Quota.Text = FormatNumber(F_QuotaDetr(C_traiva), 2)

        ' The section label is built from the first two characters of its id, a space and the
        ' description.
        DCSezionale.Text = CaricaValore("ivasezionale", "LEFT(CAST(id AS NVARChar(18)), 2) + ' ' + descrizione  as descrizione", "id", C_Sezionale_Iva)
    End Sub
    Private Sub CaricaDcValute()
        ' The list is filtered to id 1001 only, so 1001 is the one currency that can be chosen.
        If IsNt(C_Valuta) Then C_Valuta = 1001
        sql = "select ID, descrizione from Valute where id = 1001 order by descrizione"

        Call CaricaCB(DCValute, sql, "Descrizione", "ID")

        On Error Resume Next
        DCValute.Text = CaricaValore("valute", "descrizione", "id", C_Valuta)


    End Sub
    Private Sub DCValute_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DCValute.SelectionChangeCommitted
        If DCValute.SelectedValue Is Nothing Then Exit Sub
        C_Valuta = DCValute.SelectedValue
        DCValute.Text = DCValute.GetItemText(DCValute.SelectedItem)
        ' A valid currency moves the focus on to the amount.
        If Not (IsNt(C_Valuta)) Then Eurodepositi.Focus()

    End Sub
    Private Sub DCValute_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCValute.Enter
        If IsNt(C_Valuta) Then C_Valuta = 1001
        DCValute.Text = CaricaValore("valute", "descrizione", "id", C_Valuta)
        With DCValute
            .SelectionStart = 0
            .SelectionLength = Len(DCValute.Text)
        End With

    End Sub
    Private Sub DCValute_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCValute.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        If KeyAscii = 13 Then
            If Not (IsNt(C_Valuta)) Then

                DCValute.Text = CaricaValore("valute", "descrizione", "id", C_Valuta)
                Eurodepositi.Focus()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Fires on Click. When checked, it unchecks CheckBox2 and rebuilds the group list with
    ''' BudgetItem first; CheckBox2 does the reverse. Unchecking either box leaves both unchecked
    ''' and the list unchanged, and the next rebuild orders by Dettagli first.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckBox1.Click


        If eventSender.Checked Then

            CheckBox2.Checked = False
            Call CaricaDcBItem()

        End If

    End Sub
    Private Sub CheckBox2_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckBox2.Click

        If eventSender.Checked Then
            CheckBox1.Checked = False

            Call CaricaDcBItem()
        End If

    End Sub
    Private Sub CaricaDcBItem()

        ' C_Conto defaults to 0 so that the CaricaValore lookup below has a number to compare.
        If IsNt(C_Conto) Then C_Conto = 0
        sql = "SELECT  "
        sql = sql & vbCrLf & " IdGruppo, "
        If CheckBox1.Checked Then
            sql = sql & vbCrLf & " BudgetItem + ' ' + Dettagli as NomeConto "
        Else

            sql = sql & vbCrLf & " Dettagli + ' ' + BudgetItem as NomeConto "
        End If
        sql = sql & vbCrLf & " From GruppiCoge "
        sql = sql & vbCrLf & " Where  (idmacro=1)"
        ' Groups referenced by any tipoanagrafica row are left out, so only macro 1 groups without
        ' that link are offered.
        sql = sql & vbCrLf & " AND NOT EXISTS (SELECT idgruppo from tipoanagrafica where idgruppo = gruppicoge.idgruppo)"
        sql = sql & vbCrLf & " Order BY "
        sql = sql & vbCrLf & " NomeConto  "
        Call CaricaCB(DCBItem, sql, "NomeConto", "IdGruppo")
        ' The displayed text always puts BudgetItem first, whichever checkbox ordering the list
        ' uses.
        DCBItem.Text = CaricaValore("Gruppicoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_Conto)


    End Sub
    ''' <summary>
    ''' Lists the macro 3 accounts of the current project for the year of the date. An empty date
    ''' leaves Anno at 0, so only rows with anno 0 match.
    ''' </summary>
    Private Sub CaricaDcBItem1()
        On Error Resume Next
        If IsNt(C_ContoR) Then C_ContoR = 0
        Dim Anno As Integer
        If Not IsNt(DataCorrispettivo.Text) Then
            Anno = Year(DataCorrispettivo.Text)
        End If
        sql = "SELECT  "
        sql = sql & vbCrLf & " Idconto "
        sql = sql & vbCrLf & ", ContoReport + ' ' + NomeConto as NomeConto "


        sql = sql & vbCrLf & " From conti "
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " (idprogetto =  " & C_Progetto & " )"

        ' A date in year Y keeps only the accounts whose anno is Y, so changing the date's year
        ' changes the accounts offered.
        sql = sql & vbCrLf & " and  (anno = " & Anno & ")"
        sql = sql & vbCrLf & " and  (IdMacro = 3 )"
        sql = sql & vbCrLf & " ORDER BY ContoReport + ' ' + NomeConto"

        Call CaricaCB(DCBitem1, sql, "NomeConto", "idconto")
        On Error Resume Next
        ' The list above is always code first, so the text is too.
        DCBitem1.Text = CaricaValore("Conti", "Contoreport+' ' + Nomeconto as Dettagli", "idConto", C_ContoR)
    End Sub
    Private Sub DCBItem_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DCBItem.SelectionChangeCommitted
        If DCBItem.SelectedValue Is Nothing Then Exit Sub
        ' Choosing a group stores its id, redisplays its name with BudgetItem first and moves on
        ' to the project.
        C_Conto = DCBItem.SelectedValue
        DCBItem.Text = DCBItem.GetItemText(DCBItem.SelectedItem)
        If Not (IsNt(C_Conto)) Then
            DCBItem.Text = CaricaValore("Gruppicoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_Conto)
            DCProgetto.Focus()

        End If

    End Sub
    Private Sub DCBItem_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCBItem.Enter

        If IsNt(C_Conto) Then C_Conto = 0
        DCBItem.Text = CaricaValore("Gruppicoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_Conto)
        With DCBItem
            .SelectionStart = 0
            .SelectionLength = Len(DCBItem.Text)
        End With

    End Sub
    Private Sub DCBItem_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCBItem.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            If Not (IsNt(C_Conto)) Then
                DCBItem.Text = CaricaValore("Gruppicoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_Conto)
                DCProgetto.Focus()
            End If
        End If
    End Sub
    Private Sub DCBItem1_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DCBitem1.SelectionChangeCommitted
        If DCBitem1.SelectedValue Is Nothing Then Exit Sub
        ' A chosen account moves the focus on to the description.
        C_ContoR = DCBitem1.SelectedValue
        DCBitem1.Text = DCBitem1.GetItemText(DCBitem1.SelectedItem)
        If Not (IsNt(C_ContoR)) Then Descrizione.Focus()

    End Sub
    Private Sub DCBItem1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCBitem1.Enter
        If IsNt(C_ContoR) Then C_ContoR = 0
        ' This text puts the name before the report code, the opposite order from the list and
        ' from CaricaDcBItem1.
        DCBitem1.Text = CaricaValore("conti", "nomeconto + ' ' + contoreport", "idconto", C_ContoR)
        With DCBitem1
            .SelectionStart = 0
            .SelectionLength = Len(DCBitem1.Text)
        End With

    End Sub
    Private Sub DCBItem1_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCBitem1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            If Not IsNt(C_ContoR) Then Descrizione.Focus()
        End If
    End Sub
    Private Sub I_IvaCorrispettiviCor_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Clearing N_transizione stops the next form that is opened from reusing this transaction
        ' number. Back_Form is then called.
        On Error Resume Next
        N_transizione = 0
        Call Back_Form()
    End Sub
    Private Sub Ref_Nr_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Ref_Nr.Enter
        With Ref_Nr
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With
    End Sub
    Private Sub Ref_Nr_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Ref_Nr.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = System.Windows.Forms.Keys.Return Or KeyAscii = System.Windows.Forms.Keys.Tab Then
            ' The reference is cut to its first 50 characters when the user leaves the box with
            ' Enter or Tab.
            If Len(Ref_Nr.Text) > 50 Then Ref_Nr.Text = Mid(Ref_Nr.Text, 1, 50)
            DCValute.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub CaricaDcTraiva()
        ' With no treatment set, the list starts on Id_TraIvaStandard.
        If IsNt(C_traiva) Then C_traiva = Id_TraIvaStandard()
        sql = "SELECT *"
        sql = sql & vbCrLf & " From IvaTrattamento"
        ' Only treatments with IdNum above 1 whose code does not start with IV are listed.
        sql = sql & vbCrLf & " where IdNum > 1 and not sigla like 'IV%'"
        sql = sql & vbCrLf & " ORDER BY Sigla, IdNum, Articolo, Aliquota, Tipo, DetrazioneIva, QuotaDetrazione"
        Call CaricaCB(DCTraiva, sql, "Descrizione", "IdNum")
        On Error Resume Next
        DCTraiva.Text = CaricaValore("IvaTrattamento", "descrizione", "IdNum", C_traiva)

    End Sub
    Private Sub DCTraiva_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DCTraiva.SelectionChangeCommitted
        If DCTraiva.SelectedValue Is Nothing Then
            Exit Sub
        End If
        ' Choosing a treatment refreshes the rate and quota that Command2_Click uses to split the
        ' amount, then moves on to the save button.
        C_traiva = DCTraiva.SelectedValue
        DCTraiva.Text = DCTraiva.GetItemText(DCTraiva.SelectedItem)
        If Not (IsNt(C_traiva)) Then
            AlIva.Text = FormatNumber(F_AliquotaIva(C_traiva), 2)
            Quota.Text = FormatNumber(F_QuotaDetr(C_traiva), 2)
            Command2.Focus()
        End If
    End Sub
    Private Sub DCTraiva_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCTraiva.Enter
        ' Entering the combo with no treatment shows IdNum 2, not the Id_TraIvaStandard default
        ' used by the loader.
        If IsNt(C_traiva) Then C_traiva = 2
        DCTraiva.Text = CaricaValore("IvaTrattamento", "descrizione", "IdNum", C_traiva)
        With DCTraiva
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With

    End Sub
    Private Sub DCTraiva_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCTraiva.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        If KeyAscii = 13 Then
            If Not IsNt(C_traiva) Then
                ' Enter reapplies the current treatment: the name, rate and quota are shown again
                ' before moving on to save.
                DCTraiva.Text = CaricaValore("IvaTrattamento", "descrizione", "IdNum", C_traiva)
                AlIva.Text = FormatNumber(F_AliquotaIva(C_traiva), 2)
                Quota.Text = FormatNumber(F_QuotaDetr(C_traiva), 2)
                Command2.Focus()
            End If

        End If
    End Sub
    Private Sub DataCorrispettivo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataCorrispettivo.TextChanged

    End Sub

    Private Sub Registra()
        On Error GoTo ErroreRegistra
        ' An edit deletes every row of this transaction number and site before writing the three
        ' new rows, so saving again replaces the entry instead of adding to it. A failing step
        ' stops the save, undoes the delete and the rows written so far and sets Errore.
        cn.BeginTrans()
        cn.Execute("delete from partitadoppia where Numerotransazione  =" & N_transizione & " and idsede = " & Sede_Passaggio)
        ' This query only opens an updatable keyset on partitadoppia so that AddNew can be used.
        ' None of the rows it returns are read.
        rrcd1.Open("select * from partitadoppia where idtransazione =0", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' First row: the gross amount as a deposit on group C_Conto, with idconto 0, project 0 and
        ' TraIva 1.
        rrcd1.AddNew()

        With rrcd1
            .Fields("numerotransazione").Value() = N_transizione
            .Fields("idsede").Value() = Sede_Passaggio

            .Fields("idconto").Value() = 0
            .Fields("idGruppo").Value() = C_Conto

            .Fields("idContatto").Value() = 0
            .Fields("dataTransazione").Value() = DataCorrispettivo.Text
            .Fields("IdValuta").Value() = C_Valuta
            .Fields("Description").Value() = Trim(Microsoft.VisualBasic.Left(Descrizione.Text, 60))
            .Fields("Ref_Nr").Value() = Ref_Nr.Text

            .Fields("importodepositi").Value() = Eurodepositi.Text
            .Fields("importoprelievi").Value() = 0
            .Fields("eurodepositi").Value() = Eurodepositi.Text
            .Fields("europrelievi").Value() = 0
            .Fields("IdProgetto").Value() = 0

            .Fields("idprogetto").Value() = 0
            .Fields("Ref_Nr").Value() = Ref_Nr.Text
            .Fields("QuotaDeduzione").Value() = 0
            .Fields("Aliquota").Value() = 0
            .Fields("TraIva").Value() = 1
            .Fields("Spunta").Value() = 0
            .Fields("Correzione").Value() = 0
            .Fields("definito").Value() = 0
            .Fields("SezIva").Value() = C_Sezionale_Iva
            .Fields("NumeroFattura").Value() = C_fattura
            .Fields("tipoiva").Value() = "C"
            .Fields("DataFattura").Value() = DataCorrispettivo.Text
            .Fields("NumerofatturaAcquisto").Value() = C_fattura
            .Fields("TassoCambio").Value() = 1
            ' The four sign checks move a negative amount to the opposite column as a positive
            ' value. Deposits of -50 become 50 withdrawals and 0 deposits.
            If .Fields("europrelievi").Value() < 0 Then
                .Fields("eurodepositi").Value() = .Fields("europrelievi").Value() * -1
                .Fields("europrelievi").Value() = 0
            End If
            If .Fields("eurodepositi").Value() < 0 Then
                .Fields("europrelievi").Value() = .Fields("eurodepositi").Value() * -1
                .Fields("eurodepositi").Value() = 0
            End If
            If .Fields("importoprelievi").Value() < 0 Then
                .Fields("importodepositi").Value() = .Fields("importoprelievi").Value() * -1
                .Fields("importoprelievi").Value() = 0
            End If
            If .Fields("importodepositi").Value() < 0 Then
                .Fields("importoprelievi").Value() = .Fields("importodepositi").Value() * -1
                .Fields("importodepositi").Value() = 0
            End If
            ' For currency 1001 the import columns copy the euro columns after the signs have been
            ' fixed, so the two pairs match.
            If .Fields("IdValuta").Value() = 1001 Then
                .Fields("importodepositi").Value() = .Fields("eurodepositi").Value()
                .Fields("importoprelievi").Value() = .Fields("europrelievi").Value()
            End If
            ' Module and quadro come from the group. Quadro 3 or 5 takes macro and group data from
            ' the account and the area from C_Progetto; any other quadro takes them from the
            ' group, with area 0.
            .Fields("idModulo").Value() = F_IdModulo(.Fields("IdGruppo").Value)
            .Fields("idQuadro").Value() = F_IdQuadro(.Fields("IdGruppo").Value)

            If Not .Fields("idQuadro").Value() = 3 And Not .Fields("idQuadro").Value() = 5 Then
                .Fields("idMacro").Value = F_IdMacroP(.Fields("IdGruppo").Value)
                .Fields("idAreaBil").Value() = 0
                .Fields("idGruppi").Value() = F_IdGruppiP(.Fields("IdGruppo").Value)
            Else
                .Fields("idMacro").Value() = F_IdMacroC(.Fields("IdConto").Value)
                .Fields("idAreaBil").Value() = F_IdAreaBil(C_Progetto)
                .Fields("idGruppi").Value() = F_IdGruppiC(.Fields("IdConto").Value)
            End If
        End With

        With rrcd1
            .Update()
            ' Second row: the taxable amount as a withdrawal on account C_ContoR, with the project
            ' and the chosen treatment's rate and quota.
            .AddNew()
            .Fields("numerotransazione").Value() = N_transizione
            .Fields("idsede").Value() = Sede_Passaggio
            .Fields("idconto").Value() = C_ContoR
            ' The group for the account comes from Conto_Collegato, so the module and quadro of
            ' this row follow the account.
            .Fields("IdGruppo").Value = Conto_Collegato(.Fields("idconto").Value)

            .Fields("idContatto").Value() = 0
            .Fields("dataTransazione").Value() = DataCorrispettivo.Text
            .Fields("IdValuta").Value() = C_Valuta
            .Fields("Description").Value() = Trim(Microsoft.VisualBasic.Left(Descrizione.Text, 60))
            .Fields("Ref_Nr").Value() = Ref_Nr.Text
            .Fields("importodepositi").Value() = 0
            ' Imponibile comes from Command2_Click, so a negative gross amount turns into a
            ' positive deposit once the sign checks below run.
            .Fields("importoprelievi").Value() = Imponibile
            .Fields("eurodepositi").Value() = 0
            .Fields("europrelievi").Value() = Imponibile
            .Fields("IdProgetto").Value() = C_Progetto
            .Fields("Ref_Nr").Value() = Ref_Nr.Text
            .Fields("QuotaDeduzione").Value() = Quota.Text
            .Fields("Aliquota").Value() = AlIva.Text
            .Fields("TraIva").Value() = C_traiva
            .Fields("SezIva").Value() = C_Sezionale_Iva
            .Fields("NumeroFattura").Value() = C_fattura
            .Fields("tipoiva").Value() = "C"
            .Fields("DataFattura").Value() = DataCorrispettivo.Text
            .Fields("NumerofatturaAcquisto").Value() = C_fattura
            .Fields("TassoCambio").Value() = 1
            If .Fields("europrelievi").Value() < 0 Then
                .Fields("eurodepositi").Value() = .Fields("europrelievi").Value() * -1
                .Fields("europrelievi").Value() = 0
            End If
            If .Fields("eurodepositi").Value() < 0 Then
                .Fields("europrelievi").Value() = .Fields("eurodepositi").Value() * -1
                .Fields("eurodepositi").Value() = 0
            End If
            If .Fields("importoprelievi").Value() < 0 Then
                .Fields("importodepositi").Value() = .Fields("importoprelievi").Value() * -1
                .Fields("importoprelievi").Value() = 0
            End If
            If .Fields("importodepositi").Value() < 0 Then
                .Fields("importoprelievi").Value() = .Fields("importodepositi").Value() * -1
                .Fields("importodepositi").Value() = 0
            End If
            .Fields("Spunta").Value() = 0
            .Fields("Correzione").Value() = 0
            .Fields("definito").Value() = 0
            .Fields("idpagamento").Value() = 0

            .Fields("idModulo").Value() = F_IdModulo(.Fields("IdGruppo").Value)
            .Fields("idQuadro").Value() = F_IdQuadro(.Fields("IdGruppo").Value)
            'Il conto di trattamento iva non viene trattato in dare - avere 
            'ma viene trattato in storno. Esso va usato solo in abbinamento con un altro 
            'conto di costo poiche contiene la scheda interna di trattamento iva dell'operazione
            'un esempio probabile dell'uso del conto come avere potrebbe essere quello di
            'un trattamento iva per l'associazione di un conto di costo di datore di lavoro
            'con un conto di trattamento iva che copre all'istantae il debito iva e lo considera
            '100% detraibili. ma anche li esso non va messo in avere ma viene usato come
            'diminuente del conto iva 
            If Not .Fields("idQuadro").Value() = 3 And Not .Fields("idQuadro").Value() = 5 Then
                .Fields("idMacro").Value() = F_IdMacroP(.Fields("IdGruppo").Value)
                .Fields("idAreaBil").Value() = 0
                .Fields("idGruppi").Value() = F_IdGruppiP(.Fields("IdGruppo").Value)
            Else
                .Fields("idMacro").Value() = F_IdMacroC(.Fields("IdConto").Value)
                .Fields("idAreaBil").Value() = F_IdAreaBil(C_Progetto)
                .Fields("idGruppi").Value() = F_IdGruppiC(.Fields("IdConto").Value)
            End If
        End With

        ' This copy happens after the With block but before Update, so it still applies to the
        ' second row.
        If rrcd1.Fields("IdValuta").Value() = 1001 Then
            rrcd1.Fields("importodepositi").Value() = rrcd1.Fields("eurodepositi").Value()
            rrcd1.Fields("importoprelievi").Value() = rrcd1.Fields("europrelievi").Value()
        End If
        rrcd1.Update()

        ' Third row: the VAT as a withdrawal on the group F_GruppoIva("C"), with idconto 0 and
        ' project 0.
        rrcd1.AddNew()
        With rrcd1
            .Fields("numerotransazione").Value() = N_transizione
            .Fields("idsede").Value() = Sede_Passaggio
            .Fields("idGruppo").Value() = F_GruppoIva("C")
            .Fields("IdConto").Value() = 0
            .Fields("idContatto").Value() = 0
            .Fields("dataTransazione").Value() = DataCorrispettivo.Text
            .Fields("IdValuta").Value() = C_Valuta
            .Fields("Description").Value() = Trim(Microsoft.VisualBasic.Left(Descrizione.Text, 60))
            .Fields("Ref_Nr").Value() = Ref_Nr.Text
            .Fields("importodepositi").Value() = 0
            .Fields("importoprelievi").Value() = Iva
            .Fields("eurodepositi").Value() = 0
            .Fields("europrelievi").Value() = Iva
            .Fields("IdProgetto").Value() = 0
            .Fields("Ref_Nr").Value() = Ref_Nr.Text
            .Fields("QuotaDeduzione").Value() = Quota.Text
            .Fields("Aliquota").Value() = AlIva.Text
            ' The treatment stored on the VAT row is Tipo_Iva, not C_traiva.
            .Fields("TraIva").Value() = Tipo_Iva
            .Fields("SezIva").Value() = C_Sezionale_Iva
            .Fields("NumeroFattura").Value() = C_fattura
            .Fields("tipoiva").Value() = "C"
            .Fields("DataFattura").Value() = DataCorrispettivo.Text
            .Fields("NumerofatturaAcquisto").Value() = C_fattura
            .Fields("TassoCambio").Value() = 1
            If .Fields("europrelievi").Value() < 0 Then
                .Fields("eurodepositi").Value() = .Fields("europrelievi").Value() * -1
                .Fields("europrelievi").Value() = 0
            End If
            If .Fields("eurodepositi").Value() < 0 Then
                .Fields("europrelievi").Value() = .Fields("eurodepositi").Value() * -1
                .Fields("eurodepositi").Value() = 0
            End If
            If .Fields("importoprelievi").Value() < 0 Then
                .Fields("importodepositi").Value() = .Fields("importoprelievi").Value() * -1
                .Fields("importoprelievi").Value() = 0
            End If
            If .Fields("importodepositi").Value() < 0 Then
                .Fields("importoprelievi").Value() = .Fields("importodepositi").Value() * -1
                .Fields("importodepositi").Value() = 0
            End If
            .Fields("Spunta").Value() = 0
            .Fields("Correzione").Value() = 0
            .Fields("definito").Value() = 0
            .Fields("idModulo").Value() = F_IdModulo(.Fields("IdGruppo").Value)
            .Fields("idQuadro").Value() = F_IdQuadro(.Fields("IdGruppo").Value)

            If Not .Fields("idQuadro").Value() = 3 And Not .Fields("idQuadro").Value() = 5 Then
                .Fields("idMacro").Value = F_IdMacroP(.Fields("IdGruppo").Value)
                .Fields("idAreaBil").Value() = 0
                .Fields("idGruppi").Value() = F_IdGruppiP(.Fields("IdGruppo").Value)
            Else
                .Fields("idMacro").Value() = F_IdMacroC(.Fields("IdConto").Value)
                .Fields("idAreaBil").Value() = F_IdAreaBil(C_Progetto)
                .Fields("idGruppi").Value() = F_IdGruppiC(.Fields("IdConto").Value)
            End If
        End With
        If rrcd1.Fields("IdValuta").Value() = 1001 Then
            rrcd1.Fields("importodepositi").Value() = rrcd1.Fields("eurodepositi").Value()
            rrcd1.Fields("importoprelievi").Value() = rrcd1.Fields("europrelievi").Value()
        End If

        rrcd1.Update()
        ' The recordset is closed before the commit. With no error, the delete and all three rows
        ' are committed together.
        Call Close_rrcd()
        cn.CommitTrans()
        Exit Sub

ErroreRegistra:
        Errore = True
        ' Resetting the error state lets Resume Next cover the rollback and the close, so an error
        ' in either of them does not end this handler.
        On Error GoTo -1
        On Error Resume Next
        cn.RollbackTrans()
        Call Close_rrcd()
    End Sub
End Class
