' Declares the controls and private working fields of a Windows Forms dialog, and manages its
' lifetime. The constructor builds the controls through InitializeComponent. Dispose releases the
' components container before handing off to the base form. The class-level fields are shared by
' every method of the class, so their values persist between event handlers.
Imports ADODB
Imports Microsoft.Office.Interop


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class PreparaMastri_Acces
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Controls declared WithEvents can have their events bound by Handles clauses. The tooltip and
    ''' the dialogs below are plain fields, so Handles cannot bind them.
    ''' </summary>
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents ComboLingua As System.Windows.Forms.ComboBox
    Public WithEvents Command3 As System.Windows.Forms.Button
    Public WithEvents Command4 As System.Windows.Forms.Button
    Public WithEvents txtFileOrigine As System.Windows.Forms.TextBox
    Public CommonDialog1Open As System.Windows.Forms.OpenFileDialog
    Public CommonDialog1Save As System.Windows.Forms.SaveFileDialog
    Public CommonDialog1Font As System.Windows.Forms.FontDialog
    Public CommonDialog1Color As System.Windows.Forms.ColorDialog
    Public CommonDialog1Print As System.Windows.Forms.PrintDialog
    Public WithEvents DataInizio1 As System.Windows.Forms.TextBox
    Public WithEvents DataFine As System.Windows.Forms.TextBox
    Public WithEvents DataInizio0 As System.Windows.Forms.TextBox
    Public WithEvents DataCombo5 As System.Windows.Forms.ComboBox
    Public WithEvents DataCombo6 As System.Windows.Forms.ComboBox
    Public WithEvents DataCombo1 As System.Windows.Forms.ComboBox
    Public WithEvents DataCombo2 As System.Windows.Forms.ComboBox
    Public WithEvents DataCombo8 As System.Windows.Forms.ComboBox
    Public WithEvents Label15 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents Command24 As System.Windows.Forms.Button
    Public WithEvents Command9 As System.Windows.Forms.Button
    Public WithEvents Command11 As System.Windows.Forms.Button
    Public WithEvents Command12 As System.Windows.Forms.Button
    Public WithEvents Command8 As System.Windows.Forms.Button
    Public WithEvents _SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents Command2 As System.Windows.Forms.Button
    Public WithEvents Command7 As System.Windows.Forms.Button
    Public WithEvents Command27 As System.Windows.Forms.Button
    Public WithEvents Command30 As System.Windows.Forms.Button
    Public WithEvents _SSTab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents SSTab1 As System.Windows.Forms.TabControl
    Public WithEvents Label21 As System.Windows.Forms.Label

    Dim Valore_Data As String, Risultato_Data As Boolean
    ''' <summary>
    ''' In a VB.NET declaration with several names, the trailing As applies to every name, so all
    ''' five are String rather than Object. The same holds for the Decimal, Date and Integer lists
    ''' below.
    ''' </summary>
    Dim TblOutput, sql1, sql, sql3, Risposta As String
    Dim ContoMemoria As Integer, ContattoMemoria As Integer
    Dim ProgressivoEuro, ProgressivoLocal, Passi, Passo_attuale As Decimal
    Dim DateStart, DatIn, DatFin, DataComodo As Date
    Dim DateEnd As Date
    ''' <summary>
    ''' New creates the ADODB connection object together with the form. It stays closed until a
    ''' connection string is set and Open is called.
    ''' </summary>
    Dim Connessione As New ADODB.Connection
    Dim ImportoConVirgola As String
    Dim C_TipoAnagrafe As Double
    Dim NomeFile As String
    Dim Nr, FoglioNr As Integer
    Dim MastroIn As String
    Dim MastroFin As String
    Dim MastroInNext As String
    Dim MastroEnd As String
    Dim BadgeEnd As String
    Dim BadgeIn As String
    Dim BadgeFin As String
    Dim BadgeInNext As String

    ''' <summary>
    ''' InitializeComponent must run first so the controls exist before any other code touches them.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Disposing is True only for an explicit Dispose call. On the finalizer path, managed
        ' objects are left alone.
        If Disposing Then
            ' components stays Nothing when no container-owned components were added.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs in both paths so the form's window handle and base resources are
        ' released.
        MyBase.Dispose(Disposing)
    End Sub

End Class
