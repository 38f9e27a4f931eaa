' Records a receipt from a private donor as a four-row double-entry posting in partitadoppia. The
' user picks a date, project, donor contact, revenue account, bank account and currency, then
' enters a gross amount (grossbirr) and a euro net amount (NetTransferred). Command1 checks these
' and calls Aggiorna_Lgg, which writes all four rows under one transaction number. The selection
' handlers store the chosen ids in form fields and move focus along a fixed order, and entering
' the net field recomputes it from a dated exchange-rate table. F4 in the contact combo passes
' control to the anagrafica form and sets Ripeti, so Activated reloads the contacts when the user
' returns.
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports ADODB
Friend Class IncassoDonorPrivato
    Inherits System.Windows.Forms.Form

    Dim Id_conto As Double
    ''' <summary>
    ''' Donor contact id chosen in DataCombo2; the first and fourth posting rows take their idGruppo
    ''' and IdConto from it.
    ''' </summary>
    Dim C_Contatto As Integer
    ''' <summary>
    ''' C_ProgettoRendiconto is the project id written as IdProgetto on every posted row; Command1
    ''' sets it back to 0 after each attempt.
    ''' </summary>
    Dim C_Progetto, C_ProgettoRendiconto As Double
    Dim C_idgruppo1, C_idgruppo2, C_idgruppo3 As Double
    Dim Cassa, Banca, CassaLoco, BancaLoco As Double
    Dim C_ContoTransfers As Double
    Dim C_ContoInvio As Double
    ''' <summary>
    ''' Bank account id from DCBItem2, used for the second posting row.
    ''' </summary>
    Dim C_contobanca As Double
    Dim C_ContoDebito As Double
    ''' <summary>
    ''' Currency id from DataCombo3; the value 1001 changes both the focus order and how the importo
    ''' columns are filled.
    ''' </summary>
    Dim C_Valuta_2 As Double
    ''' <summary>
    ''' Val_Data and valida are passed to Formatta_data, which leaves the normalized date text in
    ''' Val_Data and its validity in valida.
    ''' </summary>
    Dim valida As Boolean

    Dim Val_Data As String
    ''' <summary>
    ''' Revenue account id from DcBitem1, used for the third posting row.
    ''' </summary>
    Dim C_contoRicavo As Double
    ''' <summary>
    ''' Last gross/net ratio shown in ExchangeRate.
    ''' </summary>
    Dim xRate As Decimal
    ''' <summary>
    ''' Transaction number shared by the four rows of one posting.
    ''' </summary>
    Dim iii As Double
    ''' <summary>
    ''' Appends four rows that share the date, Description, Ref_Nr, project, currency and number
    ''' iii. The rows are: the contact's linked account on the prelievi side, bank account
    ''' C_contobanca on the depositi side, revenue account C_contoRicavo on the prelievi side, and
    ''' the contact's linked account again on the depositi side. Example: gross 1000 and net 39.22
    ''' in a currency other than 1001 put 1000 in the importo column and 39.22 in the euro column on
    ''' each row.
    ''' </summary>
    Private Sub Aggiorna_Lgg()
        ' Outside the short Resume Next sections, a failing assignment or Update stops the posting
        ' and shows the error, and the record number message does not appear.
        On Error GoTo ERR1

        If ControllaDate(Iddate.Text) = False Then
            MsgBox(S_WrongDate, MsgBoxStyle.Critical)
            Iddate.Focus()
            Exit Sub
        End If

        ' The recordset is opened only to append rows with AddNew; a keyset cursor with
        ' pessimistic locking lets each Update write its row.
        TblOutput = "select * from partitadoppia where idtransazione =0"
        rrcd4.Open(TblOutput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        ' Whatever value iii holds after this call is stamped as numerotransazione on all four
        ' rows and shown in the closing message.
        AggiornaProgressivoPrimaNota(iii)
        rrcd4.AddNew()
        rrcd4.Fields("idprogetto").Value = 101
        rrcd4.Fields("DataTransazione").Value = Iddate.Text
        rrcd4.Fields("Description").Value = Description.Text
        rrcd4.Fields("Ref_Nr").Value = Ref_Nr.Text

        rrcd4.Fields("idContatto").Value = C_Contatto

        ' The group comes from IdGruppoRiLeggi for the contact, and the account from
        ' Conto_Collegato for that group; the fourth row repeats this lookup, so both contact rows
        ' use the same account.
        rrcd4.Fields("idGruppo").Value = IdGruppoRiLeggi(rrcd4.Fields("idContatto").Value)
        rrcd4.Fields("IdConto").Value = Conto_Collegato(rrcd4.Fields("idGruppo").Value)
        rrcd4.Fields("DataReport").Value = Iddate.Text
        rrcd4.Fields("importodepositi").Value = 0
        ' For currency id 1001 the importo columns start at zero and are filled from the euro
        ' columns below; for any other id the gross text goes into importoprelievi and the net
        ' text into europrelievi.
        If C_Valuta_2 <> 1001 Then
            rrcd4.Fields("importoprelievi").Value = grossbirr.Text
        Else
            rrcd4.Fields("importoprelievi").Value = 0
        End If
        rrcd4.Fields("eurodepositi").Value = 0
        rrcd4.Fields("europrelievi").Value = NetTransferred.Text

        rrcd4.Fields("IdValuta").Value = C_Valuta_2
        rrcd4.Fields("definito").Value = True
        rrcd4.Fields("idsede").Value = Id_sedeglobale
        rrcd4.Fields("numerotransazione").Value = iii
        rrcd4.Fields("IdProgetto").Value = C_ProgettoRendiconto

        ' Resume Next lets the row still be saved if the DValuta/AValuta assignments or the copies
        ' below fail, for example on a Null amount; the catch-all handler comes back just before
        ' Update.
        On Error Resume Next
        rrcd4.Fields("DValuta").Value = 0
        rrcd4.Fields("AValuta").Value = 0

        ' With id 1001 the euro amounts are copied into the importo columns, so both column pairs
        ' carry the same figure: a net of 500 gives importoprelievi 500 and europrelievi 500.
        If rrcd4.Fields("IdValuta").Value = 1001 Then
            rrcd4.Fields("importodepositi").Value = rrcd4.Fields("eurodepositi").Value
            rrcd4.Fields("importoprelievi").Value = rrcd4.Fields("europrelievi").Value
        End If

        ' Multiplying by zero writes 0 into DValuta and AValuta whatever the amount is.
        rrcd4.Fields("DValuta").Value = rrcd4.Fields("importodepositi").Value * 0
        rrcd4.Fields("AValuta").Value = rrcd4.Fields("importoprelievi").Value * 0
        On Error GoTo ERR1
        rrcd4.Update()

        rrcd4.AddNew()

        rrcd4.Fields("idprogetto").Value = 101
        rrcd4.Fields("DataTransazione").Value = Iddate.Text
        rrcd4.Fields("Description").Value = Description.Text
        rrcd4.Fields("Ref_Nr").Value = Ref_Nr.Text

        ' Second row: the selected bank account takes the amounts on the depositi side, mirroring
        ' the first row.
        rrcd4.Fields("idconto").Value = C_contobanca
        rrcd4.Fields("DataReport").Value = Iddate.Text
        rrcd4.Fields("IdValuta").Value = C_Valuta_2
        rrcd4.Fields("definito").Value = True
        If C_Valuta_2 <> 1001 Then
            rrcd4.Fields("importodepositi").Value = grossbirr.Text
        Else
            rrcd4.Fields("importodepositi").Value = 0
        End If
        rrcd4.Fields("importoprelievi").Value = 0
        rrcd4.Fields("eurodepositi").Value = NetTransferred.Text
        rrcd4.Fields("europrelievi").Value = 0
        rrcd4.Fields("idsede").Value = Id_sedeglobale
        rrcd4.Fields("numerotransazione").Value = iii
        rrcd4.Fields("IdProgetto").Value = C_ProgettoRendiconto

        On Error Resume Next
        If rrcd4.Fields("IdValuta").Value = 1001 Then
            rrcd4.Fields("importodepositi").Value = rrcd4.Fields("eurodepositi").Value
            rrcd4.Fields("importoprelievi").Value = rrcd4.Fields("europrelievi").Value
        End If

        rrcd4.Fields("DValuta").Value = rrcd4.Fields("importodepositi").Value * 0
        rrcd4.Fields("AValuta").Value = rrcd4.Fields("importoprelievi").Value * 0
        On Error GoTo ERR1
        rrcd4.Update()

        rrcd4.AddNew()

        rrcd4.Fields("idprogetto").Value = 101
        rrcd4.Fields("DataTransazione").Value = Iddate.Text
        rrcd4.Fields("Description").Value = Description.Text
        rrcd4.Fields("Ref_Nr").Value = Ref_Nr.Text
        rrcd4.Fields("DataReport").Value = Iddate.Text

        ' Third row: the revenue account takes the amounts on the prelievi side; no contact or
        ' group is set on this row.
        rrcd4.Fields("idconto").Value = C_contoRicavo
        rrcd4.Fields("importodepositi").Value = 0
        If C_Valuta_2 <> 1001 Then
            rrcd4.Fields("importoprelievi").Value = grossbirr.Text
        Else
            rrcd4.Fields("importoprelievi").Value = 0
        End If
        rrcd4.Fields("eurodepositi").Value = 0
        rrcd4.Fields("europrelievi").Value = NetTransferred.Text
        rrcd4.Fields("IdValuta").Value = C_Valuta_2
        rrcd4.Fields("definito").Value = True
        rrcd4.Fields("idsede").Value = Id_sedeglobale
        rrcd4.Fields("numerotransazione").Value = iii
        rrcd4.Fields("IdProgetto").Value = C_ProgettoRendiconto

        On Error Resume Next
        If rrcd4.Fields("IdValuta").Value = 1001 Then
            rrcd4.Fields("importodepositi").Value = rrcd4.Fields("eurodepositi").Value
            rrcd4.Fields("importoprelievi").Value = rrcd4.Fields("europrelievi").Value
        End If

        rrcd4.Fields("DValuta").Value = rrcd4.Fields("importodepositi").Value * 0
        rrcd4.Fields("AValuta").Value = rrcd4.Fields("importoprelievi").Value * 0
        On Error GoTo ERR1
        rrcd4.Update()


        rrcd4.AddNew()

        rrcd4.Fields("idprogetto").Value = 101
        rrcd4.Fields("DataTransazione").Value = Iddate.Text
        rrcd4.Fields("Description").Value = Description.Text
        rrcd4.Fields("Ref_Nr").Value = Ref_Nr.Text

        ' Fourth row: the contact's linked account again, now on the depositi side, offsetting the
        ' first row; unlike the other rows it leaves DValuta and AValuta unset.
        rrcd4.Fields("idContatto").Value = C_Contatto
        rrcd4.Fields("idGruppo").Value = IdGruppoRiLeggi(rrcd4.Fields("idContatto").Value)

        rrcd4.Fields("IdConto").Value = Conto_Collegato(rrcd4.Fields("idGruppo").Value)

        rrcd4.Fields("DataReport").Value = Iddate.Text
        rrcd4.Fields("IdValuta").Value = C_Valuta_2
        rrcd4.Fields("definito").Value = True
        If C_Valuta_2 <> 1001 Then
            rrcd4.Fields("importodepositi").Value = grossbirr.Text
        Else
            rrcd4.Fields("importodepositi").Value = 0
        End If
        rrcd4.Fields("importoprelievi").Value = 0
        rrcd4.Fields("eurodepositi").Value = NetTransferred.Text
        rrcd4.Fields("europrelievi").Value = 0
        rrcd4.Fields("idsede").Value = Id_sedeglobale
        rrcd4.Fields("numerotransazione").Value = iii
        rrcd4.Fields("IdProgetto").Value = C_ProgettoRendiconto

        On Error Resume Next
        If rrcd4.Fields("IdValuta").Value = 1001 Then
            rrcd4.Fields("importodepositi").Value = rrcd4.Fields("eurodepositi").Value
            rrcd4.Fields("importoprelievi").Value = rrcd4.Fields("europrelievi").Value
        End If

        On Error GoTo ERR1
        rrcd4.Update()

        ' The record number message appears only after all four Updates have succeeded.
        rrcd4.Close()

        MsgBox(S_InfoRcdNr & iii)
Uscita:
        Close_rrcd()
        Exit Sub
ERR1:
        MsgBox(Err.Description)
        ' A row started with AddNew but not yet saved is dropped. Rows already passed to Update
        ' stay written, since nothing here wraps the four rows in a transaction.
        If rrcd4.State = ObjectStateEnum.adStateOpen AndAlso rrcd4.EditMode <> EditModeEnum.adEditNone Then rrcd4.CancelUpdate()
        Resume Uscita
    End Sub

    ''' <summary>
    ''' Stores the chosen project id, enables Frame4 and reloads both account lists, which also
    ''' shows again any bank or revenue account already chosen.
    ''' </summary>
    Private Sub DcProgetto_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DcProgetto.SelectionChangeCommitted
        If DcProgetto.SelectedValue Is Nothing Then
            Exit Sub
        End If

        C_ProgettoRendiconto = DcProgetto.SelectedValue
        DcProgetto.Text = DcProgetto.SelectedItem.ToString

        Frame4.Enabled = True
        DataCombo2.Focus()

        Carica_Conti()
    End Sub

    ''' <summary>
    ''' Entering the project combo acts as a gate on the date. An unparseable date sends focus back.
    ''' A date that Formatta_data normalizes is written back and must pass DataDefinitivaLeggi,
    ''' otherwise a warning is shown and the date field takes focus again.
    ''' </summary>
    Private Sub DcProgetto_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DcProgetto.Enter
        If Not IsDate(Iddate.Text) Then
            Iddate.Focus()
        Else
            Val_Data = Iddate.Text
            Formatta_data(Val_Data, valida)
            If valida = False And Not IsNt(Val_Data) Then
                With Iddate
                    .SelectionStart = 0
                    .SelectionLength = Len(.Text)
                End With
                Iddate.Focus()
            Else
                If valida Then
                    Iddate.Text = Val_Data
                    If DataDefinitivaLeggi(CDate(Iddate.Text)) Then
                    Else
                        MsgBox(S_WrongDate, MsgBoxStyle.Exclamation)
                        Iddate.Focus()
                        Exit Sub
                    End If
                    DcProgetto.Focus()
                End If
            End If

            With DcProgetto
                .SelectionStart = 0
                .SelectionLength = Len(.Text)
            End With
        End If
    End Sub
    Private Sub DcProgetto_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DcProgetto.KeyPress
        If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
            Frame4.Enabled = True
            DataCombo2.Focus()
        End If
    End Sub
    Private Sub DcProgetto_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DcProgetto.KeyUp
        ' Key modifiers sit above bit 16 of KeyData, so dividing by &H10000 leaves only the
        ' Shift/Control/Alt flags; zero means F8 was pressed on its own.
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = System.Windows.Forms.Keys.F8 And Shift = 0 Then
            ' F8 narrows the list to open projects whose titolobreve contains the typed text,
            ' passed through Controlla_Likestringa before it goes into the LIKE pattern. The combo
            ' text is then reset to the stored project's title, so filtering does not change the
            ' selection.
            sql = "Select id,titolobreve from progetti "
            Select Case InStr(1, sql, "where", CompareMethod.Text)
                Case 0
                    sql = sql & vbCrLf & " where "
                Case Else
                    sql = sql & vbCrLf & " and "
            End Select
            sql = sql & vbCrLf & " titolobreve like '%" & Controlla_Likestringa(DcProgetto.Text) & "%' "
            sql = sql & vbCrLf & "   and (chiuso=0 or chiuso is null ) order by titolobreve"
            CaricaCB(DcProgetto, sql, "TitoloBreve", "id")
            On Error Resume Next
            DcProgetto.Text = CaricaValore("progetti", "titolobreve", "id", C_ProgettoRendiconto)
            With DcProgetto
                .SelectionStart = 0
                .SelectionLength = Len(.Text)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Stores the bank account and, through Conto_Collegato, its linked group in C_idgruppo2, then
    ''' moves on to the description.
    ''' </summary>
    Private Sub DCBItem2_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DCBItem2.SelectionChangeCommitted

        If DCBItem2.SelectedValue Is Nothing Then
            Exit Sub
        End If
        C_contobanca = DCBItem2.SelectedValue
        DCBItem2.Text = DCBItem2.SelectedItem.ToString

        C_idgruppo2 = Conto_Collegato(C_contobanca)
        Description.Focus()


    End Sub

    Private Sub DCBItem2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCBItem2.Enter
        With DCBItem2
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With
    End Sub
    ''' <summary>
    ''' Enter or Tab moves on only once a bank account id is stored.
    ''' </summary>
    Private Sub DCBItem2_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCBItem2.KeyPress
        If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
            If IsNt(C_contobanca) Then Exit Sub
            Description.Focus()
        End If
    End Sub
    ''' <summary>
    ''' The committed selection is what ends up in C_contoRicavo and is used for the third posting
    ''' row.
    ''' </summary>
    Private Sub DCBItem1_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DcBitem1.SelectionChangeCommitted
        If DcBitem1.SelectedValue Is Nothing Then
            Exit Sub
        End If
        If IsNt(C_contoRicavo) Then
            C_contoRicavo = F_GruppoProventiDonazioni()
            DcBitem1.Text = CaricaValore("Conti", "nomeconto", "idconto", C_contoRicavo)
        End If
        C_contoRicavo = DcBitem1.SelectedValue
        DcBitem1.Text = DcBitem1.SelectedItem.ToString
        DCBItem2.Focus()
    End Sub

    Private Sub DCBItem1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DcBitem1.Enter
        With DcBitem1
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With
    End Sub
    Private Sub DCBItem1_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DcBitem1.KeyPress
        If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
            If IsNt(C_contoRicavo) Then Exit Sub
            DCBItem2.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Checks the inputs in the order the form presents them; each failing check focuses the first
    ''' missing or invalid field and stops, and only when all pass does Aggiorna_Lgg post. A
    ''' non-numeric gross amount is refused only for currency ids above 1001, since posting ignores
    ''' grossbirr for id 1001.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click

        If Not IsDate(Iddate.Text) Then
            Iddate.Focus()
            Exit Sub
        End If
        If IsNt(C_ProgettoRendiconto) Then
            DcProgetto.Focus()
            Exit Sub
        End If



        If IsNt(Description.Text) Then
            Description.Focus()
            Exit Sub
        End If


        If ControllaDate(Iddate.Text) = False Then
            MsgBox(S_WrongDate, MsgBoxStyle.Critical)
            Iddate.Focus()
            Exit Sub
        End If


        If Not IsNumeric(NetTransferred.Text) Then
            MsgBox(S_WrongData)
            NetTransferred.Focus()
            Exit Sub
        End If

        If IsNt(C_Valuta_2) Then
            MsgBox(S_WrongData)
            DataCombo3.Focus()
            Exit Sub
        End If

        If Not IsNumeric(grossbirr.Text) And C_Valuta_2 > 1001 Then
            MsgBox(S_WrongData)
            grossbirr.Focus()
            Exit Sub
        End If


        If IsNt(C_contoRicavo) Then
            DcBitem1.Focus()
            Exit Sub
        End If

        If IsNt(C_contobanca) Then
            DCBItem2.Focus()
            Exit Sub
        End If

        If IsNt(C_Valuta_2) Then
            DataCombo3.Focus()
            Exit Sub
        End If
        If IsNt(NetTransferred.Text) Then
            NetTransferred.Focus()
            Exit Sub
        End If

        If IsNt(C_Contatto) Then
            DataCombo2.Focus()
            Exit Sub
        End If

        ' Aggiorna_Lgg handles its own errors and returns normally, so the cursor reset and field
        ' reset below run whether or not the posting succeeded.
        Cursor = System.Windows.Forms.Cursors.AppStarting

        Aggiorna_Lgg()
        Id_Transferhq = 0
        Cursor = System.Windows.Forms.Cursors.Default
Uscita:
        ' After each attempt the bank text, project id and both amounts are reset. The next
        ' receipt therefore needs a new project and new amounts, while C_contobanca, the contact,
        ' the revenue account and the currency keep their stored ids.
        DCBItem2.Text = "Seleziona"
        C_ProgettoRendiconto = 0
        grossbirr.Text = "0,00"
        NetTransferred.Text = "0,00"
        Exit Sub
ERR1:
        MsgBox(Err.Description)
        Resume Uscita
    End Sub

    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Close()
    End Sub

    ''' <summary>
    ''' F4 (key value 115) clears the contact, sets Ripeti and opens the anagrafica form with the
    ''' typed name filled in, then hides this form; the Activated handler reloads the contact list
    ''' when the form comes back.
    ''' </summary>
    Private Sub DataCombo2_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataCombo2.KeyUp
        If e.KeyValue = 115 Then
            On Error Resume Next
            C_Contatto = 0

            Ripeti = True

            Id_Fornitore = 0
            LoadForm("anagrafica", True)
            Cursor = System.Windows.Forms.Cursors.Default

            Anagrafica.Nomesocietà.Text = DataCombo2.Text
            Me.Hide()
            Exit Sub
        Else
        End If
    End Sub

    Private Sub DataCombo2_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataCombo2.SelectionChangeCommitted
        If DataCombo2.SelectedValue Is Nothing Then
            Exit Sub
        End If

        ' The contact id stored here drives the group and account lookups on the first and fourth
        ' posting rows.
        C_Contatto = DataCombo2.SelectedValue
        DataCombo2.Text = DataCombo2.SelectedItem.ToString
        DcBitem1.Focus()
    End Sub

    Private Sub DataCombo2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataCombo2.Enter
        DataCombo2.SelectionStart = 0
        DataCombo2.SelectionLength = Len(DataCombo2.Text)
    End Sub

    Private Sub DataCombo3_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataCombo3.SelectionChangeCommitted
        If DataCombo3.SelectedValue Is Nothing Then
            Exit Sub
        End If

        C_Valuta_2 = DataCombo3.SelectedValue
        DataCombo3.Text = DataCombo3.SelectedItem.ToString
        ' Currency id 1001 skips the gross field and goes straight to the net amount, matching
        ' Aggiorna_Lgg, which fills the importo columns from the euro columns for that id.
        If C_Valuta_2 = 1001 Then
            NetTransferred.Focus()
        Else
            grossbirr.Focus()
        End If

    End Sub

    Private Sub DataCombo3_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataCombo3.Enter
        With DataCombo3
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With
    End Sub
    Private Sub DataCombo3_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataCombo3.KeyPress
        If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
            If C_Valuta_2 = 1001 Then
                NetTransferred.Focus()
            Else
                grossbirr.Focus()
            End If
        End If
    End Sub
    Private Sub DataCombo3_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataCombo3.Leave

    End Sub
    Private Sub Description_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Description.Enter
        With Description
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With
    End Sub
    Private Sub Description_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Description.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            DataCombo3.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Runs on every activation, but reloads the contacts with idtipoanagrafica 8 only when Ripeti
    ''' has been set, for example by F4 in DataCombo2, and clears the flag so the reload happens
    ''' once.
    ''' </summary>
    Private Sub IncassoDonorPrivato_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If Not Ripeti Then Exit Sub
        Ripeti = False
        CaricaCB(DataCombo2, "SELECT  IdContatto, NomeSocietà From contatti where idtipoanagrafica = 8  ORDER BY NomeSocietà", "nomesocietà", "idcontatto")
    End Sub

    ''' <summary>
    ''' Every step runs under Resume Next, so a failing query leaves its combo or field as it was
    ''' and loading carries on; Frame4 stays disabled until a project is chosen.
    ''' </summary>
    Private Sub IncassoDonorPrivato_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        On Error Resume Next
        If UsaSedeAmm() Then
            ComboSedeAmm.Visible = True
            Label24.Visible = True
        Else
            ComboSedeAmm.Visible = False
            Label24.Visible = False
        End If



        CaricaCB(DataCombo2, "SELECT  IdContatto, NomeSocietà From contatti where idtipoanagrafica = 8  ORDER BY NomeSocietà", "nomesocietà", "idcontatto")

        On Error Resume Next

        Carica_Conti()

        ' C_ContoInvio is read from row id 1 of TabellaContiUtiliTransfersHq and keeps its
        ' previous value if that row is absent.
        rrcd0.Open("SELECT  idconto, IdGruppo From TabellaContiUtiliTransfersHq where id = 1 ", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rrcd0.EOF Then
            rrcd0.MoveFirst()
            C_ContoInvio = rrcd0.Fields("idconto").Value
        End If
        rrcd0.Close()

        CaricaCB(DcProgetto, "SELECT ID,titolobreve, Description, Type, Number From progetti  where chiuso=0 or chiuso is null  ORDER BY Titolobreve", "TitoloBreve", "id")

        On Error Resume Next
        TblInput = "SELECT Valute.Id, Valute.Descrizione From Valute "
        TblInput = TblInput & " ORDER BY Valute.Descrizione"
        CaricaCB(DataCombo3, TblInput, "descrizione", "id")

        On Error Resume Next
        C_ProgettoRendiconto = 0
        C_Progetto = 0
        C_idgruppo1 = 0
        C_idgruppo2 = 0
        C_Progetto = 0
        C_contobanca = 0
        Frame4.Enabled = False


    End Sub

    Private Sub IncassoDonorPrivato_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        Back_Form()
    End Sub

    Private Sub Grossbirr_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles grossbirr.Enter
        With grossbirr
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With
    End Sub
    ''' <summary>
    ''' Enter or Tab accepts a non-zero number, normalizes a copy with ControllaVirgola and shows it
    ''' with two decimals before moving to the net amount; zero or non-numeric text keeps focus
    ''' here.
    ''' </summary>
    Private Sub Grossbirr_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles grossbirr.KeyPress
        Dim ImportoConVirgola As String
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            If IsNumeric(grossbirr.Text) = True Then
                If CDbl(grossbirr.Text) = 0 Then
                    grossbirr.Focus()
                Else
                    ImportoConVirgola = grossbirr.Text
                    ControllaVirgola(ImportoConVirgola)
                    grossbirr.Text = FormatNumber(ImportoConVirgola, 2)
                    NetTransferred.Focus()
                End If
            Else
                With grossbirr
                    .SelectionStart = 0
                    .SelectionLength = Len(.Text)
                End With
                grossbirr.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Leaving the gross field normalizes both amount fields, so later numeric code finds a number:
    ''' non-numeric gross text becomes 0,00, a valid amount is reformatted to two decimals, and
    ''' non-numeric net text becomes 0,00.
    ''' </summary>
    Private Sub Grossbirr_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles grossbirr.Leave

        If Not IsNumeric(grossbirr.Text) Then

            grossbirr.Text = "0,00"
        Else

            grossbirr.Text = FormatNumber(grossbirr.Text, 2)
        End If
        If Not IsNumeric(NetTransferred.Text) Then
            NetTransferred.Text = "0,00"
        End If
    End Sub

    Private Sub Iddate_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Iddate.Enter
        ' An empty date defaults to today so the user can accept it with one key.
        If IsNt(Iddate.Text) Then Iddate.Text = Today()
        With Iddate
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With

    End Sub

    ''' <summary>
    ''' Enter or Tab with a valid date writes Formatta_data's normalized text back and moves to
    ''' Ref_Nr; an invalid non-empty date is selected for retyping, and an empty one lets the key
    ''' through unchanged.
    ''' </summary>
    Private Sub Iddate_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Iddate.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            If IsNt(Iddate.Text) Then GoTo EventExitSub
            Val_Data = Iddate.Text
            Formatta_data(Val_Data, valida)
            If valida = False And Not IsNt(Val_Data) Then
                With Iddate
                    .SelectionStart = 0
                    .SelectionLength = Len(.Text)
                End With
                Iddate.Focus()
            Else
                If valida Then
                    Iddate.Text = Val_Data
                    Ref_Nr.Focus()
                End If
            End If
        End If
EventExitSub:
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Each entry into the net field replaces its text with Cambio's conversion of the gross
    ''' amount, so a hand-typed net is overwritten when the user comes back to the field. When
    ''' Cambio returns 0 the field shows 0,00, and if Cambio raises an error, Resume Next keeps the
    ''' previous text.
    ''' </summary>
    Private Sub NetTransferred_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles NetTransferred.Enter
        If Not IsNumeric(grossbirr.Text) Then
            grossbirr.Text = "0,00"
        End If
        If IsNt(NetTransferred.Text) Then
            NetTransferred.Text = "0,00"
        End If
        With NetTransferred
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With
        On Error Resume Next
        NetTransferred.Text = FormatNumber(Cambio(), 2)
        With NetTransferred
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With
    End Sub

    ''' <summary>
    ''' Converts grossbirr into the net amount using the rate valid on Iddate. It returns 0 when the
    ''' date or currency is missing, when the currency text is exactly "euro", or when no rate row
    ''' is found.
    ''' </summary>
    Private Function Cambio() As Decimal
        Dim myDate As Date

        Dim XTasso As Decimal
        Cambio = 0
        If Not IsDate(Iddate.Text) Or IsNt(Iddate.Text) Then Exit Function
        If IsNt(DataCombo3.Text) Then Exit Function

        If DataCombo3.Text Like "euro" Then Exit Function
        ' F_UsaUic chooses which rate table is read. Only rows whose inizio–fine range includes
        ' the date are kept, sorted by latest inizio first, so the first row is the most recent
        ' period that covers the date.
        myDate = DateSerial(Year(Iddate.Text), Month(Iddate.Text), DateAndTime.Day(Iddate.Text))
        sql = "select * from "
        If F_UsaUic() Then
            sql = sql & vbCrLf & " CambiUIC  "
        Else
            sql = sql & vbCrLf & " CambiInfoEuro  "
        End If
        sql = sql & vbCrLf & " where ("
        sql = sql & vbCrLf & " (inizio <" & StringaData(myDate)
        sql = sql & vbCrLf & " or inizio = " & StringaData(myDate) & ")"
        sql = sql & vbCrLf & " and  "
        sql = sql & vbCrLf & " (fine >" & StringaData(myDate)
        sql = sql & vbCrLf & " or fine = " & StringaData(myDate) & ")"
        sql = sql & vbCrLf & ") AND "
        sql = sql & vbCrLf & " ("
        ' The currency is matched by the combo's displayed text against isoValuta, with quotes
        ' doubled for the SQL literal.
        sql = sql & vbCrLf & " isoValuta = '" & Replace(DataCombo3.Text, "'", "''")
        sql = sql & "' )"
        sql = sql & vbCrLf & " ORDER BY Inizio desc"
        rrcd30.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        On Error Resume Next
        If rrcd30.EOF Or rrcd30.BOF Then
            Cambio = 0
        Else
            If Not IsNt(rrcd30.Fields("Tasso").Value) Then
                ' The rate is scaled by 1,000,000 and rounded to a whole number, and the division
                ' below multiplies back by the same factor. Example: Tasso 25.5 gives XTasso
                ' 25500000, and a gross of 1000 gives 1000 / 25500000 * 1000000 = 39.2157, rounded
                ' to 39.22.
                XTasso = Round((rrcd30.Fields("Tasso").Value * 1000000), 0)
            End If
            If IsNt(XTasso) Then

                MsgBox(S_WarnRateMissing)
                Cambio = 0
            Else
                Cambio = Round(((grossbirr.Text + 0) / XTasso) * 1000000, 2)
            End If
        End If
        rrcd30.Close()

    End Function
    ''' <summary>
    ''' Enter or Tab formats a numeric net amount, then enables and focuses Command1; non-numeric
    ''' text becomes 0,00. For currency ids above 1001 with a non-zero net, ExchangeRate shows
    ''' gross/net to six decimals, for example 1000 / 39.22 = 25.497195; for other ids the gross
    ''' field is cleared and the rate is shown as 1.
    ''' </summary>
    Private Sub NetTransferred_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles NetTransferred.KeyPress
        Dim ImportoConVirgola As String
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            If IsNumeric(NetTransferred.Text) Then
                ImportoConVirgola = NetTransferred.Text
                ControllaVirgola(ImportoConVirgola)
                NetTransferred.Text = FormatNumber(ImportoConVirgola, 2)
                Command1.Enabled = True
                Command1.Focus()
            Else
                NetTransferred.Text = FormatNumber(0, 2)
            End If

            If Not IsNt(NetTransferred.Text) And C_Valuta_2 > 1001 Then
                If CDbl(NetTransferred.Text) <> 0 Then
                    xRate = Round(grossbirr.Text / NetTransferred.Text, 6)
                    ExchangeRate.Text = FormatNumber(xRate, 6)
                End If
            Else
                grossbirr.Text = "0,00"
                ExchangeRate.Text = FormatNumber(1, 6)
            End If

        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the project text, both account lists and the currency list, so the combos show the
    ''' names for the stored C_ProgettoRendiconto and C_Valuta_2.
    ''' </summary>
    Private Sub Visualizza_G()
        Cursor = System.Windows.Forms.Cursors.AppStarting

        DcProgetto.Text = CaricaValore("progetti", "titolobreve", "id", C_ProgettoRendiconto)

        Carica_Conti()

        CaricaCB(DataCombo3, StrCaricaValute, "descrizione", "id")

        On Error Resume Next
        DataCombo3.Text = CaricaValore("valute", "descrizione", "id", C_Valuta_2)

        Cursor = System.Windows.Forms.Cursors.Default

    End Sub
    ''' <summary>
    ''' Fills the bank combo DCBItem2 with accounts matching StringaFinCash, and the revenue combo
    ''' DcBitem1 with IdMacro 1 accounts in groups A.1.2, A.1.3 and A.1.5; both lists leave out
    ''' contoreport codes ending in .0 or .00. The shared sql and Stringa variables are overwritten
    ''' on every call.
    ''' </summary>
    Private Sub Carica_Conti()

        Stringa = " and not (contoreport Like '%.0') " & _
            " and not (contoreport Like '%.00')"

        sql = "select "
        sql = sql & vbCrLf & " conti.IdConto, "
        sql = sql & vbCrLf & " conti.NomeConto + ' ' + conti.contoreport as nomeconto"

        sql = sql & vbCrLf & " from conti "
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & "( "
        sql = sql & StringaFinCash()

        sql = sql & vbCrLf & ")  " & Stringa
        sql = sql & vbCrLf & " ORDER BY  conti.NomeConto + ' ' + conti.contoreport "

        CaricaCB(DCBItem2, sql, "nomeconto", "idconto")

        sql = "select "
        sql = sql & vbCrLf & " IdConto, "
        sql = sql & vbCrLf & " conti.NomeConto + ' ' + conti.contoreport as NomeConto,"
        sql = sql & vbCrLf & " IdProgetto,"
        sql = sql & vbCrLf & " idGruppo,"
        sql = sql & vbCrLf & " conti.IDTipoConto, "
        sql = sql & vbCrLf & " conti.IdMacro,  "
        sql = sql & vbCrLf & " gruppicoge.budgetitem"
        sql = sql & vbCrLf & " from conti "
        sql = sql & vbCrLf & " inner join  gruppicoge on conti.idGruppo=gruppicoge.idgruppo "
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " conti.IdMacro = 1  "
        sql = sql & vbCrLf & " and ("
        sql = sql & vbCrLf & " conti.idgruppi like 'A.1.2'  "
        sql = sql & vbCrLf & " or conti.idgruppi like 'A.1.3'  "
        sql = sql & vbCrLf & " or conti.idgruppi like 'A.1.5'  "
        sql = sql & vbCrLf & ")    " & Stringa
        sql = sql & vbCrLf & " order by conti.NomeConto + ' ' + conti.contoreport "

        CaricaCB(DcBitem1, sql, "nomeconto", "idconto")

        ' After the reload, the names of account ids already stored are written back, so a project
        ' change keeps the bank and revenue choices visible.
        If Not IsNt(C_contobanca) Then
            DCBItem2.Text = CaricaValore("conti", "nomeconto + ' ' + contoreport", "idconto", C_contobanca)
        End If

        If Not IsNt(C_contoRicavo) Then
            DcBitem1.Text = CaricaValore("conti", "nomeconto + ' ' + contoreport", "idconto", C_contoRicavo)
        End If

    End Sub

    Private Sub Ref_Nr_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Ref_Nr.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Only Enter, not Tab, moves from the reference number to the project combo.
        If KeyAscii = 13 Then
            DcProgetto.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

End Class
