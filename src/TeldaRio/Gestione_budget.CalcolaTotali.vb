' Shows the budget totals of one project and year on this form and adds new budget rows to it.
' CalcolaTotali sums the conti rows in two IdMacro groups into the V and O labels, then writes V
' minus O into the T labels. The kind buttons and DcBitem1 set C_IdGruppo, which Command3 reads to
' build a zero-amount conti row before it clears the value and reloads the lists. Command8 copies
' DataGrid1 through the clipboard into an Excel sheet. The queries and inserts here go through the
' shared connection cn.
Imports ADODB

Partial Friend Class Gestione_budget
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' CalcolaTotali
    ''' </summary>
    Private Sub CalcolaTotali()
        ' Builds one summed row per group of IdMacro (below 5, and 5 or more) for the selected
        ' project and year. The sql variable is reassigned here, so any text from a previous call
        ' is dropped.
        sql = "Select "
        ' Anno is selected so the GROUP BY on Anno has a matching column, and each row carries the
        ' year of Id_Anno.
        sql += vbCrLf + " Anno"
        ' T_Budget sums FirstBudget, not BudgetEuro or Revisions, and T_Speso sums SpesoEuro;
        ' these feed the VT and OT labels.
        sql += vbCrLf + ", Sum(FirstBudget)  as T_Budget  "
        sql += vbCrLf + ", Sum(SpesoEuro)  as T_Speso  "

        ' The loop adds 24 sums, each aliased with its own column name so the reader below can
        ' fetch it by that name; for example, i = 3 adds ", Sum(Budget3) as Budget3" and ",
        ' Sum(Speso3) as Speso3".
        For i = 1 To 12

            sql += vbCrLf + ", Sum(Budget" & i & ")  as Budget" & i
            sql += vbCrLf + ", Sum(Speso" & i & ")  as Speso" & i

        Next

        sql += vbCrLf + ", Min(IdMacro) as IdMacro  "
        sql += vbCrLf + " FROM Conti  "
        ' Id_Progetto and Id_Anno go into the text as literal numbers, and the leading spaces keep
        ' WHERE and AND apart from the text before them on the same line.
        sql += " WHERE     (IdProgetto = " & Id_Progetto & ")  "
        sql += " AND (ANNO = " & Id_Anno & ")  "
        ' Grouping by Anno and the IdMacro group gives at most one row per group. Anno is fixed by
        ' the WHERE clause, and the row's lowest IdMacro tells which group it is.
        sql += vbCrLf + "GROUP BY"
        sql += vbCrLf + " Anno"
        sql += vbCrLf + ", Case When IdMacro < 5 Then 0 Else 1 End  "
        sql += vbCrLf + "ORDER BY"
        sql += vbCrLf + " Anno"
        ' The branch below tests each row's IdMacro value, so the labels a row fills do not depend
        ' on this order.
        sql += vbCrLf + ", IdMacro  "

        With rrcd1
            ' rrcd1 is a shared recordset, so it must be closed, as it is after the loop, before
            ' the next call opens it again; ADO raises an error on Open of an already open
            ' recordset.
            .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            ' With no conti rows for the project and year the loop does nothing, and the V and O
            ' labels keep whatever text they had before.
            Do While Not .EOF

                ' The row of IdMacro below 5 fills the V labels and the other fills the O labels.
                If .Fields.Item("idmacro").Value < 5 Then

                    ' FormatNumber gives two decimals with the regional grouping and decimal
                    ' symbols; the T lines below read this text back with CDbl, so both steps rely
                    ' on the same culture.
                    BudgetVT.Text = FormatNumber(.Fields.Item("T_Budget").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    BudgetV1.Text = FormatNumber(.Fields.Item("Budget1").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    BudgetV2.Text = FormatNumber(.Fields.Item("Budget2").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    BudgetV3.Text = FormatNumber(.Fields.Item("Budget3").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    BudgetV4.Text = FormatNumber(.Fields.Item("Budget4").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    BudgetV5.Text = FormatNumber(.Fields.Item("Budget5").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    BudgetV6.Text = FormatNumber(.Fields.Item("Budget6").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    BudgetV7.Text = FormatNumber(.Fields.Item("Budget7").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    BudgetV8.Text = FormatNumber(.Fields.Item("Budget8").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    BudgetV9.Text = FormatNumber(.Fields.Item("Budget9").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    BudgetV10.Text = FormatNumber(.Fields.Item("Budget10").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    BudgetV11.Text = FormatNumber(.Fields.Item("Budget11").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    BudgetV12.Text = FormatNumber(.Fields.Item("Budget12").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)

                    SpesoVT.Text = FormatNumber(.Fields.Item("T_Speso").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    SpesoV1.Text = FormatNumber(.Fields.Item("Speso1").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    SpesoV2.Text = FormatNumber(.Fields.Item("Speso2").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    SpesoV3.Text = FormatNumber(.Fields.Item("Speso3").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    SpesoV4.Text = FormatNumber(.Fields.Item("Speso4").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    SpesoV5.Text = FormatNumber(.Fields.Item("Speso5").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    SpesoV6.Text = FormatNumber(.Fields.Item("Speso6").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    SpesoV7.Text = FormatNumber(.Fields.Item("Speso7").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    SpesoV8.Text = FormatNumber(.Fields.Item("Speso8").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    SpesoV9.Text = FormatNumber(.Fields.Item("Speso9").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    SpesoV10.Text = FormatNumber(.Fields.Item("Speso10").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    SpesoV11.Text = FormatNumber(.Fields.Item("Speso11").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    SpesoV12.Text = FormatNumber(.Fields.Item("Speso12").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)

                Else

                    ' Same layout as the V branch, reading the same column names from the row
                    ' whose IdMacro is 5 or more.
                    BudgetOT.Text = FormatNumber(.Fields.Item("T_Budget").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    BudgetO1.Text = FormatNumber(.Fields.Item("Budget1").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    BudgetO2.Text = FormatNumber(.Fields.Item("Budget2").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    BudgetO3.Text = FormatNumber(.Fields.Item("Budget3").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    BudgetO4.Text = FormatNumber(.Fields.Item("Budget4").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    BudgetO5.Text = FormatNumber(.Fields.Item("Budget5").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    BudgetO6.Text = FormatNumber(.Fields.Item("Budget6").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    BudgetO7.Text = FormatNumber(.Fields.Item("Budget7").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    BudgetO8.Text = FormatNumber(.Fields.Item("Budget8").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    BudgetO9.Text = FormatNumber(.Fields.Item("Budget9").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    BudgetO10.Text = FormatNumber(.Fields.Item("Budget10").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    BudgetO11.Text = FormatNumber(.Fields.Item("Budget11").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    BudgetO12.Text = FormatNumber(.Fields.Item("Budget12").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)

                    SpesoOT.Text = FormatNumber(.Fields.Item("T_Speso").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    SpesoO1.Text = FormatNumber(.Fields.Item("Speso1").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    SpesoO2.Text = FormatNumber(.Fields.Item("Speso2").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    SpesoO3.Text = FormatNumber(.Fields.Item("Speso3").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    SpesoO4.Text = FormatNumber(.Fields.Item("Speso4").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    SpesoO5.Text = FormatNumber(.Fields.Item("Speso5").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    SpesoO6.Text = FormatNumber(.Fields.Item("Speso6").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    SpesoO7.Text = FormatNumber(.Fields.Item("Speso7").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    SpesoO8.Text = FormatNumber(.Fields.Item("Speso8").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    SpesoO9.Text = FormatNumber(.Fields.Item("Speso9").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    SpesoO10.Text = FormatNumber(.Fields.Item("Speso10").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    SpesoO11.Text = FormatNumber(.Fields.Item("Speso11").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                    SpesoO12.Text = FormatNumber(.Fields.Item("Speso12").Value, 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)


                End If

                ' Since the query returns at most one row per group, the loop runs at most twice.
                .MoveNext()
            Loop
            .Close()
        End With

        ' Each T label is V minus O, computed from the label texts rather than from the recordset,
        ' so a group with no row uses the V or O text left from before; for example, BudgetVT
        ' "1,500.00" and BudgetOT "400.00" give BudgetTT "1,100.00". Adding 0 leaves each value
        ' unchanged.
        BudgetTT.Text = FormatNumber(CDbl(BudgetVT.Text) + 0 - (CDbl(BudgetOT.Text) + 0), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        BudgetT1.Text = FormatNumber(CDbl(BudgetV1.Text) + 0 - (CDbl(BudgetO1.Text) + 0), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        BudgetT2.Text = FormatNumber(CDbl(BudgetV2.Text) + 0 - (CDbl(BudgetO2.Text) + 0), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        BudgetT3.Text = FormatNumber(CDbl(BudgetV3.Text) + 0 - (CDbl(BudgetO3.Text) + 0), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        BudgetT4.Text = FormatNumber(CDbl(BudgetV4.Text) + 0 - (CDbl(BudgetO4.Text) + 0), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        BudgetT5.Text = FormatNumber(CDbl(BudgetV5.Text) + 0 - (CDbl(BudgetO5.Text) + 0), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        BudgetT6.Text = FormatNumber(CDbl(BudgetV6.Text) + 0 - (CDbl(BudgetO6.Text) + 0), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        BudgetT7.Text = FormatNumber(CDbl(BudgetV7.Text) + 0 - (CDbl(BudgetO7.Text) + 0), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        BudgetT8.Text = FormatNumber(CDbl(BudgetV8.Text) + 0 - (CDbl(BudgetO8.Text) + 0), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        BudgetT9.Text = FormatNumber(CDbl(BudgetV9.Text) + 0 - (CDbl(BudgetO9.Text) + 0), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        BudgetT10.Text = FormatNumber(CDbl(BudgetV10.Text) + 0 - (CDbl(BudgetO10.Text) + 0), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        BudgetT11.Text = FormatNumber(CDbl(BudgetV11.Text) + 0 - (CDbl(BudgetO11.Text) + 0), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        BudgetT12.Text = FormatNumber(CDbl(BudgetV12.Text) + 0 - (CDbl(BudgetO12.Text) + 0), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)

        ' Spent amounts follow the same rule as the budget ones: SpesoTT is SpesoVT minus SpesoOT,
        ' and each month from SpesoT1 to SpesoT12 is worked out the same way.
        SpesoTT.Text = FormatNumber(CDbl(SpesoVT.Text) + 0 - (CDbl(SpesoOT.Text) + 0), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        SpesoT1.Text = FormatNumber(CDbl(SpesoV1.Text) + 0 - (CDbl(SpesoO1.Text) + 0), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        SpesoT2.Text = FormatNumber(CDbl(SpesoV2.Text) + 0 - (CDbl(SpesoO2.Text) + 0), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        SpesoT3.Text = FormatNumber(CDbl(SpesoV3.Text) + 0 - (CDbl(SpesoO3.Text) + 0), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        SpesoT4.Text = FormatNumber(CDbl(SpesoV4.Text) + 0 - (CDbl(SpesoO4.Text) + 0), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        SpesoT5.Text = FormatNumber(CDbl(SpesoV5.Text) + 0 - (CDbl(SpesoO5.Text) + 0), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        SpesoT6.Text = FormatNumber(CDbl(SpesoV6.Text) + 0 - (CDbl(SpesoO6.Text) + 0), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        SpesoT7.Text = FormatNumber(CDbl(SpesoV7.Text) + 0 - (CDbl(SpesoO7.Text) + 0), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        SpesoT8.Text = FormatNumber(CDbl(SpesoV8.Text) + 0 - (CDbl(SpesoO8.Text) + 0), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        SpesoT9.Text = FormatNumber(CDbl(SpesoV9.Text) + 0 - (CDbl(SpesoO9.Text) + 0), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        SpesoT10.Text = FormatNumber(CDbl(SpesoV10.Text) + 0 - (CDbl(SpesoO10.Text) + 0), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        SpesoT11.Text = FormatNumber(CDbl(SpesoV11.Text) + 0 - (CDbl(SpesoO11.Text) + 0), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        SpesoT12.Text = FormatNumber(CDbl(SpesoV12.Text) + 0 - (CDbl(SpesoO12.Text) + 0), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)


    End Sub

    ' "Aggiungi Conto": the kind (income or expense) reloads the groups not yet in the budget.
    Private Sub Genere_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RadioButton2.Click, RadioButton3.Click
        ' Clearing C_IdGruppo and the combo text drops a group picked under the previous kind, so
        ' Command3 does not keep it after the list changes.
        C_IdGruppo = 0
        DcBitem1.Text = ""
        CaricaNuoviConti()
        CaricaDcBitem()
    End Sub

    Private Sub DcBitem1_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles DcBitem1.SelectionChangeCommitted
        ' A commit with no selected value leaves C_IdGruppo as it was.
        If DcBitem1.SelectedValue Is Nothing Then Exit Sub
        C_IdGruppo = DcBitem1.SelectedValue
        ' The combo text is set to the displayed item so it matches the stored id, and focus moves
        ' to Command3 so the add can be confirmed next.
        DcBitem1.Text = DcBitem1.GetItemText(DcBitem1.SelectedItem)
        Command3.Focus()
    End Sub

    ' Adds the group chosen in DcBitem1 to the budget of this project and year: its category's title
    ' and a row of conti, as Avvio_Anagrafica's CaricaBudgets writes them, amounts at zero.
    Private Sub Command3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Command3.Click
        ' When IsNt holds for the group, project or year, nothing is written and focus goes back
        ' to DcBitem1. Or does not short-circuit, so all three checks are evaluated.
        If IsNt(C_IdGruppo) Or IsNt(Id_Progetto) Or IsNt(Id_Anno) Then DcBitem1.Focus() : Exit Sub
        Dim Cmd As New ADODB.Command
        Cmd.ActiveConnection = cn
        ' The joins tie the group to the project's IdAreaBil through BilancioRiclETSConn and
        ' BilRendConti, so a group not linked to this project's area returns no row; the same path
        ' supplies IdGruppi_1 for the new row.
        Cmd.CommandText = "SELECT G.IdGruppo, G.IdMacro, G.number1, G.BudgetItem, G.Dettagli, G.Category, G.Gruppi, G.Number, G.Sottogruppi, B.IdGruppi_1 FROM Gruppicoge G" &
            " INNER JOIN BilancioRiclETSConn E ON E.Id = G.IDBilETS INNER JOIN BilRendConti B ON B.IdEcon = E.IdEcon" &
            " INNER JOIN Progetti P ON P.IdAreaBil = B.IdAreaBil WHERE G.IdGruppo = ? AND P.Id = ?"
        ' Both ids are bound as adDouble parameters in the order of the two ? marks, so swapping
        ' the Append calls would swap the filters.
        Cmd.Parameters.Append(Cmd.CreateParameter("IdGruppo", DataTypeEnum.adDouble, ParameterDirectionEnum.adParamInput, 8, C_IdGruppo))
        Cmd.Parameters.Append(Cmd.CreateParameter("IdProgetto", DataTypeEnum.adDouble, ParameterDirectionEnum.adParamInput, 8, Id_Progetto))
        Dim G As New ADODB.Recordset
        G.Open(Cmd, , CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
        ' With no match nothing is written and the current selection is kept.
        If G.EOF Then G.Close() : Exit Sub
        ' For example, with Mastro_lungo() 2 and Conto_lungo() 3, the first 6 characters of
        ' BudgetItem become the category.
        Dim NomeMastro As String = Strings.Left(G.Fields("BudgetItem").Value, Mastro_lungo() + Conto_lungo() + 1)
        ' ScriviTitolo runs before the conti row is built, so the F_IdTitolo lookup for NomeMastro
        ' below comes after it.
        ScriviTitolo(Id_Progetto, G)
        Dim R As New ADODB.Recordset
        ' This recordset is used only to add a new conti row; the keyset cursor with a pessimistic
        ' lock makes it updatable.
        R.Open("select * from conti where idnum = 0", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        R.AddNew()
        R.Fields("nomeconto").Value = G.Fields("Dettagli").Value
        R.Fields("ContoReport").Value = G.Fields("BudgetItem").Value
        R.Fields("idprogetto").Value = Id_Progetto
        R.Fields("Anno").Value = Id_Anno
        R.Fields("IdGruppo").Value = C_IdGruppo
        R.Fields("category").Value = NomeMastro
        R.Fields("IdTitolo").Value = F_IdTitolo(Id_Progetto, NomeMastro)
        ' CLng needs a numeric number1 and raises an error on a null value before the row is
        ' saved.
        R.Fields("number").Value = FormatIntZero(CLng(G.Fields("number1").Value), SConto_lungo(), "0")
        R.Fields("Idmacro").Value = G.Fields("IdMacro").Value
        R.Fields("IdGruppi").Value = G.Fields("IdGruppi_1").Value
        ' Every amount starts at zero, so the new row adds nothing to the sums CalcolaTotali reads
        ' until amounts are entered.
        For Each Campo As String In {"FirstBudget", "Revisions", "BudgetEuro", "SpesoEuro", "Seleziona"}
            R.Fields(Campo).Value = 0
        Next
        For k As Integer = 1 To 12
            R.Fields("Budget" & k).Value = 0
            R.Fields("Speso" & k).Value = 0
        Next
        R.Update()
        ' As CaricaBudgets: idconto = idnum * 1000 + Id_sedeglobale, read after the first Update.
        R.Fields("idconto").Value = R.Fields("idnum").Value * 1000 + Id_sedeglobale
        ' For example, idnum 42 with Id_sedeglobale 3 gives idconto 42003, which this second
        ' Update stores.
        R.Update()
        R.Close()
        ' G stays open until here because its fields are read while the new row is filled.
        G.Close()
        ' Reset and reload so the added group leaves the choice list and the next pick starts with
        ' no group set.
        C_IdGruppo = 0
        DcBitem1.Text = ""
        CaricaNuoviConti()
        CaricaDcBitem()
        Ridimensiona()
    End Sub

    ' Exports the budget grid to Excel (as Ric_anagrafica's export).
    Private Sub Command8_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Command8.Click
        ' With On Error Resume Next, any failing step, such as Excel being unavailable or the
        ' clipboard copy failing, is skipped and the later steps still run, so no error reaches
        ' the user.
        On Error Resume Next
        ' MyXl and xlSheet below are shared objects used after GetExcel and FocusSheet have run,
        ' so the paste goes to whatever sheet xlSheet holds at that point.
        GestisciExcel.GetExcel(VariabiliComuni.NomeFolderTemp & "\ExpForm.xlsx")
        MyXl.Application.Visible = True
        GestisciExcel.FocusSheet("ExpForm")
        ' SelectAll is needed because GetClipboardContent copies only the selected cells.
        DataGrid1.SelectAll()
        Clipboard.SetDataObject(DataGrid1.GetClipboardContent)
        xlSheet.Range("A1").Activate()
        ' The paste starts at A1 because that cell was activated just before.
        xlSheet.Paste()
        xlSheet.Cells.EntireColumn.AutoFit()
        ' Column A, the first pasted column, is deleted and the other columns shift left to fill
        ' it.
        xlSheet.Columns("A:A").Select()
        MyXl.Selection.Delete(Shift:=Microsoft.Office.Interop.Excel.XlDirection.xlToLeft)
        ' SalvaXls receives the form's name.
        GestisciExcel.SalvaXls(Me.Name)
    End Sub
End Class
