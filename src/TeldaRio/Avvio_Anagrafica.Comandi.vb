' Handles the button clicks of this form, which opens other forms, runs reports or closes itself.
' Navigation handlers open a form by name through TreatForms.LoadForm and then hide this form.
' Report handlers run an Access report from the database at Percorso_db. Some handlers first check
' AbilitazioneUtente.AB_Inserisci and stop with the S_NonAutorizzato message when it is False. The
' cursor is switched to a busy shape around each load or report and set back to Default
' afterwards, and two handlers clear the shared Id_Fornitore to 0 before their form loads.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class Avvio_Anagrafica
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	''' <summary>
	''' WithEvents is what lets the Handles clauses below bind each click handler to its control.
	''' </summary>
	Public WithEvents Command10 As System.Windows.Forms.Button
	Public WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
	Public WithEvents Button1 As System.Windows.Forms.Button
	Public WithEvents _SSTab1_TabPage1 As System.Windows.Forms.TabPage
	Public WithEvents Command12 As System.Windows.Forms.Button
	Public WithEvents Command2 As System.Windows.Forms.Button
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents Command5 As System.Windows.Forms.Button
	Public WithEvents Button2 As System.Windows.Forms.Button
	Public WithEvents Button3 As System.Windows.Forms.Button
	Public WithEvents Button4 As System.Windows.Forms.Button
	Public WithEvents Button19 As System.Windows.Forms.Button
	Public WithEvents Command7 As System.Windows.Forms.Button
	Public WithEvents Button25 As System.Windows.Forms.Button
	Public WithEvents DcProg1 As System.Windows.Forms.ComboBox
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Button5 As System.Windows.Forms.Button
	Public WithEvents Button6 As System.Windows.Forms.Button
	Public WithEvents DataGrid1 As System.Windows.Forms.DataGridView
	Public WithEvents Button7 As System.Windows.Forms.Button
	Public WithEvents Button8 As System.Windows.Forms.Button
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents AnnoB As System.Windows.Forms.TextBox
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents AnnoC As System.Windows.Forms.TextBox
	Public WithEvents SSTab3 As System.Windows.Forms.TabControl
	Public WithEvents _SSTab3_TabPage1 As System.Windows.Forms.TabPage
	Public WithEvents Command31 As System.Windows.Forms.Button
	Public WithEvents Button9 As System.Windows.Forms.Button
	Public WithEvents Command29 As System.Windows.Forms.Button
	Public WithEvents Command18 As System.Windows.Forms.Button
	Public WithEvents Button10 As System.Windows.Forms.Button
	Public WithEvents Button11 As System.Windows.Forms.Button
	Public WithEvents Picture1 As System.Windows.Forms.PictureBox
	Public WithEvents ComBudget22 As System.Windows.Forms.Button
	Public WithEvents Button12 As System.Windows.Forms.Button
	Public WithEvents Command14 As System.Windows.Forms.Button
	Public WithEvents Button13 As System.Windows.Forms.Button
	Public WithEvents Button14 As System.Windows.Forms.Button
	Public WithEvents Button15 As System.Windows.Forms.Button
#End Region 

  ''' <summary>
  ''' Opens the 'stati' form only when AB_Inserisci is True; otherwise the user sees
  ''' S_NonAutorizzato and this form stays on screen.
  ''' </summary>
  Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
    If AbilitazioneUtente.AB_Inserisci = False Then
      MsgBox(S_NonAutorizzato)
      Exit Sub
    End If
    ' The AppStarting cursor shows that work is in progress while LoadForm runs, and it is set
    ' back to Default only after the hide.
    Cursor = System.Windows.Forms.Cursors.AppStarting
    TreatForms.LoadForm("stati", True)
    ' Hide rather than Close keeps this form's instance alive instead of disposing it.
    Call Me.Hide()
    Cursor = System.Windows.Forms.Cursors.Default
  End Sub

  ''' <summary>
  ''' This is the only handler that closes the form; every navigation handler only hides it.
  ''' </summary>
  Private Sub Command10_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command10.Click
    Me.Close()
  End Sub

  ''' <summary>
  ''' Unlike most navigation handlers, this one opens CondizioniPagamento with no permission check
  ''' and no cursor change.
  ''' </summary>
  Private Sub Command12_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command12.Click
    TreatForms.LoadForm("CondizioniPagamento", True)
    Call Me.Hide()
  End Sub

  ''' <summary>
  ''' This opens frm_funzione with no AB_Inserisci check, only the busy cursor around the load.
  ''' </summary>
  Private Sub Command13_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command13.Click
    Cursor = System.Windows.Forms.Cursors.AppStarting
    TreatForms.LoadForm("frm_funzione", True)
    Call Me.Hide()
    Cursor = System.Windows.Forms.Cursors.Default
  End Sub

  ''' <summary>
  ''' The WaitCursor is shown just for the AccessReport call, which runs the 'ContattiCompatto'
  ''' report against Percorso_db.
  ''' </summary>
  Private Sub Command17_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command17.Click
    Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
    GestioneAccess.AccessReport(Percorso_db, "ContattiCompatto", 2)
    Me.Cursor = System.Windows.Forms.Cursors.Default
  End Sub

  ''' <summary>
  ''' The AB_Inserisci check comes before the form load. Here the cursor is reset before Hide, the
  ''' reverse of the order in the other navigation handlers.
  ''' </summary>
  Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
    If AbilitazioneUtente.AB_Inserisci = False Then
      MsgBox(S_NonAutorizzato)
      Exit Sub
    End If
    Cursor = System.Windows.Forms.Cursors.AppStarting
    TreatForms.LoadForm("frmComuni", True)
    Cursor = System.Windows.Forms.Cursors.Default
    Call Me.Hide()
  End Sub

  ''' <summary>
  ''' This runs the 'Contatti' report with the same database path and third argument as the other
  ''' report handlers.
  ''' </summary>
  Private Sub Command20_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command20.Click
    Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
    GestioneAccess.AccessReport(Percorso_db, "Contatti", 2)
    Me.Cursor = System.Windows.Forms.Cursors.Default
  End Sub

  ''' <summary>
  ''' This runs the 'ContattiTipo' report in the same way as the other report buttons.
  ''' </summary>
  Private Sub Command21_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command21.Click
    Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
    GestioneAccess.AccessReport(Percorso_db, "ContattiTipo", 2)
    Me.Cursor = System.Windows.Forms.Cursors.Default
  End Sub

  ''' <summary>
  ''' This opens BaseContatti with no permission check and no cursor change.
  ''' </summary>
  Private Sub Command30_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command30.Click
    TreatForms.LoadForm("BaseContatti", True)
    Call Me.Hide()
  End Sub

  ''' <summary>
  ''' After the permission check, Id_Fornitore is set to 0 before anagrafica_unisci loads, so
  ''' whatever reads that shared value next sees 0 rather than an id left from earlier work.
  ''' </summary>
  Private Sub Command40_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command40.Click
    If AbilitazioneUtente.AB_Inserisci = False Then
      MsgBox(S_NonAutorizzato)
      Exit Sub
    End If
    Id_Fornitore = 0
    Cursor = System.Windows.Forms.Cursors.AppStarting
    TreatForms.LoadForm("anagrafica_unisci", True)
    Call Me.Hide()
    Cursor = System.Windows.Forms.Cursors.Default
  End Sub

  ''' <summary>
  ''' Opening InsValute requires AB_Inserisci, as do the other guarded handlers.
  ''' </summary>
  Private Sub Command5_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command5.Click
    If AbilitazioneUtente.AB_Inserisci = False Then
      MsgBox(S_NonAutorizzato)
      Exit Sub
    End If
    Cursor = System.Windows.Forms.Cursors.AppStarting
    TreatForms.LoadForm("InsValute", True)
    Call Me.Hide()
    Cursor = System.Windows.Forms.Cursors.Default
  End Sub

  ''' <summary>
  ''' This follows the same pattern as Command40: permission check, busy cursor, then Id_Fornitore
  ''' cleared to 0 before the 'anagrafica' form is loaded and this form is hidden.
  ''' </summary>
  Private Sub Command8_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command8.Click
    If AbilitazioneUtente.AB_Inserisci = False Then
      MsgBox(S_NonAutorizzato)
      Exit Sub
    End If
    Cursor = System.Windows.Forms.Cursors.AppStarting
    Id_Fornitore = 0
    TreatForms.LoadForm("anagrafica", True)
    Call Me.Hide()
    Cursor = System.Windows.Forms.Cursors.Default
  End Sub
End Class
'**********************************************************************************
'Fine Modulo
'**********************************************************************************
