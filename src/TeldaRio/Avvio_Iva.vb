' Menu form for the Iva area. Each button checks the AbilitazioneUtente flags, opens another form
' by name through LoadForm and hides this one. Some actions also call CreaTempLgg first. Command1
' and Command8 check data first to decide whether, or which, form to open. Loading runs CreaTemp
' and CreaRigaFattura with errors suppressed, and closing hands control back through Back_Form.
Imports ADODB

Friend Class Avvio_Iva
    Inherits System.Windows.Forms.Form
    Dim C_Conto 'come codice da identificare i conti
    Dim C_IdGruppo 'come codice da identificare i conti
    Dim C_fornitore 'come codice da identificare i conti
    Dim StringaExportDataGrid2 As String
    Dim N_riga As Double
    Dim Passi
    Dim Passo_attuale As Decimal
    Dim sql As String
    Private StatusStrip1 As New StatusStrip
    Private FilterStatusLabel As New ToolStripStatusLabel
    Private WithEvents ShowAllLabel As New ToolStripStatusLabel("Show &All")

    Public WithEvents TrattamentoIva As New DataTable
    ''' <summary>
    ''' Needs both AB_Iva and AB_Inserisci. Opens i_iva only when every row of ivatabellacontiutili
    ''' has an IdGruppo that passes the IsNt check; otherwise it asks the user to load the accounts.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        If Not AbilitazioneUtente.AB_Iva Then
            MsgBox("Utente non abilitato!" & vbCrLf & "Contattare l'amministratore di sistema")
            Exit Sub
        End If
        If Not AbilitazioneUtente.AB_Inserisci Then
            MsgBox("Utente non abilitato!" & vbCrLf & "Contattare l'amministratore di sistema")
            Exit Sub
        End If

        Me.Cursor = Cursors.AppStarting

        TblInput = " select * from ivatabellacontiutili "
        rrcd0.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        ' An empty table takes this branch, falls past the End If into ContiMancanti, and gets the
        ' same "load the accounts" message as a row with a missing IdGruppo.
        If rrcd0.EOF Then

        Else
            Do While Not rrcd0.EOF
                ' The first failing row jumps straight out of the loop with the recordset still
                ' open, so the ContiMancanti path closes it through Close_rrcd.
                If IsNt(rrcd0.Fields("IdGruppo").Value) Then
                    GoTo ContiMancanti
                Else
                    rrcd0.MoveNext()
                End If
            Loop


            ' On the success path the recordset is closed here, before the next form is opened.
            rrcd0.Close()
            ' The i_iva, i_iva_Modifica and I_IvaCorrispettivi paths each call CreaTempLgg just
            ' before their form is loaded.
            CreaTempLgg()
            LoadForm("i_iva", True)
            ' Hiding rather than closing keeps this menu alive, so FormClosed and Back_Form are
            ' not raised when another form opens.
            Me.Hide()

            Me.Cursor = Cursors.Default
            Exit Sub
        End If

' Reached either by the GoTo from the loop or by falling through from an empty table.
ContiMancanti:
        Close_rrcd()
        Me.Cursor = Cursors.Default
        MsgBox("Caricare i conti dell'Iva!!")
    End Sub
    Private Sub Command10_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command10.Click
        If Not AbilitazioneUtente.AB_Iva Then
            MsgBox("Utente non abilitato!" & vbCrLf & "Contattare l'amministratore di sistema")
            Exit Sub
        End If
        If Not AbilitazioneUtente.AB_Inserisci Then
            MsgBox("Utente non abilitato!" & vbCrLf & "Contattare l'amministratore di sistema")
            Exit Sub
        End If
        Me.Cursor = Cursors.AppStarting

        LoadForm("Find_error_Iva", True)
        Me.Hide()

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Same permission checks as Command10, but the cursor is left unchanged.
    ''' </summary>
    Private Sub Command11_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Command11.Click
        If Not AbilitazioneUtente.AB_Iva Then
            MsgBox("Utente non abilitato!" & vbCrLf & "Contattare l'amministratore di sistema")
            Exit Sub
        End If
        If Not AbilitazioneUtente.AB_Inserisci Then
            MsgBox("Utente non abilitato!" & vbCrLf & "Contattare l'amministratore di sistema")
            Exit Sub
        End If


        LoadForm("Iva_VisualizzaSospesi", True)
        Me.Hide()

    End Sub

    ''' <summary>
    ''' Only the AB_Iva flag is required here; Command3, Command4 and Command6 follow the same rule.
    ''' </summary>
    Private Sub Command14_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command14.Click
        If Not AbilitazioneUtente.AB_Iva Then
            MsgBox("Utente non abilitato!" & vbCrLf & "Contattare l'amministratore di sistema")
            Exit Sub
        End If
        LoadForm("Iva_Visualizza", True)
        Me.Hide()

    End Sub
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        If Not AbilitazioneUtente.AB_Iva Then
            MsgBox("Utente non abilitato!" & vbCrLf & "Contattare l'amministratore di sistema")
            Exit Sub
        End If
        If Not AbilitazioneUtente.AB_Inserisci Then
            MsgBox("Utente non abilitato!" & vbCrLf & "Contattare l'amministratore di sistema")
            Exit Sub
        End If

        CreaTempLgg()
        LoadForm("i_iva_Modifica", True)
        Me.Hide()

    End Sub
    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        If Not AbilitazioneUtente.AB_Iva Then
            MsgBox("Utente non abilitato!" & vbCrLf & "Contattare l'amministratore di sistema")
            Exit Sub
        End If

        LoadForm("I_IvaPreparaStampe", True)
        Me.Hide()

    End Sub
    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        If Not AbilitazioneUtente.AB_Iva Then
            MsgBox("Utente non abilitato!" & vbCrLf & "Contattare l'amministratore di sistema")
            Exit Sub
        End If

        LoadForm("i_iva_stamparegistri", True)
        Me.Hide()

    End Sub
    Private Sub Command6_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command6.Click
        If Not AbilitazioneUtente.AB_Iva Then
            MsgBox("Utente non abilitato!" & vbCrLf & "Contattare l'amministratore di sistema")
            Exit Sub
        End If

        LoadForm("Frm_ElenchiIva", True)
        Me.Hide()


    End Sub

    Private Sub Command7_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command7.Click
        Me.Close()

    End Sub

    ''' <summary>
    ''' If the F_TraivaCorr result passes IsNt, the user is sent to TraivaCorrispettivi instead, and
    ''' CreaTempLgg is skipped. Only otherwise does I_IvaCorrispettivi open after CreaTempLgg.
    ''' </summary>
    Private Sub Command8_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command8.Click
        If Not AbilitazioneUtente.AB_Iva Then
            MsgBox("Utente non abilitato!" & vbCrLf & "Contattare l'amministratore di sistema")
            Exit Sub
        End If
        If Not AbilitazioneUtente.AB_Inserisci Then
            MsgBox("Utente non abilitato!" & vbCrLf & "Contattare l'amministratore di sistema")
            Exit Sub
        End If
        'OK
        If IsNt(F_TraivaCorr()) Then
            LoadForm("TraivaCorrispettivi", True)
            Me.Hide()

            Exit Sub

        End If
        CreaTempLgg()
        LoadForm("I_IvaCorrispettivi", True)
        Me.Hide()

    End Sub
    ''' <summary>
    ''' Opens TraivaCorrispettivi directly, with no permission check; Button1 likewise opens
    ''' I_TrattamentoIva without one.
    ''' </summary>
    Private Sub Command9_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command9.Click
        'OK
        LoadForm("TraivaCorrispettivi", True)
        Me.Hide()

    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        LoadForm("I_TrattamentoIva", True)
        Me.Hide()

    End Sub

    ''' <summary>
    ''' On Error Resume Next lets the form load even if CreaTemp or CreaRigaFattura fails. Hiding
    ''' Command6 means its Frm_ElenchiIva handler cannot be reached through the button.
    ''' </summary>
    Private Sub Avvio_Iva_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        CreaTemp()
        CreaRigaFattura("", 0, "")
        Command6.Visible = False

    End Sub
    ''' <summary>
    ''' Runs only on a real close, from Command7 or the window itself. The LoadForm paths hide the
    ''' form, so they never trigger it.
    ''' </summary>
    Private Sub Avvio_Iva_FormClosed(ByVal eventSender As Object, ByVal eventArgs As FormClosedEventArgs) Handles MyBase.FormClosed
        Back_Form()
    End Sub
End Class
