' Designer-generated half of a Windows Forms form. It declares the form's public controls (text
' boxes, combo boxes, buttons, labels, group boxes and a grid), a DataTable, and private fields
' that hold numeric, text and date working state. Dispose frees the designer's component
' container, and the constructor builds the controls through InitializeComponent.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Correggi_DistintaRiba
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Managed components are released only on an explicit Dispose call (Disposing True); on
        ' the finalizer path they are skipped because they may already have been collected.
        If Disposing Then
            ' components stays Nothing when no container-owned components were created, so this
            ' check avoids a NullReferenceException.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs in every case so that the form's own window handle and resources are
        ' always released.
        MyBase.Dispose(Disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents Command3 As System.Windows.Forms.Button
    Public WithEvents N_Pagamento As System.Windows.Forms.TextBox
    Public WithEvents ImportoDistinta As System.Windows.Forms.TextBox
    Public WithEvents DataTransazione As System.Windows.Forms.TextBox
    Public WithEvents DescrizionePagamento As System.Windows.Forms.TextBox
    Public WithEvents DataCombo3 As System.Windows.Forms.ComboBox
    Public WithEvents Label26 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents Command7 As System.Windows.Forms.Button
    Public WithEvents Fatture As System.Windows.Forms.TextBox
    Public WithEvents CCorrente As System.Windows.Forms.TextBox
    Public WithEvents Cab As System.Windows.Forms.TextBox
    Public WithEvents Command5 As System.Windows.Forms.Button
    Public WithEvents Abi As System.Windows.Forms.TextBox
    Public WithEvents ImportoRiba As System.Windows.Forms.TextBox
    Public WithEvents Datacombo2 As System.Windows.Forms.TextBox
    Public WithEvents DataScadenza As System.Windows.Forms.TextBox
    Public WithEvents Saldo1 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Elenco is a data table, not a control, and is created when the field is initialized, before
    ''' InitializeComponent runs. WithEvents lets handlers attach to its row and column events
    ''' through Handles clauses.
    ''' </summary>
    Public WithEvents Elenco As System.Data.DataTable = New System.Data.DataTable
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents DataGrid2 As System.Windows.Forms.DataGridView
    Public WithEvents DataCombo1 As System.Windows.Forms.ComboBox
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Label37 As System.Windows.Forms.Label
    Public WithEvents Label16 As System.Windows.Forms.Label
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label36 As System.Windows.Forms.Label

    Private C_Contatto As Double
    ''' <summary>
    ''' Each form instance gets its own SqlCommand when the object is constructed.
    ''' </summary>
    Private Command As SqlClient.SqlCommand = New SqlClient.SqlCommand
    Private StringaExportDataGrid2 As String


    Private C_contoCp As Double
    Private c_conto1 As Integer
    Private Cd_conto As Double
    Private C_IdGruppoC As Double

    Private TipoAnagrafica As Integer
    Private Cd_descrizione As String
    Private Stringa As String
    Private ImportoConVirgola As String

    Private Errore_Dati As Boolean
    Private Registrato As Boolean
    Private NumeroRiba As Double
    Private C_insoluta As Double
    Private MioCCorrente As String
    Private CodAbi As String
    Private CodCab As String
    Private CodiceSia As String
    Private dirSelected As String
    Private NumeroRibaDistinta As Integer
    Private NumeroDistinta As Double
    Private NumeroFattura As String
    Private QuanteRiba As Integer
    Private idCliente As String
    Private DataComodo As Date
    Private StringaFattura As String
    Private Firma As String
    Private StringaDistinta As String

    Private StatusStrip1 As StatusStrip = New StatusStrip
    Private FilterStatusLabel As System.Windows.Forms.ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' The ampersand makes A the item's access key. WithEvents allows a Handles clause on its Click
    ''' event.
    ''' </summary>
    Private WithEvents ShowAllLabel As ToolStripStatusLabel = New ToolStripStatusLabel("Show &All")

    ''' <summary>
    ''' Control fields remain Nothing until InitializeComponent has run, so it must come first in
    ''' the constructor.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
