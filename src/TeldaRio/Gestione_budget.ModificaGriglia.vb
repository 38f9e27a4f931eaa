' Handles the budget grid's editing events. Entering a cell or starting an edit records the
' current row, scroll position, account id and the cell's prior value in form-level fields, and
' shows the account description in DCBItem. Ending an edit either restores that prior value for
' columns that may not be edited, or writes the new value to the matching conti row through the
' shared rrcd1 recordset and cn connection, then calls Ridimensiona. CellEnter or CellBeginEdit
' must run before CellEndEdit, because SalvaValore is the value that gets restored.
Imports ADODB
Imports System.Data.OleDb
Imports System.Data.SqlClient

Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Partial Friend Class Gestione_budget
    Inherits System.Windows.Forms.Form

    Private Sub DataGrid1_CellBeginEdit(ByVal sender As System.Object, ByVal e As DataGridViewCellCancelEventArgs) Handles DataGrid1.CellBeginEdit
        Dim Stringa1 As String
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex

        PosDgv1 = 0
        PosDgv1 = DataGrid1.CurrentRow.Index
        C_Conto = DataGrid1.Rows.Item(DataGrid1.CurrentRow.Index).Cells("idNum").Value

        C_IdQuadro = DataGrid1.Rows.Item(DataGrid1.CurrentRow.Index).Cells("IDMacro").Value
        ' An IDMacro of 3 selects RadioButton2 and 5 selects RadioButton3; any other value leaves
        ' the radio buttons as they are.
        If C_IdQuadro = 3 Then RadioButton2.Checked = True
        If C_IdQuadro = 5 Then RadioButton3.Checked = True
        ' CheckBox1 decides whether the report code or the account name comes first in the
        ' description read from Conti for this idnum.
        If CheckBox1.Checked = True Then
            DCBItem.Text = CaricaValore("Conti", "Contoreport+' ' + Nomeconto as Dettagli", "idnum", C_Conto)
        Else
            DCBItem.Text = CaricaValore("Conti", "Nomeconto +' ' + Contoreport as Dettagli", "idnum", C_Conto)

        End If
        Stringa1 = DataGrid1.Columns.Item(e.ColumnIndex).Name
        ' From here on errors are ignored, so if reading the cell fails, SalvaValore keeps
        ' whatever it held before.
        On Error Resume Next
        SalvaValore = DataGrid1.Rows(PosDgv1).Cells(Stringa1).Value
    End Sub

    Private Sub DataGrid1_CellEndEdit(ByVal sender As System.Object, ByVal e As DataGridViewCellEventArgs) Handles DataGrid1.CellEndEdit

        If DataGrid1 Is Nothing Then
            Exit Sub
        End If
        'se il datagrid non contiene dati esce senza fare nulla
        If IsNothing.IsNt(DataGrid1.Rows.Count) Then Exit Sub
        If IsNothing.IsNt(DataGrid1.Rows.Item(DataGrid1.CurrentRow.Index).Cells("idNum").Value) Then

            Exit Sub
        End If
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex

        PosDgv1 = DataGrid1.CurrentRow.Index
        Dim Stringa1 As String, Stringa2 As String
        Dim valnumerico As Double
        Stringa1 = DataGrid1.Columns.Item(e.ColumnIndex).Name

        ' Columns whose name contains "spes" in any case are read-only: the value saved on enter
        ' or begin-edit is put back, and the database is not touched.
        If LCase(Stringa1) Like "*spes*" Then
            DataGrid1.Rows(PosDgv1).Cells(Stringa1).Value = SalvaValore

            Exit Sub
        End If


        Stringa2 = Convert.ToString(DataGrid1.Rows(PosDgv1).Cells(Stringa1).Value)
        ' Numeric text goes through Double and back to text, so the stored value is normalised;
        ' for example "007" becomes "7".
        If IsNumeric(Stringa2) Then
            valnumerico = CDbl(Stringa2)
            Stringa2 = valnumerico
        End If

        ' Only budget, unmisura*, quant* and price* columns are writable; any other column is
        ' reverted and SalvaValore is cleared.
        If Not LCase(Stringa1) Like "*budget*" And Not LCase(Stringa1) Like "unmisura*" And Not LCase(Stringa1) Like "quant*" And Not LCase(Stringa1) Like "price*" Then
            MsgBox("Si possono modificare solo i valori di Budget e le quantità!")
            DataGrid1.Rows(PosDgv1).Cells(Stringa1).Value = SalvaValore
            SalvaValore = ""
            Exit Sub
        Else
            With rrcd1
                ' With no wildcard, Like needs the whole name to match "budget"; that column is
                ' stored in Firstbudget, and other columns are stored in the field of the same
                ' name.
                If Stringa1 Like "budget" Then
                    sql = " Select Firstbudget from conti "
                Else
                    sql = "Select  " & Stringa1 & " from conti "

                End If
                sql = sql & vbCrLf & " where  idNum=" & DataGrid1.Rows.Item(DataGrid1.CurrentRow.Index).Cells("idnum").Value

                Try
                    ' A keyset cursor with pessimistic locking lets the single selected field be
                    ' assigned and saved in place.
                    .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
                    ' A DBNull cell clears the field instead of writing text.
                    .Fields(0).Value = If(IsDBNull(DataGrid1.Rows(PosDgv1).Cells(Stringa1).Value), DBNull.Value, CObj(Stringa2))

                    .Update()
                Finally
                    ' Whether Update succeeded or threw, any pending edit is cancelled and the
                    ' recordset is closed, so rrcd1 can be reopened on the next edit.
                    If .State = ObjectStateEnum.adStateOpen Then
                        If .EditMode <> EditModeEnum.adEditNone Then .CancelUpdate()
                        .Close()
                    End If
                End Try
            End With
            'ricarica il datagrid della vista corrente
            PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
            PosDgv1 = 0
            PosDgv1 = DataGrid1.CurrentRow.Index

            Ridimensiona()

        End If

    End Sub

    Private Sub DataGrid1_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGrid1.CellEnter
        Dim Stringa1 As String
        If IsNothing.IsNt(DataGrid1.Rows.Count) Then Exit Sub
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex

        PosDgv1 = 0

        PosDgv1 = DataGrid1.CurrentRow.Index
        C_Conto = DataGrid1.Rows.Item(DataGrid1.CurrentRow.Index).Cells("idNum").Value


        C_Conto = DataGrid1.Rows.Item(DataGrid1.CurrentRow.Index).Cells("idNum").Value
        C_IdQuadro = DataGrid1.Rows.Item(DataGrid1.CurrentRow.Index).Cells("IDMacro").Value
        If C_IdQuadro = 3 Then RadioButton2.Checked = True
        If C_IdQuadro = 5 Then RadioButton3.Checked = True
        If CheckBox1.Checked = True Then
            DCBItem.Text = CaricaValore("Conti", "Contoreport+' ' + Nomeconto as Dettagli", "idnum", C_Conto)
        Else
            DCBItem.Text = CaricaValore("Conti", "Nomeconto +' ' + Contoreport as Dettagli", "idnum", C_Conto)

        End If


        Stringa1 = DataGrid1.Columns.Item(e.ColumnIndex).Name
        ' Unlike the check in CellEndEdit, this match is case-sensitive and anchored at the start
        ' of the name, so only those columns have their value saved on entry.
        If Stringa1 Like "spes*" Then
            SalvaValore = DataGrid1.Rows(PosDgv1).Cells(Stringa1).Value


        End If


    End Sub
    Private Sub Command4_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command4.Click
        Me.Close()


    End Sub
    Private Sub Gestione_budget_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' The grid fills the form, leaving a 30-pixel margin in width and 50 pixels below it.
        DataGrid1.Width = Me.Width - 30
        DataGrid1.Height = Me.Height - 50 - DataGrid1.Top
        Label21.Width = Me.Width
        ' Height is left out of the specified bounds, so the label keeps its height while it is
        ' placed at the top-left and stretched to the form's width.
        Label21.SetBounds(0, 0, Me.Width, 0, BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)
    End Sub
End Class
