' Declares the controls and private state of a Windows Forms form. The constructor calls
' InitializeComponent, which creates and places the controls. Any member of this partial class can
' read or change the fields, and they keep their values for the life of the form instance.
Imports Microsoft.Office.Interop
Imports System.Data
Imports ADODB
Imports System.ComponentModel
Imports System
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class M_Iva
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' ToolTip1 is not declared WithEvents, so no Handles clause can attach to its events.
    ''' </summary>
    Public ToolTip1 As System.Windows.Forms.ToolTip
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
    Public WithEvents Data As System.Windows.Forms.TextBox
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents DataFattura As System.Windows.Forms.TextBox
    Public WithEvents NumeroFattura As System.Windows.Forms.TextBox
    Public WithEvents C_intesta As System.Windows.Forms.ComboBox
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label19 As System.Windows.Forms.Label
    Public WithEvents Label18 As System.Windows.Forms.Label
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Elenco is created when the form instance is built. The control fields stay Nothing until
    ''' InitializeComponent assigns them. WithEvents lets handlers bind to the table's events
    ''' through Handles.
    ''' </summary>
    Public WithEvents Elenco As New System.Data.DataTable
    Public WithEvents DataGrid1 As System.Windows.Forms.DataGridView

    ''' <summary>
    ''' Class-level Dim fields are Private and start at their type defaults: 0, False, Nothing, or
    ''' #1/1/0001# for Date.
    ''' </summary>
    Dim C_Contatto As Double
    Dim C_Creditore As Double
    Dim OraPuoi As Boolean
    Dim IdContoiva As Double
    ''' <summary>
    ''' These amounts are Decimal and hold base-10 values exactly, while the Double fields are
    ''' subject to binary rounding.
    ''' </summary>
    Dim Calcolo_Iva As Decimal
    Dim Calcolo_Iva_Deducibile As Decimal
    Dim C_TotaleContropartite As Decimal
    Dim C_TotaleFattura As Decimal
    Dim C_traiva As Double
    Dim C_tipo As Double
    Dim C_DataDef As Date
    Dim Data_definitiva As Date
    Dim Valida As Boolean
    Dim C_SedeAmm As Double
    ''' <summary>
    ''' One SqlCommand is created per form instance, so every use shares the same command object.
    ''' </summary>
    Dim Command01 As New SqlCommand
    Dim PosDgv1 As Integer
    Dim PosStart1 As Integer

    Dim StringaExportDataGrid1 As String
    Dim ImportoConVirgola As String
    Dim Totale As Double
    Dim C_Pagamento As Double

    Dim Totale_e As Decimal

    Dim Errore As Boolean

    Dim Stringa_sql As String
    Dim sql As String
    Dim C_Conto As Double
    Dim C_Progetto As Double
    Dim C_Valuta As Double
    Dim N_riga As Double
    Dim C_IdQuadro As Integer
    Dim C_IdAreaBil As Integer
    Dim C_IdModulo As Integer
    Dim C_idMacro As Integer
    Dim C_IdGruppi As String
    ''' <summary>
    ''' The "&amp;" in the label text makes the next letter, "A", a mnemonic.
    ''' </summary>
    Private WithEvents ShowAllLabel As New ToolStripStatusLabel("Show &All")

    ''' <summary>
    ''' The constructor must run InitializeComponent before any control field is used. Until then
    ''' those fields are Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
