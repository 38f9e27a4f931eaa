' Declares part of a Windows Forms form: the constructor builds the controls through
' InitializeComponent, Dispose frees the components container before the base form, and the
' remaining fields hold controls, a SqlCommand, a DataTable and per-form values.
Imports System.Data.OleDb ' importo la libreria access
Imports System.Data.SqlClient

Imports System.Drawing.Printing
Imports Microsoft.Win32

Imports Microsoft.VisualBasic.FileIO.FileSystem
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Gestione_budget
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
        ' Aggiunge qualsiasi inizializzazione dopo la chiamata a InitializeComponent().
    End Sub

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Components are released only on an explicit Dispose call, not during finalization; base
        ' disposal runs in both cases.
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
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox

    Private C_Conto As Integer
    Private C_IdGruppo As Double
    Private C_IdQuadro As Integer
    ''' <summary>
    ''' Created along with the form, so it exists before any connection or command text is assigned.
    ''' </summary>
    Private Command01 As New SqlCommand

    Private PosDgv1 As Integer
    Private PosStart1 As Integer
    Private StringaExportDataGrid1 As String
    ''' <summary>
    ''' Starts as an empty table with no columns or rows.
    ''' </summary>
    Private elenco As New DataTable
    Private SalvaValore As String

End Class
