' Designer-managed partial form class that declares the form's controls as fields: text boxes, a
' combo box, a check box, two buttons, labels and a tooltip. It also keeps six private values, one
' String and five Doubles. The constructor builds the controls through InitializeComponent, and
' Dispose releases the designer's component container before the base Form cleanup.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class FrmDatiAzienda
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' ToolTip1 lacks WithEvents, so no Handles clause can bind to its events. The Public controls
    ''' below can be read and changed directly by code outside the form.
    ''' </summary>
    Public ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' WithEvents lets methods of this class attach to these controls' events with Handles clauses.
    ''' </summary>
    Public WithEvents Web As System.Windows.Forms.TextBox
    Public WithEvents Numerofax As System.Windows.Forms.TextBox
    Public WithEvents Indirizzopostaelettronica As System.Windows.Forms.TextBox
    Public WithEvents telefonoufficio As System.Windows.Forms.TextBox
    Public WithEvents Command4 As System.Windows.Forms.Button
    Public WithEvents CmdCancel As System.Windows.Forms.Button
    Public WithEvents ComboFattura As System.Windows.Forms.ComboBox
    Public WithEvents Check1 As System.Windows.Forms.CheckBox
    Public WithEvents p_iva As System.Windows.Forms.TextBox
    Public WithEvents Nomesocietà As System.Windows.Forms.TextBox
    Public WithEvents Indirizzo As System.Windows.Forms.TextBox
    Public WithEvents Cap As System.Windows.Forms.TextBox
    Public WithEvents statooprovincia As System.Windows.Forms.TextBox
    Public WithEvents Codice_fiscale As System.Windows.Forms.TextBox
    Public WithEvents IdContatto As System.Windows.Forms.TextBox
    Public WithEvents BIC As System.Windows.Forms.TextBox
    Public WithEvents IBAN As System.Windows.Forms.TextBox
    Public WithEvents Abi As System.Windows.Forms.TextBox
    Public WithEvents Cab As System.Windows.Forms.TextBox
    Public WithEvents Cin As System.Windows.Forms.TextBox
    Public WithEvents C_Corrente As System.Windows.Forms.TextBox
    ''' <summary>
    ''' The labels are Friend, so only code in the same assembly can reach them.
    ''' </summary>
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents lblLabels0 As System.Windows.Forms.Label
    Friend WithEvents AttivitaIG As System.Windows.Forms.TextBox
    Friend WithEvents Attivita As System.Windows.Forms.TextBox
    Friend WithEvents Sedi As System.Windows.Forms.TextBox
#End Region

	''' <summary>
	''' Each form instance holds its own copy of these values. Until they are assigned, the String
	''' is Nothing and each Double is 0.
	''' </summary>
	Private C_RegimeFiscale As String
	Private C_incasso As Double
	Private C_Stato As Double
	Private C_Pagamento As Double
	Private C_TipoFattura As Double
	Private C_Id As Double

	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        ' The base Form must be constructed before any child controls are created and added to it.
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		' Disposing is True when Dispose() is called explicitly and False when the finalizer runs.
		' Managed components are released only in the first case.
		If Disposing Then
			' The container may be Nothing if no component needing it was created.
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		' This runs in both cases, so the base Form always releases its window handle and its
		' controls.
		MyBase.Dispose(Disposing)
	End Sub
End Class
