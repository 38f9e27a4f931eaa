' Declares the controls and working state of a Windows Forms window, and handles its construction
' and disposal. Controls are public WithEvents fields, so handlers written with Handles clauses
' can attach to their events. The private Double, Boolean, String and SqlCommand fields hold state
' for the form's own code. The constructor runs InitializeComponent before anything else, and
' Dispose releases the components container only when Disposing is True, then always calls the
' base Form.
Imports System.Data.SqlClient
Imports TeldaRio.FunzioneStatistiche

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class Anagrafica
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Created with New at its declaration, so the table exists before the constructor body runs;
    ''' WithEvents lets handlers subscribe to its events.
    ''' </summary>
    Public WithEvents Elenco As New System.Data.DataTable
    Public WithEvents Command5 As System.Windows.Forms.Button
    Public WithEvents Command2 As System.Windows.Forms.Button
    Public WithEvents Command8 As System.Windows.Forms.Button
    Public WithEvents Command9 As System.Windows.Forms.Button
    Public WithEvents Command10 As System.Windows.Forms.Button
    Public WithEvents C_telefono_ufficio As System.Windows.Forms.TextBox
    Public WithEvents C_numero_fax As System.Windows.Forms.TextBox
    Public WithEvents C_telefono_cellulare As System.Windows.Forms.TextBox
    Public WithEvents C_indirizzopostaelettronica As System.Windows.Forms.TextBox
    Public WithEvents C_note_contatto As System.Windows.Forms.TextBox
    Public WithEvents DataCombo5 As System.Windows.Forms.ComboBox
    Public WithEvents Cognome As System.Windows.Forms.TextBox
    Public WithEvents Nome As System.Windows.Forms.TextBox
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents Label19 As System.Windows.Forms.Label
    Public WithEvents Label20 As System.Windows.Forms.Label
    Public WithEvents Label18 As System.Windows.Forms.Label
    Public WithEvents Label17 As System.Windows.Forms.Label
    Public WithEvents Label16 As System.Windows.Forms.Label
    Public WithEvents Label13 As System.Windows.Forms.Label
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Banca As System.Windows.Forms.TextBox
    Public WithEvents Intestatario As System.Windows.Forms.TextBox
    Public WithEvents C_Corrente As System.Windows.Forms.TextBox
    Public WithEvents DataGrid1 As System.Windows.Forms.DataGridView
    Public WithEvents Button1 As System.Windows.Forms.Button
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Command3 As System.Windows.Forms.Button
    Public WithEvents Command4 As System.Windows.Forms.Button
    Public WithEvents DataChiusura As System.Windows.Forms.TextBox
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents Button2 As System.Windows.Forms.Button

    Dim StringaExportXls As String

    Dim C_idfunzione As Double
    Dim C_primo_contatto As Double
    Dim C_Stato As Double
    Dim C_IdGruppo As Double
    Dim C_tipo_contatto As Double
    Dim C_Pagamento As Double
    Dim C_Sede As Double
    Dim C_Id As Double
    Dim valida As Boolean
    Dim C_funzione As String
    Dim sql As String
    Dim Cancella As Boolean
    Dim PosStart1 As Double
    Dim PosDgv1 As Double
    ''' <summary>
    ''' One SqlCommand object, created once with the form, is reused by the form's members instead
    ''' of building a new command per call.
    ''' </summary>
    Dim Command As New SqlCommand

    Private StatusStrip1 As New StatusStrip
    Private FilterStatusLabel As New ToolStripStatusLabel
    ''' <summary>
    ''' Only this label is declared WithEvents, so it is the only status item here whose events can
    ''' be handled through Handles clauses.
    ''' </summary>
    Private WithEvents ShowAllLabel As New ToolStripStatusLabel("Show &All")

    ''' <summary>
    ''' InitializeComponent must run first so the control fields are assigned before any code uses
    ''' them.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Disposing is True for an explicit Dispose call; only then are the contained components
        ' released.
        If Disposing Then
            ' Guards against calling Dispose on a container that was never created.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Sits outside the If, so the base Form's cleanup runs whether Disposing is True or False.
        MyBase.Dispose(Disposing)
    End Sub

End Class
