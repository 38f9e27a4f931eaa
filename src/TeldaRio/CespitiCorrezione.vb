' Declares a designer-managed Windows Forms dialog that exposes its buttons, text boxes, grid,
' combo box, labels, tooltip, and file, font, colour and print dialogs as public fields, so other
' code can reach them directly. The constructor runs the base Form constructor and then
' InitializeComponent, which creates and lays out those controls. Fields declared with New, such
' as the DataTable Elenco and the status-strip items, already exist by then, because Visual Basic
' runs field initializers right after MyBase.New. Private fields below the designer region hold
' numeric codes, a SqlCommand and grid position values that last for the life of one form
' instance.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class CespitiCorrezione
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
	''' <summary>
	''' Order matters here. The public control fields stay Nothing until InitializeComponent has
	''' run, so no code may touch them before this call completes.
	''' </summary>
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		' The components container is released only on an explicit Dispose call, when Disposing is
		' True, because during finalization other managed objects may already be collected. The
		' base Form cleanup at the end runs in both cases.
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents Command4 As System.Windows.Forms.Button
	Public WithEvents Command1 As System.Windows.Forms.Button
	Public WithEvents Command8 As System.Windows.Forms.Button
	Public WithEvents Command3 As System.Windows.Forms.Button
	Public WithEvents DataAmm As System.Windows.Forms.TextBox
	Public WithEvents EuroAmm As System.Windows.Forms.TextBox
	Public WithEvents ImportoAmm As System.Windows.Forms.TextBox
	Public WithEvents Inizio As System.Windows.Forms.TextBox
	Public WithEvents Fine As System.Windows.Forms.TextBox
	Public WithEvents DataGrid1 As System.Windows.Forms.DataGridView
	Public WithEvents DcBItemQuota1 As System.Windows.Forms.ComboBox
	Public WithEvents lblLabels0 As System.Windows.Forms.Label
	Public WithEvents lblLabels3 As System.Windows.Forms.Label
	Public WithEvents lblLabels4 As System.Windows.Forms.Label
	Public WithEvents lblLabels5 As System.Windows.Forms.Label
	Public WithEvents lblLabels6 As System.Windows.Forms.Label
	Public WithEvents lblLabels7 As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents Command2 As System.Windows.Forms.Button
	''' <summary>
	''' WithEvents lets methods subscribe to this table's events through Handles clauses. The table
	''' starts empty, with no columns or rows, until code fills it.
	''' </summary>
	Public WithEvents Elenco As New System.Data.DataTable
	Public CommonDialog1 As System.Windows.Forms.OpenFileDialog
	Public CommonDialog1Save As System.Windows.Forms.SaveFileDialog
	Public CommonDialog1Font As System.Windows.Forms.FontDialog
	Public CommonDialog1Color As System.Windows.Forms.ColorDialog
	Public CommonDialog1Print As System.Windows.Forms.PrintDialog
	Public WithEvents Label21 As System.Windows.Forms.Label
	Public WithEvents Label10 As System.Windows.Forms.Label
	Public WithEvents Label11 As System.Windows.Forms.Label
	Public WithEvents Label12 As System.Windows.Forms.Label
	Public WithEvents Label13 As System.Windows.Forms.Label
	Public WithEvents lblLabels8 As System.Windows.Forms.Label
	Public WithEvents lblLabels9 As System.Windows.Forms.Label
	Public WithEvents lblLabels10 As System.Windows.Forms.Label
	Public WithEvents lblLabels11 As System.Windows.Forms.Label
	Public WithEvents lblLabels12 As System.Windows.Forms.Label
	Public WithEvents lblLabels13 As System.Windows.Forms.Label
	Public WithEvents lblLabels14 As System.Windows.Forms.Label
	Public WithEvents lblLabels15 As System.Windows.Forms.Label
	Public WithEvents lblLabels16 As System.Windows.Forms.Label
	Public WithEvents lblLabels17 As System.Windows.Forms.Label
	Public WithEvents lblLabels18 As System.Windows.Forms.Label
	Public WithEvents lblLabels19 As System.Windows.Forms.Label
	Public WithEvents lblLabels20 As System.Windows.Forms.Label
	Public WithEvents lblLabels21 As System.Windows.Forms.Label
	Public WithEvents lblLabels23 As System.Windows.Forms.Label
	Public WithEvents lblLabels24 As System.Windows.Forms.Label
#End Region 

    ''' <summary>
    ''' These plain fields default to 0, and C_Area defaults to Nothing. Code that reads them before
    ''' assigning them gets those values, not an error.
    ''' </summary>
    Dim C_Stato As Double
    ''' <summary>
    ''' One command object is created with the form and reused for its lifetime. No connection or
    ''' command text is set on it at creation.
    ''' </summary>
    Dim Command As New System.Data.SqlClient.SqlCommand
    Dim StringaExportDataGrid1 As String
    Dim PosStart1 As Double
    Dim PosDgv1 As Double
    Dim C_ContoContatto As Double
    Dim C_Contatto As Double
    Dim C_Progetto As Double
    Dim C_ContoFondoAmm As Double
    Dim C_ContoFondo As Double
    Dim C_Conto As Double
    Dim C_ContoQuota As Double
    Dim C_ContoQuotaAmm As Double
    Dim N_riga As Double
    Dim C_Conservazione As Double
    Dim C_Valuta As Double
    Dim C_Procedura As Double
    Dim C_ProceduraO As Double
    Dim C_TipoAcq As Double
    Dim C_Area As String
    Dim iii As Double
    Dim StatusStrip1 As New System.Windows.Forms.StatusStrip
    Dim FilterStatusLabel As New System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' The ampersand marks A as the mnemonic letter, so the label displays Show All with A
    ''' underlined. Because it is declared WithEvents, its Click can be handled through a Handles
    ''' clause.
    ''' </summary>
    Private WithEvents ShowAllLabel As New System.Windows.Forms.ToolStripStatusLabel("Show &All")
End Class
