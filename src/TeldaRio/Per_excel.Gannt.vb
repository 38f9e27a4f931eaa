Imports System.Data.OleDb
Imports Excel = Microsoft.Office.Interop.Excel
Imports Word = Microsoft.Office.Interop.Word
Imports System.Windows.Forms.DialogResult
Imports System.Globalization.CultureInfo

Partial Module Per_excel


    Sub Crea_Excel_Gannt_contabilità()

        Dim rssportello As New ADODB.Recordset
        Dim dt As String

        Dim BudgetPrevisto As Decimal
        Dim BudgetRealizzato As Decimal

        Dim NumeroColonna As Short
        Dim NumColonna As Short

        Dim Intestazione1 As String
        Dim Intestazione2 As String
        Dim Intestazione3 As String

        NumColonna = 0

        NumeroColonna = 0
        rsconti = New ADODB.Recordset

        Intestazione1 = ""
        Intestazione2 = ""
        Intestazione3 = ""

        Dim NumerodiVoci As Short

        Dim riga As Short = 0

        GestisciExcel.MyXl.Application.Visible = 0

        GestisciExcel.FocusSheet("AvanzamentoContabilità")
        GestisciExcel.NomeTabExc = "AvanzamentoContabilità"
        ' Selecting every cell makes the font settings below apply to the whole sheet rather than
        ' one range.
        GestisciExcel.MyXl.Application.Cells.Select()
        xlSheet.Range("A1").Activate()

        With GestisciExcel.MyXl.Application.Selection.Font
            .Name = "Times New Roman"
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = Excel.XlUnderlineStyle.xlUnderlineStyleNone
        End With

        ' This block repeats the previous one and also sets the size to 8 points.
        With GestisciExcel.MyXl.Application.Selection.Font
            .Name = "Times New Roman"
            .Size = 8
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = Excel.XlUnderlineStyle.xlUnderlineStyleNone

        End With

        NumeroColonna = 0
        GestisciExcel.MyXl.Application.Cells(1, 1).Value = "Località "
        GestisciExcel.MyXl.Application.Cells(1, 2).Value = "Tipo progetto "
        GestisciExcel.MyXl.Application.Cells(1, 3).Value = "Titolo Breve "
        GestisciExcel.MyXl.Application.Cells(1, 4).Value = "Data Inizio "
        GestisciExcel.MyXl.Application.Cells(1, 5).Value = "Data Fine "
        GestisciExcel.MyXl.Application.Cells(1, 6).Value = "Data estensione "
        GestisciExcel.MyXl.Application.Cells(1, 7).Value = "Nr.Booking"

        GestisciExcel.MyXl.Application.Cells(1, 8).Value = "Budget Previsto "
        GestisciExcel.MyXl.Application.Cells(1, 9).Value = "Budget Realizzato "

        GestisciExcel.MyXl.Application.Cells(1, 10).Value = "Progr Budget Previsto "
        GestisciExcel.MyXl.Application.Cells(1, 11).Value = "Progr Budget Realizzato "
        GestisciExcel.MyXl.Application.Cells(1, 12).Value = "Balance"

        NumeroColonna = 0
        riga = 7


        ' NumerodiVoci is the current sheet row. Starting at 2 leaves row 1 for headers and row 2
        ' for grand totals, so the first project lands in row 3.
        NumerodiVoci = 2

        NumeroColonna = 0
        TblInput = "SELECT * FROM progetti  where not id = 101 order by  IdDateProroga, IdDateStart, IdDateend"

        rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Do Until rrcd0.EOF


            ' DateSerial rolls an overflowing day into the next month, so an extension date of 31
            ' January gives 1 February.
            dt = DateSerial(Year(rrcd0("IdDateProroga").Value), Month(rrcd0("IdDateProroga").Value), DateAndTime.Day(rrcd0("IdDateProroga").Value) + 1)

            ' The row advances before the budget table is checked. A project skipped below
            ' therefore still keeps its row, with columns A to G filled and H to L empty.
            NumerodiVoci = NumerodiVoci + 1

            GestisciExcel.MyXl.Application.Cells(NumerodiVoci, 1).Value = rrcd0("projectlocation").Value
            GestisciExcel.MyXl.Application.Cells(NumerodiVoci, 2).Value = rrcd0("kindofproject").Value
            GestisciExcel.MyXl.Application.Cells(NumerodiVoci, 3).Value = rrcd0("titolobreve").Value
            GestisciExcel.MyXl.Application.Cells(NumerodiVoci, 4).Value = rrcd0("IdDateStart").Value
            GestisciExcel.MyXl.Application.Cells(NumerodiVoci, 5).Value = rrcd0("IdDateEnd").Value
            GestisciExcel.MyXl.Application.Cells(NumerodiVoci, 6).Value = rrcd0("IdDateProroga").Value
            GestisciExcel.MyXl.Application.Cells(NumerodiVoci, 7).Value = rrcd0("id").Value

            ' Description names the per-project table that holds the BudgetApproved amounts.
            Nome_Tabella = rrcd0("Description").Value

            If VerificaEsisteTabella(Nome_Tabella) = True Then

            Else

                MsgBox(S_NoBudget() & " " & rrcd0("titolobreve").Value)
                ' Jumping to NonTrovato skips the budget query and the formulas, but the loop
                ' still moves on to the next project.
                GoTo NonTrovato

            End If

            TblInput = "SELECT   "
            ' select's list
            TblInput = TblInput & " Sum(BudgetApproved) AS Budget "
            ' The realized amount is a scalar subquery, so the single result row carries both
            ' sums.
            TblInput = TblInput & ",(SELECT  Sum(eurodepositi-EuroPrelievi) AS Realizzato"
            TblInput = TblInput & " FROM partitadoppia "


            TblInput = TblInput & " where partitadoppia.IDprogetto = " & rrcd0.Fields("id").Value
            ' NOT EXISTS drops a whole transaction, matched on NumeroTransazione and idsede, if
            ' any of its rows belongs to the opening or either closing group. Those movements
            ' therefore never count as realized budget.
            TblInput = TblInput & " and " & _
                        "(NOT EXISTS" & _
                        " (SELECT  * " & _
                        "FROM  " & _
                        "partitadoppia AS B " & _
                        "  WHERE" & _
                         " B.NumeroTransazione = partitadoppia.NumeroTransazione" & _
                        " and B.idsede = partitadoppia.idsede" & _
                         " and" & _
                         " ("

            TblInput = TblInput & " b.IdGruppo = " & Id_GruppoApertura()
            TblInput = TblInput & " or"
            TblInput = TblInput & " b.IdGruppo = " & Id_GruppoChiusuraP()
            TblInput = TblInput & " or"
            TblInput = TblInput & " b.IdGruppo = " & Id_GruppoChiusuraE()
            TblInput = TblInput & " )))  "
            TblInput = TblInput & "  ) as Budgetrealizzato"


            TblInput = TblInput & " FROM " & Nome_Tabella



            ' A failing query jumps straight to NonTrovato, leaving the budget cells of this row
            ' empty.
            On Error GoTo NonTrovato


            rrcd2.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            BudgetPrevisto = 0
            BudgetRealizzato = 0


            ' From here on, a missing or unreadable field does not stop the loop, and the budget
            ' value keeps its zero default.
            On Error Resume Next
            If IsNothing.IsNt(rrcd2("Budget").Value) = False Then

                BudgetPrevisto = rrcd2("Budget").Value

            End If
            If IsNothing.IsNt(rrcd2("BudgetRealizzato").Value) = False Then

                BudgetRealizzato = rrcd2("BudgetRealizzato").Value

            End If

            GestisciExcel.MyXl.Application.Cells(NumerodiVoci, 8).Value = BudgetPrevisto
            GestisciExcel.MyXl.Application.Cells(NumerodiVoci, 9).Value = BudgetRealizzato

            ' Running totals start at row 3 and end at the current row. For example, row 5 gets
            ' =Sum(H3:H5).
            GestisciExcel.MyXl.Application.Cells(NumerodiVoci, 10).Value = "=Sum(H3:H" & NumerodiVoci & ")"
            GestisciExcel.MyXl.Application.Cells(NumerodiVoci, 11).Value = "=Sum(I3:I" & NumerodiVoci & ")"

            ' The balance compares the two running totals. In row 5 it is =J5-K5.
            GestisciExcel.MyXl.Application.Cells(NumerodiVoci, 12).Value = "=J" & NumerodiVoci & "-K" & NumerodiVoci
            rrcd2.Close()
NonTrovato:

            ' GoTo -1 clears the active error, so the On Error GoTo on the next iteration can take
            ' effect again.
            On Error GoTo -1
            On Error Resume Next

            rrcd0.MoveNext()


        Loop


        ' The grand totals cover every project row, from 3 to the last row written.
        GestisciExcel.MyXl.Application.Cells(2, 8).Value = "=Sum(H3:H" & NumerodiVoci & ")"
        GestisciExcel.MyXl.Application.Cells(2, 9).Value = "=Sum(I3:I" & NumerodiVoci & ")"


Uscita:

        GestisciExcel.MyXl.Application.Visible = 0
        Close_rrcd()
        Exit Sub
[exiT]:
        MsgBox(Err.Description)
        Resume Uscita

    End Sub

End Module
