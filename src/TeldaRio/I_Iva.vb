' Declares the controls and working fields of a Windows Forms form, and a constructor that only
' calls InitializeComponent. The control fields start as Nothing, except Elenco and ShowAllLabel,
' which are created by their declarations. Amounts are kept in a mix of Decimal and Double fields.
Imports System.Data
Imports System.Data.OleDb
Imports System.Math
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop.Excel.Sheets
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class I_Iva
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Field initializers run before this body, so Elenco, ShowAllLabel and Command01 already exist
    ''' when InitializeComponent is called.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' WithEvents lets Handles clauses follow whatever control is assigned here, so assigning a new
    ''' instance moves the handlers to it.
    ''' </summary>
    Public WithEvents Combo4 As System.Windows.Forms.ComboBox
    Public WithEvents DCSezionale As System.Windows.Forms.ComboBox
    Public WithEvents Label17 As System.Windows.Forms.Label
    Public WithEvents Label20 As System.Windows.Forms.Label
    Public WithEvents DCIvaTrattamento As System.Windows.Forms.ComboBox
    Public WithEvents Label33 As System.Windows.Forms.Label
    Public WithEvents TraIva As System.Windows.Forms.TextBox
    Public WithEvents Detrazione As System.Windows.Forms.TextBox
    Public WithEvents Aliquota As System.Windows.Forms.TextBox
    Public WithEvents Label32 As System.Windows.Forms.Label
    Public WithEvents Label34 As System.Windows.Forms.Label
    Public WithEvents TassoCambio As System.Windows.Forms.TextBox
    Public WithEvents Label35 As System.Windows.Forms.Label
    Public WithEvents TotaleContropartite As System.Windows.Forms.TextBox
    Public WithEvents IvaNonDed As System.Windows.Forms.TextBox
    Public WithEvents TotaleFattura As System.Windows.Forms.TextBox
    Public WithEvents Label38 As System.Windows.Forms.Label
    Public WithEvents Label39 As System.Windows.Forms.Label
    Public WithEvents Label40 As System.Windows.Forms.Label
    Public WithEvents Nrmov As System.Windows.Forms.TextBox
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents DataFattura As System.Windows.Forms.TextBox
    Public WithEvents NumeroFattura As System.Windows.Forms.TextBox
    Public WithEvents C_intesta As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' The DataTable exists as soon as the form is constructed, but it has no columns or rows until
    ''' code fills it.
    ''' </summary>
    Public WithEvents Elenco As System.Data.DataTable = New System.Data.DataTable
    Public WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Public WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Public WithEvents RadioButton1 As System.Windows.Forms.RadioButton

#Region "Variabili"

    Dim OraPuoi As Boolean
    Dim IdContoiva As Double
    ''' <summary>
    ''' Decimal keeps base-10 amounts exact: 0.1 + 0.2 gives exactly 0.3, whereas the Double fields
    ''' below can carry binary rounding error.
    ''' </summary>
    Dim Calcolo_Iva As Decimal
    Dim Calcolo_Iva_Deducibile As Decimal
    Dim C_TotaleContropartite As Decimal
    Dim C_TotaleFattura As Decimal
    ''' <summary>
    ''' One Dim declares two Double fields here, and the same pattern is used on the next line and
    ''' on the Totale line.
    ''' </summary>
    Dim C_traiva As Double, C_tipo As Double
    Dim C_DataDef As Date, Data_definitiva As Date
    Dim Valida As Boolean
    Dim C_SedeAmm As Double
    ''' <summary>
    ''' A single SqlCommand is shared by the whole form; its connection and command text stay unset
    ''' until code assigns them.
    ''' </summary>
    Dim Command01 As New System.Data.SqlClient.SqlCommand
    Dim PosDgv1 As Integer
    Dim PosStart1 As Integer
    Dim StringaExportDataGrid1 As String
    Dim ImportoConVirgola As String
    Dim Totale As Double, C_Pagamento As Double
    Dim Totale_e As Decimal
    Dim Errore As Boolean
    Dim sql As String
    Dim N_riga As Double
    Private WithEvents ShowAllLabel As System.Windows.Forms.ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel("Show &All")
    Dim C_IdQuadro As Integer
    Dim C_IdAreaBil As Integer
    Dim C_IdModulo As Integer
    Dim C_idMacro As Integer
    ''' <summary>
    ''' Unlike the other C_Id fields, this one is a String and not an Integer.
    ''' </summary>
    Dim C_IdGruppi As String

#End Region

End Class
