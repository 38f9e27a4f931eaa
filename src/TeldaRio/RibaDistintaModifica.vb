' Lists riba batches from ribadistinte joined to conti, one row per batch number, date, bank and
' transaction with the summed amount, and lets the user delete or edit the row picked.
' Ridimensiona is the single loader: it rebuilds the query, optionally narrowed by the number
' typed in Numero_Ricerca, binds the result to DataGrid1 and restores the scroll and selection
' kept in PosStart1 and PosDgv1. A double-click copies the row's batch and transaction numbers
' into the shared Id_Distinta and N_transizione and enables the two action buttons, so it must
' come before Command1 or Command2 acts. Command1 undoes the batch in three statements and
' reloads, while Command2 opens Correggi_DistintaRiba and hides this form.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.data.sqlclient
Friend Class RibaDistintaModifica
    Inherits System.Windows.Forms.Form


    Dim sql As String
    Dim Command As New SqlCommand
    Dim StringaExportDataGrid1 As String
    Dim DataDefinitiva As Date
    ''' <summary>
    ''' PosStart1 keeps the first displayed row index and PosDgv1 the current row index, saved
    ''' before each reload so Ridimensiona can put the view back.
    ''' </summary>
    Dim PosDgv1 As Integer, PosStart1 As Integer
    Dim C_Sede As Short

    Private StatusStrip1 As New StatusStrip
    Private FilterStatusLabel As New ToolStripStatusLabel
    Private WithEvents ShowAllLabel As New ToolStripStatusLabel("Show &All")

    Private Sub Ridimensiona()
        On Error Resume Next
        sql = "Select "
        sql = sql & vbCrLf & " NumeroDistinta,"
        sql = sql & vbCrLf & " DataDistinta,"
        sql = sql & vbCrLf & " conti.nomeconto,"
        sql = sql & vbCrLf & " sum(importoriba) as Importo,"
        sql = sql & vbCrLf & " idbancasbf,"
        sql = sql & vbCrLf & " NumeroTransazione"
        sql = sql & vbCrLf & " from "
        sql = sql & vbCrLf & " ribadistinte inner join conti on conti.idconto = ribadistinte.idbancasbf"

        ' Only batches after the start date returned by DataStartElaborazione are listed, and the
        ' value is appended to the SQL text as returned.
        sql = sql & vbCrLf & " where DataDistinta > " & DataStartElaborazione()
        If IsNt(Numero_Ricerca) = False Then
            ' Val reads the leading digits of the text, so "12abc" filters on 12 and text with no
            ' leading digits filters on 0.
            sql = sql & vbCrLf & "  and NumeroDistinta =" & Val(Numero_Ricerca.Text)
        End If
        ' Rows with transaction number 0 are left out, so every listed batch has a transaction
        ' that Command1 can target.
        sql = sql & vbCrLf & " and not numerotransazione =0 "

        sql = sql & vbCrLf & " group by"
        sql = sql & vbCrLf & " NumeroDistinta,"
        sql = sql & vbCrLf & " DataDistinta,"
        sql = sql & vbCrLf & " conti.nomeconto,"
        sql = sql & vbCrLf & " idbancasbf,"
        sql = sql & vbCrLf & " NumeroTransazione"
        sql = sql & vbCrLf & " order by"
        sql = sql & vbCrLf & " NumeroDistinta,"
        sql = sql & vbCrLf & " DataDistinta,"
        sql = sql & vbCrLf & " conti.nomeconto"

        Apri_Cs()
        Elenco = New DataTable
        ' The command comes from the connection opened by Apri_Cs, so it replaces the SqlCommand
        ' the field was created with.
        Command = cs.CreateCommand
        Command.CommandText = sql
        ' The query text is kept for later use by grid export code.
        StringaExportDataGrid1 = Command.CommandText
        Elenco.Clear()
        Elenco.Load(Command.ExecuteReader())
        Command.Dispose()

        DataGrid1.InitializeLifetimeService()

        Dim src As New BindingSource(Elenco, Nothing)
        DataGrid1.ReadOnly = False
        DataGrid1.DataSource = src

        If DataGrid1.DataSource IsNot Nothing Then
            For Each column As DataGridViewColumn In DataGrid1.Columns
                column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
                column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2F, _
                                                GraphicsUnit.Pixel)
            Next
        End If
        ' RowTemplate height applies only to rows created after this point; the rows just loaded
        ' keep their height.
        DataGrid1.RowTemplate.Height = 19
        cs.Close()
        DataGrid1.ReadOnly = True


        For i = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(i).ReadOnly = True
        Next

        ' Column indexes follow the SELECT order: 0 NumeroDistinta, 1 DataDistinta, 2 nomeconto, 3
        ' Importo, 4 idbancasbf, 5 NumeroTransazione.
        DataGrid1.Columns(0).Width = 100
        DataGrid1.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        DataGrid1.Columns(1).Width = 100
        DataGrid1.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        DataGrid1.Columns(2).Width = 450


        DataGrid1.Columns(3).Width = 100

        DataGrid1.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ' Columns 4 and 5 are hidden but stay in the grid, because the double-click handler reads
        ' NumeroTransazione from its cells by name.
        DataGrid1.Columns(4).Visible = False
        DataGrid1.Columns(5).Visible = False
        ' In invariant-culture terms a sum of 1234.5 shows as 1,234.50; the separators follow the
        ' current culture.
        DataGrid1.Columns(3).DefaultCellStyle.Format = "#,##0.00"
        On Error Resume Next
        ' Binding selects the first row by default, and it is cleared so no batch looks picked
        ' before a double-click.
        DataGrid1.Rows(0).Selected = False

        ' Restores the saved view; if the list shrank, for example PosDgv1 is 7 with only 5 rows,
        ' the failing lines are skipped by On Error Resume Next.
        If IsNt(PosDgv1) = False Then
            DataGrid1.FirstDisplayedScrollingRowIndex = PosStart1
            DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid1.Rows(0).Selected = False
            DataGrid1.Rows(PosDgv1).Selected = True
        End If

    End Sub

    ''' <summary>
    ''' Deletes the batch chosen by double-click after confirmation, using Id_Distinta for
    ''' ribadistinte and N_transizione for the linked records.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        If IsNt(Id_Distinta) = True Then Exit Sub
        If IsNt(N_transizione) = True Then Exit Sub
        If MsgBox(S_Sicuro, MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub

        ' A failing statement shows its message and the remaining statements are skipped.
        On Error GoTo altro
        ' The receipts are first released from the transaction by zeroing bank, ABI, CAB,
        ' transaction, presented flag and receipt number, then the double-entry rows and the batch
        ' rows are removed.
        sql = "UPDATE    ClientiRiba"
        sql = sql & vbCrLf & "  SET  IDBanca = 0, Abi = 0, Cab = 0, idTransazione = 0, Presentata = 0, NumeroRiba = 0"
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " idTransazione = " & N_transizione
        EseguiSqlParam(sql)

        sql = "delete "
        sql = sql & vbCrLf & " FROM partitadoppia"
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " idTransazione = " & N_transizione
        EseguiSqlParam(sql)

        sql = "delete "
        sql = sql & vbCrLf & " FROM "
        sql = sql & vbCrLf & " ribadistinte  "
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " NumeroDistinta = " & Id_Distinta
        EseguiSqlParam(sql)

        On Error Resume Next
        ' The view position is saved before the reload so the user stays near the deleted batch.
        If IsNt(DataGrid1.Rows.Count) = False Then
            PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
            PosDgv1 = DataGrid1.CurrentRow.Index
        End If

        Ridimensiona()
        ' Buttons stay off until another double-click picks a batch that still exists.
        Command2.Enabled = False
        Command1.Enabled = False
        Exit Sub
' On this path the grid is not reloaded and the buttons stay enabled.
altro:
        MsgBox(Err.Description)
        Exit Sub

    End Sub

    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        If IsNt(Id_Distinta) = True Then
            Exit Sub
        End If
        LoadForm("Correggi_DistintaRiba", True)
        ' Hide, unlike Close, does not raise FormClosed, so Back_Form is not run here.
        Me.Hide()
    End Sub

    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        ' Closing raises FormClosed, which calls Back_Form.
        Me.Close()
    End Sub

    Private Sub DataGrid1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGrid1.DoubleClick


        If IsNt(DataGrid1.Rows.Count) = True Then
            Exit Sub
        End If

        On Error Resume Next
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid1.CurrentRow.Index
        On Error Resume Next

        If IsNt(DataGrid1.Rows.Count) = True Then
            Exit Sub
        End If
        ' The grid cells are read only after the position save, and an empty selection leaves the
        ' earlier values to the IsNt check below.
        Id_Distinta = DataGrid1.Rows.Item(DataGrid1.CurrentRow.Index).Cells("NumeroDistinta").Value
        N_transizione = DataGrid1.Rows.Item(DataGrid1.CurrentRow.Index).Cells("numerotransazione").Value

        If IsNt(Id_Distinta) = True Then
            Command1.Enabled = False
            Command2.Enabled = False
        Else
            Command1.Enabled = True
            Command2.Enabled = True
            Command2.Focus()
        End If



    End Sub


    Private Sub RibaDistintaModifica_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load


        On Error Resume Next
        ' Clears any batch number left from earlier use, so both buttons start disabled.
        Id_Distinta = 0
        If IsNt(Id_Distinta) = True Then
            Command1.Enabled = False
            Command2.Enabled = False
        Else
            Command1.Enabled = True
            Command2.Enabled = True
            Command2.Focus()
        End If
        On Error Resume Next
        Ridimensiona()
    End Sub


    Private Sub RibaDistintaModifica_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        On Error Resume Next
        Back_Form()

    End Sub

    ''' <summary>
    ''' Each time the search box gains focus the list is reloaded and the buttons disabled, since
    ''' the reload may drop the picked batch.
    ''' </summary>
    Private Sub Numero_Ricerca_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Numero_Ricerca.Enter
        On Error Resume Next
        If IsNt(DataGrid1.Rows.Count) = False Then
            PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
            PosDgv1 = DataGrid1.CurrentRow.Index
        End If
        Ridimensiona()

        Command2.Enabled = False
        Command1.Enabled = False
        With Numero_Ricerca
            ' Selecting the whole text lets a new number replace the old one as it is typed.
            .Select(0, Len(.Text))
        End With
    End Sub

    Private Sub Numero_Ricerca_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Numero_Ricerca.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Enter (13) or Tab (9) reruns the query with the number typed so far.
        If KeyAscii = 13 Or KeyAscii = 9 Then 'invio o TAB
            On Error Resume Next
            Ridimensiona()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub DataGrid1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp


        On Error Resume Next
        If DataGrid1 Is Nothing Then Exit Sub
        If (eventArgs.KeyCode = System.Windows.Forms.Keys.F12) Then
            ' F12 resets the template height for rows created by later loads.
            DataGrid1.RowTemplate.Height = 19
        Else

        End If
    End Sub

End Class
