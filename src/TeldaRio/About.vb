' Runs the login screen. On load it resets every permission flag, creates the local server address
' file if it is missing, checks the licence, and opens Avvio_1 straight away when
' AbilitazioneAccessi has no rows. Otherwise the user types a name and then a password, and the
' key handlers compare the entry with what F_PassWord reads from that table. A user with no stored
' password sets one by typing it twice, the second time in TxtPassword1, which saves it. On
' success Abilitazioni loads the user's rights, Avvio_1 is opened and this form closes.
Option Strict Off
Option Explicit On

Imports ADODB

Friend Class About
    Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Row key (IdNum) used by Carica_Passw to pick the row whose password it rewrites; it is set
    ''' to 0 on load and after each update.
    ''' </summary>
    Private Id_Utente As Double
	
	''' <summary>
	''' End stops the whole application, not just this form.
	''' </summary>
	Private Sub Command8_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command8.Click
		
		End
	End Sub
	
    Private Sub About_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
        Dim IdsedeGlobale As String
        Dim Percorso As String

        ' The password box stays disabled until a name is confirmed with Enter in
        ' TxtUserName_KeyPress.
        TxtPassword.Enabled = False
        lblVersion.Text = ApriDataBases.F_Versione()
        Database_in_sql = True
        Id_Utente = 0
		
		' Every right starts denied and AB_Disabilita starts True, so an abandoned login leaves no
		' rights granted; they are raised only by the empty-table branch below or by Abilitazioni.
		Amministratore = False
		AB_Inserisci = False
		AB_Cancella = False
		AB_Iva = False
		AB_Bilancio = False
		AB_Personale = False
		AB_ArchivioStoria = False
		AB_PFinanza = False
		AB_Synchro = False
		AB_EmettiPagamenti = False
		AB_Progetta = False
		AB_Disabilita = True
		
		' Until On Error GoTo 0, any runtime error here (file write, licence check, opening the
		' table) is skipped and execution continues with the next line.
		On Error Resume Next
		NomeFolderTemp = NomeFolderTemp

		Percorso = "C:\coge\FilesETS\IndirizzoServerLocal.txt"
        On Error Resume Next
        ' Dir returns an empty string when the file is absent; the file is then written with a
        ' connection string naming this machine (NomePc) and a blank user and password.
        If Dir(Percorso) = "" Then
            Percorso = "C:\coge\FilesETS\IndirizzoServerLocal.txt"
            Stringa = "Driver=SQL Server;" & "Server=" & NomePc & ";" & "ID utente=;Password=;"
            ScritturaTesto(Percorso, Stringa)
        End If
        IdsedeGlobale = IdSedeGlobal()
        
        TxtPassword.Visible = True
		PswLabels0.Text = "Password :"
        TxtPassword1.Visible = True
        TxtPassword1.Enabled = True
        TxtPassword.Focus()
        Close_rrcd()
		
		
        If LeggiDataLicenza() = True Then
            MsgBox("Inserisci la licenza!!!!!!!!")
            End

            Exit Sub
        End If

        CreaTempLgg()
        rrcd1.Open("AbilitazioneAccessi", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        On Error GoTo 0
        ' No rows means no users are defined, so the program opens with every right except
        ' AB_Progetta and skips the login.
        If rrcd1.EOF Then
            Amministratore = True
            AB_Inserisci = True
            AB_Cancella = True
            AB_Iva = True
            AB_Bilancio = True
            AB_Personale = True
            AB_ArchivioStoria = True
            AB_PFinanza = True
            AB_Synchro = True
            AB_EmettiPagamenti = True
            AB_Progetta = False
            AB_Disabilita = False

            Close_rrcd()
            LoadForm("Avvio_1", True)
            Me.Close()
            Exit Sub
        End If
        ' NumeroVolte counts unknown-user failures in TxtPassword1_KeyPress; resetting it here
        ' allows four tries each time the form opens.
        NumeroVolte = 0
        TxtPassword.Text = ""
        TxtPassword1.Text = ""
        TxtUserName.Text = ""
        TxtUserName.Focus()

        Close_rrcd()
    End Sub
	
	Private Sub About_FormClosed(ByVal eventSender As Object, ByVal eventArgs As FormClosedEventArgs) Handles Me.FormClosed
		
		
	End Sub
	
    Private Sub TxtPassword_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtPassword.Enter
        ' Sends focus back so a password can't be typed before a user name.
        If IsNt(TxtUserName.Text) = True Then
            TxtUserName.Focus()
            Exit Sub
        End If

        With TxtPassword
            .Select(0, Len(.Text))
        End With

    End Sub
	
    Private Sub TxtPassword_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TxtPassword.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' By premento Invio nella casella della password
		' confronto la Password immessa con quella archiviata
		' corrispondente ad UserName
		If KeyAscii = 13 Or KeyAscii = 9 Then
       
			' Trimmed and lowercased, so case is ignored as long as stored passwords are
			' lowercase, which both save paths here ensure. Each test below calls F_PassWord
			' again, one query per call. If a password is stored but the entry is empty, no branch
			' applies and nothing happens.
			TxtPassword.Text = Trim(LCase(Controlla_stringa(TxtPassword.Text)))
			
			' Se non esiste l'utente ed è vuota la password esco(10/8)
			If IsNt(Me.F_PassWord(TxtUserName.Text)) = True And IsNt(TxtPassword.Text) = True Then
			ElseIf IsNt(Me.F_PassWord(TxtUserName.Text)) = True And IsNt(TxtPassword.Text) = False And IsNt(TxtPassword1.Text) = True Then
				' The user has no stored password and typed one, so the confirmation box takes
				' over and TxtPassword1_KeyPress finishes the setup.
				TxtPassword1.Enabled = True
				TxtPassword.Visible = False
				TxtPassword1.Visible = True
				TxtPassword1.Visible = True
				TxtPassword1.Focus()
                MsgBox("conferma la Password")
			ElseIf IsNt(Me.F_PassWord(TxtUserName.Text)) = True And IsNt(TxtPassword.Text) = False And IsNt(TxtPassword1.Text) = False Then
			ElseIf IsNt(TxtPassword.Text) = False Then
                ' Example: stored "abc" and typed " ABC " becomes "abc" and matches.
                If TxtPassword.Text = Me.F_PassWord(TxtUserName.Text) Then
                    Abilitazioni(TxtUserName.Text, TxtPassword.Text)
                    LoadForm("Avvio_1", True)
                    Me.Close()

                Else
                    MsgBox("Password errata, Riprova!!!")
                    TxtPassword.Text = ""
                    TxtPassword1.Text = ""
                    TxtPassword.Visible = True
                    TxtPassword.Enabled = True
                    TxtPassword1.Visible = False
                    TxtPassword1.Enabled = False
                    TxtPassword.Focus()
                End If
			End If
		End If
        ' KeyAscii is never changed here, so the typed character is written back and Handled is
        ' set only for a NUL character.
        eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub Carica_Passw()
        If IsNt(Id_Utente) = True Then
            Exit Sub
        End If
        TblInput = "update AbilitazioneAccessi"
        ' Single quotes are doubled so a quote in the password can't end the SQL literal;
        ' lowercasing matches the login comparison.
        TblInput = TblInput & " set PaswUtente = '" & Replace(LCase(TxtPassword.Text), "'", "''") & "'"
        TblInput = TblInput & " where IdNum =  "
        TblInput = TblInput & Id_Utente
        EseguiSqlComm(TblInput)
        Id_Utente = 0
	End Sub
	
    Private Sub TxtPassword1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtPassword1.Enter

        With TxtPassword1
            .Select(0, Len(.Text))
        End With

    End Sub
	
	Private Sub TxtPassword1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TxtPassword1.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' By premento Invio nella casella della password
		' confronto la Password immessa con quella archiviata
		' corrispondente a Uyyerseme
		' esco e vado al programma succesivo
		If KeyAscii = 13 Then
       
			' Only Enter is handled here, unlike the first box, which also reacts to Tab.
			TxtPassword1.Text = Trim(LCase(Controlla_stringa(TxtPassword1.Text)))
			
			' TxtPassword.Text was already normalized when the first entry was accepted.
			If TxtPassword.Text = TxtPassword1.Text Then
				
				TblInput = "select * from AbilitazioneAccessi"
				TblInput = TblInput & " where "
				TblInput = TblInput & " NomeUtente = '" & Replace(TxtUserName.Text, "'", "''") & "'"
				rrcd1.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic, -1)
				
				' Example: the counter starts at 0; the first three failures return to the user
				' name, and the fourth brings it to 4 and closes the form.
				If rrcd1.EOF = True Then
					Close_rrcd()
					
					NumeroVolte = NumeroVolte + 1
                    MsgBox("Utente non abilitato! ")
                    If NumeroVolte < 4 Then
                        TxtUserName.Focus()
                        TxtPassword.Enabled = False
                    Else
                        MsgBox("Non è più possibile provare! ")
                        Me.Close()
                    End If
                Else
					
					' Saves the confirmed password into the matched row through the keyset cursor.
					' The recordset is closed before Abilitazioni runs.
					rrcd1.Fields("paswutente").Value = TxtPassword.Text
					rrcd1.Update()
					Close_rrcd()
					
                    Abilitazioni(TxtUserName.Text, TxtPassword.Text)
                    LoadForm("Avvio_1", True)
                    Me.Close()
                End If
            Else
                MsgBox("Password errata, Riprova!!!")
                TxtPassword.Text = ""
                TxtPassword1.Text = ""
                TxtPassword.Visible = True
                TxtPassword.Enabled = True
                TxtPassword1.Visible = False
                TxtPassword1.Enabled = False
                TxtPassword.Focus()
            End If
		End If
        eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
    Private Sub TxtUserName_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtUserName.Enter

        With TxtUserName
            .Select(0, Len(.Text))
        End With

    End Sub
	
    Private Sub TxtUserName_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TxtUserName.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' By premento Invio nella casella della password
		' confronto la UserName immessa con quella archiviata
		' corrispondente ad UserName
		' apro la password
		If KeyAscii = 13 Then

            ' The name is normalized the same way, so every later F_PassWord lookup uses the
            ' lowercase text.
            TxtUserName.Text = Trim(LCase(Controlla_stringa(TxtUserName.Text)))
			If IsNt(TxtUserName.Text) = False Then
                ' Both branches enable and show the first password box and hide the confirmation
                ' box. An unknown name also returns an empty string, so it gets the same prompt as
                ' a user without a password.
                If IsNt(Me.F_PassWord(TxtUserName.Text)) = True Then
                    TxtPassword.Enabled = True
                    TxtPassword.Visible = False
                    TxtPassword1.Visible = False
                    TxtPassword.Visible = True
                    TxtPassword.Focus()
                    MsgBox("Immettere la Password")
                Else
                    TxtPassword.Enabled = True
                    TxtPassword.Visible = True
                    TxtPassword1.Visible = False
                    TxtPassword.Visible = True
                    TxtPassword.Focus()

                End If
            End If
			
		End If
        eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	''' <summary>
	''' Returns an empty string for an empty name, a missing row or a NULL password. Callers can't
	''' tell an unknown user from one with no password. A new recordset is opened and closed on
	''' every call, and the query goes through the shared sql variable.
	''' </summary>
	Private Function F_PassWord(ByRef UserName As String) As String
		
		Dim rrcd As Recordset
		'prendo la password dell'utente
        F_PassWord = ""
		rrcd = New ADODB.Recordset
		If IsNt(UserName) = True Then
			Exit Function
		End If
        With rrcd
            ' Quotes in the name are doubled so they stay inside the SQL literal.
            sql = "select * from abilitazioneaccessi where nomeutente = '" & Replace(UserName, "'", "''") & "'"
            .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                If Not IsDBNull(.Fields("paswutente").Value) Then
                    F_PassWord = .Fields("paswutente").Value
                End If
            End If
            .Close()
        End With
		
	End Function
End Class
