' Drives the lookup fields for conservation state and project on the asset-correction form, plus
' its save and export buttons. The chosen project id lives in C_Progetto: selecting it, or
' pressing Enter once it is set, moves focus to DCBItem. F8 refills the project list with open
' projects whose short title contains the typed text, and entering the field shows the title for
' the current id. Leaving the project field with an id set reloads the accrual items, and leaving
' DCBItem reloads its own list. Both buttons do nothing until an asset id is loaded.
Partial Friend Class CespitiCorrezione
    Inherits System.Windows.Forms.Form

#Region "Gestione_conservazione"
    Private Sub DcConservazione_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCConservazione.KeyPress
        ' KeyChar is compared with Keys.Enter (13), so only a carriage return triggers the lookup.
        If Asc(e.KeyChar) = System.Windows.Forms.Keys.Enter Then
            ' With no conservation id the description is left as is and focus stays here.
            If Not IsNt(C_Conservazione) Then
                DCConservazione.Text = CaricaValore("CespitiConservazione", "Descrizione", "ID", C_Conservazione)
                DataInstallazione.Focus()
            End If
        End If
    End Sub

#End Region
#Region "Gestione_progetto"

    Private Sub DcProgettoL_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles DcProgettoL.SelectionChangeCommitted
        If DcProgettoL.SelectedValue Is Nothing Then Exit Sub
        C_Progetto = DcProgettoL.SelectedValue
        DcProgettoL.Text = DcProgettoL.GetItemText(DcProgettoL.SelectedItem)
        If Not IsNt(C_Progetto) Then DCBItem.Focus()

    End Sub

    Private Sub DcProgettoL_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DcProgettoL.Enter
        ' A missing id becomes 0, so the lookup gets a numeric key.
        If IsNt(C_Progetto) Then C_Progetto = 0

        DcProgettoL.Text = CaricaValore("progetti", "titolobreve", "id", C_Progetto)

        With DcProgettoL
            ' Selecting the whole text lets new typing replace the shown title.
            DcProgettoL.Select(0, Len(DcProgettoL.Text))
        End With
    End Sub
    Private Sub DcProgettoL_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DcProgettoL.KeyPress
        If Asc(e.KeyChar) = System.Windows.Forms.Keys.Enter Then
            If Not IsNt(C_Progetto) Then
                DCBItem.Focus()
            End If

        End If
    End Sub
    Private Sub DcProgettoL_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DcProgettoL.KeyUp
        ' CInt(True) is -1, so 0 means Shift is not held; Shift+F8 does nothing.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F8 And CInt(eventArgs.Shift) = 0 Then
            sql = "Select id,titolobreve from progetti"
            ' The query was just set without "where", so InStr gives 0 and " where " is appended;
            ' typing "Rete" yields "where titolobreve like '%Rete%'".
            Select Case InStr(1, sql, "where")
                Case 0
                    sql = sql & vbCrLf & " where "
                Case Else
                    sql = sql & vbCrLf & " and "
            End Select

            sql = sql & vbCrLf & " titolobreve like '%" & Controlla_Likestringa(DcProgettoL.Text) & "%' "

            ' Closed projects are left out: chiuso must be 0 or null.
            sql = sql & vbCrLf & "  and (chiuso=0 or chiuso is null )  order by titolobreve"
            CaricaCB(DcProgettoL, sql, "TitoloBreve", "id")
            On Error Resume Next
            ' After the refill, the title of the current C_Progetto is shown again.
            DcProgettoL.Text = CaricaValore("progetti", "titolobreve", "id", C_Progetto)

            With DcProgettoL
                .Select(0, Len(.Text))
            End With

        End If

    End Sub

    Private Sub DcProgettoL_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DcProgettoL.Leave
        If Not IsNt(C_Progetto) Then
            CaricaDcBItemAccantonamenti()
            On Error Resume Next
        End If
    End Sub
#End Region

    Private Sub DCBItem_Leave(sender As Object, e As EventArgs) Handles DCBItem.Leave
        CaricaDcBitem()
    End Sub
    ' Saves the depreciation shown (as CespitiAmmRegistra does for all assets): the journal pair
    ' first (Registra_PnAmm gives the transaction number), then the row of cespitiammortamenti.
    Private Sub Command3_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Command3.Click
        If IsNt(Id_Cespite) Then Exit Sub
        ' Or evaluates both tests; a bad date or amount returns focus to DataAmm.
        If Not IsDate(DataAmm.Text) Or Not IsNumeric(EuroAmm.Text) Then MsgBox(S_NonCompleto) : DataAmm.Focus() : Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Registra_PnAmm()
        SalvataggioAmm()
        Ridimensiona()
        Me.Cursor = Cursors.Default
    End Sub

    ' Exports the asset to Excel (as in CespitiInserimento).
    Private Sub Command8_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Command8.Click
        If IsNt(Id_Cespite) Then Exit Sub
        EsportaInExcel()
    End Sub
End Class
