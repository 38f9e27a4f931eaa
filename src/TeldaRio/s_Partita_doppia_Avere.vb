' Collects the header data for a double-entry posting before handing it to S_Partita_doppia_dd: a
' project, an operating date, a report date, an account and, only for some accounts, a contact.
' The chosen ids live in shared module state (VariabiliLocali.C_progetto_2,
' VariabiliLocali.C_conto_2, VariabiliComuni.C_fornitore_2), and every list query is built in the
' shared VariabiliComuni.sql buffer, which each builder overwrites before passing it to CaricaCB.
' Enter, KeyPress and Leave handlers steer focus in a fixed order (project, dates, account,
' contact, Command1) and bounce the user back to the first missing or invalid field. Whether a
' contact is asked for depends on IdContoLeggi for the current account. Command1 checks everything
' again before the data is copied.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Friend Class S_Partita_doppia_Avere
	Inherits System.Windows.Forms.Form
	Dim C_Idmacro As Double
	''' <summary>
	''' Scratch state for the date handlers: Val_Data carries the typed text into Formatta_data and
	''' back into the box, and valida is read right after that call to decide whether the text is
	''' kept.
	''' </summary>
	Dim valida As Boolean
	Dim Val_Data As String
	
	''' <summary>
	''' Fills the contact combo with only those contacts that have a BudgetsCoFinanziati row for the
	''' current account. It returns without touching the combo when IsNt reports C_conto_2 as unset,
	''' because the WHERE clause needs an account id.
	''' </summary>
	Private Sub Carica_CoFinanziatore()

        If IsNothing.IsNt(VariabiliLocali.C_conto_2) = True Then Exit Sub
        VariabiliComuni.sql = "SELECT  contatti.IdContatto as idcontatto, NomeSocietà   as NomeSocietà From contatti"
        'il contatto è un cofinanziatore e quindi deve essere presente nella tabella budget cofinanziatori
        'inoltre il conto selezionato deve essere presente nella tabella dei budget per il cofinanziatore in oggetto
        VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " inner join BudgetsCoFinanziati on BudgetsCoFinanziati.idcontatto = contatti.idcontatto"
        VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " where "
        VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " BudgetsCoFinanziati.idconto =" & VariabiliLocali.C_conto_2

        ' The inner join yields one row per budget record. For example, a contact with three
        ' budget rows for the account would appear three times without this grouping, and appears
        ' once with it.
        VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " group by  contatti.IdContatto, NomeSocietà   "


        'l'utente deve scegliere dai fornitori il fornitore che è marcato Co-finanziatore
        VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " ORDER BY NomeSocietà  "

        CaricaCB(DataCombo3, VariabiliComuni.sql, "nomesocietà", "idcontatto")
        ' From here a failing lookup is skipped and the combo keeps its previous text instead of
        ' raising an error.
        On Error Resume Next
        If IsNothing.IsNt(VariabiliComuni.C_fornitore_2) = False Then
            DataCombo3.Text = CaricaValore("contatti", "NomeSocietà  ", "idcontatto", VariabiliComuni.C_fornitore_2)
            On Error Resume Next
        End If

        'utílio da usare in qualche modulo
        DataCombo3.Text = UtilioComboCodice("contatti", "NomeSocietà  ", "idcontatto", "", Id_conto_Co_finanziatore)


    End Sub
	
    ''' <summary>
    ''' Rebuilds the account list according to the checked option button. Option12 and the fallback
    ''' branch list the accounts of project 101 plus those of the current project, labelled "name
    ''' code". Option10 lists only the current project's accounts (or project 101 when none is set),
    ''' labelled "code name" and sorted by code. Option11 uses the Option10 filter with the
    ''' name-first label. Each branch drops report codes ending in ".0".
    ''' </summary>
    Private Sub CaricaDcBitem()
        'rischioso usare la combo dei bitem nei progetti con figlio
        'perchè potremmo perdere il conto effettivo
        'attenzione si riferisce al codice



        If Option12.Checked = True Then
            VariabiliComuni.sql = "SELECT  "
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " Idconto, "
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " NomeConto + ' ' + ContoReport as NomeConto "
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " From conti "
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " where ("
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " (idprogetto = 101) "
            If IsNothing.IsNt(VariabiliLocali.C_progetto_2) = False Then
                VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " or "
                VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " (idprogetto =  " & VariabiliLocali.C_progetto_2 & ") "
            End If
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " )"
            ' LIKE '%.0' matches any code that ends in ".0". So "3.0" and "12.0" are left out,
            ' while "3.1" stays.
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " and not (contoreport like '%.0')"
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " ORDER BY NomeConto + ' ' + ContoReport"

        ElseIf Option10.Checked = True Then
            VariabiliComuni.sql = "SELECT  "
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " Idconto, "
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " ContoReport + ' ' + NomeConto as NomeConto "
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " From conti "
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " where ("
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " idprogetto =  "
            If IsNothing.IsNt(VariabiliLocali.C_progetto_2) = True Then
                VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " 101"
            Else
                ' The id is joined straight onto "idprogetto =  " with no line break. For project
                ' 57 the filter reads "idprogetto =  57", which is the same condition the 101
                ' branch produces on its own line.
                VariabiliComuni.sql = VariabiliComuni.sql & VariabiliLocali.C_progetto_2
            End If
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " )"
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " and not (contoreport like '%.0')"
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " ORDER BY ContoReport + ' ' + NomeConto"

        ElseIf Option11.Checked = True Then
            VariabiliComuni.sql = "SELECT  "
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " Idconto, "
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " NomeConto + ' ' + ContoReport as NomeConto "
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " From conti "
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " where ("
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " idprogetto =  "
            If IsNothing.IsNt(VariabiliLocali.C_progetto_2) = True Then
                VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " 101"
            Else
                VariabiliComuni.sql = VariabiliComuni.sql & VariabiliLocali.C_progetto_2
            End If
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " )"
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " and not (contoreport like '%.0')"
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " and not (contoreport like '%.0')"
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " ORDER BY NomeConto + ' ' + ContoReport"

        Else
            VariabiliComuni.sql = "SELECT  "
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " Idconto, "
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " NomeConto + ' ' + ContoReport as NomeConto "
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " From conti "
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " where ("
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " (idprogetto = 101) "
            If IsNothing.IsNt(VariabiliLocali.C_progetto_2) = False Then
                VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " or "
                VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " (idprogetto =  " & VariabiliLocali.C_progetto_2 & ") "
            End If
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " )"
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " and not (contoreport like '%.0')"
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " ORDER BY NomeConto + ' ' + ContoReport"


        End If


        ' The combo shows the NomeConto alias, which already holds the label order chosen above,
        ' and uses idconto as its value.
        CaricaCB(DCBItem, VariabiliComuni.sql, "NomeConto", "idconto")

        'dcbitem
        On Error Resume Next
        ' Puts the stored account back as the visible text after the reload. The lookup always
        ' builds the name-first label, whichever option built the list.
        DCBItem.Text = CaricaValore("conti", "nomeconto + ' ' + contoreport", "idconto", VariabiliLocali.C_conto_2)

    End Sub
	
	''' <summary>
	''' The contact is the last field before confirming, so committing one stores its id in the
	''' shared state and moves straight to Command1.
	''' </summary>
	Private Sub DataCombo3_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataCombo3.SelectionChangeCommitted
		
        If DataCombo3.SelectedValue Is Nothing Then Exit Sub
        VariabiliComuni.C_fornitore_2 = DataCombo3.SelectedValue
        DataCombo3.Text = DataCombo3.SelectedItem.ToString
        Command1.Enabled = True
        Command1.Focus()
		
	End Sub
	
	''' <summary>
	''' Reloads the contact list every time the combo gets focus, so it follows the account chosen
	''' just before. With an account set, the list is narrowed by F_IdTipo only when IdContoLeggi
	''' returns True. Otherwise every contact is listed and both Variabile_passaggio values are
	''' zeroed.
	''' </summary>
	Private Sub DataCombo3_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataCombo3.Enter


        'modifica aggiunto 15/05/2007 per gestione nuovi cambiamenti
        'vis solo i contatti che hanno la spesa co-finanziata e quindi presenti nella tabella
        'budgetsCofinanziati
        'idconto_co_finanziatore 07/11/2011
        If IsNothing.IsNt(VariabiliLocali.C_conto_2) = False Then

            VariabiliComuni.sql = "SELECT  IdContatto, NomeSocietà  as nomesocietà  From contatti"
            ' F_IdTipo's result is appended with no separator between "From contatti" and the
            ' ORDER BY, so it must supply its own leading clause.
            If IdContoLeggi(VariabiliLocali.C_conto_2) = True Then VariabiliComuni.sql = VariabiliComuni.sql & F_IdTipo(VariabiliLocali.C_conto_2)
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " ORDER BY NomeSocietà  "


            CaricaCB(DataCombo3, VariabiliComuni.sql, "nomesocietà", "idcontatto")


        Else
            Variabili.Variabile_passaggio = 0
            Variabili.Variabile_passaggio1 = 0

            VariabiliComuni.sql = "SELECT  IdContatto, NomeSocietà  as nomesocietà  From contatti"

            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " ORDER BY NomeSocietà  "

            CaricaCB(DataCombo3, VariabiliComuni.sql, "nomesocietà", "idcontatto")
            On Error Resume Next

        End If
        'fine modifica aggiunto 15/05/2007 per gestione nuovi cambiamenti
        If IsNothing.IsNt(VariabiliComuni.C_fornitore_2) = False Then

            DataCombo3.Text = CaricaValore("contatti", "NomeSocietà  ", "idcontatto", VariabiliComuni.C_fornitore_2)
            On Error Resume Next

        End If


        ' Selecting the whole text lets the user's first keystroke replace the current name.
        With DataCombo3
            .Select(0, Len(.Text))
        End With
    End Sub
	
	Private Sub DataCombo3_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataCombo3.KeyPress
		If Asc(e.KeyChar) = 13 Then
			Command1.Enabled = True
			Command1.Focus()
		End If
	End Sub
	
	''' <summary>
	''' A set contact drives the account. IdGruppoRiLeggi derives C_conto_2 from the contact, which
	''' replaces any account picked earlier in DCBItem, and the account text is refreshed. If that
	''' account does not need a contact, only the contact text is cleared here; C_fornitore_2 keeps
	''' its value.
	''' </summary>
	Private Sub DataCombo3_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataCombo3.Leave
		
		On Error Resume Next
        If IsNothing.IsNt(VariabiliComuni.C_fornitore_2) = False Then
            VariabiliLocali.C_conto_2 = IdGruppoRiLeggi(VariabiliComuni.C_fornitore_2)
            DCBItem.Text = CaricaValore("conti", "nomeconto + ' ' + contoreport", "idconto", VariabiliLocali.C_conto_2)
        End If
        If IsNothing.IsNt(VariabiliLocali.C_conto_2) = False Then
            If IdContoLeggi(VariabiliLocali.C_conto_2) = False Then
                DataCombo3.Text = ""
            End If
        End If

    End Sub
	
	Private Sub DataCombo3_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataCombo3.KeyUp
		' Under Option Strict Off, Shift = 0 is True when Shift is not held. F3 zeroes
		' Id_Fornitore, opens the "anagrafica" form and hides this one without closing it.
		If eventArgs.KeyCode = System.Windows.Forms.Keys.F3 And eventArgs.Shift = 0 Then
			
            Me.Cursor = System.Windows.Forms.Cursors.AppStarting
            VariabiliComuni.Id_Fornitore = 0
            TreatForms.LoadForm("anagrafica", True)
            Me.Hide()
            Me.Cursor = System.Windows.Forms.Cursors.Default
			
		End If
		
		
		' F8 turns the typed text into a substring search over name and badge. For example, typing
		' "ros" gives LIKE '%ros%', so any name containing it matches. The text goes through
		' Controlla_Likestringa before it is placed in the query.
		If eventArgs.KeyCode = System.Windows.Forms.Keys.F8 And eventArgs.Shift = 0 Then
            VariabiliComuni.sql = "SELECT  "
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " IdContatto, "
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " NomeSocietà  as nomesocietà "
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " From contatti "
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " where "
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " nomesocietà like '%" & Controlla_Likestringa(DataCombo3.Text) & "%' "
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " or badge like '%" & Controlla_Likestringa(DataCombo3.Text) & "%' "
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " or NomeSocietà  like '%" & Controlla_Likestringa(DataCombo3.Text) & "%' "
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " ORDER BY NomeSocietà  "
            CaricaCB(DataCombo3, VariabiliComuni.sql, "nomesocietà", "idcontatto")
            On Error Resume Next
            DataCombo3.Text = CaricaValore("contatti", "NomeSocietà  ", "idcontatto", VariabiliComuni.C_fornitore_2)
        End If

        ' Delete clears both the stored contact id and the visible text, so Command1 treats the
        ' contact as missing.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Delete And eventArgs.Shift = 0 Then
            On Error Resume Next
            VariabiliComuni.C_fornitore_2 = 0
            DataCombo3.Text = ""
        End If
    End Sub
	
    ''' <summary>
    ''' IdContoLeggi decides whether the account needs a contact. When it returns False, the contact
    ''' id and text are cleared and focus skips to Command1. Otherwise focus moves on to the contact
    ''' combo. Command1_Click applies the same rule when it validates.
    ''' </summary>
    Private Sub DCBitem_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DCBItem.SelectionChangeCommitted
        If DCBItem.SelectedValue Is Nothing Then Exit Sub
        On Error Resume Next
        VariabiliLocali.C_conto_2 = DCBItem.SelectedValue
        DCBItem.Text = DCBItem.SelectedItem.ToString
        If IsNothing.IsNt(VariabiliLocali.C_conto_2) = False Then
            If IdContoLeggi(VariabiliLocali.C_conto_2) = False Then
                VariabiliComuni.C_fornitore_2 = 0
                DataCombo3.Text = ""
                Command1.Enabled = True
                Command1.Focus()
                Exit Sub

            End If
        End If

        DataCombo3.Focus()
    End Sub
	
    ''' <summary>
    ''' The account cannot be worked on until both dates parse. Focus goes back to the first date
    ''' that fails IsDate.
    ''' </summary>
    Private Sub DCBitem_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCBItem.Enter
        On Error Resume Next
        If IsDate(Data.Text) = False Then
            Data.Focus()
            Exit Sub
        End If
        If IsDate(Data_report.Text) = False Then
            Data_report.Focus()
            Exit Sub
        End If


        With DCBItem
            .Select(0, Len(DCBItem.Text))

        End With
    End Sub
	
    ''' <summary>
    ''' Enter repeats the routing of DCBitem_SelectionChangeCommitted for a value that was typed
    ''' rather than picked from the list.
    ''' </summary>
    Private Sub DCBitem_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCBItem.KeyPress
        If Asc(e.KeyChar) = 13 Then


            'eventuali controlli
            On Error Resume Next
            If IsNothing.IsNt(VariabiliLocali.C_conto_2) = False Then
                If IdContoLeggi(VariabiliLocali.C_conto_2) = False Then
                    VariabiliComuni.C_fornitore_2 = 0
                    DataCombo3.Text = ""
                    Command1.Focus()
                    Exit Sub

                End If

            End If
            DataCombo3.Focus()
        End If
    End Sub
	
	''' <summary>
	''' Zeroing C_conto_2 also makes DCBItem_Leave and Command1 treat the account as missing.
	''' </summary>
	Private Sub DCBItem_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DCBItem.KeyUp
		If eventArgs.KeyCode = System.Windows.Forms.Keys.Delete And eventArgs.Shift = 0 Then
			
			On Error Resume Next
			VariabiliLocali.C_conto_2 = 0
			DCBItem.Text = ""
			
		End If
	End Sub
	
    ''' <summary>
    ''' With an account set, focus goes to Command1, and the contact text is cleared if that account
    ''' needs none. With no account, the contact combo is enabled and focused instead.
    ''' </summary>
    Private Sub DCBItem_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCBItem.Leave
        If IsNothing.IsNt(VariabiliLocali.C_conto_2) = False Then
            If IdContoLeggi(VariabiliLocali.C_conto_2) = False Then
                DataCombo3.Text = ""
            End If
            Command1.Focus()
        Else
            DataCombo3.Enabled = True
            DataCombo3.Focus()
        End If
    End Sub
	
	''' <summary>
	''' Enter advances to ComboSede only once a project id is stored. Otherwise focus stays on the
	''' project combo.
	''' </summary>
	Private Sub DcProgetto_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DcProgetto.KeyPress
        If Asc(e.KeyChar) = 13 Then
            If IsNothing.IsNt(VariabiliLocali.C_progetto_2) = False Then
                ComboSede.Focus()
            Else

            End If
        Else

        End If
    End Sub
	
	Private Sub Combo6_KeyPress(ByRef KeyAscii As Short)
				
		If KeyAscii = 13 Then
			DCBItem.Focus()
		End If
	End Sub
	
	Private Sub DcProgetto_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DcProgetto.KeyUp
        ' The fixed query contains no "where", so InStr returns 0 and the filter starts with
        ' WHERE. Typing "alfa" lists open projects, meaning chiuso is 0 or null, whose short title
        ' contains "alfa".
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F8 And eventArgs.Shift = 0 Then
            VariabiliComuni.sql = "Select id,titolobreve from progetti"
            Select Case InStr(1, VariabiliComuni.sql, "where")
                Case 0
                    VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " where "
                Case Else
                    VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " and "
            End Select
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & " titolobreve like '%" & Controlla_Likestringa((DcProgetto.Text)) & "%' "
            VariabiliComuni.sql = VariabiliComuni.sql & vbCrLf & "   and (chiuso=0 or chiuso is null ) order by titolobreve"

            CaricaCB(DcProgetto, VariabiliComuni.sql, "TitoloBreve", "id")
            On Error Resume Next
            DcProgetto.Text = CaricaValore("progetti", "titolobreve", "id", VariabiliLocali.C_progetto_2)
            With DcProgetto
                .Select(0, Len(.Text))
            End With
        End If
    End Sub
	
    ''' <summary>
    ''' Leaving the project reloads the account list for it. With no project set the list is left as
    ''' it was.
    ''' </summary>
    Private Sub DcProgetto_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DcProgetto.Leave
        If IsNothing.IsNt(VariabiliLocali.C_progetto_2) = True Then Exit Sub
        CaricaDcBitem()

    End Sub
	
	Private Sub DcProgetto_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DcProgetto.SelectionChangeCommitted
		
        ' Stores the project id and moves to the account combo. That combo's Enter handler sends
        ' the user to the dates first if they are not valid.
        If DcProgetto.SelectedValue Is Nothing Then Exit Sub
        Me.Cursor = System.Windows.Forms.Cursors.Default
        VariabiliLocali.C_progetto_2 = DcProgetto.SelectedValue
        DcProgetto.Text = DcProgetto.SelectedItem.ToString
        DCBItem.Focus()
        Me.Cursor = System.Windows.Forms.Cursors.Default
		
	End Sub
	
	''' <summary>
	''' Validates in a fixed order (account, project, contact when IdContoLeggi requires one,
	''' operating date, report date, then ControllaDate on the operating date). It stops at the
	''' first failure and focuses the field concerned. Only when every check passes is the posting
	''' form opened and filled.
	''' </summary>
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		Me.Cursor = System.Windows.Forms.Cursors.Default
		
		On Error Resume Next
        If IsNothing.IsNt(VariabiliLocali.C_conto_2) = True Then
            DCBItem.Focus()
            Exit Sub
        End If
        If IsNothing.IsNt(VariabiliLocali.C_progetto_2) = True Then
            DcProgetto.Focus()
            Exit Sub
        End If

        If IsNothing.IsNt(VariabiliLocali.C_conto_2) = False Then
            If IdContoLeggi(VariabiliLocali.C_conto_2) = True Then
                If IsNothing.IsNt(VariabiliComuni.C_fornitore_2) = True Then
                    DataCombo3.Focus()
                    Exit Sub
                End If
            End If
        End If
        If IsDate(Data.Text) = False Then 'la data deve esistere
			Data.Focus()
			Exit Sub
		End If
        If IsDate(Data_report.Text) = False Then
            Data_report.Focus()
            Exit Sub
        End If
        If IsNothing.IsNt(VariabiliLocali.C_progetto_2) = True Then
            DcProgetto.Focus()
            Exit Sub
        End If

        ' ControllaDate is the only check here that shows a message; the earlier checks only move
        ' focus.
        If ControllaDate(Data.Text) = False Then
            MsgBox(S_WrongDate, MsgBoxStyle.Critical)
            Data.Focus()
            Exit Sub

        End If

		
		'creiamo un apartita doppia dummy
        TreatForms.LoadForm("S_Partita_doppia_dd", True)
		
		
        'assegnazione dei valori sul record
		S_Partita_doppia_dd.DcProgetto.Text = DcProgetto.Text
		S_Partita_doppia_dd.ComboSede.Text = ComboSede.Text
		S_Partita_doppia_dd.Data.Text = Data.Text
		S_Partita_doppia_dd.Data_report.Text = Data_report.Text
		' The invoice date takes the report date, not the operating date.
		S_Partita_doppia_dd.DataFattura.Text = Data_report.Text
		' Only the visible account label is passed. The account, project and contact ids stay in
		' the shared state for the receiving form.
		S_Partita_doppia_dd.Conto_Addebitato.Text = DCBItem.Text
        S_Partita_doppia_dd.ComboSedeAmm.Text = CaricaValore("elencosedi", "città", "idsede", 0)

        ' Hide does not raise FormClosed, so Back_Form is not run on this path.
        Me.Hide()
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Exit Sub
	End Sub
	
	
	Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
		
        ' Close raises FormClosed, which runs Back_Form.
        Me.Close()
		
	End Sub
	
	''' <summary>
	''' The operating date may not be entered before a project is chosen. An empty box is prefilled
	''' with today's date.
	''' </summary>
	Private Sub Data_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Data.Enter

        If IsNothing.IsNt(VariabiliLocali.C_progetto_2) = True Then
            DcProgetto.Focus()
            Exit Sub
        End If
        If IsNothing.IsNt(Data.Text) = True Then Data.Text = Today
        With Data
            .Select(0, Len(.Text))
        End With
    End Sub
	
	''' <summary>
	''' On Enter, Formatta_data normalises the text. An invalid result keeps focus in the box with
	''' the text selected. A valid one is written back, checked with ControllaDate, and either
	''' reported with a message or followed by a move to the report date.
	''' </summary>
	Private Sub Data_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Data.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            If IsNothing.IsNt(Data.Text) = False Then
                Val_Data = Data.Text
                Formatta_data(Val_Data, valida)
                If valida = False Then
                    With Data
                        .Select(0, Len(.Text))
                    End With
                    Data.Focus()
                    Exit Sub
                End If
                Data.Text = Val_Data
            Else
                Data.Focus()

            End If
            If ControllaDate(Data.Text) = False Then
                MsgBox(S_WrongDate, MsgBoxStyle.Critical)

                Data.Focus()

            Else
                Data_report.Focus()

            End If
        End If
        ' KeyAscii is not changed in this handler, so Enter reaches the box unchanged and Handled
        ' stays False.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
	
	''' <summary>
	''' Before the report date can be edited, the operating date must parse and DataDefinitivaLeggi
	''' must accept it; otherwise focus returns to Data.
	''' </summary>
	Private Sub Data_report_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Data_report.Enter
		On Error Resume Next
		
		With Data_report
			.Select(0, Len(.Text))
		End With
		
		If IsDate(Data.Text) = False Then
			MsgBox(S_WrongDate, MsgBoxStyle.Critical)
			'primo if (obbligatorio per far funzionare il secondo)
			Data.Focus()
			'il secondo if non funzionerà se la data non esiste!
		End If
		If DataDefinitivaLeggi(CDate(Data.Text)) = True Then
		Else
			Data.Focus()
			Exit Sub
		End If
		' A report date that is blank, invalid or still today's default follows the operating
		' date. For example, an operating date set to the first of the month replaces a report
		' date still showing today.
		If IsDate(Data_report.Text) = False Or Data_report.Text = Today Then
			Data_report.Text = Data.Text
		End If

        With Data_report

            .Select(0, Len(.Text))

        End With
    End Sub
	
	''' <summary>
	''' Enter or Tab formats the report date the same way. When a project is set, ControllaDate
	''' re-checks the operating date, not the report date, before the account combo is enabled and
	''' focused.
	''' </summary>
	Private Sub Data_report_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Data_report.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then

            Val_Data = Data_report.Text
            Formatta_data(Val_Data, valida)
            If valida = False Then
                With Data_report
                    .Select(0, Len(.Text))
                End With
                Data_report.Focus()
                Exit Sub
            End If
            Data_report.Text = Val_Data
            If IsNothing.IsNt(VariabiliLocali.C_progetto_2) = False Then
                If ControllaDate(Data.Text) = False Then
                    MsgBox(S_WrongDate, MsgBoxStyle.Critical)
                    Data.Focus()
                    Exit Sub


                End If
            End If

            DCBItem.Enabled = True
            DCBItem.Focus()
        End If


        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
	
	''' <summary>
	''' Focus is held on the date fields until both parse.
	''' </summary>
	Private Sub Data_report_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Data_report.Leave
		If IsDate(Data.Text) = False Then
			Data.Focus()
			Exit Sub
		End If
		If IsDate(Data_report.Text) = False Then
			Data_report.Focus()
			Exit Sub
		End If
		
	End Sub
	
	Private Sub S_Partita_doppia_Avere_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
		
        ' Ripeti is a one-shot flag. It is cleared before the reload so that later activations do
        ' not query the contacts again.
        If Ripeti = True Then
            Ripeti = False
            CaricaCB(DataCombo3, "SELECT  IdContatto, NomeSocietà  as nomesocietà From contatti ORDER BY NomeSocietà ", "nomesocietà", "idcontatto")
        End If
    End Sub
	
    ''' <summary>
    ''' Prepara_inserimento resets account and contact, but C_progetto_2 is not reset. A project
    ''' left from an earlier use is shown in the combo; "Seleziona" appears only when none is set.
    ''' </summary>
    Private Sub S_Partita_doppia_Avere_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        'l'utente può usare le sedi?
        If UsaSedeAmm() = True Then
            ' The administrative-site combo and its label are shown only when UsaSedeAmm allows
            ' sites.
            ComboSedeAmm.Visible = True
            Label24.Visible = True
        Else
            ComboSedeAmm.Visible = False
            Label24.Visible = False
        End If
        ' Runs before the combos are loaded, so account and contact always start cleared when the
        ' form loads.
        Prepara_inserimento()
        Label21.Text = "Inserimento semplice a semplice "

        'ripopolo i dati nella maschera
        CaricaCB(DcProgetto, "SELECT ID, titolobreve,Description, Type, Number From progetti  where chiuso=0 or chiuso is null  ORDER BY Titolobreve", "TitoloBreve", "id")
        CaricaCB(DataCombo3, "SELECT  IdContatto, NomeSocietà  as nomesocietà  From contatti ORDER BY NomeSocietà  ", "nomesocietà", "idcontatto")

        ' Both dates default to today. Data_report_Enter later replaces today's report date with
        ' the operating date.
        ComboSede.Text = "Seleziona"
        DcProgetto.Text = CaricaValore("progetti", "titolobreve", "id", VariabiliLocali.C_progetto_2)
        Data.Text = Today
        Data_report.Text = Today
        ' The placeholder replaces the title looked up above only when no project is set.
        If IsNothing.IsNt(VariabiliLocali.C_progetto_2) = True Then DcProgetto.Text = "Seleziona"

        DCBItem.Text = "Seleziona"
        DataCombo3.Text = "Seleziona"

        'Impostazione interfaccia
        On Error Resume Next
        ' The language combo starts hidden, with the client's language id as its text.
        ComboLingua.Visible = False
        ComboLingua.Text = Id_LinguaClient

    End Sub
	
    Private Sub S_Partita_doppia_Avere_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        ' Errors from Back_Form are skipped so that closing the form cannot fail.
        Back_Form()

    End Sub
	
	
	''' <summary>
	''' Clearing the other two options fires their CheckedChanged handlers, but those return at once
	''' because they are not checked, so the account list is reloaded only once. eventSender.Checked
	''' is a late-bound call, which Option Strict Off allows.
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
	''' Zeroes the account and contact ids together with their placeholder texts, so stale
	''' selections are not carried into a new entry.
	''' </summary>
	Private Sub Prepara_inserimento()
		
		VariabiliLocali.C_conto_2 = 0
		VariabiliComuni.C_fornitore_2 = 0
		DCBItem.Text = "Seleziona"
		DataCombo3.Text = "Seleziona"
		
	End Sub
	
	Private Sub ComboLingua_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboLingua.SelectedIndexChanged

        ' The combo hides itself once any language is chosen.
        If ComboLingua.Text <> "" Then
            ComboLingua.Visible = False
        End If
		
	End Sub
    ''' <summary>
    ''' The list is cleared before the three codes are added, so entering the combo repeatedly does
    ''' not duplicate items. The text then takes the value returned by F_Lingua.
    ''' </summary>
    Private Sub ComboLingua_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboLingua.Enter

        On Error Resume Next
        With ComboLingua
            .Items.Clear()

            'CaricaCombo

            .Items.Add("EN")
            .Items.Add("ES")
            .Items.Add("IT")
        End With

        'CaricaValoreCombo
        ComboLingua.Text = F_Lingua("")
        With ComboLingua
            .Select(0, Len(.Text))
        End With

    End Sub
    Private Sub ComboLingua_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles ComboLingua.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Enter or Tab hides the combo, but only when a language is present.
        If KeyAscii = 13 Or KeyAscii = 9 Then
            If Not ComboLingua.Text = "" Then ComboLingua.Visible = False
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
End Class
