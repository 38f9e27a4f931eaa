' Collects the header of a double-entry posting (project, site, registration date, report date,
' account and, when the account needs one, a contact), then opens S_Partita_doppia_aa with those
' values and hides itself. The selected ids are kept in shared variables (C_progetto_2, C_conto_2,
' C_fornitore_2) rather than in the controls, so every handler reads and writes them directly.
' Load fills the lists, and Prepara_inserimento resets the account and contact ids. A project
' change rebuilds the account list through CaricaDcBitem. Leaving or committing an account calls
' IdContoLeggi to decide whether focus goes to the contact list or straight to Command1.
' Command1_Click re-checks every field in a fixed order before handing over.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports system.diagnostics
Friend Class S_Partita_doppia_Dare
    Inherits System.Windows.Forms.Form
    Private C_Idmacro As Double
    ''' <summary>
    ''' valida and Val_Data are shared by both date KeyPress handlers as the arguments to
    ''' Formatta_data; the handler writes Val_Data back into its box only when valida comes back
    ''' True.
    ''' </summary>
    Dim valida As Boolean
    Dim Val_Data As String

    '========================================================================================================== OK
    Private Sub Carica_CoFinanziatore()
        ' Without an account id there is nothing to filter on, so no query is built and the
        ' contact list keeps its current items.
        If IsNt(C_conto_2) Then Exit Sub
        ' Lists only contacts linked to the account through BudgetsCoFinanziati; the GROUP BY
        ' folds a contact with several rows for the same account into one entry.
        sql = "SELECT  contatti.IdContatto as idcontatto, NomeSocietà   as NomeSocietà From contatti"
        sql = sql & vbCrLf & " inner join BudgetsCoFinanziati on BudgetsCoFinanziati.idcontatto = contatti.idcontatto"
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " BudgetsCoFinanziati.idconto =" & C_conto_2
        sql = sql & vbCrLf & " group by  contatti.IdContatto, NomeSocietà   "
        sql = sql & vbCrLf & " ORDER BY NomeSocietà  "
        CaricaCB(DataCombo3, sql, "nomesocietà", "idcontatto")
        ' The handler is set after CaricaCB, so it covers only the name lookup; errors raised
        ' while loading the list are not caught here, and a failed lookup just leaves the text
        ' unchanged.
        On Error GoTo x3
        If IsNt(C_fornitore_2) = False Then DataCombo3.Text = CaricaValore("contatti", "NomeSocietà  ", "idcontatto", C_fornitore_2)
x3:
        Exit Sub

    End Sub

    '========================================================================================================== OK
    Private Sub CaricaDcBitem()
        ' The option buttons choose both the filter and the label. Option12 and the fallback
        ' branch list project 101 plus the current project with name-first labels. Option10 lists
        ' only the current project (or 101 when none is set) with code-first labels sorted by
        ' code. Option11 uses the Option10 filter with name-first labels. For example, with
        ' C_progetto_2 = 7, Option12 gives "where ((idprogetto = 101) or (idprogetto = 7))". In
        ' every mode, accounts whose ContoReport ends in ".0" are dropped, so "4.0" is excluded
        ' while "4.1" is kept.
        If Option12.Checked Then
            sql = "SELECT  "
            sql = sql & vbCrLf & " Idconto, "
            sql = sql & vbCrLf & " NomeConto + ' ' + ContoReport as NomeConto "
            sql = sql & vbCrLf & " From conti "
            sql = sql & vbCrLf & " where ("
            sql = sql & vbCrLf & " (idprogetto = 101) "
            If Not IsNt(C_progetto_2) Then
                sql = sql & vbCrLf & " or "
                sql = sql & vbCrLf & " (idprogetto =  " & C_progetto_2 & ") "
            End If

            sql = sql & vbCrLf & " )"

            sql = sql & vbCrLf & " and not (contoreport like '%.0')"

            sql = sql & vbCrLf & " ORDER BY NomeConto + ' ' + ContoReport"
        ElseIf Option10.Checked Then
            sql = "SELECT  "
            sql = sql & vbCrLf & " Idconto, "
            sql = sql & vbCrLf & " ContoReport + ' ' + NomeConto as NomeConto "
            sql = sql & vbCrLf & " From conti "
            sql = sql & vbCrLf & " where ("
            sql = sql & vbCrLf & " idprogetto =  "
            If IsNt(C_progetto_2) Then
                sql = sql & vbCrLf & " 101"
            Else
                ' Appended with no line break, so project 7 yields "idprogetto =  7" on the same
                ' line.
                sql = sql & C_progetto_2
            End If
            sql = sql & vbCrLf & " )"
            sql = sql & vbCrLf & " and not (contoreport like '%.0')"
            sql = sql & vbCrLf & " ORDER BY ContoReport + ' ' + NomeConto"

        ElseIf Option11.Checked Then
            sql = "SELECT  "
            sql = sql & vbCrLf & " Idconto, "
            sql = sql & vbCrLf & " NomeConto + ' ' + ContoReport as NomeConto "
            sql = sql & vbCrLf & " From conti "
            sql = sql & vbCrLf & " where ("
            sql = sql & vbCrLf & " idprogetto =  "
            If IsNt(C_progetto_2) Then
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
            If Not IsNt(C_progetto_2) Then
                sql = sql & vbCrLf & " or "
                sql = sql & vbCrLf & " (idprogetto =  " & C_progetto_2 & ") "
            End If

            sql = sql & vbCrLf & " )"

            sql = sql & vbCrLf & " and not (contoreport like '%.0')"

            sql = sql & vbCrLf & " ORDER BY NomeConto + ' ' + ContoReport"

        End If
        ' Every branch aliases its label as NomeConto, so one CaricaCB call binds all four
        ' layouts.
        CaricaCB(DCBItem, sql, "NomeConto", "idconto")
        On Error GoTo no_conto_dare
        ' The shown text is rebuilt with the name-first expression whatever option is checked; a
        ' lookup error jumps past it and leaves the text as it was.
        DCBItem.Text = CaricaValore("conti", "nomeconto + ' ' + contoreport", "idconto", C_conto_2)
no_conto_dare:
    End Sub


    '========================================================================================================== OK
    Private Sub DataCombo3_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataCombo3.SelectionChangeCommitted
        If DataCombo3.SelectedValue Is Nothing Then Exit Sub
        ' C_fornitore_2 is the value Command1_Click and DataCombo3_Leave rely on; the combo text
        ' is only for display.
        C_fornitore_2 = DataCombo3.SelectedValue

        DataCombo3.Text = DataCombo3.SelectedItem.ToString

        ' Picking a contact completes the input, so the confirm button is enabled and focused for
        ' the next Enter.
        Command1.Enabled = True
        Command1.Focus()
        Exit Sub

    End Sub

    '============================================================================================== OK
    Private Sub DataCombo3_Enter(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles DataCombo3.Enter
        ' With an account chosen, IdContoLeggi gets a copy of the id, and the copy is written back
        ' in both branches so C_conto_2 keeps whatever the call leaves in it. When the call
        ' returns True, the F_IdTipo clause narrows the contacts before the ORDER BY is added.
        If Not IsNt(C_conto_2) Then
            Dim idConto As Object
            sql = "SELECT  IdContatto, NomeSocietà  as nomesocietà  From contatti"
            idConto = C_conto_2
            If IdContoLeggi(idConto) Then

                C_conto_2 = idConto
                sql = sql & F_IdTipo(C_conto_2)
            Else

                C_conto_2 = idConto

            End If

            sql = sql & vbCrLf & " ORDER BY NomeSocietà  "
            CaricaCB(DataCombo3, sql, "nomesocietà", "IdContatto")
        Else
            ' With no account, the two passaggio variables are zeroed and the full contact list is
            ' loaded.
            Variabile_passaggio = 0
            Variabile_passaggio1 = 0
            sql = "SELECT  IdContatto, NomeSocietà  as nomesocietà  From contatti"
            sql = sql & vbCrLf & " ORDER BY NomeSocietà  "
            CaricaCB(DataCombo3, sql, "nomesocietà", "IdContatto")

        End If

        Dim idFornitore As Object
        ' The current contact's name is restored after the list reload, which would otherwise
        ' leave the text unrelated to C_fornitore_2.
        If IsNt(C_fornitore_2) = False Then idFornitore = C_fornitore_2 : DataCombo3.Text = CaricaValore("contatti", "NomeSocietà  ", "idcontatto", idFornitore) : C_fornitore_2 = idFornitore
        With DataCombo3
            ' Selecting all text means typing replaces the shown name instead of appending to it.
            .Select(0, Len(.Text))
        End With
    End Sub


    '========================================================================================================== OK
    Private Sub DataCombo3_KeyPress(ByVal eventSender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataCombo3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' Enter compares against Keys.Return (13), the same code as the typed carriage return.
        If KeyAscii = System.Windows.Forms.Keys.Return Then
            Command1.Enabled = True
            Command1.Focus()
        End If

    End Sub

    '==========================================================================================================
    Private Sub DataCombo3_Leave(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles DataCombo3.Leave
        On Error GoTo esci
        ' Ripeti is set while the contact registry opened by F3 is showing, so leaving the combo
        ' then skips the account lookup.
        If Ripeti Then GoTo esci
        ' Derives the account from the chosen contact through IdGruppoRiLeggi and shows that
        ' account's name-first label in DCBItem.
        If IsNt(C_fornitore_2) = False Then C_conto_2 = Funzioni_leggi_conto_fornitori.IdGruppoRiLeggi(C_fornitore_2) : DCBItem.Text = CaricaValore("conti", "nomeconto + ' ' + contoreport", "idconto", C_conto_2)

          Exit Sub

esci:
    End Sub


    '========================================================================================================== OK
    Private Sub DataCombo3_KeyUp(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataCombo3.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        ' Integer division by &H10000 keeps only the modifier bits; Ctrl+F8 has KeyData F8 +
        ' &H20000, giving Shift = 2, so only unmodified keys match the checks below.
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        ' F8 turns the typed text into a substring search over company name and badge, passing it
        ' through Controlla_Likestringa before it is embedded in the LIKE patterns.
        If KeyCode = System.Windows.Forms.Keys.F8 And Shift = 0 Then
            sql = "SELECT  "
            sql = sql & vbCrLf & " IdContatto, "
            sql = sql & vbCrLf & " NomeSocietà  as nomesocietà "
            sql = sql & vbCrLf & " From contatti "
            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " nomesocietà like '%" & Controlla_Likestringa(DataCombo3.Text) & "%' "
            sql = sql & vbCrLf & " or badge like '%" & Controlla_Likestringa(DataCombo3.Text) & "%' "
            sql = sql & vbCrLf & " or NomeSocietà  like '%" & Controlla_Likestringa(DataCombo3.Text) & "%' "
            sql = sql & vbCrLf & " ORDER BY NomeSocietà  "
            CaricaCB(DataCombo3, sql, "nomesocietà", "idcontatto")
            On Error GoTo compensi1
            ' After the search the text is reset to the current contact's name; a lookup failure
            ' exits through compensi1.
            DataCombo3.Text = CaricaValore("contatti", "NomeSocietà  ", "idcontatto", C_fornitore_2)

        End If

        ' Delete clears the contact id to 0 as well as the text, so Command1_Click sees no
        ' contact.
        If KeyCode = System.Windows.Forms.Keys.Delete And Shift = 0 Then
            On Error GoTo esci2
            C_fornitore_2 = 0
            DataCombo3.Text = ""
        End If

        ' F3 opens the contact registry and hides this form; Ripeti tells the Activated handler to
        ' reload the contacts on return.
        If KeyCode = System.Windows.Forms.Keys.F3 And Shift = 0 Then
            Ripeti = True
            Id_Fornitore = 0
            LoadForm("anagrafica", True)
            Me.Hide()

        End If

        Exit Sub
esci2:
        Exit Sub

compensi1:
        Exit Sub


    End Sub


    '========================================================================================================== OK
    Private Sub DCBitem_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DCBItem.SelectionChangeCommitted
        If DCBItem.SelectedValue Is Nothing Then Exit Sub
        ' Resume Next lets the focus routing below run even if the text or account check fails.
        On Error Resume Next

        C_conto_2 = DCBItem.SelectedValue
        DCBItem.Text = DCBItem.SelectedItem.ToString

        If Not IsNt(C_conto_2) Then
            ' When IdContoLeggi is False for the account, no contact is needed, so any contact is
            ' cleared and focus goes to Command1. Otherwise focus moves on to DataCombo3 so one
            ' can be chosen.
            If Funzioni_leggi_conto_fornitori.IdContoLeggi(C_conto_2) = False Then
                C_fornitore_2 = 0 : DataCombo3.Text = ""
                Command1.Enabled = True
                Command1.Focus()
                Exit Sub

            End If
        End If

        DataCombo3.Focus()

        Exit Sub

    End Sub

    '========================================================================================================== OK
    Private Sub DCBitem_Enter(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles DCBItem.Enter
        On Error GoTo y0
        ' The account field is usable only after both dates parse; focus is sent back to the first
        ' invalid one.
        If Not IsDate(Data.Text) Then Data.Focus() : GoTo y0

        If Not IsDate(Data_report.Text) Then Data_report.Focus() : GoTo y0
        With DCBItem
            .Select(0, Len(.Text))
        End With
y0:
        Exit Sub

    End Sub


    '========================================================================================================= OK
    Private Sub DCBitem_KeyPress(ByVal eventSender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCBItem.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' Enter applies the same routing as a committed selection: straight to Command1 when the
        ' account needs no contact, otherwise to the contact list.
        If KeyAscii = System.Windows.Forms.Keys.Return Then

            On Error GoTo no_conto_dare
            If Not IsNt(C_conto_2) Then
                If Funzioni_leggi_conto_fornitori.IdContoLeggi(C_conto_2) = False Then
                    C_fornitore_2 = 0 : DataCombo3.Text = ""
                    Command1.Focus()
                    Exit Sub

                End If
            End If
            DataCombo3.Focus()

        End If
no_conto_dare:
    End Sub

    '========================================================================================================== OK
    Private Sub DCBItem_KeyUp(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DCBItem.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        ' Delete without modifiers clears the account id to 0, which makes Command1_Click send
        ' focus back here.
        If KeyCode = System.Windows.Forms.Keys.Delete And Shift = 0 Then
            On Error GoTo no_esc_key3
            C_conto_2 = 0
            DCBItem.Text = ""
no_esc_key3:

        End If


    End Sub


    '========================================================================================================== OK
    Private Sub DCBItem_Leave(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles DCBItem.Leave
        ' On leaving with an account, a False from IdContoLeggi blanks only the contact text, not
        ' C_fornitore_2. With no account, the contact list is enabled and focused.
        If Not IsNt(C_conto_2) Then
            Dim idConto As Object
            idConto = C_conto_2
            If Funzioni_leggi_conto_fornitori.IdContoLeggi(idConto) = False Then
                Me.DataCombo3.Text = ""

            End If

            C_conto_2 = idConto
            Command1.Focus()
        Else
            DataCombo3.Enabled = True
            DataCombo3.Focus()
        End If

        Exit Sub

    End Sub

    '========================================================================================================== OK
    Private Sub DcProgetto_KeyPress(ByVal eventSender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DcProgetto.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' Enter or Tab moves on to the site only once a project id is set; otherwise focus stays
        ' on the project.
        If KeyAscii = System.Windows.Forms.Keys.Return Or KeyAscii = System.Windows.Forms.Keys.Tab Then
            If Not IsNt(C_progetto_2) Then
                ComboSede.Focus()
            End If
        End If

    End Sub

    '========================================================================================================== 
    Private Sub DcProgetto_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DcProgetto.SelectionChangeCommitted
        If DcProgetto.SelectedValue Is Nothing Then Exit Sub
        Me.Cursor = System.Windows.Forms.Cursors.Default
        ' Every account query filters on C_progetto_2, so the account list is rebuilt right after
        ' the project changes.
        C_progetto_2 = DcProgetto.SelectedValue

        DcProgetto.Text = DcProgetto.SelectedItem.ToString
        CaricaDcBitem()
        ComboSede.Focus()
        Exit Sub

    End Sub

    '========================================================================================================== OK
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Me.Cursor = System.Windows.Forms.Cursors.Default


        On Error GoTo requery
        ' Validation runs in a fixed order: account, then contact (only when IdContoLeggi is
        ' True), data date, report date, project, and finally ControllaDate on the data date. Each
        ' failure focuses its field and stops, so the next click starts again from the top.
        If IsNt(C_conto_2) Then
            DCBItem.Focus()
            Exit Sub

        End If


        If Not IsNt(C_conto_2) Then
            If Funzioni_leggi_conto_fornitori.IdContoLeggi(C_conto_2) = True Then
                If IsNt(C_fornitore_2) Then
                    DataCombo3.Focus()
                    Exit Sub
                End If
            End If
        End If

        If Not IsDate(Data.Text) Then Data.Focus() : Exit Sub

        If Not IsDate(Data_report.Text) Then Data_report.Focus() : Exit Sub
        If IsNt(C_progetto_2) Then DcProgetto.Focus() : Exit Sub

        If ControllaDate(Data.Text) = False Then
            MsgBox(S_WrongDate, MsgBoxStyle.Critical)
            Data.Focus()
            Exit Sub
        End If

        ' The project id goes into passaggio before S_Partita_doppia_aa is loaded; the other
        ' values are copied as display text.
        passaggio.Text = C_progetto_2
        LoadForm("S_Partita_doppia_aa", True)
        With S_Partita_doppia_aa

            .DcProgetto.Text = DcProgetto.Text
            .ComboSede.Text = ComboSede.Text
            .Data.Text = Data.Text
            .Data_report.Text = Data_report.Text

            ' The invoice date of the next form starts as the report date.
            .DataFattura.Text = Data_report.Text

            .Conto_Addebitato.Text = DCBItem.Text
            ' The administrative site text is looked up for idsede 0.
            .ComboSedeAmm.Text = CaricaValore("elencosedi", "città", "idsede", 0)

        End With
        ' Hide does not raise FormClosed, so Back_Form runs only when the form is really closed.
        Me.Hide()
        Me.Cursor = System.Windows.Forms.Cursors.Default

        Exit Sub
requery:
        Exit Sub


    End Sub

    '==========================================================================================================
    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        ' Closing raises FormClosed, which calls Back_Form.
        Me.Close()

    End Sub

    '========================================================================================================== OK
    Private Sub Data_Enter(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles Data.Enter
        ' The data date is entered only after a project; without one, focus returns to the
        ' project.
        If IsNt(C_progetto_2) Then DcProgetto.Focus() : Exit Sub

        ' An empty box is given today's date so there is always something to select and edit.
        If IsNt(Data.Text) Then Data.Text = Today
        With Data
            .Select(0, Len(.Text))
        End With

    End Sub

    '=========================================================================================================
    Private Sub Data_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Data.KeyPress
        ' On Enter the text is normalised by Formatta_data, then checked with IsDate and
        ' ControllaDate; only a date that passes all three moves focus to Data_report.
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = System.Windows.Forms.Keys.Return Then

            If Not IsNt(Data.Text) Then

                Val_Data = Data.Text
                Call Formatta_data(Val_Data, valida)

                If valida = False Then
                    With Data
                        .Select(0, Len(.Text))
                    End With
                    Data.Focus()
                Else

                    Data.Text = Val_Data
                End If
            Else
                Data.Focus()
            End If


            If Not IsDate(Data.Text) Then Data.Focus() : GoTo err_dataentry
            If ControllaDate(Data.Text) = False Then

                MsgBox(S_WrongDate, MsgBoxStyle.Critical)

                Data.Focus()
                GoTo err_dataentry
            End If
            Data_report.Focus()
        End If
err_dataentry:


        ' KeyAscii is set once from the key and never changed, so the key passes through unchanged
        ' and is marked handled only when its code is 0.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
        Exit Sub

    End Sub

    '========================================================================================================== OK
    Private Sub Data_report_Enter(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles Data_report.Enter
        On Error Resume Next
        With Data_report
            .Select(0, Len(.Text))
        End With
        If IsDate(Data.Text) = False Then MsgBox(S_WrongDate, MsgBoxStyle.Critical) : Data.Focus()
        ' The report date follows the data date while it is invalid or still shows today's
        ' default, so it usually starts equal to the registration date.
        If IsDate(Data_report.Text) = False Or Data_report.Text = Today Then Data_report.Text = Data.Text
        With Data_report
            .Select(0, Len(.Text))
        End With
    End Sub

    '=========================================================================================================
    Private Sub Data_report_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Data_report.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Unlike Data, this runs on Tab too and does not skip an empty box, so Formatta_data
        ' always sees the text.
        If KeyAscii = System.Windows.Forms.Keys.Return Or KeyAscii = System.Windows.Forms.Keys.Tab Then

            Val_Data = Data_report.Text
            Call Formatta_data(Val_Data, valida)

            If valida = False Then
                With Data_report
                    .Select(0, Len(.Text))
                End With
                Data_report.Focus()
            Else
                Data_report.Text = Val_Data

                ' ControllaDate on the data date is checked only once a project is set; a failure
                ' sends focus back to Data, and success moves on to the account.
                If IsNt(C_progetto_2) = False Then
                    If ControllaDate(Data.Text) = False Then
                        MsgBox(S_WrongDate, MsgBoxStyle.Critical)
                        Data.Focus()
                        GoTo err_datareport
                    End If
                End If
                DCBItem.Focus()

            End If

err_datareport:

        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If (KeyAscii = 0) Then
            eventArgs.Handled = True
        End If

    End Sub

    '========================================================================================================== OK
    Private Sub DcProgetto_KeyUp(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DcProgetto.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        ' F8 searches open projects by the typed text. The base query has no "where", so InStr
        ' returns 0 and " where " is always the keyword appended.
        If KeyCode = System.Windows.Forms.Keys.F8 And Shift = 0 Then
            sql = "Select id,titolobreve from progetti"
            Select Case InStr(1, sql, "where")
                Case 0
                    sql = sql & vbCrLf & " where "
                Case Else
                    sql = sql & vbCrLf & " and "
            End Select

            sql = sql & vbCrLf & " titolobreve like '%" & Controlla_Likestringa(DcProgetto.Text) & "%' "
            ' Projects with chiuso set to a value other than 0 are left out, while null counts as
            ' open.
            sql = sql & vbCrLf & "   and (chiuso=0 or chiuso is null ) order by titolobreve"
            CaricaCB(DcProgetto, sql, "TitoloBreve", "id")
            On Error GoTo compensi1
            ' The current project's title is restored after the reload; a failed lookup exits
            ' without selecting the text.
            DcProgetto.Text = CaricaValore("progetti", "titolobreve", "id", C_progetto_2)
            With DcProgetto
                .Select(0, Len(.Text))
            End With

            Exit Sub

compensi1:
            Exit Sub

        End If

    End Sub

    '========================================================================================================== OK
    Private Sub DcProgetto_Leave(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles DcProgetto.Leave
        ' Rebuilds the account list on every exit, so a project typed or searched rather than
        ' committed still filters the accounts.
        CaricaDcBitem()

    End Sub

    '========================================================================================================== Finestra S_Partita_doppia_Dare
    Private Sub S_Partita_doppia_Dare_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        ' Ripeti is cleared here and the full contact list reloaded, so contacts added in the
        ' registry appear after returning.
        If Ripeti Then
            Ripeti = False
            CaricaCB(DataCombo3, "SELECT  IdContatto, NomeSocietà  as nomesocietà From contatti ORDER BY NomeSocietà ", "nomesocietà", "idcontatto")
        End If
    End Sub

    '========================================================================================================== Finestra S_Partita_doppia_Dare
    Private Sub S_Partita_doppia_Dare_Load(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The account list is built first, with whatever C_progetto_2 already holds from earlier
        ' use.
        CaricaDcBitem()

        If UsaSedeAmm = True Then
            ComboSedeAmm.Visible = True
            Label24.Visible = True
        Else
            ComboSedeAmm.Visible = False
            Label24.Visible = False

        End If

        Label21.Text = "Inserimento semplice a semplice "

        ' Only open projects (chiuso 0 or null) are offered, sorted by short title.
        CaricaCB(DcProgetto, "SELECT ID, titolobreve,Description, Type, Number From progetti  where chiuso=0 or chiuso is null  ORDER BY Titolobreve", "TitoloBreve", "id")
        ' From here on, any error skips all remaining steps to the end of Load.
        On Error GoTo impossibile_continuare

        Data.Text = Today
        Data_report.Text = Today
        ' "Seleziona" is only placeholder text. The account and contact ids behind it are reset
        ' by Prepara_inserimento; a project still set is shown.
        DcProgetto.Text = "Seleziona"
        ' A project that is still set is shown by title instead of the placeholder.
        If IsNt(C_progetto_2) = False Then DcProgetto.Text = CaricaValore("progetti", "titolobreve", "id", C_progetto_2)
        DCBItem.Text = "Seleziona"
        DataCombo3.Text = "Seleziona"

        Call Prepara_inserimento()

        On Error GoTo impossibile_continuare
        ComboLingua.Visible = False
        ' The language combo starts hidden and holds the client language.
        ComboLingua.Text = Id_LinguaClient

        On Error GoTo impossibile_continuare
        sql = "SELECT  IdContatto, NomeSocietà  as nomesocietà  From contatti"
        sql = sql & vbCrLf & " ORDER BY NomeSocietà  "
        ' The contact list starts unfiltered, since no account is selected yet.
        CaricaCB(DataCombo3, sql, "nomesocietà", "idcontatto")

impossibile_continuare:

        Exit Sub
    End Sub

    '========================================================================================================== Finestra S_Partita_doppia_Dare
    Private Sub S_Partita_doppia_Dare_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        ' Errors from Back_Form are ignored so closing always finishes.
        Call Back_Form()

    End Sub

    Private Sub Option10_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option10.CheckedChanged
        ' The three options are kept exclusive by hand; clearing the other two raises their
        ' handlers with Checked False, which do nothing, so one click rebuilds the account list
        ' once.
        If eventSender.Checked Then
            Option11.Checked = False
            Option12.Checked = False
            CaricaDcBitem()
        End If
        Exit Sub

    End Sub

    Private Sub Option11_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option11.CheckedChanged
        If eventSender.Checked Then
            Option10.Checked = False
            Option12.Checked = False
            CaricaDcBitem()

        End If
        Exit Sub

    End Sub

    Private Sub Option12_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option12.CheckedChanged
        If eventSender.Checked Then
            Option10.Checked = False
            Option11.Checked = False
            CaricaDcBitem()

        End If
        Exit Sub

    End Sub

    '========================================================================================================== Finestra S_Partita_doppia_Dare    OK
    Private Sub Prepara_inserimento()
        ' Resets only the account and contact ids and their placeholder text; the project and
        ' dates are kept.
        C_conto_2 = 0 : C_fornitore_2 = 0
        DCBItem.Text = "Seleziona"
        DataCombo3.Text = "Seleziona"

        Exit Sub

    End Sub

    '========================================================================================================== OK
    Private Sub ComboLingua_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboLingua.SelectedIndexChanged
        ' Once a language is chosen the combo hides itself again.
        If Not (ComboLingua.Text = "") Then
            ComboLingua.Visible = False
        End If

    End Sub


    '========================================================================================================== OK
    Private Sub ComboLingua_Enter(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles ComboLingua.Enter

        On Error GoTo errori
        With ComboLingua
            ' Clearing first stops the three codes from piling up on each entry; F_Lingua("") then
            ' sets the shown value.
            .Items.Clear()
            .Items.Add("EN")
            .Items.Add("ES")
            .Items.Add("IT")
        End With

        ComboLingua.Text = F_Lingua("")

        With ComboLingua
            .Select(0, Len(.Text))
        End With

errori:

        Exit Sub

    End Sub

    '==========================================================================================================
    Private Sub ComboLingua_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles ComboLingua.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Enter or Tab hides the combo only when some language text is present.
        If KeyAscii = System.Windows.Forms.Keys.Return Or KeyAscii = System.Windows.Forms.Keys.Tab Then
            If Not (ComboLingua.Text = "") Then
                ComboLingua.Visible = False
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If (KeyAscii = 0) Then
            eventArgs.Handled = True
        End If
        Exit Sub

    End Sub

End Class
