' Estrai_fornitori fills the "saldFornitori" sheet. It writes a header with the date range in row
' 1, then the project, site and currency names in rows 2 and 3, looked up only for the ids that
' are set. It then exports the F_StrSaldiDebXls query from A5 and builds three nested Excel
' subtotal levels over that block. verofalso stays True while the header is written and becomes
' False before the query runs.
Partial Module Per_excel
    Private Sub Estrai_fornitori(ByRef DataInizio As Date, ByRef DataFine As Date, Optional ByRef Excl As Boolean = False)
        Dim DataInizio_fatture As Date
        Dim DataFine_fatture As Date
        ' Either date missing leaves the sheet untouched.
        If IsNothing.IsNt(DataInizio) Or IsNothing.IsNt(DataFine) Then Exit Sub

        verofalso = True
        TblInput = ""

        'ricalcola decorrenze
        DataInizio_fatture =
            DateSerial(Year(DataInizio), Month(DataInizio), DateAndTime.Day(DataInizio))
        DataFine_fatture =
            DateSerial(Year(DataFine), Month(DataFine), DateAndTime.Day(DataFine))

        TblInput = ""
        MyXl.Application.Visible = True

        FocusSheet("saldFornitori")
        MyXl.Application.Cells.Select()
        xlSheet.Range("A1", System.Type.Missing).Activate()
        ' Excel stays hidden while the header and the export are written, and is shown again once
        ' the data is in place.
        MyXl.Application.Visible = False

        MyXl.Application.Cells(1, 1).Value =
                "Bookkeeping between " + CType(DataInizio, String) +
                 " And " + CType(DataFine, String)
        MyXl.Application.Cells(1, 1).Font.Bold = True
        ' Each header lookup runs only when its id is set, so cells 2,2, 2,5 and 3,1 can stay
        ' empty.
        If Not IsNothing.IsNt(Id_Progetto) Then _
           MyXl.Application.Cells(2, 2).Value =
            "Project  :" +
                CaricaValore("Progetti",
                             "Titolobreve", "id", Id_Progetto)
        If Not IsNothing.IsNt(Id_SedeAmm) Then _
         MyXl.Application.Cells(2, 5).Value =
             "Field  :" +
                 CaricaValore("elencosedi",
                              "città", "idsede", Id_SedeAmm)
        If Not IsNothing.IsNt(Id_Valuta) Then _
            MyXl.Application.Cells(3, 1).Value =
            "Curr.:" +
                CaricaValore("Valute",
                         "descrizione", "id", Id_Valuta)
        verofalso = False

        sql = F_StrSaldiDebXls(DataInizio, DataInizio_fatture, DataFine_fatture, 0)

        ExportRsetInXls("A5", sql)

        ' Selection starts at row 4, one row above the export anchor; e.g. 10 rows give "A4:U14".
        Stringa = "A4:U" + CStr(N_RigheRset + 4)
        MyXl.Application.Visible = True

        MyXl.Application.Cells(2, 1).select()
        ' When N_RigheRset is unset, no subtotals are added and the exported rows stay as they
        ' are.
        If Not IsNothing.IsNt(N_RigheRset) Then
            MyXl.Application.Range(Stringa).Select()

            ' Summed columns are counted from column A of the selection; column 14 is not summed.
            Dim TotalCol() As Integer = {9, 10, 11, 12, 13, 15, 16, 17}
            'grouping
            MyXl.Application.Selection.Subtotal(1,
                           Microsoft.Office.Interop.Excel.XlConsolidationFunction.xlSum, TotalCol, False, False, True)
            ' Replace is False in every call, so the column 3 and column 6 groupings nest inside
            ' the column 1 ones, with totals below each group.
            MyXl.Application.Selection.Subtotal(3,
                           Microsoft.Office.Interop.Excel.XlConsolidationFunction.xlSum, TotalCol, False, False, True)
            MyXl.Application.Selection.Subtotal(6,
                           Microsoft.Office.Interop.Excel.XlConsolidationFunction.xlSum, TotalCol, False, False, True)
        End If
        MyXl.Application.Visible = False
    End Sub

End Module
