Option Strict Off
Option Explicit On

''' <summary>
''' Financial plan of the fixed-asset investments: the investment budget lines
''' (ProgettiDettaglioImmobilizzi) and the payments worked out from their payment terms
''' (ProgettiDettaglioImmobilizziPagamenti, Calcola_Immobilizzi_Da_File), which the monthly cash
''' flow (CalcolaScadenziario) then reads.
''' </summary>
Friend Class Gestione_Budget_ImmobilizziPFin
    Inherits System.Windows.Forms.Form

    Private Sub Gestione_Budget_ImmobilizziPFin_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Ridimensiona()
    End Sub

    Private Sub Ridimensiona()
        On Error Resume Next
        CaricaGrigliaParam(DataGrid1, "SELECT * FROM ProgettiDettaglioImmobilizzi")
        CaricaGrigliaParam(DataGrid2, "SELECT * FROM ProgettiDettaglioImmobilizziPagamenti ORDER BY DataPagamento")
        Dim Totale As Decimal = 0
        For Each r As DataGridViewRow In DataGrid2.Rows
            If Not IsDBNull(r.Cells("ImportoPagamento").Value) Then Totale += r.Cells("ImportoPagamento").Value
        Next
        TotalePagamenti.Text = FormatNumber(Totale, 2)
    End Sub

    ' Calcola pagamenti: the payments of every investment line from its terms.
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        If AB_PFinanza = False Then MsgBox(S_NonAutorizzato) : Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Close_rrcd()
        Calcola_Immobilizzi_Da_File()
        Close_rrcd()
        Ridimensiona()
        Me.Cursor = Cursors.Default
        MsgBox(S_Done)
    End Sub

    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        If DataGrid2.Rows.Count = 0 Then MsgBox(S_NoRcd) : Exit Sub
        EsportaGrigliaXls(DataGrid2, "Pagamenti Immobilizzazioni")
    End Sub

    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Me.Close()
    End Sub

    Private Sub Gestione_Budget_ImmobilizziPFin_FormClosed(ByVal eventSender As Object, ByVal eventArgs As FormClosedEventArgs) Handles Me.FormClosed
        Back_Form()
    End Sub
End Class
