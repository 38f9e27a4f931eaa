' Designer-backed form whose constructor builds its controls through InitializeComponent and whose
' Dispose releases its component container, plus Double and String fields that hold form state.
Option Strict Off
Option Explicit On

Imports ADODB
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class CespitiInserimento
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        ' The base Form must be fully constructed before InitializeComponent adds controls to it.
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        ' Owned components are released only on an explicit Dispose, not when called from
        ' finalization.
        If Disposing Then
            ' The container may be Nothing, so it is checked before use.
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        ' The base call runs whatever Disposing is, so the Form's own resources are still
        ' released.
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
#End Region

    Dim C_Stato As Double
    Dim C_Progetto As Double
    Dim C_Contatto As Double
    Dim C_ContoContatto As Double
    Dim C_ContoFondo As Double
    Dim C_Conto As Double
    Dim C_sedeComp As Double
    Dim C_ContoQuota As Double
    Dim C_TipoAcq As Double
    Dim C_Valuta As Double
    Dim C_Conservazione As Double
    Dim C_Procedura As Double
    Dim C_ProceduraO As Double
    Dim C_Area As String

    Dim iii As Double
End Class
