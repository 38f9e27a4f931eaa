' Declares the controls and working state of a Windows Forms dialog: text boxes, a combo box,
' check boxes, radio buttons, buttons and labels. All of them are public and WithEvents, so their
' events can be bound with Handles clauses. Alongside them it keeps a DataTable, a SqlCommand,
' running totals in both Double and Decimal, and several numeric codes. These are private instance
' fields that every method of the class shares. The status strip and its two labels are created
' when the instance is constructed.
Imports System.Data.SqlClient
Imports System.Data.Common
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class M_Partitadoppia_Errori
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    ''' <summary>
    ''' Field initializers, such as the New DataTable and SqlCommand, run after MyBase.New and
    ''' before InitializeComponent, so those objects already exist when the controls are set up.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents Nrmov As System.Windows.Forms.TextBox
    Public WithEvents DcProgetto As System.Windows.Forms.ComboBox
    Public WithEvents Label29 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Eurodare As System.Windows.Forms.TextBox
    Public WithEvents Euroavere As System.Windows.Forms.TextBox
    Public WithEvents saldoeuro As System.Windows.Forms.TextBox
    Public WithEvents saldo As System.Windows.Forms.TextBox
    Public WithEvents avere As System.Windows.Forms.TextBox
    Public WithEvents Dare As System.Windows.Forms.TextBox
    Public WithEvents Check1 As System.Windows.Forms.CheckBox
    Public WithEvents S_budget As System.Windows.Forms.TextBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Command4 As System.Windows.Forms.Button
    Public WithEvents Saldo1 As System.Windows.Forms.TextBox
    Public WithEvents Label28 As System.Windows.Forms.Label
    Public WithEvents Label27 As System.Windows.Forms.Label
    Public WithEvents Label26 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label20 As System.Windows.Forms.Label
    Public WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents Label16 As System.Windows.Forms.Label
    Public WithEvents Check3 As System.Windows.Forms.CheckBox
    Public WithEvents ImportoPrelievi As System.Windows.Forms.TextBox
    Public WithEvents ImportoDepositi As System.Windows.Forms.TextBox
    Public WithEvents DataFattura As System.Windows.Forms.TextBox
    Public WithEvents NumeroFattura As System.Windows.Forms.TextBox
    Public WithEvents Command3 As System.Windows.Forms.Button
    Public WithEvents Ref_Nr As System.Windows.Forms.TextBox
    Public WithEvents Eurodepositi As System.Windows.Forms.TextBox
    Public WithEvents Europrelievi As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Created with New at declaration, so the table exists from construction on; WithEvents lets
    ''' handlers attach to its row and column events.
    ''' </summary>
    Public WithEvents Elenco As New DataTable
    Public WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Public WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Public WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Descrizione As System.Windows.Forms.TextBox
#End Region

    ''' <summary>
    ''' Built without a connection or command text; both must be assigned before it is executed.
    ''' </summary>
    Dim Command01 As New SqlCommand
    Private PosDgv1 As Integer
    Private PosStart1 As Integer
    Private StringaExportDataGrid1 As String
    Dim ImportoConVirgola As String
    Dim Totale As Double
    Dim Totale_euro As Double
    Dim i As Integer
    ''' <summary>
    ''' Decimal totals kept apart from the Double totals above; Decimal holds amounts such as 0.1
    ''' exactly, where Double rounds them in binary.
    ''' </summary>
    Dim Totale_e, Uscite_e, Entrate_e As Decimal
    Dim verofalso As Boolean
    Dim Stringa_sql As String
    Dim sql As String
    Dim C_Conto As Double
    Dim C_Contatto As Double
    Dim C_Progetto As Double
    Dim C_Valuta As Double
    Dim N_riga As Double
    Dim C_IdQuadro As Integer
    Dim C_IdAreaBil As Integer
    Dim C_IdModulo As Integer
    Dim C_idMacro As Integer

    ''' <summary>
    ''' Unlike the other codes, this one is kept as text.
    ''' </summary>
    Dim C_IdGruppi As String
#Region " ToolStrip Definizione"
    Private StatusStrip1 As New StatusStrip
    Private FilterStatusLabel As New ToolStripStatusLabel
    ''' <summary>
    ''' The ampersand marks A as the access key, so the label reads "Show All" with the A
    ''' underlined; WithEvents allows a Click handler.
    ''' </summary>
    Private WithEvents ShowAllLabel As New ToolStripStatusLabel("Show &All")
#End Region
End Class
