' Partial designer half of a Windows Forms form that declares its controls: a text box, buttons, a
' tab control with pages, a tooltip, a status strip, a DataTable and an SqlCommand, plus plain
' fields for numbers and strings. The constructor leaves all control setup to InitializeComponent,
' and Dispose releases the components container before handing off to the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class Avvio_Anagrafica
    Inherits System.Windows.Forms.Form

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents Text1 As System.Windows.Forms.TextBox
    Public WithEvents Command17 As System.Windows.Forms.Button
    Public WithEvents Command20 As System.Windows.Forms.Button
    Public WithEvents Command21 As System.Windows.Forms.Button
    Public WithEvents Command9 As System.Windows.Forms.Button
    Public WithEvents Command13 As System.Windows.Forms.Button
    Public WithEvents Command30 As System.Windows.Forms.Button
    Public WithEvents Command8 As System.Windows.Forms.Button
    Public WithEvents Command40 As System.Windows.Forms.Button
    Public WithEvents _SSTab1_TabPage0 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Created when the form is constructed, so it exists even before InitializeComponent runs,
    ''' unlike the control fields, which stay Nothing until they are assigned.
    ''' </summary>
    Public WithEvents LineaFinanziaria As New System.Data.DataTable
    Public WithEvents SSTab1 As System.Windows.Forms.TabControl
    Public WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Sitgen As System.Windows.Forms.TabPage
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Progetti As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage

    ''' <summary>
    ''' Created empty here, with no connection or text set at this point.
    ''' </summary>
    Private Command As New System.Data.SqlClient.SqlCommand

    Dim StringaExportDataGrid1 As String
    Dim StringaExportDataGrid5 As String
    Dim C_conto_tabellacontiutili As Double
    Dim OrigineDatiConti As Double
    Dim IdSedeProgetto As Double
    Dim C_conto_tabellacontiutili_1 As Double
    Dim id_tabella As Double
    Dim sql As String
    Dim MaxId As Double
    Dim Id_origine As Double
    Dim PosStart1 As Double
    Dim PosDgv1 As Double
    Private StatusStrip1 As New StatusStrip
    Private FilterStatusLabel As New ToolStripStatusLabel
    ''' <summary>
    ''' WithEvents lets Handles clauses hook this label's events, and the ampersand marks A as its
    ''' mnemonic.
    ''' </summary>
    Private WithEvents ShowAllLabel As New ToolStripStatusLabel("Show &All")

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            ' The container may be Nothing, so it is checked before being disposed.
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        ' Runs on both the Disposing and finalizer paths, so the base form always cleans up its
        ' own resources.
        MyBase.Dispose(Disposing)
    End Sub

End Class
