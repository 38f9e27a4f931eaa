' Merges several contact records into one chosen target contact. The user filters the contatti
' grid that Ridimensiona builds and ticks rows; each tick is written at once to the Sel column in
' the database. The target is picked in DCContatti, which sets C_fornitore. Command1_Click then
' reads every contact with sel = 1 and repoints its references in ledger, purchase, supplier,
' document and donation tables to the target. It records each old-to-new pair in
' ContattiRaggruppa, then deletes the merged contacts and their donor rows. ArrC, ArrD, F and d
' are shared by these steps and are reset after a merge, on load and by Ctrl+D.
Imports System.ComponentModel
Imports System.Data.SqlClient
Partial Class Anagrafica_unisci
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Row index that the load handler scrolls to and selects when it is set.
    ''' </summary>
    Dim Posizione As Double
    Dim Command As SqlClient.SqlCommand = New SqlClient.SqlCommand()
    ''' <summary>
    ''' Holds the SQL text last bound to the grid by Ridimensiona.
    ''' </summary>
    Dim StringaExportDataGrid1 As String

    ''' <summary>
    ''' Account of the target contact, read through IdGruppoRiLeggi during a merge and written into
    ''' the target's ledger rows.
    ''' </summary>
    Dim C_Conto As Double
    ''' <summary>
    ''' Id of the merge target, set from DCContatti; every repointing update writes this value.
    ''' </summary>
    Dim C_fornitore As Double
    ''' <summary>
    ''' State filter from DataCombo2, applied by Ridimensiona as contatti.idstato.
    ''' </summary>
    Dim C_Stato As Double

    ''' <summary>
    ''' IdNum of the target's own donatori row; it stays 0 when the target has none.
    ''' </summary>
    Dim C_Donatore As Double

    ''' <summary>
    ''' Group linked to C_Conto through Conto_Collegato, written into the target's ledger rows.
    ''' </summary>
    Dim C_Gruppo As Double
    ''' <summary>
    ''' Type filter from DataCombo1, applied by Ridimensiona as contatti.IdTipoAnagrafica.
    ''' </summary>
    Dim C_Tipoanagrafica As Double

    ''' <summary>
    ''' 1-based list of the ids of contacts with sel = 1; F holds its count and index 0 is never
    ''' filled.
    ''' </summary>
    Dim ArrC() As Double
    Dim F As Double
    ''' <summary>
    ''' 1-based list of donatori IdNum values for those selected contacts that have a donor row; d
    ''' holds its count, so ArrD(k) need not belong to ArrC(k).
    ''' </summary>
    Dim ArrD() As Double
    Dim d As Double
    Dim i As Integer

    ''' <summary>
    ''' First visible row and current row, saved before a refresh so Ridimensiona can scroll back
    ''' and reselect the same position.
    ''' </summary>
    Dim PosStart1 As Double
    Dim PosDgv1 As Double
    Private StatusStrip1 As StatusStrip = New StatusStrip()
    Private FilterStatusLabel As ToolStripStatusLabel = New ToolStripStatusLabel()
    Private WithEvents ShowAllLabel As New ToolStripStatusLabel("Show &All")

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Dim nRecord As Double
        Dim a As Double

        If IsNt(C_fornitore) Then Exit Sub


        ' DefaultButton2 makes No the default answer, so pressing Enter cancels the merge.
        If MsgBox(S_Sicuro, MsgBoxStyle.Critical + MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2) = MsgBoxResult.No Then Exit Sub

        ' Until the On Error GoTo further down, errors while collecting ids are ignored and
        ' execution goes on.
        On Error Resume Next

        'prima salvo i conti coinvolti
        F = 0
        ' Both arrays shrink to a single unused slot 0; the loop grows them with ReDim Preserve
        ' from index 1.
        d = 0
        ReDim ArrC(F)
        ReDim ArrD(d)
        With rrcd1
            ' The selection comes from the persisted Sel flag written by DataGrid1_CellMouseClick,
            ' not from the grid rows on screen.
            .Open("select idcontatto from contatti where sel = 1", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

            Do While Not .EOF
                F = F + 1
                ReDim Preserve ArrC(F)
                ArrC(F) = .Fields("idContatto").Value
                ' Only contacts that have a donatori row add to ArrD. For example, 3 selected
                ' contacts with 2 donor rows give F = 3 and d = 2.
                sql = "select * from donatori where idcontatto = " & ArrC(F)
                rrcd2.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If Not rrcd2.EOF Then
                    d = d + 1
                    ReDim Preserve ArrD(d)
                    ArrD(d) = rrcd2.Fields("IdNum").Value
                End If
                rrcd2.Close()
                .MoveNext()
            Loop
            .Close()
        End With
        Cursor = Cursors.AppStarting
        ' The target's account and linked group are read once here and reused in every iteration
        ' of the remapping loop.
        C_Conto = IdGruppoRiLeggi(C_fornitore)
        C_Gruppo = Conto_Collegato(C_Conto)
        C_Donatore = 0
        With rrcd1
            ' Looks up the target's own donor row; with no match C_Donatore keeps the 0 set just
            ' above.
            sql = "select * from donatori where idcontatto = " & C_fornitore
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                C_Donatore = .Fields("IdNum").Value
            End If
            .Close()
        End With

        Cursor = Cursors.Default

        ' C_Donatore and d, the donor-row count of the selected contacts, decide whether the merge
        ' is refused with S_Don_Canc_NotAllowed before anything is written.
        If IsNt(C_Donatore) And Not IsNt(d) Then
            MsgBox(S_Don_Canc_NotAllowed)
            Exit Sub
        End If
        a = 0
        nRecord = 0
        ' The progress step spreads the bar over F contacts. For example, Maximum 100 and F = 3
        ' give a = 33.33, so the bar shows 33, 67 and 100.
        a = ProgressBar1.Maximum / F
        ProgressBar1.Visible = True
        ' From here on, any error shows its description and Resume Next continues with the
        ' following statement, so one failed update does not stop the remaining ones.
        On Error GoTo Err_Renamed
        For i = 1 To F
            nRecord = nRecord + a
            ' Repeated addition of a fractional step can land a hair above Maximum, which the
            ' ProgressBar would reject, so the value is clamped.
            If nRecord > ProgressBar1.Maximum Then nRecord = ProgressBar1.Maximum
            ProgressBar1.Value = nRecord
            ' The target itself needs no repointing, but it still falls through to the
            ' ContattiRaggruppa insert below.
            If ArrC(i) = C_fornitore Then

            Else

                ' The three ledger tables first move the old contact's rows onto the target.
                sql = "update partitadoppia set idcontatto = " & C_fornitore & " where idcontatto = " & ArrC(i)
                EseguiSqlComm(sql)

                sql = "update partitadoppiaextra set idcontatto = " & C_fornitore & " where idcontatto = " & ArrC(i)
                EseguiSqlComm(sql)

                sql = "update partitadoppiaValuta set idcontatto = " & C_fornitore & " where idcontatto = " & ArrC(i)
                EseguiSqlComm(sql)

                ' Then every ledger row of the target, including those just moved, gets the
                ' target's account and group; this is repeated on each pass of the loop.
                sql = "update partitadoppia set idconto = " & C_Conto & " where idcontatto = " & C_fornitore
                EseguiSqlComm(sql)

                sql = "update partitadoppiaextra set idconto = " & C_Conto & " where idcontatto = " & C_fornitore
                EseguiSqlComm(sql)

                sql = "update partitadoppiaValuta set idconto = " & C_Conto & " where idcontatto = " & C_fornitore
                EseguiSqlComm(sql)

                sql = "update partitadoppia set idgruppo = " & C_Gruppo & " where idcontatto = " & C_fornitore
                EseguiSqlComm(sql)

                sql = "update partitadoppiaextra set idgruppo = " & C_Gruppo & " where idcontatto = " & C_fornitore
                EseguiSqlComm(sql)

                sql = "update partitadoppiaValuta set idgruppo = " & C_Gruppo & " where idcontatto = " & C_fornitore
                EseguiSqlComm(sql)

                ' The remaining updates repoint each table column that names the old contact;
                ' depending on the table the column is IDContatto, IdFornitore, idBeneficiario,
                ' idControparte or idCorrispondente.
                sql = "update Acquisti set idcontatto = " & C_fornitore & " where idcontatto = " & ArrC(i)
                EseguiSqlComm(sql)

                sql = "update ClientiImpegniProgettiTesta set IDContatto = " & C_fornitore & " where IDContatto= " & ArrC(i)
                EseguiSqlComm(sql)

                sql = "update ClientiCrediti set IDFornitore = " & C_fornitore & " where IDFornitore = " & ArrC(i)
                EseguiSqlComm(sql)

                sql = "update ClientiIncassi set IdFornitore  = " & C_fornitore & " where IdFornitore = " & ArrC(i)
                EseguiSqlComm(sql)

                sql = "update bustetesta set IDContatto = " & C_fornitore & " where IDContatto= " & ArrC(i)
                EseguiSqlComm(sql)

                'indirizzi
                sql = "update ContattiSedi set idContatto = " & C_fornitore & " where idContatto= " & ArrC(i)
                EseguiSqlComm(sql)

                sql = "update FornitoriAcquisti set IDFornitore  = " & C_fornitore & " where IDFornitore = " & ArrC(i)
                EseguiSqlComm(sql)

                sql = "update FornitoriAcquistiPagamenti set IdFornitore  = " & C_fornitore & " where IdFornitore = " & ArrC(i)
                EseguiSqlComm(sql)

                sql = "update FornitoriDebiti set IDFornitore  = " & C_fornitore & " where IDFornitore = " & ArrC(i)
                EseguiSqlComm(sql)

                sql = "update FornitoriPagamenti set IdFornitore  = " & C_fornitore & " where IdFornitore = " & ArrC(i)
                EseguiSqlComm(sql)

                sql = "update FornitoriImpegniProgettiTesta set IDContatto  = " & C_fornitore & " where IDContatto = " & ArrC(i)
                EseguiSqlComm(sql)

                sql = "update ordineIntestazione set IdContatto   = " & C_fornitore & " where IdContatto  = " & ArrC(i)
                EseguiSqlComm(sql)

                sql = "update NotaIntestazione set IdContatto = " & C_fornitore & " where IdContatto= " & ArrC(i)
                EseguiSqlComm(sql)

                sql = "update FatturaIntestazione set IdContatto = " & C_fornitore & " where IdContatto= " & ArrC(i)
                EseguiSqlComm(sql)

                ' DonazioniRicevute, DonazioniIncassi and DonazioniInviate each carry two contact
                ' columns, so each needs two separate updates.
                sql = "update DonazioniRicevute set idBeneficiario = " & C_fornitore & " where idBeneficiario= " & ArrC(i)
                EseguiSqlComm(sql)

                sql = "update DonazioniRicevute set idControparte = " & C_fornitore & " where idControparte= " & ArrC(i)
                EseguiSqlComm(sql)

                ' Donor rows of the old contact are moved to the target here, not deleted; their
                ' IdNum values are still in ArrD and are removed later by IdNum.
                sql = "update Donatori set idContatto = " & C_fornitore & " where idContatto= " & ArrC(i)

                EseguiSqlComm(sql)

                sql = "update DonazioniIncassi set idContatto = " & C_fornitore & " where idContatto= " & ArrC(i)

                EseguiSqlComm(sql)

                sql = "update DonazioniIncassi set IdBeneficiario = " & C_fornitore & " where IdBeneficiario= " & ArrC(i)

                EseguiSqlComm(sql)

                sql = "update DonazioniRicevuteBenefattori set idContatto  = " & C_fornitore & " where idContatto = " & ArrC(i)
                EseguiSqlComm(sql)

                sql = "update DonazioniInviate set idContatto = " & C_fornitore & " where idContatto= " & ArrC(i)

                EseguiSqlComm(sql)

                sql = "update DonazioniInviate set idCorrispondente = " & C_fornitore & " where idCorrispondente= " & ArrC(i)

                EseguiSqlComm(sql)

                sql = "update DonazioniBeneficiari set IdContatto = " & C_fornitore & " where IdContatto= " & ArrC(i)
                EseguiSqlComm(sql)

                sql = "update BilancioRiassuntoMcsDettagliato set IdContatto = " & C_fornitore & " where IdContatto= " & ArrC(i)
                EseguiSqlComm(sql)

                sql = "update BilancioRiassuntoDettagliato set IdContatto = " & C_fornitore & " where IdContatto= " & ArrC(i)
                EseguiSqlComm(sql)

            End If

            ' Runs for every selected contact, the target included (it maps onto itself), and goes
            ' through cn.Execute rather than EseguiSqlComm.
            sql = "INSERT INTO ContattiRaggruppa ("
            sql = sql & vbCrLf & " idCancella,"
            sql = sql & vbCrLf & " IdNuovo "
            sql = sql & vbCrLf & ") "
            sql = sql & vbCrLf & "VALUES("
            sql = sql & vbCrLf & ArrC(i) & ","
            sql = sql & vbCrLf & C_fornitore
            sql = sql & vbCrLf & ")"
            cn.Execute(sql)

        Next i
        Cursor = Cursors.Default

        ' Interest rows with idDonatore 0 are removed before the donor remapping below rewrites
        ' idDonatore values.
        sql = "delete from DonatoriDettagliInteresse where idDonatore=0"
        EseguiSqlComm(sql)

        'DonatoriDettagliInteresse

        'ora creo i donatori
        a = 0
        nRecord = 0
        ProgressBar1.Visible = False


        a = 0
        nRecord = 0
        ' The progress step is recomputed for the d donor rows, in the same way as for contacts.
        If Not IsNt(d) Then a = ProgressBar1.Maximum / d
        ProgressBar1.Visible = True
        ' The donor pass depends on the target's donor IdNum found earlier.
        If Not IsNt(C_Donatore) Then

            Cursor = Cursors.AppStarting

            For i = 1 To d

                nRecord = nRecord + a
                If nRecord > ProgressBar1.Maximum Then nRecord = ProgressBar1.Maximum
                ProgressBar1.Value = nRecord
                ' Repoints the donation tables from each merged donor IdNum to the target's; in
                ' this pass DonazioniRicevute.idContatto and DonatoriMailing.idContatto are
                ' matched against donor IdNum values, not contact ids.
                If ArrD(i) <> C_Donatore Then
                    sql = "update DonazioniRicevute set idContatto = " & C_Donatore & " where idContatto=" & ArrD(i)
                    EseguiSqlComm(sql)
                    sql = "update DonazioniIncassi set iddonatore = " & C_Donatore & " where iddonatore=" & ArrD(i)
                    EseguiSqlComm(sql)
                    sql = "update DonazioniSponsorizzazioni set idSponsor = " & C_Donatore & " where idSponsor=" & ArrD(i)
                    EseguiSqlComm(sql)
                    sql = "update DonazioniSponsorizzazioni set iddonatore = " & C_Donatore & " where iddonatore=" & ArrD(i)
                    EseguiSqlComm(sql)
                    sql = "update DonatoriMailing set idContatto = " & C_Donatore & " where idContatto=" & ArrD(i)
                    EseguiSqlComm(sql)

                    sql = "update DonatoriDettagliInteresse set idDonatore = " & C_Donatore & " where idDonatore=" & ArrD(i)
                    EseguiSqlComm(sql)

                End If
            Next i
            Cursor = Cursors.Default

        End If

        a = 0
        nRecord = 0
        ProgressBar1.Visible = False
        a = 0
        nRecord = 0
        If Not IsNt(F) Then a = ProgressBar1.Maximum / F
        ProgressBar1.Visible = True

        If Not IsNt(F) Then

            Cursor = Cursors.AppStarting

            For i = 1 To F

                nRecord = nRecord + a
                If nRecord > ProgressBar1.Maximum Then nRecord = ProgressBar1.Maximum
                ProgressBar1.Value = nRecord
                ' Contacts are deleted only after all their references were moved above, and the
                ' target row is kept.
                If ArrC(i) <> C_fornitore Then
                    sql = "delete from contatti where idcontatto = " & ArrC(i)
                    EseguiSqlComm(sql)
                End If
            Next i
            Cursor = Cursors.Default

        End If

        a = 0
        nRecord = 0
        ProgressBar1.Visible = False
        a = 0
        nRecord = 0
        If Not IsNt(d) Then a = ProgressBar1.Maximum / d
        ProgressBar1.Visible = True

        If Not IsNt(d) Then

            Cursor = Cursors.AppStarting

            For i = 1 To d

                nRecord = nRecord + a
                If nRecord > ProgressBar1.Maximum Then nRecord = ProgressBar1.Maximum
                ProgressBar1.Value = nRecord
                ' Donor rows are deleted by IdNum because their idContatto already points at the
                ' target; the target's own donor row is kept.
                If ArrD(i) <> C_Donatore Then
                    sql = "delete from donatori where IdNum = " & ArrD(i)
                    EseguiSqlComm(sql)
                End If
            Next i
            Cursor = Cursors.Default

        End If

        ProgressBar1.Visible = False

        'rimetto tutto in chiaro
        F = 0
        d = 0
        ReDim ArrC(F)
        ReDim ArrD(d)
        Cursor = Cursors.AppStarting
        DataCombo1.Text = ""
        DataCombo2.Text = ""
        PIva.Text = ""
        C_Stato = 0
        Nome.Text = ""
        Ridimensiona()
        Cursor = Cursors.Default
        Nome.Focus()

        Exit Sub
' Shared error handler for the merge loops; after the message, control returns to the statement
' after the one that failed.
Err_Renamed:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    ''' <summary>
    ''' Clears Id_Fornitore and Id_Cliente before opening the anagrafica form, then hides this one.
    ''' </summary>
    Private Sub Command2_Click()
        Id_Fornitore = 0
        Id_Cliente = 0
        LoadForm("anagrafica", True)
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Clears every filter, including the type filter, and rebuilds the grid unfiltered.
    ''' </summary>
    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        Cursor = Cursors.AppStarting

        DataCombo1.Text = ""
        DataCombo2.Text = ""
        PIva.Text = ""
        C_Stato = 0
        C_Tipoanagrafica = 0
        Nome.Text = ""
        Ridimensiona()
        Cursor = Cursors.Default
        Nome.Focus()
    End Sub

    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens Anagrafica_Nato after the IsNt test on Id_Fornitore, then hides this form.
    ''' </summary>
    Private Sub Command5_Click()
        If Not IsNt(Id_Fornitore) Then
            Cursor = Cursors.AppStarting
            LoadForm("Anagrafica_Nato", True)
            Me.Hide()
            Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Stores the chosen type as the grid filter and reruns the query at once.
    ''' </summary>
    Private Sub DataCombo1_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataCombo1.SelectionChangeCommitted
        If DataCombo1.SelectedValue Is Nothing Then
            Exit Sub
        End If
        C_Tipoanagrafica = DataCombo1.SelectedValue
        DataCombo1.Text = DataCombo1.GetItemText(DataCombo1.SelectedItem)

        Cursor = Cursors.AppStarting
        Ridimensiona()
        Nome.Focus()
        Cursor = Cursors.Default
    End Sub

    Private Sub DataCombo1_Enter(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles DataCombo1.Enter
        ' Selecting the whole text on entry lets typing replace it.
        DataCombo1.Select(0, Len(DataCombo1.Text))
    End Sub

    ''' <summary>
    ''' Stores the chosen state as the grid filter and reruns the query.
    ''' </summary>
    Private Sub DataCombo2_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataCombo2.SelectionChangeCommitted
        If DataCombo2.SelectedValue Is Nothing Then
            Exit Sub
        End If
        C_Stato = DataCombo2.SelectedValue
        DataCombo2.Text = DataCombo2.GetItemText(DataCombo2.SelectedItem)

        Ridimensiona()
    End Sub

    Private Sub DataGrid1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp
        On Error Resume Next
        If IsNt(DataGrid1.Rows.Count) Then Exit Sub

        ' Saves the scroll and row positions before any key action, so a later refresh can restore
        ' them.
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid1.CurrentRow.Index

        ' F12 sets the row template height; the template is made writable only for the change.
        If eventArgs.KeyCode = Keys.F12 Then
            DataGrid1.RowTemplate.ReadOnly = False
            DataGrid1.RowTemplate.Height = 19
            DataGrid1.RowTemplate.ReadOnly = True
            Exit Sub
        End If

        On Error Resume Next
        ' In VB, And binds tighter than Or, so this matches Ctrl+[ or plain F3.
        If eventArgs.Control And eventArgs.KeyCode = Keys.OemOpenBrackets Or eventArgs.KeyCode = Keys.F3 Then
            MsgBox(S_InfoCtrlD_Del)
            Exit Sub
        End If

        ' Ctrl+D empties only the in-memory lists; the Sel flags in contatti stay as they are, and
        ' the next merge rebuilds the lists from them.
        If eventArgs.KeyCode = Keys.D And eventArgs.Control Then
            F = 0
            d = 0
            ReDim ArrC(F)
            ReDim ArrD(d)
        End If


    End Sub

    ''' <summary>
    ''' The chosen contact becomes the merge target; a value of 0 leaves focus where it is.
    ''' </summary>
    Private Sub DcContatti_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles DCContatti.SelectionChangeCommitted
        If DCContatti.SelectedValue Is Nothing Then Exit Sub
        C_fornitore = DCContatti.SelectedValue
        DCContatti.Text = DCContatti.GetItemText(DCContatti.SelectedItem)
        If C_fornitore = 0 Then Exit Sub
        Command1.Focus()
    End Sub
    Private Sub DcContatti_Enter(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles DCContatti.Enter

        ' Depending on d, the list is reloaded with only contacts whose idtipoanagrafica is 8
        ' before the text is selected.
        If Not IsNt(d) Then

            sql = "SELECT "
            sql = sql & vbCrLf & " C.IdContatto, "
            sql = sql & vbCrLf & " NomeSocietà, "
            sql = sql & vbCrLf & " Città "
            sql = sql & vbCrLf & " From "
            sql = sql & vbCrLf & " contatti C"
            sql = sql & vbCrLf & " where idtipoanagrafica=8"
            sql = sql & vbCrLf & " order by NomeSocietà, "
            sql = sql & vbCrLf & " Città "

            CaricaCB(DCContatti, sql, "NomeSocietà", "IdContatto")
        End If


        DCContatti.Select(0, Len(DCContatti.Text))
    End Sub

    ''' <summary>
    ''' Enter (code 13) moves focus to the merge button once a target is set.
    ''' </summary>
    Private Sub DcContatti_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCContatti.KeyPress
        If Asc(e.KeyChar) = 13 Then
            If Not IsNt(C_fornitore) Then Command1.Focus()
        End If
    End Sub


    ''' <summary>
    ''' Loads the filter combos and the target list, then resets the merge lists.
    ''' </summary>
    Private Sub Anagrafica_unisci_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next

        Close_rrcd()
        ' The grid is first filled before the combos load and filled again after them.
        Ridimensiona()

        ' Each CaricaCB call names the display column and then the value column of its query.
        CaricaCB(DataCombo1, "SELECT TipoAnagrafica.IdTipoAnagrafica, TipoAnagrafica.TipoAnagrafe From TipoAnagrafica ORDER BY TipoAnagrafica.TipoAnagrafe", "TipoAnagrafe", "idTipoAnagrafica")
        CaricaCB(DataCombo2, "SELECT * FROM stati order by descstato", "descstato", "idstato")


        Ridimensiona()

        'datagrid1
        If Not IsNt(Posizione) Then
            On Error Resume Next
            DataGrid1.FirstDisplayedScrollingRowIndex = Posizione
            DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid1.Rows(Posizione).Selected = True

        End If


        sql = "SELECT "
        sql = sql & vbCrLf & " C.IdContatto, "
        sql = sql & vbCrLf & " NomeSocietà, "
        sql = sql & vbCrLf & " Città "
        sql = sql & vbCrLf & " From "
        sql = sql & vbCrLf & " contatti C"
        sql = sql & vbCrLf & " order by NomeSocietà, "
        sql = sql & vbCrLf & " Città "


        ' The target list holds every contact, ordered by name and city.
        CaricaCB(DCContatti, sql, "nomesocietà", "idcontatto")



        On Error Resume Next
        DCContatti.Refresh()

        ' Starts with empty merge lists, so a merge is always collected fresh from Sel.
        F = 0
        d = 0
        ReDim ArrC(F)
        ReDim ArrD(d)

    End Sub


    ''' <summary>
    ''' Fixed margins keep the grid inside the form. For example, a form 1000 wide gives a grid 971
    ''' wide, and the label spans the full width at the top.
    ''' </summary>
    Private Sub Anagrafica_unisci_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize

        DataGrid1.Width = Me.Width - 29
        Label21.Width = Me.Width
        Label21.SetBounds(0, 0, Me.Width, 0, BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)
        DataGrid1.Height = Me.Height - DataGrid1.Top - 43
    End Sub
    ''' <summary>
    ''' Back_Form runs whenever the form closes.
    ''' </summary>
    Private Sub Anagrafica_unisci_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Back_Form()

    End Sub

    ''' <summary>
    ''' Clicking the Sel column toggles that contact's persistent selection in the database and
    ''' refreshes the grid.
    ''' </summary>
    Private Sub DataGrid1_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGrid1.CellMouseClick
        Dim Elemento_Griglia As String
        Dim Valore_da_Aggiornare As Integer

        On Error Resume Next

        If IsNt(DataGrid1.Rows.Count) Then Exit Sub

        ' Rows without an idContatto value are ignored.
        If IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idContatto").Value) Then
            Exit Sub
        End If


        'ora devo vedere la colonna
        Elemento_Griglia = DataGrid1.Columns(e.ColumnIndex).Name
        Select Case Elemento_Griglia

            Case "Sel"
                ' A click on the header row has RowIndex -1 and is ignored.
                If e.RowIndex < 0 Then Exit Sub
                ' ControllaCheckCell supplies the new flag value that is written below.
                Valore_da_Aggiornare = ControllaCheckCell(DataGrid1, e.ColumnIndex)


            Case Else
                Exit Sub

        End Select


        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid1.CurrentRow.Index

        ' Writing Sel straight to contatti is what Command1_Click later reads as sel = 1.
        sql = "update contatti set Sel= " & Valore_da_Aggiornare
        sql = sql & vbCrLf & " where  idcontatto=" & DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idcontatto").Value

        EseguiSqlComm(sql)

        On Error Resume Next
        ' Requerying reloads the checkbox state from the database and restores the saved scroll
        ' and row positions.
        Ridimensiona()
        On Error Resume Next

    End Sub
    ''' <summary>
    ''' Builds the filtered contact query, loads it into a DataTable through cs and binds it to
    ''' DataGrid1 with auto-filter headers and fixed column layout.
    ''' </summary>
    Private Sub Ridimensiona()


        On Error Resume Next

        sql = ""

        sql = "SELECT "
        sql = sql & vbCrLf & " IdContatto, "
        ' Sel is cast to bit so the grid shows it as a checkbox column.
        sql = sql & vbCrLf & " cast(Sel as Bit) as Sel, "
        sql = sql & vbCrLf & " NomeSocietà, "
        sql = sql & vbCrLf & " contatti.IdTipoAnagrafica,tipoanagrafica.TipoAnagrafe,"
        sql = sql & vbCrLf & " Codicefiscale,"
        sql = sql & vbCrLf & " PartitaIva,"
        sql = sql & vbCrLf & " contatti.idstato,"
        sql = sql & vbCrLf & " descstato, "
        sql = sql & vbCrLf & " elencosedi.città, "
        sql = sql & vbCrLf & " Natoa,Provincianascita,il"

        sql = sql & vbCrLf & " from contatti "
        sql = sql & vbCrLf & " left join stati on contatti.idstato = stati.idstato "
        sql = sql & vbCrLf & " left join elencosedi on contatti.idsede = elencosedi.idsede "
        sql = sql & vbCrLf & " inner join tipoanagrafica ON contatti.IdTipoAnagrafica = tipoanagrafica.IdTipoAnagrafica"

        ' Each filter appends " where " if the text has no "where" yet, else " and ". For example,
        ' type 3 plus name "ros" gives where contatti.IdTipoAnagrafica=3 and ( NomeSocietà like
        ' '%ros%' or ...).
        If Not IsNt(C_Tipoanagrafica) Then
            Select Case InStr(1, sql, "where")
                Case 0
                    sql = sql & vbCrLf & " where "
                Case Else
                    sql = sql & vbCrLf & " and "
            End Select
            sql = sql & vbCrLf & "  contatti.IdTipoAnagrafica=" & C_Tipoanagrafica
        End If


        If Not IsNt(Nome.Text) Then
            Select Case InStr(1, sql, "where")
                Case 0
                    sql = sql & vbCrLf & " where ("
                Case Else
                    sql = sql & vbCrLf & " and ("
            End Select

            On Error Resume Next


            ' The search box itself is overwritten with Apostrofo's result, so the user sees it
            ' and later searches reuse it.
            Nome.Text = Apostrofo(Nome.Text)
            sql = sql & vbCrLf & "  NomeSocietà like '%" & Controlla_Likestringa(Nome.Text) & "%'"
            sql = sql & vbCrLf & "  or badge like '%" & Controlla_Likestringa(Nome.Text) & "%'"
            sql = sql & vbCrLf & "  or contatti.IndirizzoPostaElettronica like '%" & Controlla_Likestringa(Nome.Text) & "%'"
            sql = sql & vbCrLf & ")"

        End If

        If Not IsNt(PIva.Text) Then
            Select Case InStr(1, sql, "where")
                Case 0
                    sql = sql & vbCrLf & " where ("
                Case Else
                    sql = sql & vbCrLf & " and ("
            End Select
            ' The VAT box searches both PartitaIva and Codicefiscale, with single quotes doubled
            ' after Controlla_Likestringa.
            sql = sql & vbCrLf & "  (PartitaIva like '%" & Replace(Controlla_Likestringa(PIva.Text), "'", "''") & "%' or Codicefiscale like '%" & Replace(Controlla_Likestringa(PIva.Text), "'", "''") & "%')"

        End If


        If Not IsNt(C_Stato) Then
            Select Case InStr(1, sql, "where")
                Case 0
                    sql = sql & vbCrLf & " where "
                Case Else
                    sql = sql & vbCrLf & " and "
            End Select
            sql = sql & vbCrLf & "  contatti.idstato =" & C_Stato
        End If

        sql = sql & vbCrLf & " order by "
        sql = sql & vbCrLf & " nomesocietà"


        ' cs is opened here and closed once the reader has been loaded into the table.
        Apri_Cs()

        Dim dt_data As DataTable
        Dim dv1 As BindingSource


        dt_data = New DataTable()
        'reset e rieseguo la query
        Command = cs.CreateCommand
        Command.CommandText = sql
        ' Keeps the exact query text bound to the grid.
        StringaExportDataGrid1 = Command.CommandText
        dt_data.Clear()

        ' DataTable.Load reads every row from the reader before cs is closed.
        dt_data.Load(Command.ExecuteReader())

        Command.Dispose()
        DataGrid1.InitializeLifetimeService()

        ' A BindingSource is used as the grid source here, which the auto-filter header cells
        ' below are set on.
        dv1 = New BindingSource(dt_data, Nothing)
        DataGrid1.ReadOnly = False
        DataGrid1.DataSource = dv1

        If Not DataGrid1.DataSource Is Nothing Then

            For Each C As DataGridViewColumn In DataGrid1.Columns
                ' Each header is wrapped in an auto-filter cell, and each column gets a fixed
                ' pixel font.
                C.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(C.HeaderCell)
                C.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2F, GraphicsUnit.Pixel)
            Next
        End If

        DataGrid1.RowTemplate.Height = 19

        cs.Close()
        DataGrid1.Refresh()
        ' The grid is read-only, so Sel changes reach the database only through
        ' DataGrid1_CellMouseClick.
        DataGrid1.ReadOnly = True

        On Error Resume Next
        For i = 0 To DataGrid1.Columns.Count - 1

        Next

        ' Column indexes follow the SELECT order: 0 IdContatto, 1 Sel, 2 NomeSocietà, 3
        ' IdTipoAnagrafica, 4 TipoAnagrafe, 5 Codicefiscale, 6 PartitaIva, 7 idstato, 8 descstato,
        ' 9 città, 10 Natoa, 11 Provincianascita, 12 il. Columns 0, 3 and 7 are hidden.
        DataGrid1.Columns(0).Visible = False

        DataGrid1.Columns(2).ReadOnly = True
        DataGrid1.Columns(2).Width = 200

        DataGrid1.Columns(3).Visible = False
        DataGrid1.Columns(4).Width = 200
        DataGrid1.Columns(5).Width = 150
        DataGrid1.Columns(6).Width = 150
        DataGrid1.Columns(7).Visible = False
        DataGrid1.Columns(8).Width = 200
        DataGrid1.Columns(10).Width = 200
        DataGrid1.Columns(11).Width = 70
        DataGrid1.Columns(12).Width = 70

        DataGrid1.Columns(2).HeaderText = "Nome società"
        DataGrid1.Columns(5).HeaderText = "Cod. fisc."
        DataGrid1.Columns(6).HeaderText = "P. Iva"
        DataGrid1.Columns(8).HeaderText = "Stato Residenza"
        DataGrid1.Columns(9).HeaderText = "Sede Competenza"
        DataGrid1.Columns(10).HeaderText = "Nato a"
        DataGrid1.Columns(11).HeaderText = "Prov"
        DataGrid1.Columns(12).HeaderText = "IL"

        On Error Resume Next
        DataGrid1.Rows(0).Selected = False


        ' Restores the scroll position and row saved by the key and click handlers; an error from
        ' a row index past the new row count is skipped.
        If Not IsNt(PosDgv1) Then
            DataGrid1.FirstDisplayedScrollingRowIndex = PosStart1
            DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid1.Rows(0).Selected = False
            DataGrid1.Rows(PosDgv1).Selected = True
        End If

    End Sub

    ''' <summary>
    ''' Enter reruns the search; every other key passes through unchanged, since KeyAscii is only 0
    ''' when the typed character was itself 0.
    ''' </summary>
    Private Sub Nome_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Nome.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Ridimensiona()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same as Nome: Enter reruns the search with the VAT filter.
    ''' </summary>
    Private Sub PIva_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles PIva.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Ridimensiona()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
End Class
