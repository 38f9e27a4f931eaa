' Loads one record from the contatti table into this form and handles field-to-field keyboard
' entry, saving, and the sub-contact grid. Visualizza reads the row for Id_Fornitore and copies
' each non-null column into its control. It turns the group, payment, state and registry-type keys
' into display text through CaricaValore. Ridimensiona fills DataGrid1 with the ContattiDaElenco
' rows for the same contact, and Visualizza_contatto copies the selected grid row into the
' sub-contact fields. Leaving Note_contatto saves the main record and then the sub-contact and
' reloads the grid; closing the form saves unless Cancella is set.
Imports System.Data.OleDb
Imports Microsoft.Office.Interop
Imports System.Data.SqlClient

Partial Friend Class Anagrafica
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Id_Fornitore must match an existing contatti row: until the first On Error Resume Next,
    ''' reading Fields on an empty recordset raises an error and stops the load.
    ''' </summary>
    Private Sub Visualizza()
        Dim rs As New ADODB.Recordset
        rs.Open("SELECT * from contatti where idcontatto=" & Id_Fornitore, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If IsNt(rs.Fields("IdGruppo").Value) = False Then
            C_IdGruppo = rs.Fields("IdGruppo").Value
            If IsNt(C_IdGruppo) = False Then
                ' The column argument is an expression, so DataConti shows budgetitem and dettagli
                ' joined by one space.
                DataConti.Text = CaricaValore("gruppicoge", "budgetitem + ' ' + dettagli", "idgruppo", C_IdGruppo)
            End If
        End If
        ' A record with no payment still gets C_Pagamento = 1, but DataPagamto keeps whatever text
        ' it already had.
        C_Pagamento = 1
        If IsNt(rs.Fields("IDPagamento").Value) = False Then
            C_Pagamento = rs.Fields("IDPagamento").Value
            DataPagamto.Text = CaricaValore("CondizioniPagamento", "Descrizione", "IDPagamento", C_Pagamento)
        End If
        If IsNt(rs.Fields("idContatto").Value) = False Then IdContatto.Text = rs.Fields("idContatto").Value
        If IsNt(rs.Fields("nomesocietà").Value) = False Then Nomesocietà.Text = rs.Fields("nomesocietà").Value
        ' From here on, any failing statement is skipped and the next field still loads, so one
        ' bad or missing column does not leave the rest of the form empty.
        On Error Resume Next
        If IsNt(rs.Fields("idsede").Value) = False Then C_Sede = rs.Fields("idsede").Value
        If IsNt(rs.Fields("DataScaContr").Value) = False Then DataChiusura.Text = rs.Fields("DataScaContr").Value
        If IsNt(rs.Fields("Indirizzo").Value) = False Then Indirizzo.Text = rs.Fields("Indirizzo").Value
        If IsNt(rs.Fields("Città").Value) = False Then DataCombo1.Text = rs.Fields("Città").Value
        If IsNt(rs.Fields("statooprovincia").Value) = False Then statooprovincia.Text = rs.Fields("statooprovincia").Value
        If IsNt(rs.Fields("cap").Value) = False Then Cap.Text = rs.Fields("cap").Value
        ' A missing state resets C_Stato to 0 and shows the "Seleziona" prompt. P_iva_Leave runs
        ' the VAT check only when C_Stato is 1.
        If IsNt(rs.Fields("IdStato").Value) = False Then
            C_Stato = rs.Fields("IdStato").Value
            DataCombo2.Text = CaricaValore("stati", "Descstato", "idstato", C_Stato)
        Else
            C_Stato = 0
            DataCombo2.Text = "Seleziona"
        End If
        If IsNt(rs.Fields("telefonoufficio").Value) = False Then telefonoufficio.Text = rs.Fields("telefonoufficio").Value
        If IsNt(rs.Fields("numerofax").Value) = False Then Numerofax.Text = rs.Fields("numerofax").Value
        If IsNt(rs.Fields("indirizzopostaelettronica").Value) = False Then Indirizzopostaelettronica.Text = rs.Fields("indirizzopostaelettronica").Value
        C_primo_contatto = 0
        If IsNt(rs.Fields("Note").Value) = False Then Note_contatto.Text = rs.Fields("Note").Value
        ' IsNumeric is used here instead of IsNt, so a null or non-numeric type falls to the Else
        ' branch with type 0.
        If IsNumeric(rs.Fields("Idtipoanagrafica").Value) = True Then

            C_tipo_contatto = rs.Fields("Idtipoanagrafica").Value
            DataTipoAnagr.Text = CaricaValore("tipoanagrafica", "TipoAnagrafe", "IdTipoAnagrafica", C_tipo_contatto)
            ' The box colour shows whether partitadoppia has rows for this contact. FromOle reads
            ' the value as BGR, so &HC0FFFF gives a pale yellow (rows found) and &HFFFFC0 a pale
            ' cyan (none).
            If IsNt(Id_Fornitore) = False Then
                TblInput = "select * from partitadoppia where idcontatto = " & Id_Fornitore
                rrcd1.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If rrcd1.EOF = False Then
                    DataTipoAnagr.BackColor = System.Drawing.ColorTranslator.FromOle(&HC0FFFF)
                Else
                    DataTipoAnagr.BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFC0)
                End If
                Close_rrcd()
            End If
        Else
            ' Type 0 is still passed to CaricaValore, so the box text comes from whatever that
            ' lookup returns for 0, with the "no rows" colour.
            C_tipo_contatto = 0
            DataTipoAnagr.Text = CaricaValore("tipoanagrafica", "TipoAnagrafe", "IdTipoAnagrafica", C_tipo_contatto)
            DataTipoAnagr.BackColor = System.Drawing.ColorTranslator.FromOle(&HFFFFC0)
        End If
        If IsNt(rs.Fields("Codicefiscale").Value) = False Then Codice_fiscale.Text = rs.Fields("Codicefiscale").Value
        If IsNt(rs.Fields("PartitaIva").Value) = False Then P_iva.Text = rs.Fields("PartitaIva").Value
        If IsNt(rs.Fields("Abi").Value) = False Then Abi.Text = rs.Fields("Abi").Value
        If IsNt(rs.Fields("Cab").Value) = False Then Cab.Text = rs.Fields("Cab").Value
        If IsNt(rs.Fields("ccorrente").Value) = False Then C_Corrente.Text = rs.Fields("ccorrente").Value
        If IsNt(rs.Fields("Cin").Value) = False Then Cin.Text = rs.Fields("Cin").Value
        On Error Resume Next
        If IsNt(rs.Fields("IBAN").Value) = False Then IBAN.Text = rs.Fields("IBAN").Value
        If IsNt(rs.Fields("BIC").Value) = False Then BIC.Text = rs.Fields("BIC").Value
        If IsNt(rs.Fields("Intestatario").Value) = False Then Intestatario.Text = rs.Fields("Intestatario").Value
        If IsNt(rs.Fields("Banca").Value) = False Then Banca.Text = rs.Fields("Banca").Value
        ' Errors are being skipped at this point, so rs is closed even when earlier field reads
        ' failed.
        rs.Close()
    End Sub

    ''' <summary>
    ''' Errors are ignored so the form always finishes closing. It saves when a company name is
    ''' present and Cancella is False, closes Anagrafica_Nato if it is loaded, then calls Back_Form.
    ''' </summary>
    Private Sub Anagrafica_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        If IsNt(Nomesocietà.Text) = False And Cancella = False Then Salvataggio()


        On Error Resume Next
        If TreatForms.IsLd("Anagrafica_Nato") = True Then
            Anagrafica_Nato.Close()
        End If
        Back_Form()
    End Sub

    Private Sub Iban_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles IBAN.Enter
        With IBAN
            .Select(0, Len(.Text))
        End With
    End Sub

    ''' <summary>
    ''' KeyPress pattern shared by the handlers below: Enter (13), and here also Tab (9), moves
    ''' focus to the next field in entry order. The character is written back unchanged, and Handled
    ''' is set only for code 0, so normal keys still reach the box.
    ''' </summary>
    Private Sub Iban_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles IBAN.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then BIC.Focus()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    Private Sub Indirizzo_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Indirizzo.Enter
        With Indirizzo
            .Select(0, Len(.Text))
        End With
    End Sub

    Private Sub Indirizzo_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Indirizzo.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Enter moves focus from the address to the city combo.
        If KeyAscii = 13 Then DataCombo1.Focus()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    Private Sub IndirizzoPostaElettronica_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Indirizzopostaelettronica.Enter
        With Indirizzopostaelettronica
            .Select(0, Len(.Text))
        End With
    End Sub

    Private Sub IndirizzoPostaElettronica_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Indirizzopostaelettronica.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Enter moves focus from e-mail to the payment field.
        If KeyAscii = 13 Then DataPagamto.Focus()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    Private Sub Intestatario_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Intestatario.Enter
        With Intestatario
            .Select(0, Len(.Text))
        End With
    End Sub

    Private Sub Intestatario_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Intestatario.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' On Enter, an empty account-holder field defaults to the company name before focus moves
        ' to the notes.
        If KeyAscii = 13 Then
            If IsNt(Intestatario.Text) Then
                On Error Resume Next
                Intestatario.Text = Nomesocietà.Text
            End If
            Note_contatto.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Nome_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Nome.Enter
        ' Each time focus reaches the first sub-contact field, the main record is saved first.
        Salvataggio()
        With Nome
            .Select(0, Len(.Text))
        End With
    End Sub

    Private Sub Nome_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Nome.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then Cognome.Focus()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    Private Sub Nomesocietà_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Nomesocietà.Enter
        With Nomesocietà
            .Select(0, Len(.Text))
        End With
    End Sub

    Private Sub Nomesocietà_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Nomesocietà.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Enter moves on only when a company name is present. Apostrofo is applied to the text
        ' before focus leaves.
        If KeyAscii = 13 And IsNt(Nomesocietà.Text) = False Then
            Nomesocietà.Text = Apostrofo(Nomesocietà.Text)
            Indirizzo.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True

    End Sub

    Private Sub Note_contatto_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Note_contatto.Leave
        ' Errore is cleared so that only Salvataggio's own outcome decides whether to go on. The
        ' sub-contact save, grid reload and return to Nome run only if it stays False.
        Errore = False
        Salvataggio()
        If Errore = True Then
        Else
            Salvataggio_contatto()
            Ridimensiona()
            Nome.Focus()

        End If
    End Sub

    ''' <summary>
    ''' Returns at once when there is no current contact. The rows are loaded through cs into the
    ''' Elenco DataTable and bound through a BindingSource. Columns are then set up by position, so
    ''' their order must match the SELECT list.
    ''' </summary>
    Private Sub Ridimensiona()
        If IsNt(Id_Fornitore) = True Then Exit Sub
        On Error GoTo Errore
        Apri_Cs()
        Elenco = New DataTable
        Command = cs.CreateCommand
        sql = "SELECT "
        sql = sql & vbCrLf & " ContattiDaElenco.IDFunzione"
        sql = sql & vbCrLf & " , ContattiDaElenco.IDContatto"
        sql = sql & vbCrLf & " , ContattiDaElenco.Nome"
        sql = sql & vbCrLf & " , ContattiDaElenco.Cognome"
        sql = sql & vbCrLf & " , ContattiDaElenco.Funzione"
        sql = sql & vbCrLf & " , ContattiDaElenco.TelefonoUfficio"
        sql = sql & vbCrLf & " , ContattiDaElenco.TelefonoCellulare"
        sql = sql & vbCrLf & " , ContattiDaElenco.NumeroFax"
        sql = sql & vbCrLf & " , ContattiDaElenco.IndirizzoPostaElettronica "

        sql = sql & vbCrLf & " FROM ContattiDaElenco  "
        sql = sql & vbCrLf & " Where IDContatto = " & Id_Fornitore & " order by Cognome,nome"

        Command.CommandText = sql
        ' The query text is kept in StringaExportXls as well as being run.
        StringaExportXls = Command.CommandText
        Elenco.Clear()
        ' DataTable.Load reads every row before returning, so the connection can be closed below
        ' while the grid stays bound to the loaded table.
        Elenco.Load(Command.ExecuteReader())
        Command.Dispose()
        DataGrid1.InitializeLifetimeService()
        DataGrid1.ReadOnly = False
        Dim bs As New BindingSource(Elenco, Nothing)
        DataGrid1.DataSource = bs

        If (DataGrid1.DataSource IsNot Nothing) Then
            For Each col As DataGridViewColumn In DataGrid1.Columns
                ' Each header is wrapped in an auto-filter header cell, and each column gets a
                ' 10.2-pixel font.
                col.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(col.HeaderCell)
                col.DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.GraphicsUnit.Pixel)
            Next col
        End If

        DataGrid1.RowTemplate.ReadOnly = False
        ' Rows are fixed at 19 pixels. The template ends read-only, and the two ReadOnly
        ' assignments leave only the final True in effect.
        DataGrid1.RowTemplate.Height = 19
        DataGrid1.RowTemplate.ReadOnly = True
        cs.Close()
        DataGrid1.ReadOnly = True
        ' Indices follow the SELECT order: 0 IDFunzione and 1 IDContatto are hidden, and 2–8 are
        ' name, surname, role, office phone, mobile, fax and e-mail.
        DataGrid1.Columns(0).Visible = False
        DataGrid1.Columns(1).Width = 180
        DataGrid1.Columns(1).Visible = False
        For i = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(i).ReadOnly = True
        Next
        DataGrid1.Columns(2).Width = 120
        DataGrid1.Columns(3).Width = 120
        DataGrid1.Columns(4).Width = 100
        DataGrid1.Columns(5).Width = 90
        DataGrid1.Columns(6).Width = 110
        DataGrid1.Columns(7).Width = 110
        DataGrid1.Columns(8).Width = 120

        On Error Resume Next
        ' Restores the earlier scroll position from PosStart1 and the selection from PosDgv1.
        ' Resume Next skips any index that is now out of range, for example after rows were
        ' removed.
        If IsNt(PosDgv1) = False Then
            DataGrid1.FirstDisplayedScrollingRowIndex = PosStart1
            DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False

            DataGrid1.Rows(0).Selected = False
            DataGrid1.Rows(PosDgv1).Selected = True

        End If
        Exit Sub
