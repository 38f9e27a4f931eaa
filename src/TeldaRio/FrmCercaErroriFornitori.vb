' Shows, for each supplier that has debts, the total of its debts beside the total and the unpaid
' remainder of its payment instalments, so the two can be compared. Ridimensiona builds and runs
' the query, filtered by the registry type chosen in DataCombo1 and by the name typed in Nome, and
' binds the result to DataGrid3. It runs on load, on a committed type choice and on every key
' release in Nome. A click on the grid stores the row position and sets the shared Id_Fornitore,
' which the two command buttons check before they open the debt or instalment form and hide this
' one.
Imports Microsoft.Office.Interop
Imports System.Drawing
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient


Friend Class FrmCercaErroriFornitori
    Inherits System.Windows.Forms.Form

    Dim C_Saldo As Decimal

    Dim Command03 As New SqlCommand

    ''' <summary>
    ''' PosDgv3 and PosStart3 hold the selected row index and the first visible row, taken on a grid
    ''' click; Ridimensiona restores them after each reload.
    ''' </summary>
    Dim PosDgv3 As Integer
    Dim PosStart3 As Integer
    Dim StringaExportDataGrid3 As String
    Dim FontGriglia As New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)

    Dim valida As Boolean
    Dim StatusStrip1 As New System.Windows.Forms.StatusStrip
    Dim FilterStatusLabel As New System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents ShowAllLabel As New System.Windows.Forms.ToolStripStatusLabel("Show &All")

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click


        ' The debt form opens, and this form hides, only when IsNt rejects Id_Fornitore;
        ' Id_Fornitore is set by a click on DataGrid3.
        If Not IsNt(Id_Fornitore) Then

            LoadForm("frmFornitoriDebiti", True)

            Me.Hide()

        End If

    End Sub

    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click

        If Not IsNt(Id_Fornitore) Then

            LoadForm("VisualizzaScadenziarioFornitori", True)

            Me.Hide()

        End If

    End Sub

    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Me.Close()
    End Sub

    Private Sub DataCombo1_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataCombo1.SelectionChangeCommitted

        ' A commit with no selected value leaves the grid as it is; otherwise the query reruns
        ' with the new type filter and focus moves to the name box for further narrowing.
        If DataCombo1.SelectedValue Is Nothing Then
            Exit Sub
        End If

        Me.Cursor = Cursors.AppStarting

        Ridimensiona()

        Me.Nome.Focus()

        Me.Cursor = Cursors.Default

    End Sub


    Private Sub DataGrid3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid3.Click

        If IsNt(Me.DataGrid3.Rows.Count) Then
            Exit Sub
        End If

        On Error Resume Next

        PosStart3 = DataGrid3.FirstDisplayedScrollingRowIndex

        ' PosDgv3 is reset first, so when there is no current row and the next line fails under On
        ' Error Resume Next, row 0 is the one reselected later.
        PosDgv3 = 0
        PosDgv3 = DataGrid3.CurrentRow.Index

        ' The hidden idFornitore column gives the supplier id that the two buttons act on.
        Id_Fornitore = DataGrid3.Rows(DataGrid3.CurrentRow.Index).Cells("idFornitore").Value

    End Sub


    Private Sub FrmCercaErroriFornitori_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Only registry types with an id above 1 fill the combo, sorted by name.
        CaricaCB(DataCombo1, "SELECT TipoAnagrafica.IdTipoAnagrafica, TipoAnagrafica.TipoAnagrafe From TipoAnagrafica where idtipoanagrafica > 1   ORDER BY TipoAnagrafica.TipoAnagrafe", "TipoAnagrafe", "idTipoAnagrafica")

        On Error Resume Next

        On Error Resume Next

        Call ControllaScadenziari()

        Call Ridimensiona()

    End Sub

    Private Sub Ridimensiona()

        On Error GoTo ErroreCaricamento

        ' Rows are grouped per supplier; the left join keeps suppliers whose debts have no
        ' instalments, and for a supplier with none at all the instalment sums come out NULL.
        TblInput3 = "SELECT  "
        TblInput3 = TblInput3 & " FornitoriDebiti.idFornitore, "
        TblInput3 = TblInput3 & " contatti.NomeSocietà, "
        ' The debts are summed apart from the join with the instalments, which repeats each debt.
        TblInput3 = TblInput3 & " (SELECT SUM(D.ImportoDebito) FROM FornitoriDebiti D WHERE D.IDFornitore = FornitoriDebiti.idFornitore) AS Debiti,"
        TblInput3 = TblInput3 & " SUM(FornitoriPagamenti.ImportoPagamento) AS Scadenze,"
        ' Pagato is instalments due minus amounts paid, shown under the difference header:
        ' instalments of 1000 with 600 paid give 400.
        TblInput3 = TblInput3 & " (SUM(FornitoriPagamenti.ImportoPagamento)-SUM(FornitoriPagamenti.ImportoPagato)) AS Pagato"
        TblInput3 = TblInput3 & " FROM  FornitoriDebiti   "
        TblInput3 = TblInput3 & " inner join contatti"
        TblInput3 = TblInput3 & " ON contatti.IdContatto = FornitoriDebiti.IDFornitore"
        TblInput3 = TblInput3 & " left join FornitoriPagamenti"
        TblInput3 = TblInput3 & " on FornitoriDebiti.IdDebito = FornitoriPagamenti.IdDebito"

        ' The type filter is added only when a type shows in the combo; its selected value is the
        ' id. An empty combo leaves the query unfiltered by type.
        If (IsNumeric(DataCombo1.SelectedValue) And Not IsNt(DataCombo1.Text)) Then
            TblInput3 = TblInput3 & " where contatti.IdTipoAnagrafica =" & DataCombo1.SelectedValue
        End If

        If Nome.Text <> "" Then

            Dim TrovaWhere As Integer
            Select Case DataCombo1.SelectedIndex
                Case Else
                    ' The name filter joins the type filter with and, or opens the where clause
                    ' itself: with type 3 and name Ros the tail reads where
                    ' contatti.IdTipoAnagrafica =3 and contatti.NomeSocietà like '%' + @Nome +
                    ' '%'.
                    TrovaWhere = InStr(1, TblInput3, "where")
                    If TrovaWhere = 0 Then
                        TblInput3 = TblInput3 & " where "
                    Else
                        TblInput3 = TblInput3 & " and "
                    End If

            End Select

            TblInput3 = TblInput3 & " contatti.NomeSocietà" & " like '%' + @Nome + '%'"


        End If

        TblInput3 = TblInput3 & " GROUP BY "
        TblInput3 = TblInput3 & " FornitoriDebiti.idFornitore, "
        TblInput3 = TblInput3 & " contatti.NomeSocietà"
        TblInput3 = TblInput3 & " ORDER BY contatti.NomeSocietà"

        Call Apri_Cs()

        ' A new DataTable on each run, so the grid shows only the latest result.
        Me.SaldiFornitori = New DataTable

        Command03 = cs.CreateCommand
        Command03.CommandText = TblInput3

        ' The typed name travels as a parameter and is matched anywhere in the company name; the
        ' parameter is added only when the text refers to it.
        If Nome.Text <> "" Then
            Command03.Parameters.AddWithValue("@Nome", Nome.Text)
        End If

        StringaExportDataGrid3 = Command03.CommandText

        Me.SaldiFornitori.Clear()
        Me.SaldiFornitori.Load(Command03.ExecuteReader())
        Command03.Dispose()

        Me.DataGrid3.InitializeLifetimeService()
        Dim bSource As New BindingSource(Me.SaldiFornitori, Nothing)

        ' The grid is writable while it is rebound and is set read-only again once the columns are
        ' set up.
        Me.DataGrid3.ReadOnly = False

        Me.DataGrid3.DataSource = bSource


        If Not (Me.DataGrid3.DataSource Is Nothing) Then

            For Each MyColumn As DataGridViewColumn In Me.DataGrid3.Columns

                ' Each header is wrapped in an auto-filter header cell, giving every column a
                ' filter dropdown, and the grid font is applied to its cells.
                MyColumn.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(MyColumn.HeaderCell)
                MyColumn.DefaultCellStyle.Font = FontGriglia
            Next MyColumn

        End If

        Me.DataGrid3.RowTemplate.Height = 19

        cs.Close()

        Me.DataGrid3.ReadOnly = True

        On Error Resume Next


        With Me.DataGrid3

            For i = 1 To .Columns.Count - 1

                .Columns(i).ReadOnly = True

            Next i

            ' Column positions follow the SELECT order: id, name, debts, instalments, difference.
            .Columns(0).HeaderText = "idCreditore"
            .Columns(1).HeaderText = "Creditore"
            .Columns(2).HeaderText = "  Debiti"
            .Columns(3).HeaderText = "  Saldo" & VB.Chr(13) & VB.Chr(10) & "Scadenziario"
            .Columns(4).HeaderText = "  Differenza"

            .Columns(0).Visible = False
            .Columns(1).Width = 280
            .Columns(2).Width = 120
            .Columns(3).Width = 120
            .Columns(4).Width = 120
            .Columns(5).Visible = False

            .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight


        End With

        Me.DataGrid3.Columns(2).DefaultCellStyle.Format = "#,##0.0000"
        Me.DataGrid3.Columns(3).DefaultCellStyle.Format = "#,##0.0000"
        Me.DataGrid3.Columns(4).DefaultCellStyle.Format = "#,##0.0000"


        On Error Resume Next
        ' Scroll position and selection from the last grid click are restored; if the new result
        ' has fewer rows, the failing steps are skipped by On Error Resume Next.
        Me.DataGrid3.FirstDisplayedScrollingRowIndex = PosStart3

        Me.DataGrid3.Rows(Me.DataGrid3.FirstDisplayedScrollingRowIndex).Selected = False
        Me.DataGrid3.Rows(0).Selected = False
        Me.DataGrid3.Rows(PosDgv3).Selected = True
        Exit Sub

ErroreCaricamento:
        ' Failures raised before the first On Error Resume Next, while building or loading the
        ' query, show their message in a box.
        MsgBox(Err.Description)
    End Sub

    Private Sub FrmCercaErroriFornitori_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Back_Form()
    End Sub

    Private Sub Nome_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Nome.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000


        ' Every key release, navigation keys included, reruns the whole query, so the grid narrows
        ' as the name is typed.
        Call Ridimensiona()

    End Sub


    Private Sub DataGrid3_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid3.KeyUp

        On Error Resume Next

        If DataGrid3 Is Nothing Then
            Exit Sub
        End If


        Select Case eventArgs.KeyCode

            ' F12 sets the row template height back to 19; the template applies to rows created
            ' afterwards.
            Case System.Windows.Forms.Keys.F12
                Me.DataGrid3.RowTemplate.Height = 19

            Case Else


        End Select

    End Sub


End Class
