' Windows Forms designer half of a form that declares its controls (two text boxes, labels, group
' boxes, four buttons, a grid, a status strip) and the form-level fields the rest of the class
' shares, such as a DataTable, one SqlCommand and several dates and totals; the constructor runs
' InitializeComponent before the form is used.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class I_IvaPreparaStampe
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' The component container is disposed only on an explicit Dispose (Disposing True), while
        ' the base form is always disposed afterward.
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents Mese As System.Windows.Forms.TextBox
    Public WithEvents Anno As System.Windows.Forms.TextBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Frame5 As System.Windows.Forms.GroupBox
    Public WithEvents Command9 As System.Windows.Forms.Button
    Public WithEvents Command8 As System.Windows.Forms.Button
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents Command7 As System.Windows.Forms.Button
    Public WithEvents Command6 As System.Windows.Forms.Button
    Public WithEvents Frame4 As System.Windows.Forms.GroupBox
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents DataGrid1 As System.Windows.Forms.DataGridView
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Unlike the control fields, Elenco is created as the form is constructed, so it is never
    ''' Nothing.
    ''' </summary>
    Public WithEvents Elenco As New System.Data.DataTable
    Public WithEvents Label21 As System.Windows.Forms.Label

    Dim Data_definitiva As DateTime

    ''' <summary>
    ''' One SqlCommand instance lives as long as the form and is shared by every method that uses
    ''' it.
    ''' </summary>
    Dim Command01 As New SqlClient.SqlCommand

    ''' <summary>
    ''' In VB.NET both names in this Dim are typed Integer.
    ''' </summary>
    Dim PosDgv1, PosStart1 As Integer
    Dim StringaExportDataGrid1 As String

    Dim Mese_Prima As DateTime
    Dim Mese_Adesso As DateTime
    Dim Mese_Ultimo As DateTime

    Dim Liquidazione As Double
    Dim Anno_Fine As Short
    Dim Sigla As String
    Dim DetrazioneDiretta As Boolean

    Dim DataComodo As DateTime

    Private StatusStrip1 As New System.Windows.Forms.StatusStrip
    Private FilterStatusLabel As New System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents ShowAllLabel As New System.Windows.Forms.ToolStripStatusLabel("Show &All")

End Class
