' Records a double-entry movement as two linked rows in the partitadoppia table, one for the
' counter account and contact set from outside this form (C_conto_2, C_fornitore_2) and one for
' the account and contact chosen here. Key and focus handlers walk the user through a fixed
' sequence: project, transaction date, report date, account, contact, description, invoice number
' and date, reference, currency, amount and converted amount, then Command1. Selections are kept
' in form fields and in variables declared outside this class, and Aggiorna reads them all at save
' time. Aggiorna writes both rows in one connection transaction and rolls both back when any step
' fails. Prepara_inserimento and VisualizzaTesta then refill the header fields for the next entry.
Option Strict Off
Option Explicit On


Imports System.Data.OleDb
Imports Microsoft.VisualBasic
Imports ADODB




''' <summary>
''' Form for one double-entry posting. Every combo, amount box and date box updates the C_ fields or
''' shared variables, and Command1_Click checks them before Aggiorna saves both sides.
''' </summary>
Friend Class S_Partita_doppia_aa
	Inherits System.Windows.Forms.Form

    '-----------------------------------------------------------------------------------------------------------''
    ' variabili locali form:          '
    '-----------------------------------------------------------------------------------------------------------''
	Dim C_Valuta As Double
	''' <summary>
	''' Account id for the second row. It is set from DCBItem, cleared by Delete and
	''' Prepara_inserimento, and can be replaced in DataCombo2_Leave by the account linked to the
	''' chosen contact.
	''' </summary>
	Dim C_Conto As Double
	''' <summary>
	''' Contact id for the second row. It is set from DataCombo2 and reset to 0 whenever the chosen
	''' account does not take a contact.
	''' </summary>
	Dim C_Contatto As Double
	''' <summary>
	''' Holds the value returned by Conto_Collegato for the current account. DCBItem_Leave needs it
	''' before it copies the account into Variabile_passaggio and Variabile_passaggio1.
	''' </summary>
	Dim C_IdGruppo_1 As String
	Dim Stringa As String
	''' <summary>
	''' Description text written to both rows. It is taken from DataCombo1's selected value or typed
	''' text.
	''' </summary>
	Dim C_descrizione As String
	Dim tblinput4 As String
	Dim Tuttibi_1 As Double
    Dim C_Idmacro As Double
    ''' <summary>
    ''' Validity flag filled by Formatta_data when the Data and Data_report boxes are confirmed with
    ''' Enter.
    ''' </summary>
    Private valida As Boolean
    ''' <summary>
    ''' Date text handed to Formatta_data, which puts the formatted value back into the date box
    ''' when the date is valid.
    ''' </summary>
    Private Val_Data As String = Nothing

    '-----------------------------------------------------------------------------------------------------------''
    '
    ' aggiornamento delle combo in base alla presenza o meno della data
    '
    '-----------------------------------------------------------------------------------------------------------''
    Private Sub CaricaDcBitem()
        ' Builds the account list query from the three option buttons, with the last branch used
        ' when none is checked. Every branch draws on project 101 and/or C_progetto_2. Option10
        ' puts ContoReport first in the display text and sort order and keeps accounts whose
        ' report code ends in ".0". Option11 limits the list to a single project and hides the
        ' ".0" codes. Option12 and the default branch take both projects together.
        If Option12.Checked = True Then
            sql = "SELECT  "
            sql = sql & vbCrLf & " Idconto, "
            sql = sql & vbCrLf & " NomeConto + ' ' + ContoReport as NomeConto "
            sql = sql & vbCrLf & " From conti "
            sql = sql & vbCrLf & " where ("
            sql = sql & vbCrLf & " (idprogetto = 101) "
            ' Example: with C_progetto_2 = 7 this produces "where ( (idprogetto = 101) or
            ' (idprogetto = 7) ) and not (contoreport like '%.0')". With no project, only the 101
            ' clause is left inside the parentheses.
            If IsNt(C_progetto_2) = False Then
                sql = sql & vbCrLf & " or "
                sql = sql & vbCrLf & " (idprogetto =  " & C_progetto_2 & ") "
            End If
            sql = sql & vbCrLf & " )"
            sql = sql & vbCrLf & " and not (contoreport like '%.0')"
            sql = sql & vbCrLf & " ORDER BY NomeConto + ' ' + ContoReport"
        Else
            If Option10.Checked = True Then
                sql = "SELECT  "
                sql = sql & vbCrLf & " Idconto, "
                sql = sql & vbCrLf & " ContoReport + ' ' + NomeConto as NomeConto "
                sql = sql & vbCrLf & " From conti "
                sql = sql & vbCrLf & " where ("
                sql = sql & vbCrLf & " idprogetto =  "
                ' Under Option10 only one project is queried: 101 when no project is set,
                ' otherwise C_progetto_2. The id is appended straight after "idprogetto =".
                If IsNt(C_progetto_2) = True Then
                    sql = sql & vbCrLf & " 101"
                Else
                    sql = sql & C_progetto_2
                End If
                sql = sql & vbCrLf & " )"
                sql = sql & vbCrLf & " ORDER BY ContoReport + ' ' + NomeConto"
            Else
                If Option11.Checked = True Then
                    sql = "SELECT  "
                    sql = sql & vbCrLf & " Idconto, "
                    sql = sql & vbCrLf & " NomeConto + ' ' + ContoReport as NomeConto "
                    sql = sql & vbCrLf & " From conti "
                    sql = sql & vbCrLf & " where ("
                    sql = sql & vbCrLf & " idprogetto =  "
                    If IsNt(C_progetto_2) = True Then
                        sql = sql & vbCrLf & " 101"
                    Else
                        sql = sql & C_progetto_2
                    End If
                    sql = sql & vbCrLf & " )"
                    sql = sql & vbCrLf & " and not (contoreport like '%.0')"
                    sql = sql & vbCrLf & " and not (contoreport like '%.0')"
                    sql = sql & vbCrLf & " ORDER BY NomeConto + ' ' + ContoReport"
                Else
                    sql = "SELECT  "
                    sql = sql & vbCrLf & " Idconto, "
                    sql = sql & vbCrLf & " NomeConto + ' ' + ContoReport as NomeConto "
                    sql = sql & vbCrLf & " From conti "
                    sql = sql & vbCrLf & " where ("
                    sql = sql & vbCrLf & " (idprogetto = 101) "
                    If IsNt(C_progetto_2) = False Then
                        sql = sql & vbCrLf & " or "
                        sql = sql & vbCrLf & " (idprogetto =  " & C_progetto_2 & ") "
                    End If
                    sql = sql & vbCrLf & " )"
                    sql = sql & vbCrLf & " and not (contoreport like '%.0')"
                    sql = sql & vbCrLf & " ORDER BY NomeConto + ' ' + ContoReport"
                End If
            End If
        End If
        ' Reloading the combo replaces its items, so the current account's caption is looked up
        ' again from C_Conto. Because errors are ignored from here on, a failed lookup leaves the
        ' text unchanged.
        CaricaCB(DCBItem, sql, "NomeConto", "idconto")
        On Error Resume Next
        DCBItem.Text = CaricaValore("conti", "nomeconto + ' ' + contoreport", "idconto", C_Conto)
    End Sub

    Private Sub Account_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles account.Enter
        On Error Resume Next
        ' An empty amount is shown as "0.00" and the whole text is selected, so the user's typing
        ' replaces it.
        If IsNt(account.Text) = True Then
            account.Text = "0.00"
        End If
        With account
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With
    End Sub
    Private Sub Account_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles account.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim t As String
        ' Enter or Tab confirms the amount only when the text is numeric. The text goes through
        ' ControllaVirgola, is formatted to two decimals and focus moves to the converted amount.
        ' Non-numeric text keeps the focus here.
        If KeyAscii = 13 Or KeyAscii = 9 Then
            If IsNumeric(account.Text) = True Then
                t = account.Text
                ControllaVirgola(t)
                account.Text = FormatNumber(t, 2)
                accountE.Enabled = True
                accountE.Focus()
            End If
        End If

    End Sub
    Private Sub AccountE_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles accountE.DoubleClick
        ' Double-clicking recomputes the converted amount from the original amount, using the
        ' currency description and report date through Cambio. This also overwrites a value the
        ' user typed by hand.
        If IsNt(account.Text) = False And IsNt(C_Valuta) = False Then
            accountE.Text = FormatNumber(Cambio(DataCombo4.Text, account.Text, Data_report.Text), 2)
        End If
    End Sub
    Private Sub AccountE_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles accountE.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            If IsNumeric(accountE.Text) = True Then
                ' With currency 1001 the converted amount is the one that gets stored, so an empty
                ' value there does not let the user move on to Command1.
                If IsNt(accountE.Text) = True And C_Valuta = 1001 Then
                    Exit Sub
                End If
                Dim t As String
                t = accountE.Text
                ControllaVirgola(t)
                accountE.Text = FormatNumber(t, 2)
                Command1.Enabled = True
                Command1.Focus()
            Else
                ' Non-numeric text with currency 1001 keeps the cursor in the box, with the text
                ' selected for retyping.
                If IsNt(accountE.Text) = True And C_Valuta = 1001 Then
                    accountE.Focus()
                    With accountE
                        .SelectionStart = 0
                        .SelectionLength = Len(.Text)
                    End With
                End If
            End If
        End If
        
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub AccountE_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles accountE.Enter
        On Error Resume Next
        ' Only an empty converted amount is filled automatically. account.Text + 0 makes VB
        ' convert the text to a number before CDec, and F_CambioInforEuro converts it at the
        ' report date for the selected currency description.
        If IsNt(accountE.Text) = True Then
            If IsNt(account.Text) = False And IsNt(C_Valuta) = False Then
                accountE.Text = FormatNumber(F_CambioInforEuro(CDec(account.Text + 0), CDate(Data_report.Text), DataCombo4.Text), 2)
            End If
        End If
        With accountE
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With
    End Sub
    Private Sub DataCombo1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataCombo1.Enter
        On Error Resume Next
        ' The description box is reached only after an account is chosen. An account that
        ' IdContoLeggi marks as needing a contact also sends focus back to the contact combo while
        ' no contact is set.
        If IsNt(C_Conto) = True Then
            DCBItem.Focus()
            Exit Sub
        End If
        If IdContoLeggi(C_Conto) = True Then
            If IsNt(C_Contatto) = True Then
                DataCombo2.Focus()
                Exit Sub
            End If
            
        End If
        With DataCombo1
            .SelectionStart = 0
            .SelectionLength = Len(DataCombo1.Text)
        End With
    End Sub
    Private Sub DataCombo2_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataCombo2.SelectionChangeCommitted
        ' A commit with no bound value is ignored, so C_Contatto keeps its previous id.
        If DataCombo2.SelectedValue Is Nothing Then
            Exit Sub
        End If
        C_Contatto = DataCombo2.SelectedValue
        DataCombo2.Text = DataCombo2.SelectedItem.ToString
        DataCombo1.Enabled = True
        DataCombo1.Focus()
    End Sub
    Private Sub DataCombo2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataCombo2.Enter
        ' Reloads the contact list each time the box is entered. When the account needs a contact,
        ' the filter clause returned by F_IdTipo is appended, so only matching contacts appear.
        ' Otherwise every contact is listed.
        If IsNt(C_Conto) = False Then
            If IsNt(C_Conto) = False Then
                DCBItem.Text = CaricaValore("conti", "nomeconto + ' ' + contoreport", "idconto", C_Conto)
            End If
            sql = "SELECT  IdContatto, NomeSocietà  as nomesocietà  From contatti"
            If IdContoLeggi(C_Conto) = True Then
                sql = sql & F_IdTipo(C_Conto)
            End If
            sql = sql & vbCrLf & " ORDER BY NomeSocietà  "
            CaricaCB(DataCombo2, sql, "nomesocietà", "idcontatto")
            If IsNt(C_Contatto) = False Then
                DataCombo2.Text = CaricaValore("contatti", "NomeSocietà  ", "idcontatto", C_Contatto)
            End If
        Else
            If IsNt(C_Conto) = False Then
                DCBItem.Text = CaricaValore("conti", "nomeconto + ' ' + contoreport", "idconto", C_Conto)
            End If
            sql = "SELECT  IdContatto, NomeSocietà  as nomesocietà  From contatti"
            sql = sql & vbCrLf & " ORDER BY NomeSocietà  "
            CaricaCB(DataCombo2, sql, "nomesocietà", "idcontatto")
            If IsNt(C_Contatto) = False Then
                DataCombo2.Text = CaricaValore("contatti", "NomeSocietà  ", "idcontatto", C_Contatto)
            End If

        End If
        With DataCombo2
            .SelectionStart = 0
            .SelectionLength = Len(DataCombo2.Text)
        End With
    End Sub
    Private Sub DataCombo2_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataCombo2.KeyPress
        If Asc(e.KeyChar) = 13 Then
            ' Enter rewrites the caption from C_Contatto, not from the typed text, so text typed
            ' without a committed selection is replaced by the last chosen contact.
            DataCombo2.Text = CaricaValore("contatti", "nomesocietà", "idcontatto", C_Contatto)
            DataCombo1.Enabled = True
            DataCombo1.Focus()
        End If
    End Sub
    Private Sub DataCombo2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataCombo2.KeyUp
        ' F3 opens the "anagrafica" form for a new contact and hides this one. C_Contatto and
        ' Id_Fornitore are zeroed first, so no previous contact is carried over.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F3 And eventArgs.Shift = 0 Then
            Me.Cursor = System.Windows.Forms.Cursors.AppStarting
            C_Contatto = 0
            Id_Fornitore = 0
            LoadForm("anagrafica", True)
            Me.Hide()
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End If
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Delete And eventArgs.Shift = 0 Then
            C_Contatto = 0
            Id_Fornitore = 0
            DataCombo2.Text = ""
        End If

        ' F8 narrows the contact list to names or badges that contain the typed text.
        ' Controlla_Likestringa prepares the text for the LIKE pattern, and the previous contact
        ' caption is then restored if it can be found.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F8 And eventArgs.Shift = 0 Then
            sql = "SELECT  "
            sql = sql & vbCrLf & " IdContatto, "
            sql = sql & vbCrLf & " NomeSocietà  as nomesocietà "
            sql = sql & vbCrLf & " From contatti "
            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " nomesocietà like '%" & Controlla_Likestringa(DataCombo2.Text) & "%' "
            sql = sql & vbCrLf & " or badge like '%" & Controlla_Likestringa(DataCombo2.Text) & "%' "
            sql = sql & vbCrLf & " or NomeSocietà  like '%" & Controlla_Likestringa(DataCombo2.Text) & "%' "
            sql = sql & vbCrLf & " ORDER BY NomeSocietà  "
            CaricaCB(DataCombo2, sql, "nomesocietà", "idcontatto")
            On Error Resume Next
            DataCombo2.Text = CaricaValore("contatti", "nomesocietà", "idcontatto", C_Contatto)
        End If
    End Sub
    Private Sub DataCombo2_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataCombo2.Leave
        ' Saldo1 shows the result of Speso_budget. It is computed by contact when one is set,
        ' otherwise by account and project, and only once an account exists.
        If IsNt(C_Conto) = False Then
            If IsNt(C_Contatto) = False Then
                Saldo1.Text = FormatNumber(Speso_budget(C_Contatto, 0, 0, 0, 0), 2)
            Else
                Saldo1.Text = FormatNumber(Speso_budget(0, C_Conto, C_progetto_2, 0, 0), 2)
            End If
        End If


        ' A chosen contact overrides the account picked earlier. C_Conto becomes the account
        ' returned by IdGruppoRiLeggi for that contact, its linked value is reloaded and the
        ' balance is recomputed against the new account.
        If IsNt(C_Contatto) = False Then
            C_Conto = IdGruppoRiLeggi(C_Contatto)
            C_IdGruppo_1 = Conto_Collegato(C_Conto)
            DCBItem.Text = CaricaValore("conti", "nomeconto + ' ' + contoreport", "idconto", C_Conto)

            If IsNt(C_Conto) = False Then
                If IsNt(C_Contatto) = False Then
                    Saldo1.Text = FormatNumber(Speso_budget(C_Contatto, 0, 0, 0, 0), 2)
                Else
                    Saldo1.Text = FormatNumber(Speso_budget(0, C_Conto, C_progetto_2, 0, 0), 2)
                End If
            End If
        End If

    End Sub
    Private Sub DataFattura_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataFattura.Enter
        With DataFattura
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With
    End Sub
    Private Sub DataFattura_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DataFattura.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Dim v As Boolean
            Dim s_Data As String = DataFattura.Text
            ' Formatta_data reports validity through v. An invalid date blocks moving on only when
            ' an invoice number has been entered. Without a number the text is left as typed and
            ' focus goes to Ref_Nr.
            Formatta_data(s_Data, v)
            If v = False And IsNt(NumeroFattura.Text) = False Then
                DataFattura.Focus()
                With DataFattura
                    .SelectionStart = 0
                    .SelectionLength = Len(.Text)
                End With
            Else
                If v = False Then
                    Ref_Nr.Focus()
                Else
                    DataFattura.Text = s_Data
                    Ref_Nr.Focus()
                End If
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub DCBitem_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCBItem.KeyPress
        If Asc(e.KeyChar) = 13 Then
            If IsNt(C_Conto) = False Then
                ' An account that IdContoLeggi rejects cannot have a contact, so the contact is
                ' cleared and focus skips straight to the description.
                If IdContoLeggi(C_Conto) = False Then
                    C_Contatto = 0
                    DataCombo2.Text = ""
                    DataCombo1.Focus()
                    Exit Sub
                End If
            End If
            DataCombo2.Focus()
        End If
    End Sub
    Private Sub DCBitem_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCBItem.Enter
        ' The account list is reached only after both dates parse; otherwise the user is sent back
        ' to the first invalid date.
        If Not IsDate(Data.Text) = True Then
            MsgBox(S_WrongDate, MsgBoxStyle.Critical)
            Data.Focus()
            Exit Sub
        End If
        If Not IsDate(Data_report.Text) = True Then
            MsgBox(S_WrongDate, MsgBoxStyle.Critical)
            Data_report.Focus()
            Exit Sub
        End If
        With DCBItem
            .SelectionStart = 0
            .SelectionLength = Len(DCBItem.Text)
        End With
    End Sub
    Private Sub DCBitem_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DCBItem.SelectionChangeCommitted
        ' Takes the account id from the bound value. The same contact rule as in the KeyPress
        ' handler then decides whether focus goes to the contact or to the description.
        If DCBItem.SelectedValue Is Nothing Then
            Exit Sub
        End If
        C_Conto = DCBItem.SelectedValue
        DCBItem.Text = DCBItem.SelectedItem.ToString

        If IsNt(C_Conto) = False Then
            If IdContoLeggi(C_Conto) = False Then
                C_Contatto = 0
                DataCombo2.Text = ""
                DataCombo1.Focus()
                Exit Sub
            End If
        End If

        DataCombo2.Enabled = True
        DataCombo2.Focus()

    End Sub
    Private Sub DCBItem_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DCBItem.KeyUp

        ' Delete without Shift clears the account and its linked value, so the Leave handler skips
        ' the balance update.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Delete And eventArgs.Shift = 0 Then
            C_Conto = 0
            C_IdGruppo_1 = 0
        End If
    End Sub
    Private Sub DCBItem_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCBItem.Leave
        ' Leaving the account box refreshes the project balance. When the account has a linked
        ' value, both are copied to Variabile_passaggio and Variabile_passaggio1 for use outside
        ' this form.
        If IsNt(C_Conto) = False Then
            Saldo1.Text = FormatNumber(Speso_budget(0, C_Conto, C_progetto_2, 0, 0), 2)
        End If
        If IsNt(C_Conto) = False And IsNt(C_IdGruppo_1) = False Then
            Variabile_passaggio = C_Conto
            Variabile_passaggio1 = C_IdGruppo_1
            If IsNt(C_Conto) = False Then
                DCBItem.Text = CaricaValore("conti", "nomeconto + ' ' + contoreport", "idconto", C_Conto)
            End If
        End If



    End Sub
    Private Sub DcProgetto_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DcProgetto.SelectionChangeCommitted
        If DcProgetto.SelectedValue Is Nothing Then
            Exit Sub
        End If
        ' The project is stored in the shared C_progetto_2, which CaricaDcBitem, Data_Enter and
        ' Aggiorna all read.
        Me.Cursor = System.Windows.Forms.Cursors.Default
        C_progetto_2 = DcProgetto.SelectedValue
        DcProgetto.Text = DcProgetto.SelectedItem.ToString
        DCBItem.Focus()
        Me.Cursor = System.Windows.Forms.Cursors.Default

    End Sub
    Private Sub DcProgetto_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DcProgetto.KeyPress
        If Asc(e.KeyChar) = 13 Then
            ' Enter moves on to ComboSede only once a project is set.
            If IsNt(C_progetto_2) = False Then
                ComboSede.Focus()
            End If
        End If
    End Sub
    Private Sub DcProgetto_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DcProgetto.KeyUp
        ' F8 searches project titles containing the typed text among projects whose chiuso flag is
        ' 0 or null. Because sql is rebuilt from scratch and has no "where" yet, the clause is
        ' added before the filter.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F8 And eventArgs.Shift = 0 Then
            sql = "Select id,titolobreve from progetti"
            Select Case InStr(1, sql, "where", CompareMethod.Binary)
                Case 0
                    sql = sql & vbCrLf & " where "
                Case Else
                    sql = sql & vbCrLf & " and "
            End Select
            sql = sql & vbCrLf & " titolobreve like '%" & Controlla_Likestringa(DcProgetto.Text) & "%' "
            sql = sql & vbCrLf & "   and (chiuso=0 or chiuso is null ) order by titolobreve"
            CaricaCB(DcProgetto, sql, "TitoloBreve", "id")
            On Error Resume Next
            DcProgetto.Text = CaricaValore("progetti", "titolobreve", "id", C_progetto_2)
            With DcProgetto
                .SelectionStart = 0
                .SelectionLength = Len(.Text)
            End With
        End If
    End Sub
    Private Sub DcProgetto_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DcProgetto.Leave
        ' Leaving the project reloads the account list, because every branch of CaricaDcBitem
        ' filters on C_progetto_2.
        If IsNt(C_progetto_2) = False Then
            CaricaDcBitem()
    
        End If
    End Sub
    '-----------------------------------------------------------------------------------------------------------''
    '
    ' controllo dei dati inseriti  e chiamata alla funzione di aggiornamento
    '
    '-----------------------------------------------------------------------------------------------------------''
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ' Validation runs in a fixed order and stops at the first failure. Currency comes first.
        ' The converted amount is then required unless Check3 is checked. At least one amount must
        ' be given. Currency 1001 needs the converted amount, and higher currency ids need the
        ' original amount.
        If IsNt(C_Valuta) = True Then
            MsgBox(S_WrongData)
            DataCombo4.Focus()
            Exit Sub
        End If
        If Check3.CheckState <> System.Windows.Forms.CheckState.Checked Then
            If IsNt(accountE.Text) = True Then
                MsgBox(S_WrongBalance)
                accountE.Focus()
                Exit Sub
            End If
        End If
        If IsNt(account.Text) = True And IsNt(accountE.Text) = True Then
            MsgBox(S_WrongAmount, MsgBoxStyle.Critical)
            Errore = True
            Exit Sub
        End If

        If C_Valuta = 1001 And IsNt(accountE.Text) = True Then
            MsgBox(S_WrongAmount, MsgBoxStyle.Critical)
            Errore = True
            Exit Sub
        End If
        If IsNt(account.Text) = True And C_Valuta > 1001 Then
            MsgBox(S_WrongAmount, MsgBoxStyle.Critical)
            Errore = True
            Exit Sub
        End If
        On Error Resume Next

        ' Rejects a second side that repeats the counter side. Example: C_Conto = C_conto_2 = 12
        ' with the same non-zero contact on both sides shows S_WarnAccContraAcc. The same account
        ' with no contact on either side is also rejected.
        If C_Conto = C_conto_2 And C_Contatto = C_fornitore_2 And C_Contatto <> 0 Then
            MsgBox(S_WarnAccContraAcc)
            DCBItem.Focus()
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        If C_Conto = C_conto_2 And IsNt(C_Contatto) = True And IsNt(C_fornitore_2) = True Then
            MsgBox(S_WarnAccContraAcc)
            DCBItem.Focus()
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If


        If IsNt(C_Conto) = False Then
            ' An account that needs a contact cannot be saved without one, so the user is sent to
            ' the contact combo.
            If IdContoLeggi(C_Conto) = True Then
                If IsNt(C_Contatto) = True Then
                    DataCombo2.Focus()
                    Exit Sub
                End If
            End If
        End If
        ' Errore is cleared here so that only Aggiorna's own result decides whether the form is
        ' reset below. Earlier exits set it to True.
        Errore = False
        If IsNt(Data_report.Text) = True Then
            MsgBox(S_WrongDate)
            Exit Sub
        End If

        If Funzioni_datadefinitiva.ControllaDate(CDate(Data.Text)) = False Then
            MsgBox(S_WrongDate, MsgBoxStyle.Critical)
            Data.Focus()
            Exit Sub
        End If

        Aggiorna()
        If Errore = True Then Exit Sub
        
        ' After a successful save the amounts are cleared. When one of the three listed forms is
        ' loaded, the shared counter-side values are zeroed and this form closes. Otherwise focus
        ' returns to the date for another entry.
        account.Text = "0,00"
        accountE.Text = "0,00"
        Me.Cursor = System.Windows.Forms.Cursors.Default
        If IsLd("MovimentiFiltri_Pd") = True Then
            C_conto_2 = 0
            C_fornitore_2 = 0
            C_progetto_2 = 0
            Me.Close()
            Exit Sub
        End If
        If IsLd("movimentiBadge_filtra") = True Then
            C_conto_2 = 0
            C_fornitore_2 = 0
            C_progetto_2 = 0
            Me.Close()
            Exit Sub
        End If

        If IsLd("movimenti_conto_1") = True Then
            C_conto_2 = 0
            C_fornitore_2 = 0
            C_progetto_2 = 0
            Me.Close()
            Exit Sub
        End If
        Data.Focus()

    End Sub

    '-----------------------------------------------------------------------------------------------------------''
    '
    ' pulisce tutto
    ' e prepara per un nuovo inserimento
    '-----------------------------------------------------------------------------------------------------------''
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        ' Disables the form while every combo is reset to the "Seleziona" placeholder and the ids
        ' are cleared. The transaction date becomes today and the report date is emptied, so the
        ' next entry starts from the project combo.
        Me.Enabled = False
        Me.Cursor = System.Windows.Forms.Cursors.Default
        DCBItem.Text = "Seleziona"
        DcProgetto.Text = "Seleziona"
        DataCombo1.Text = "Seleziona"
        DataCombo2.Text = "Seleziona"
        DataCombo4.Text = "Seleziona"
        Data_report.Text = ""
        Data.Text = FormatDateTime(Now, DateFormat.ShortDate)
        C_progetto_2 = Nothing
        Nr_record.Text = ""
        account.Enabled = False
        accountE.Enabled = False
        C_Conto = 0
        C_IdGruppo_1 = 0
        C_Contatto = 0
        account.Text = "0,00"
        Frame1.Visible = True
        Me.Enabled = True
        Me.Cursor = System.Windows.Forms.Cursors.Default
        DcProgetto.Focus()
    End Sub
    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        ' Clears the preselected currency so the next opening of the form does not pick it up from
        ' Id_Valuta.
        Id_Valuta = 0
        Me.Close()
    End Sub
    Private Sub Data_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Data.Enter
        ' The date cannot be edited before a project is chosen. An empty date defaults to today.
        If IsNt(C_progetto_2) = True Then
            DcProgetto.Focus()
            Exit Sub
        End If
        If IsNt(Data.Text) = True Then
            Data.Text = Today
        End If
        With Data
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With
    End Sub
    Private Sub Data_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Data.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            If IsNt(Data.Text) = False Then
                ' Enter passes the text through Formatta_data. A valid date is written back in its
                ' formatted form and focus moves to the report date. An invalid one stays selected
                ' for correction.
                Val_Data = Data.Text
                Formatta_data(Val_Data, valida)
                If valida = False Then
                    With Data
                        .SelectionStart = 0
                        .SelectionLength = Len(.Text)
                    End With
                    Data.Focus()
                Else
                    Data.Text = Val_Data
                    Data_report.Focus()
                End If
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Data_report_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Data_report.Enter

        ' The report date is copied from the transaction date every time this box is entered, so
        ' any report date typed earlier is overwritten. The copied date must pass
        ' Funzioni_datadefinitiva.ControllaDate.
        If Not IsDate(Data.Text) = True Then
            MsgBox(S_WrongDate, MsgBoxStyle.Critical)
            Data.Focus()
            Exit Sub
        End If

        Data_report.Text = Data.Text
        If Funzioni_datadefinitiva.ControllaDate(CDate(Data.Text)) = False Then
            MsgBox(S_WrongDate, MsgBoxStyle.Critical)
            Data.Focus()
        Else
            With Data_report
                .SelectionStart = 0
                .SelectionLength = Len(.Text)
            End With
        End If
    End Sub
    Private Sub Data_report_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Data_report.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            Val_Data = Data_report.Text
            ' The report date is reformatted by Formatta_data, but ControllaDate is applied to the
            ' transaction date in Data. An empty invoice date takes the report date before focus
            ' moves to the account list.
            Formatta_data(Val_Data, valida)
            If valida = False Then
                With Data_report
                    .SelectionStart = 0
                    .SelectionLength = Len(.Text)
                End With
                Data_report.Focus()
            Else
                Data_report.Text = Val_Data
                If Funzioni_datadefinitiva.ControllaDate(CDate(Data.Text)) = False Then

                    MsgBox(S_WrongDate, MsgBoxStyle.Critical)
                    Data.Focus()
                Else
                    If IsNt(DataFattura.Text) = True Then
                        DataFattura.Text = Val_Data
                    End If
                    DCBItem.Focus()
                End If
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub DataCombo1_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataCombo1.SelectionChangeCommitted
        If DataCombo1.SelectedValue Is Nothing Then
            Exit Sub
        End If
        ' The description combo is bound by description text itself, so its selected value is the
        ' text stored in C_descrizione.
        C_descrizione = DataCombo1.SelectedValue
        Ref_Nr.Enabled = True
        NumeroFattura.Focus()

    End Sub
    Private Sub DataCombo1_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataCombo1.KeyPress
        If Asc(e.KeyChar) = 13 Then
            ' Enter accepts free text as the description. Empty text keeps the focus here.
            C_descrizione = DataCombo1.Text
            If IsNt(C_descrizione) = True Then
                Exit Sub
            End If
            Ref_Nr.Enabled = True
            NumeroFattura.Focus()
        End If
    End Sub
    Private Sub DataCombo1_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataCombo1.Leave
        ' Leaving keeps typed text as the description, but not the "Seleziona" placeholder set by
        ' Command2.
        If IsNt(DataCombo1.Text) = False And DataCombo1.Text <> "Seleziona" Then
            C_descrizione = DataCombo1.Text
        End If
    End Sub
    Private Sub DataCombo4_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataCombo4.SelectionChangeCommitted
        If DataCombo4.SelectedValue Is Nothing Then
            Exit Sub
        End If
        ' Choosing a currency enables both amount boxes, puts 0 into any that are empty and moves
        ' to the original amount. Without a valid currency id the focus stays here.
        C_Valuta = DataCombo4.SelectedValue
        DataCombo4.Text = DataCombo4.SelectedItem.ToString
        If IsNt(C_Valuta) = False Then
            If IsNt(account.Text) = True Then
                account.Text = 0
            End If
            If IsNt(accountE.Text) = True Then
                accountE.Text = 0
            End If

            account.Enabled = True
            accountE.Enabled = True
            account.Focus()
        Else
            DataCombo4.Focus()
        End If
    End Sub
    Private Sub DataCombo4_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataCombo4.Enter
        On Error Resume Next
        With DataCombo4
            .SelectionStart = 0
            .SelectionLength = Len(DataCombo4.Text)
        End With
    End Sub
    Private Sub DataCombo4_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataCombo4.KeyPress
        If Asc(e.KeyChar) = 13 Then
            ' Enter mirrors the selection commit but relies on C_Valuta already set by an earlier
            ' commit or by Id_Valuta at load.
            If IsNt(C_Valuta) = False Then
                If IsNt(account.Text) = True Then
                    account.Text = 0
                End If
                If IsNt(accountE.Text) = True Then
                    accountE.Text = 0
                End If
                account.Enabled = True
                accountE.Enabled = True
                account.Focus()
            Else
                DataCombo4.Focus()
            End If
        End If
    End Sub
    Private Sub Controlla_data()
        On Error Resume Next
        ' Returns silently when the date is empty. Otherwise a transaction date rejected by
        ' ControllaDate shows S_WrongDate and moves the focus.
        If IsNt(Data.Text) = True Then
            Exit Sub
        End If
        If Funzioni_datadefinitiva.ControllaDate(CDate(Data.Text)) = False Then
            MsgBox(S_WrongDate, MsgBoxStyle.Critical)
            Data.Focus()
            Exit Sub
        End If
        If Funzioni_datadefinitiva.ControllaDate(CDate(Data.Text)) = False Then
            MsgBox(S_WrongDate, MsgBoxStyle.Critical)
            Data_report.Focus()
        Else
                            
        End If
    End Sub

    Private Sub S_Partita_doppia_aa_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next

        ' Errors are ignored through the whole load, so a failing query leaves its combo empty and
        ' loading continues. Projects whose chiuso flag is 0 or null fill the project combo, and
        ' the full contact list fills the contact combo.
        Label21.Text = "Inserimento semplice a semplice "
        DataCombo4.Enabled = True

        CaricaCB(DcProgetto, "SELECT ID, titolobreve,Description, Type, Number From progetti  where chiuso=0 or chiuso is null  ORDER BY Titolobreve", "TitoloBreve", "id")


        CaricaCB(DataCombo1, "SELECT description from descrizione order by description", "description", "description")
        sql = "SELECT  IdContatto, NomeSocietà  as nomesocietà  From contatti "
        If IsNt(C_fornitore_2) = False Then
            sql = sql & vbCrLf & " where not idcontatto = " & C_fornitore_2
        End If
        sql = sql & vbCrLf & "ORDER BY NomeSocietà  "
        CaricaCB(DataCombo2, "SELECT  IdContatto, NomeSocietà  as nomesocietà From contatti ORDER BY NomeSocietà ", "nomesocietà", "idcontatto")

        CaricaCB(ComboSedeAmm, "Select * from elencosedi order by città", "Città", "idsede")
        CaricaCB(ComboSede, "Select * from elencosedi order by città", "Città", "idsede")


        ' Currencies come from StrCaricaValute. A currency passed in through Id_Valuta is
        ' preselected and becomes C_Valuta.
        CaricaCB(DataCombo4, StrCaricaValute, "descrizione", "id")
        If IsNt(Id_Valuta) = False Then
            C_Valuta = Id_Valuta
            DataCombo4.Text = CaricaValore("Valute", "descrizione", "id", C_Valuta)
        End If

        ' Prepara_inserimento runs before the header is shown, so a transaction given by
        ' N_transizione can set the project, currency, dates and description first.
        Prepara_inserimento()

        On Error Resume Next
        ComboLingua.Visible = False
        ComboLingua.Text = Id_LinguaClient
        On Error Resume Next
        If IsNt(account.Text) = True Then
            account.Text = 0
        End If
        If IsNt(accountE.Text) = True Then
            accountE.Text = 0
        End If
        If IsNt(C_progetto_2) = True Then
            'Su activate evitare loop in accesso
            Exit Sub
        End If
        On Error Resume Next
        ' With a project known, the header and account list are filled and the cursor starts on
        ' the transaction date.
        VisualizzaTesta()
        Data.Focus()
    End Sub
    Private Sub VisualizzaTesta()
        Dim i As Double
        ' Shows the counter side in Conto_Addebitato: the account name, replaced by the contact
        ' name when C_fornitore_2 is set. The project, currency and account list are refreshed
        ' from the current ids.
        CaricaDcBitem()
        Conto_Addebitato.Text = CaricaValore("conti", "nomeconto", "idconto", C_conto_2)
        If IsNt(C_fornitore_2) = False Then
            Conto_Addebitato.Text = CaricaValore("Contatti", "nomesocietà", "idcontatto", C_fornitore_2)
        End If
        DcProgetto.Text = CaricaValore("progetti", "titolobreve", "id", C_progetto_2)

        DataCombo4.Text = CaricaValore("valute", "descrizione", "id", C_Valuta)
        DcProgetto.Enabled = True
        ' The project is locked when F_EconomicoCosto accepts the counter account and that
        ' account's linked project differs from 101. Example: a linked project 101 keeps the combo
        ' editable.
        i = Progetto_Collegato(C_conto_2)
        If F_EconomicoCosto(C_conto_2) = True And i <> 101 Then
            ' cioè non potrà essere modificato
            DcProgetto.Enabled = False
        End If

        ' The invoice date defaults to the report date for each new entry.
        DataFattura.Text = Data_report.Text

    End Sub
    '-----------------------------------------------------------------------------------------------------------''
    '
    ' aggiornamento della prima nota, pulizia delle variabili di appoggio
    ' e preparazione per un nuovo inserimento
    '-----------------------------------------------------------------------------------------------------------''
    Private Sub Aggiorna()
        On Error Resume Next
        ' Both dates are checked again before writing because the user can reach Command1 after
        ' editing them. An unparseable report date aborts, since CDate on it is needed for the
        ' conversion and the rates.
        If IsDate(Data.Text) = False Then
            MsgBox(S_WrongDate, MsgBoxStyle.Critical)
            Data.Focus()
            Errore = True
        End If
        If IsDate(Data_report.Text) = False Then
            MsgBox(S_WrongDate, MsgBoxStyle.Critical)
            Data_report.Focus()
            Errore = True
        End If
        If IsDate(Data_report.Text) = False Then
            MsgBox(S_WrongDate, MsgBoxStyle.OkOnly)
            Exit Sub
        End If

        If Funzioni_datadefinitiva.ControllaDate(CDate(Data.Text)) = False Then
            MsgBox(S_WrongDate, MsgBoxStyle.Critical)
            Data.Focus()
            Errore = True
            Exit Sub
        End If
        If Funzioni_datadefinitiva.ControllaDate(CDate(Data.Text)) = False Then
            MsgBox(S_WrongDate, MsgBoxStyle.Critical)
            Data_report.Focus()
            Errore = True
            Exit Sub
        End If

        ' Unless Check3 is checked, the converted amount is recomputed from the original amount
        ' here. This overwrites any value typed into accountE.
        If IsNt(account.Text) = False And IsNt(C_Valuta) = False And Check3.CheckState <> System.Windows.Forms.CheckState.Checked Then
            accountE.Text = FormatNumber(F_CambioInforEuro(CDec(account.Text + 0), CDate(Data_report.Text), DataCombo4.Text), 2)
        End If


        Dim NUMEROTRANSAZIONE As Double

        ' From here any runtime error shows its description and the entry is rolled back, so a
        ' failed field assignment stops both rows from being saved.
        On Error GoTo Gestione_errore
        ' Both rows share the number found in NUMEROTRANSAZIONE after
        ' AggiornaProgressivoPrimaNota. That number links the two sides and is shown in Nr_record
        ' and passed to AggiornaScadenziari.
        AggiornaProgressivoPrimaNota(NUMEROTRANSAZIONE)
        Tbloutput1 = "select * from partitadoppia where idtransazione =0"
        cn.BeginTrans()
        ' A keyset cursor with pessimistic locking is opened inside the transaction just started,
        ' so AddNew/Update write both rows under it. Nothing is kept until CommitTrans.
        rrcd4.Open(Tbloutput1, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        '' come prlievo
        rrcd4.AddNew()

        rrcd4.Fields("IdSedeAmm").Value = Id_SedeAmm
        rrcd4.Fields("dataTransazione").Value = Data.Text
        rrcd4.Fields("Description").Value = C_descrizione
        rrcd4.Fields("Ref_Nr").Value = Ref_Nr.Text
        rrcd4.Fields("IdValuta").Value = C_Valuta
        rrcd4.Fields("dataFattura").Value = DataFattura.Text
        ' The first row is the counter side: the account and contact that came into the form
        ' through C_conto_2 and C_fornitore_2, with the amounts placed on the deposit columns.
        rrcd4.Fields("idconto").Value = C_conto_2
        rrcd4.Fields("idprogetto").Value = Progetto_Collegato(rrcd4.Fields("idconto").Value)
        rrcd4.Fields("idGruppo").Value = Conto_Collegato(rrcd4.Fields("idconto").Value)
        rrcd4.Fields("idContatto").Value = C_fornitore_2
        rrcd4.Fields("IdProgettoAdmin").Value = 0

        rrcd4.Fields("importodepositi").Value = account.Text
        rrcd4.Fields("importoprelievi").Value = 0
        rrcd4.Fields("eurodepositi").Value = accountE.Text
        rrcd4.Fields("europrelievi").Value = 0

        ' The prelievi check runs before the depositi check, so a value moved across is already
        ' positive and is not moved back. Example: account -50,00 gives importodepositi -50, then
        ' importoprelievi 50 and importodepositi 0.
        If rrcd4.Fields("europrelievi").Value < 0 Then
            rrcd4.Fields("eurodepositi").Value = rrcd4.Fields("europrelievi").Value * -1
            rrcd4.Fields("europrelievi").Value = 0
        End If

        If rrcd4.Fields("eurodepositi").Value < 0 Then
            rrcd4.Fields("europrelievi").Value = rrcd4.Fields("eurodepositi").Value * -1
            rrcd4.Fields("eurodepositi").Value = 0
        End If

        If rrcd4.Fields("importoprelievi").Value < 0 Then
            rrcd4.Fields("importodepositi").Value = rrcd4.Fields("importoprelievi").Value * -1
            rrcd4.Fields("importoprelievi").Value = 0
        End If
        If rrcd4.Fields("importodepositi").Value < 0 Then
            rrcd4.Fields("importoprelievi").Value = rrcd4.Fields("importodepositi").Value * -1
            rrcd4.Fields("importodepositi").Value = 0
        End If
        If IsNt(NumeroFattura.Text) = False Then rrcd4.Fields("NumerofatturaAcquisto").Value = NumeroFattura.Text
        If IsNt(DataFattura.Text) = False Then rrcd4.Fields("DataFattura").Value = DataFattura.Text

        ' ADO field names are not case-sensitive, so this overwrites the idprogetto set from
        ' Progetto_Collegato. The row keeps the form's project, while idGruppo stays the one
        ' linked to the account.
        rrcd4.Fields("IdProgetto").Value = C_progetto_2

        rrcd4.Fields("DataReport").Value = Data_report.Text

        rrcd4.Fields("idsede").Value = Id_sedeglobale

        rrcd4.Fields("numerotransazione").Value = NUMEROTRANSAZIONE
        ' Check3 decides the Definito flag and, in Command1_Click, whether the converted amount is
        ' required.
        If Check3.CheckState <> System.Windows.Forms.CheckState.Checked Then
            rrcd4.Fields("Definito").Value = 0
        Else
            rrcd4.Fields("Definito").Value = True
        End If

        rrcd4.Fields("Idpagamento").Value = 0
        rrcd4.Fields("Correzione").Value = False
        rrcd4.Fields("Spunta").Value = False
        rrcd4.Fields("DValuta").Value = 0
        rrcd4.Fields("AValuta").Value = 0

        ' For currency 1001 the original-currency columns take the converted amounts. Example:
        ' account 100 and accountE 90 store 90 in both importodepositi and eurodepositi.
        If rrcd4.Fields("IdValuta").Value = 1001 Then
            rrcd4.Fields("importodepositi").Value = rrcd4.Fields("eurodepositi").Value
            rrcd4.Fields("importoprelievi").Value = rrcd4.Fields("europrelievi").Value
        End If
        rrcd4.Fields("DValuta").Value = rrcd4.Fields("importodepositi").Value * 0
        rrcd4.Fields("AValuta").Value = rrcd4.Fields("importoprelievi").Value * 0

        ' Report-currency amounts are the stored amounts times the rate from F_TassoRendiconto for
        ' the currency, report date and project. TassoCambio holds its reciprocal. Example: rate 2
        ' and importodepositi 90 give Darerendiconto 180 and TassoCambio 0.5.
        rrcd4.Fields("Darerendiconto").Value = rrcd4.Fields("importodepositi").Value * F_TassoRendiconto(StringaValuta(rrcd4.Fields("IdValuta").Value), rrcd4.Fields("DataReport").Value, rrcd4.Fields("IdProgetto").Value)
        rrcd4.Fields("AvereRendiconto").Value = rrcd4.Fields("importoprelievi").Value * F_TassoRendiconto(StringaValuta(rrcd4.Fields("IdValuta").Value), rrcd4.Fields("DataReport").Value, rrcd4.Fields("IdProgetto").Value)

        rrcd4.Fields("IsoValuta").Value = F_ValutaIso(F_ValutaReport(rrcd4.Fields("IdProgetto").Value))
        rrcd4.Fields("TassoCambio").Value = 1 / F_TassoRendiconto(StringaValuta(rrcd4.Fields("IdValuta").Value), rrcd4.Fields("DataReport").Value, rrcd4.Fields("IdProgetto").Value)

        rrcd4.Update()

        ' The second row is the side chosen on this form, C_Conto and C_Contatto. The same amounts
        ' go on the withdrawal columns, so the two rows balance. Example: 100 gives deposit 100 on
        ' the first row and withdrawal 100 on the second.
        rrcd4.AddNew()
        ' cioè per il pagamento
        rrcd4.Fields("IdSedeAmm").Value = Id_SedeAmm
        rrcd4.Fields("dataTransazione").Value = Data.Text
        rrcd4.Fields("Description").Value = C_descrizione
        rrcd4.Fields("Ref_Nr").Value = Ref_Nr.Text
        rrcd4.Fields("IdValuta").Value = C_Valuta
        rrcd4.Fields("dataFattura").Value = DataFattura.Text
        rrcd4.Fields("idconto").Value = C_Conto
        rrcd4.Fields("idContatto").Value = C_Contatto
        rrcd4.Fields("idprogetto").Value = Progetto_Collegato(rrcd4.Fields("idconto").Value)
        rrcd4.Fields("idGruppo").Value = Conto_Collegato(rrcd4.Fields("idconto").Value)

        rrcd4.Fields("IdProgettoAdmin").Value = 0

        rrcd4.Fields("importodepositi").Value = 0
        rrcd4.Fields("importoprelievi").Value = account.Text
        rrcd4.Fields("eurodepositi").Value = 0
        rrcd4.Fields("europrelievi").Value = accountE.Text

        ' The same sign normalisation as above, mirrored: a negative withdrawal of -100 becomes a
        ' deposit of 100, matching the first row's withdrawal of 100.
        If rrcd4.Fields("europrelievi").Value < 0 Then
            rrcd4.Fields("eurodepositi").Value = rrcd4.Fields("europrelievi").Value * -1
            rrcd4.Fields("europrelievi").Value = 0
        End If

        If rrcd4.Fields("eurodepositi").Value < 0 Then
            rrcd4.Fields("europrelievi").Value = rrcd4.Fields("eurodepositi").Value * -1
            rrcd4.Fields("eurodepositi").Value = 0
        End If

        If rrcd4.Fields("importoprelievi").Value < 0 Then
            rrcd4.Fields("importodepositi").Value = rrcd4.Fields("importoprelievi").Value * -1
            rrcd4.Fields("importoprelievi").Value = 0
        End If
        If rrcd4.Fields("importodepositi").Value < 0 Then
            rrcd4.Fields("importoprelievi").Value = rrcd4.Fields("importodepositi").Value * -1
            rrcd4.Fields("importodepositi").Value = 0
        End If
        If IsNt(NumeroFattura.Text) = False Then rrcd4.Fields("NumerofatturaAcquisto").Value = NumeroFattura.Text
        If IsNt(DataFattura.Text) = False Then rrcd4.Fields("DataFattura").Value = DataFattura.Text

        rrcd4.Fields("IdProgetto").Value = C_progetto_2

        rrcd4.Fields("DataReport").Value = Data_report.Text

        rrcd4.Fields("idsede").Value = Id_sedeglobale

        rrcd4.Fields("numerotransazione").Value = NUMEROTRANSAZIONE
        If Check3.CheckState <> System.Windows.Forms.CheckState.Checked Then
            rrcd4.Fields("Definito").Value = 0
        Else
            rrcd4.Fields("Definito").Value = True
        End If

        rrcd4.Fields("Idpagamento").Value = 0
        rrcd4.Fields("Correzione").Value = False
        rrcd4.Fields("Spunta").Value = False
        rrcd4.Fields("DValuta").Value = 0
        rrcd4.Fields("AValuta").Value = 0

        ' After the 1001 copy the rendiconto figures below use the converted amounts, as they do
        ' on the first row.
        If rrcd4.Fields("IdValuta").Value = 1001 Then
            rrcd4.Fields("importodepositi").Value = rrcd4.Fields("eurodepositi").Value
            rrcd4.Fields("importoprelievi").Value = rrcd4.Fields("europrelievi").Value
        End If
        rrcd4.Fields("DValuta").Value = rrcd4.Fields("importodepositi").Value * 0
        rrcd4.Fields("AValuta").Value = rrcd4.Fields("importoprelievi").Value * 0

        rrcd4.Fields("Darerendiconto").Value = rrcd4.Fields("importodepositi").Value * F_TassoRendiconto(StringaValuta(rrcd4.Fields("IdValuta").Value), rrcd4.Fields("DataReport").Value, rrcd4.Fields("IdProgetto").Value)
        rrcd4.Fields("AvereRendiconto").Value = rrcd4.Fields("importoprelievi").Value * F_TassoRendiconto(StringaValuta(rrcd4.Fields("IdValuta").Value), rrcd4.Fields("DataReport").Value, rrcd4.Fields("IdProgetto").Value)

        rrcd4.Fields("IsoValuta").Value = F_ValutaIso(F_ValutaReport(rrcd4.Fields("IdProgetto").Value))
        rrcd4.Fields("TassoCambio").Value = 1 / F_TassoRendiconto(StringaValuta(rrcd4.Fields("IdValuta").Value), rrcd4.Fields("DataReport").Value, rrcd4.Fields("IdProgetto").Value)
        rrcd4.Update()
        ' Both rows are committed together. Any error before this point jumps to Gestione_errore,
        ' so neither row is saved.
        rrcd4.Close()
        cn.CommitTrans()

        ' The scadenziari update and the Nr_record display run only after a successful commit,
        ' using the transaction number and the global sede.
        AggiornaScadenziari(NUMEROTRANSAZIONE, Id_sedeglobale, False)
        Nr_record.Text = NUMEROTRANSAZIONE
        ' fine aggiornamento scadenzario
        If Funzioni_datadefinitiva.ControllaDate(CDate(Data.Text)) = False Then
            MsgBox(S_WrongDate, MsgBoxStyle.Critical)
            Data_report.Focus()
            Exit Sub
        End If

        ' Clears the account, contact and invoice fields and redraws the header, so the next entry
        ' keeps the same counter side, project and currency.
        Prepara_inserimento()
        VisualizzaTesta()
        Exit Sub
Gestione_errore:   ' Intercetta l'errore.
        ' Shows the error text. Resume Annulla clears the error state, and the following steps run
        ' with errors ignored, so a recordset that is already closed does not stop the rollback.
        ' Errore is set to True so Command1_Click leaves the form as it is.
        MsgBox(Err().Description)
        Resume Annulla
Annulla:
        On Error Resume Next
        Errore = True
        rrcd4.CancelUpdate()
        rrcd4.Close()
        cn.RollbackTrans()
    End Sub

    '-----------------------------------------------------------------------------------------------------------''
    '
    ' pulisce le variabili in uscita
    '-----------------------------------------------------------------------------------------------------------''
    Private Sub S_Partita_doppia_aa_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        ' Zeroes the shared counter-side, project and transaction values on every close, so the
        ' next form that opens does not inherit them.
        C_conto_2 = 0
        C_fornitore_2 = 0
        C_progetto_2 = 0
        N_transizione = 0
        Sede_Passaggio = 0
        Back_Form()
    End Sub
    Private Sub NumeroFattura_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles NumeroFattura.Enter
        With NumeroFattura
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With
    End Sub
    Private Sub NumeroFattura_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles NumeroFattura.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            DataFattura.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub NumeroFattura_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles NumeroFattura.Leave
        ' Looks for an existing row with the same contact and purchase invoice number. Apostrophes
        ' are doubled so the number stays inside the SQL string literal. No check is made without
        ' both values.
        If IsNt(NumeroFattura.Text) = False And IsNt(C_Contatto) = False Then
            TblInput = " select *"
            TblInput &= " from partitadoppia"
            TblInput &= " where"
            TblInput &= " idcontatto = " & C_Contatto
            TblInput &= " and"
            TblInput &= " numerofatturaacquisto = '" & Replace(NumeroFattura.Text, "'", "''") & "'"
            rrcd0.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If rrcd0.EOF = False Then
                ' The message is set in each language variable before S_Ask() is called. Answering
                ' Yes continues to the invoice date with the duplicate accepted. No returns to the
                ' number with its text selected.
                ITA = "E' già stata registrata una fattura con lo stesso numero" & vbCrLf & "Vuoi registrare ugualmente ?"
                ENG = "Invoice number already exists, double it?"
                ESP = "Ya existe el número de la factura, el doble que?"
                POR = "Número da fatura já existe, duplicá-la?"
                FRA = "Numéro de facture existe déjà, le doubler?"
                If MsgBox(S_Ask(), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    rrcd0.Close()
                    DataFattura.Focus()
                    Exit Sub
                End If
                rrcd0.Close()
                NumeroFattura.Focus()
                With NumeroFattura
                    .SelectionStart = 0
                    .SelectionLength = Len(.Text)
                End With
                Exit Sub
            Else
                rrcd0.Close()
            End If
        End If
    End Sub
    Private Sub Option10_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option10.CheckedChanged
        ' The three option buttons exclude each other by hand. Each change that leaves a button
        ' checked rebuilds the account list for the new display order and filter.
        If eventSender.Checked() Then
            Option11.Checked = False
            Option12.Checked = False
            CaricaDcBitem()
        End If
    End Sub
    Private Sub Option11_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option11.CheckedChanged
        If eventSender.Checked() Then
            Option10.Checked = False
            Option12.Checked = False
            CaricaDcBitem()
        End If
    End Sub
    Private Sub Option12_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option12.CheckedChanged
        If eventSender.Checked() Then
            Option10.Checked = False
            Option11.Checked = False
            CaricaDcBitem()
        End If
    End Sub
    Private Sub Ref_Nr_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Ref_Nr.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Enter moves on to the currency combo and enables it.
        If KeyAscii = 13 Then
            DataCombo4.Enabled = True
            DataCombo4.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Prepara_inserimento()
        ' The per-entry fields are always cleared. The header is reloaded only when N_transizione
        ' names an existing transaction: the first matching row for that number and Sede_Passaggio
        ' supplies the project, currency, description and both dates. The transaction date is used
        ' for the report date too.
        C_Conto = 0
        C_IdGruppo_1 = 0
        C_Contatto = 0
        NumeroFattura.Text = ""
        DataFattura.Text = ""
        If IsNt(N_transizione) = True Then
            Exit Sub
        End If
        sql = "select * from partitadoppia where numerotransazione = " & N_transizione & " and idsede = " & Sede_Passaggio
        On Error Resume Next
        With rrcd1
            .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                C_progetto_2 = .Fields("IdProgetto").Value
                C_Valuta = .Fields("IdValuta").Value
                Data.Text = .Fields("dataTransazione").Value
                Data_report.Text = .Fields("dataTransazione").Value
                DataFattura.Text = Data_report.Text

                DataCombo1.Text = .Fields("Description").Value
            End If
            .Close()
        End With
        On Error Resume Next
    End Sub
    Private Sub ComboLingua_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboLingua.SelectedIndexChanged
        ' The language combo hides itself as soon as a value is chosen. The form load starts it
        ' hidden.
        If ComboLingua.Text <> "" Then
            ComboLingua.Visible = False
        End If
    End Sub
    Private Sub ComboLingua_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboLingua.Enter
        On Error Resume Next
        With ComboLingua
            ' The choices are rebuilt on every entry, and the current value comes from
            ' F_Lingua("").
            .Items.Clear()
            .Items.Add("EN")
            .Items.Add("ES")
            .Items.Add("IT")
        End With
        ComboLingua.Text = F_Lingua("")
        With ComboLingua
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With
    End Sub
    Private Sub ComboLingua_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles ComboLingua.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Enter or Tab with a value also hides the combo.
        If KeyAscii = 13 Or KeyAscii = 9 Then
            If ComboLingua.Text <> "" Then
                ComboLingua.Visible = False
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
End Class