' Shows the error text, then resumes at the statement after the one that failed, so the rest of
' the grid setup still runs.
Errore:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub Visualizza_contatto()
        On Error Resume Next
        C_idfunzione = 0
        ' IDFunzione is read from hidden cell 0 of the current row. C_idfunzione is set to 0
        ' first, so it stays 0 if there is no current row and the read fails under Resume Next.
        C_idfunzione = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(0).Value
        If IsNt(C_idfunzione) Then Exit Sub
        ' The key comes from the grid, not from user text, and identifies a single
        ' ContattiDaElenco row.
        sql = "Select * from contattidaelenco where idfunzione=" & C_idfunzione

        rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        C_idfunzione = rrcd1.Fields("IdFunzione").Value
        C_telefono_ufficio.Text = rrcd1.Fields("telefonoufficio").Value
        C_telefono_cellulare.Text = rrcd1.Fields("TelefonoCellulare").Value
        C_numero_fax.Text = rrcd1.Fields("numerofax").Value
        C_indirizzopostaelettronica.Text = rrcd1.Fields("indirizzopostaelettronica").Value
        Nome.Text = rrcd1.Fields("nome").Value
        Cognome.Text = rrcd1.Fields("cognome").Value
        ' The role is kept both in C_funzione and as the text of DataCombo5.
        C_funzione = rrcd1.Fields("Funzione").Value
        DataCombo5.Text = rrcd1.Fields("Funzione").Value
        C_note_contatto.Text = rrcd1.Fields("Note").Value
        rrcd1.Close()
    End Sub

    Private Sub NumeroFax_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Numerofax.Enter
        With Numerofax
            .Select(0, Len(.Text))
        End With
    End Sub

    Private Sub NumeroFax_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Numerofax.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then Indirizzopostaelettronica.Focus()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    Private Sub P_iva_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles P_iva.Enter
        ' When P_iva is empty and the fiscal code is all digits, the fiscal code is copied into
        ' the VAT field before the text is selected.
        If IsNt(Codice_fiscale.Text) = False And IsNt(P_iva.Text) Then
            If IsNumeric(Codice_fiscale.Text) = True Then P_iva.Text = Codice_fiscale.Text
        End If
        On Error Resume Next
        With P_iva
            .Select(0, Len(.Text))
        End With
    End Sub

    Private Sub P_iva_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles P_iva.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then DataChiusura.Focus()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    Private Sub P_iva_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles P_iva.Leave
        Dim Ir As Boolean
        ' ControllaPIva runs only when C_Stato is 1. The duplicate check then runs for any
        ' non-empty value.
        If IsNt(P_iva.Text) = True Then Exit Sub
        If C_Stato = 1 Then
            ControllaPIva((P_iva.Text), Ir)

        End If
        ' The VAT number is passed as a parameter (up to 255 wide characters). When a contact is
        ' loaded, its own row is excluded, so re-entering its existing number does not count as a
        ' duplicate.
        sql = "select * from contatti where Partitaiva = ?"
        If IsNt(Id_Fornitore) = False Then
            sql = sql & vbCrLf & " and not idcontatto = " & Id_Fornitore
        End If
        Dim CmdPiva As New ADODB.Command
        CmdPiva.ActiveConnection = cn
        CmdPiva.CommandText = sql
        CmdPiva.Parameters.Append(CmdPiva.CreateParameter("Partitaiva", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, 255, P_iva.Text))
        rrcd0.Open(CmdPiva, , ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rrcd0.EOF = True Then
            Close_rrcd()
            Exit Sub
        End If

        ' If the number already exists, the user must confirm. Answering No closes the recordset
        ' and sends focus back to P_iva; answering Yes keeps the value.
        If MsgBox("Partita Iva già caricata, vuoi duplicarla?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            Close_rrcd()
            P_iva.Focus()
            Exit Sub
        Else
            Close_rrcd()
        End If

    End Sub

    Private Sub TelefonoUfficio_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles telefonoufficio.Enter
        With telefonoufficio
            .Select(0, Len(.Text))
        End With
    End Sub

    Private Sub TelefonoUfficio_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles telefonoufficio.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then Numerofax.Focus()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    Private Sub DataTipoAnagr_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles DataTipoAnagr.SelectionChangeCommitted
        ' Only a committed selection with a value updates C_tipo_contatto and the text; focus then
        ' returns to the company name.
        If DataTipoAnagr.SelectedValue Is Nothing Then
        Else
            C_tipo_contatto = DataTipoAnagr.SelectedValue
            DataTipoAnagr.Text = DataTipoAnagr.GetItemText(DataTipoAnagr.SelectedItem)
            Nomesocietà.Focus()
        End If

    End Sub

End Class
