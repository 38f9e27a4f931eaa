' Declares the controls and shared state of a form built around two DataGridViews, the SaldoE and
' SaldoV text boxes, the N_Inizio and N_Fine text boxes, a language combo box and several buttons.
' Two DataTables are created along with the form. Class-level fields keep the _euro and _locale
' totals, two SqlCommand objects, grid positions, export strings and two DateTime values, so the
' form's methods share them across calls. The constructor builds the controls, and Dispose frees
' the component container before handing off to the base form.
Imports TeldaRio.Database
Imports TeldaRio.DataGrid
Imports TeldaRio.Language
Imports TeldaRio.StandardClass

Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports System.IO.File
Imports System.Math
Imports ADODB
Imports System.Diagnostics
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports System.Runtime.InteropServices


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class MovimentiFiltri_Pd
    Inherits System.Windows.Forms.Form

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents DataGrid2 As System.Windows.Forms.DataGridView
    Public WithEvents Check13 As System.Windows.Forms.CheckBox
    Public WithEvents Command4 As System.Windows.Forms.Button
    Public WithEvents Command3 As System.Windows.Forms.Button
    Public WithEvents Command2 As System.Windows.Forms.Button
    Public WithEvents Command8 As System.Windows.Forms.Button
    Public WithEvents Command18 As System.Windows.Forms.Button
    Public WithEvents ComboLingua As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Created in the field initializer, so the table exists as soon as the form object exists.
    ''' WithEvents lets handlers in this class bind to its events with Handles.
    ''' </summary>
    Public WithEvents Elenco As System.Data.DataTable = New System.Data.DataTable
    Public CommonDialog1 As System.Windows.Forms.OpenFileDialog
    Public CommonDialog1Save As System.Windows.Forms.SaveFileDialog
    Public CommonDialog1Font As System.Windows.Forms.FontDialog
    Public CommonDialog1Color As System.Windows.Forms.ColorDialog
    Public CommonDialog1Print As System.Windows.Forms.PrintDialog
    Public WithEvents DataGrid1 As System.Windows.Forms.DataGridView
    Public WithEvents SaldoE As System.Windows.Forms.TextBox
    Public WithEvents SaldoV As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Same pattern as Elenco: a second table created up front and exposed WithEvents.
    ''' </summary>
    Public WithEvents ElencoS As System.Data.DataTable = New System.Data.DataTable
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents N_Fine As System.Windows.Forms.TextBox
    Public WithEvents N_Inizio As System.Windows.Forms.TextBox
    Public WithEvents Label28 As System.Windows.Forms.Label
    Public WithEvents Label22 As System.Windows.Forms.Label
    Public WithEvents Label25 As System.Windows.Forms.Label
    Public WithEvents Label24 As System.Windows.Forms.Label
    Public WithEvents Label26 As System.Windows.Forms.Label
    Public WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents Label33 As System.Windows.Forms.Label
    Public WithEvents Label20 As System.Windows.Forms.Label
    Public WithEvents Label18 As System.Windows.Forms.Label
    Public WithEvents Label17 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage

    ''' <summary>
    ''' Class-level rather than local, so these values persist between method calls until some
    ''' method resets them.
    ''' </summary>
    Dim Saldo_euro, Ricevuto_euro, Pagato_euro As Double
    Dim i As Integer
    Dim C_Sez, C_ChiusuraP, C_ChiusuraE As Double
    ''' <summary>
    ''' Each form instance gets its own pair of commands when its fields initialize.
    ''' </summary>
    Dim Command02 As New SqlCommand
    Dim Command01 As New SqlCommand
    Dim PosDgv2, PosStart2 As Integer
    Dim StringaExportDataGrid2 As String
    Dim PosDgv1, PosStart1 As Integer
    Dim StringaExportDataGrid1 As String
    Dim Tempo1, Tempo2 As DateTime
    Dim Stringa As String
    Dim DataComodo As Date
    Dim C_DataBilancio, C_DataEsercizio As Date
    Dim Save_dato, sqlTemp As String
    Dim C_Progetto, Pagato_locale, Ricevuto_locale, Saldo_locale As Double
    Dim C_Valuta As Double
    Dim C_gruppoMastro As Double
    Dim C_Conto As Double
    Dim C_tipo As Double
    Dim Pos2 As Double
    Dim C_Fornitore As Double
    ''' <summary>
    ''' Built in a field initializer rather than by the designer, so it exists before the
    ''' constructor body runs.
    ''' </summary>
    Dim StatusStrip1 As New StatusStrip
    Private FilterStatusLabel As New System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' The caption is set at creation. WithEvents allows Handles clauses in this class to bind to
    ''' this label's events.
    ''' </summary>
    Private WithEvents ShowAllLabel As ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel("Show &All")

    ''' <summary>
    ''' Field initializers above run before this body, so the DataTables and status items already
    ''' exist when InitializeComponent builds the controls.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Disposing is True only on an explicit Dispose call, so the managed container is released
        ' only then and never from the finalizer path.
        If Disposing Then
            ' The container can be Nothing, and the check skips Dispose in that case.
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        ' Runs in both cases, so the base form always releases its own resources.
        MyBase.Dispose(Disposing)
    End Sub
End Class
