' Declares a Windows Forms window: its constructor, its disposal, the controls it shows and the
' fields its code keeps while the window is open. The constructor calls InitializeComponent to
' create the controls, and Dispose later releases the component container. The fields hold values
' that stay alive for the life of each form instance. The Office Interop, ADODB and Utility
' imports make those libraries' types usable here by short name.
Imports System.ComponentModel
Imports ADODB
Imports Microsoft.Office.Interop
Imports bilancio


Imports Microsoft.office.Interop.Word
Imports Microsoft.office.interop.Excel
Imports System.Runtime.InteropServices
Imports Utility

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class Avvia_Bilanci
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    ''' <summary>
    ''' The control fields below are Nothing until InitializeComponent runs, so no code may use them
    ''' before this constructor finishes.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Disposing is True only on an explicit Dispose call, so the managed component container
        ' is released only in that case and not during finalization.
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        ' The base call runs whether Disposing is True or False, so the form's own resources are
        ' always released.
        MyBase.Dispose(Disposing)
    End Sub
#End Region

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents Label16 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    ''' <summary>
    ''' This DataTable is created when the field is initialized, so it already exists before
    ''' InitializeComponent runs; WithEvents lets handlers subscribe to its events with Handles
    ''' clauses.
    ''' </summary>
    Public WithEvents AdcSedi As System.Data.DataTable = New System.Data.DataTable()
    Public WithEvents Label26 As System.Windows.Forms.Label
    Public WithEvents DataProgetto As System.Windows.Forms.ComboBox
    Public WithEvents DataFine As System.Windows.Forms.TextBox
    Public WithEvents DataInizio As System.Windows.Forms.TextBox
    Public WithEvents Check3 As System.Windows.Forms.CheckBox
    Public WithEvents _SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents SSTab1 As System.Windows.Forms.TabControl
    Public WithEvents Command4 As System.Windows.Forms.Button
    Public WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Public WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents _SSTab2_TabPage0 As System.Windows.Forms.TabPage
    Friend WithEvents Command11 As System.Windows.Forms.Button
    Friend WithEvents Command84 As System.Windows.Forms.Button
    Friend WithEvents Command90 As System.Windows.Forms.Button
    Friend WithEvents ComContab3 As System.Windows.Forms.Button
    Friend WithEvents Picture1 As System.Windows.Forms.PictureBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Button18 As System.Windows.Forms.Button
    ''' <summary>
    ''' These status strip items are created when their fields are initialized; being Private, they
    ''' can be reached only from inside this class.
    ''' </summary>
    Private StatusStrip1 As System.Windows.Forms.StatusStrip = New System.Windows.Forms.StatusStrip()
    Private FilterStatusLabel As System.Windows.Forms.ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
    ''' <summary>
    ''' WithEvents lets a handler in this class respond to this label's events through a Handles
    ''' clause.
    ''' </summary>
    Private WithEvents showAllLabel As System.Windows.Forms.ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel("Show &All")

    ''' <summary>
    ''' Fields declared with Dim at class level are Private and keep their values between event
    ''' handlers, so one handler can read what another stored.
    ''' </summary>
    Dim C_Progetto As Double
    Dim C_Double As Double
    Dim Anno As Integer
    Dim valida As Boolean
    Dim IsoValuta As String
    Dim sSsql As String
    Dim MemOrdine As Double
    Dim MemIdAreaBil As Double
    Dim memIdPr As Double
    Dim MemIdGruppi As String
    Dim MemIdGroup As String
    Dim MemIdGroupC As String
    Dim MemIdOrdine As Double
    Dim MemIdMacro As Double
    Dim MemIdCodice As String
    Dim MemConto As String
    ''' <summary>
    ''' The amounts are declared in D and A pairs at several levels, and each one starts at zero
    ''' when the form is created.
    ''' </summary>
    Dim ImportoD As Double
    Dim ImportoSottocontoD As Double
    Dim ImportoContoD As Double
    Dim ImportoMastroD As Double
    Dim ImportoA As Double
    Dim ImportoSottocontoA As Double
    Dim ImportoContoA As Double
    Dim ImportoMastroA As Double
    Dim StringaUtile As String
    Dim P As Double
    Dim PP As Double
    Dim C_cambio As Double
    Dim Val_Data As String
    Dim Id_periodo As Integer
    ''' <summary>
    ''' Until it is assigned, this Date holds its default value, Date.MinValue.
    ''' </summary>
    Dim DataComodo As Date
    Dim TassoCalcolato As Double
    ''' <summary>
    ''' Differenza is a Decimal while the amounts above are Doubles, so mixing the two types in
    ''' arithmetic needs an explicit conversion under Option Strict.
    ''' </summary>
    Dim Differenza As Decimal
    Dim TempNum As Integer

    Dim tempIdSede As Integer
    Dim NomeFile As String
End Class
