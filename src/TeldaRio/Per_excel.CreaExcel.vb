' Builds a project accounting workbook from database data and saves it under the given file name.
' The project row supplies the site, short title, report currency and the name of the budget
' table. Budget totals per account and spending from double-entry postings fill the BudgetItems
' sheet, the site's currencies are pasted there as well, and per-currency transfer totals go to
' the Input sheet. Module-level state (the connection cn, the recordset rrcd1, the Excel objects
' MyXl and xlSheet, TblInput and NomeTabExc) carries data between the steps, and the template must
' be loaded with GetExcel before any cell is written. Once the Errore handler is set, a failing
' statement is skipped rather than ending the routine.
Imports System.IO
Imports ADODB
Imports Microsoft.Office.Interop.Excel
Partial Module Per_excel

    ''' <summary>
    ''' C_Progetto selects the project and also filters postings and transfers, while txtFile is the
    ''' target name passed through Controlla_stringa before saving. Neither is reassigned here
    ''' despite ByRef.
    ''' </summary>
    Public Sub Crea_Excel(ByRef txtFile As String, ByRef C_Progetto As Double)
        Dim rs As Recordset
        Dim fs As FileStream
        Dim ConAppoggio As System.Data.OleDb.OleDbConnection

        Dim i As Short
        Dim inizio As Double
        Dim TipoDB As Short
        Dim TipoFoglio As String
        Dim Numero_Pagine As Short
        Dim IDSede As Short
        rs = New Recordset
        Dim X As Short
        Dim idofferta As Short
        Dim Percorso As String
        Dim Idsottoconto As Decimal
        Dim Partiture As Decimal


        TipoFoglio = ""
        Dim Titolo_Progetto As String = ""
        'apertura archivio dati per lettura parametri

        rs.Open("Select * from progetti where id = " & CDbl(C_Progetto), cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' When no project matches, the recordset is closed and the routine ends without loading
        ' or saving the workbook.
        If rs.EOF = True Then
            rs.Close()
            Exit Sub
        End If
        rs.MoveFirst()
        IDSede = rs.Fields("idsede").Value
        Titolo_Progetto = rs.Fields("titolobreve").Value
        ' C_Valuta and Nome_Tabella are not declared in this routine, so their values stay visible
        ' to other code. Nome_Tabella is spliced into the budget query as a table name, so the
        ' Description column must hold one.
        C_Valuta = rs.Fields("IdValutaReport").Value
        Nome_Tabella = rs.Fields("Description").Value
        rs.Close()

        GetExcel(NomeFolderTemp & "\contabilitaprogetto.xlsx")
        MyXl.Visible = True
        FocusSheet("BudgetItems")


        ' Selecting every cell makes the following With blocks on MyXl.Selection.Font apply to the
        ' whole sheet. Only the second block also sets the size to 8.
        MyXl.Cells.Select()
        xlSheet.Range("A1").Activate()


        With MyXl.Selection.Font
            .NAME = "Times New Roman"
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = XlUnderlineStyle.xlUnderlineStyleNone
        End With


        With MyXl.Selection.Font
            .NAME = "Times New Roman"
            .Size = 8
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = XlUnderlineStyle.xlUnderlineStyleNone
        End With
        NomeTabExc = "BudgetItems"

        MyXl.Cells(4, 6).Value = "Progetto "
        MyXl.Cells(5, 5).Value = Titolo_Progetto

        'INTESTAZIONI COLONNE BUDGET
        i = 2
        ' X runs from 2 to 5 and writes to column X - 1, so the four headers land in A2:D2.
        For X = 2 To 5
            Select Case X
                Case 2
                    MyXl.Cells(i, X - 1).Value = "Budget Item "
                Case 3
                    MyXl.Cells(i, X - 1).Value = "Descrizione "
                Case 4
                    MyXl.Cells(i, X - 1).Value = "Budget - Ultima Rev. "
                Case 5
                    MyXl.Cells(i, X - 1).Value = " Speso"
            End Select
        Next X
        'ASSEGNAZIONE VALORI A COLONNE BUDGET

        TblInput = "SELECT   " & Nome_Tabella & ".IDConto, "

        TblInput = TblInput & " Conti.ContoReport, "
        TblInput = TblInput & " conti.nomeconto as descrizione,"

        inizio = 0
        ' Budgeted amounts are summed per account, grouped by IDConto, ContoReport and nomeconto.
        TblInput = TblInput & " Sum( " & Nome_Tabella & ".Budgetproposal) AS Budget, "


        ' The correlated subquery gives the spent amount as debit minus credit for the same
        ' account and project, ignoring accounts whose idchiave starts with Z. For example,
        ' postings of 100 debit and 30 credit give 70. An account with no postings gets NULL.
        TblInput = TblInput & " (SELECT  Sum(DareRendiconto-Avererendiconto) AS BudgetRealizzato"
        TblInput = TblInput & " FROM partitadoppia "
        TblInput = TblInput & " inner join conti on partitadoppia.idconto = conti.idconto "
        TblInput = TblInput & " where partitadoppia.IDConto = " & Nome_Tabella & ".IDConto "
        TblInput = TblInput & " and partitadoppia.idprogetto = " & C_Progetto
        TblInput = TblInput & " and conti.idchiave not like 'Z%')  "


        TblInput = TblInput & " FROM " & Nome_Tabella & "  "
        TblInput = TblInput & " inner join conti on " & Nome_Tabella & ".idconto = conti.idconto "

        TblInput = TblInput & " GROUP BY " & Nome_Tabella & ".IDConto, "

        TblInput = TblInput & " Conti.ContoReport, "
        TblInput = TblInput & " conti.nomeconto"

        TblInput = TblInput & " ORDER BY  conti.ContoReport"
        ' Accounts lacking a description get their nomeconto before the report query runs.
        EseguiSqlComm("update conti set descrizione = nomeconto where descrizione is null")
        With rrcd1
            ' Closing rrcd1 raises an error when it is not open, so that error is ignored and the
            ' Errore handler is reinstated straight after.
            On Error Resume Next
            .Close()
            On Error GoTo Errore
            .Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            ' An empty budget result skips all row writing and goes straight to the currency
            ' section.
            If .EOF = True Then
                GoTo riprova
            End If

            .MoveLast()
            Dim Scala As Decimal
            Dim Avanzamento As Decimal
            Dim CellaRanggiunta As Integer
            Scala = 1 / .RecordCount
            Avanzamento = 0


            .MoveFirst()
            ' Row i + 16 puts the first account on row 16, so three accounts fill rows 16 to 18.
            ' On Error Resume Next stays active until it is reset later, so a failing field read
            ' or cell write skips only that cell.
            For i = 0 To .RecordCount

                For X = 2 To 5
                    On Error Resume Next
                    Select Case X
                        Case 2
                            MyXl.Cells(i + 16, X - 1).Value = .Fields("ContoReport").Value
                        Case 3
                            MyXl.Cells(i + 16, X - 1).Value = .Fields("descrizione").Value
                        Case 4
                            MyXl.Cells(i + 16, X - 1).Value = .Fields("Budget").Value

                        Case 5
                            ' The spent column has no alias, so it is read as the last field,
                            ' index 4 of the five selected.
                            MyXl.Cells(i + 16, X - 1).Value = rrcd1.Fields(rrcd1.Fields.Count - 1).Value
                    End Select
                Next X

                .MoveNext()
            Next i
        End With
riprova:
        rrcd1.Close()

        i = 0



        ' The query lists currency descriptions for the project's site plus id 1001, with one row
        ' per description in alphabetical order.
        TblInput = "SELECT "

        TblInput = TblInput & "  valuteloco.Descrizione AS Descrizione "

        TblInput = TblInput & " FROM  "

        TblInput = TblInput & " valuteloco "

        TblInput = TblInput & " where (valuteloco.IdSede = " & IDSede
        TblInput = TblInput & ") or (valuteloco.id = 1001) "

        TblInput = TblInput & " GROUP BY  "

        TblInput = TblInput & " valuteloco.Descrizione  "
        TblInput = TblInput & " order by "
        TblInput = TblInput & " valuteloco.Descrizione"
        ' This restores the Errore handler after the Resume Next set inside the budget loop.
        On Error GoTo Errore


        MyXl.Cells(6, 6).Value = "Currencies :"

        ' This recordset is reopened with the currency ids after the paste, when the Input sheet
        ' loop walks it for transfer totals, so it is closed only there.
        rs.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        MyXl.Visible = True


        MyXl.Cells.Select()
        xlSheet.Range("F9").Activate()
        ' CopyFromRecordset pastes the descriptions downward from F9. For example, three
        ' currencies fill F9:F11.
        xlSheet.Range("F9").CopyFromRecordset(rs)
        rs.Close()
        Dim CmdValute As New Command
        CmdValute.ActiveConnection = cn
        ' This uses the same filter, grouping and ordering as the description query, so the nth id
        ' matches the nth pasted description. When several rows share a description, min picks one
        ' id for it. IdSede goes in as a parameter instead of being concatenated.
        CmdValute.CommandText = "SELECT min(valuteloco.id) AS id FROM valuteloco where (valuteloco.IdSede = ?) or (valuteloco.id = 1001) GROUP BY valuteloco.Descrizione order by valuteloco.Descrizione"
        CmdValute.Parameters.Append(CmdValute.CreateParameter("IdSede", DataTypeEnum.adDouble, ParameterDirectionEnum.adParamInput, 8, IDSede))
        rs.Open(CmdValute, , ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)


        X = 6
        ' The Input sheet gets the same whole-sheet font formatting as BudgetItems.
        FocusSheet("Input")
        NomeTabExc = "Input"

        MyXl.Cells.Select()
        xlSheet.Range("A1").Activate()


        With MyXl.Selection.Font
            .NAME = "Times New Roman"
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = XlUnderlineStyle.xlUnderlineStyleNone
        End With


        With MyXl.Selection.Font
            .NAME = "Times New Roman"
            .Size = 8
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = XlUnderlineStyle.xlUnderlineStyleNone
        End With

        With rs
            .MoveFirst()
            If .RecordCount > 0 Then
                For i = 1 To .RecordCount

                    TblInput = "SELECT "

                    TblInput = TblInput & "  ValutaCaricata,idprogetto, "
                    TblInput = TblInput & "  max(IdDate), "
                    TblInput = TblInput & "  sum(GrossBirr) AS Valuta, "
                    TblInput = TblInput & "  sum(NetTransferred) AS Euro "

                    TblInput = TblInput & " FROM  "

                    TblInput = TblInput & " Transfershq"
                    TblInput = TblInput & " GROUP BY  "
                    TblInput = TblInput & "  ValutaCaricata,idprogetto "
                    TblInput = TblInput & " having "
                    ' HAVING narrows the grouped rows to this currency and project, so at most one
                    ' row comes back.
                    TblInput = TblInput & "(ValutaCaricata = " & .Fields("id").Value & ") "
                    TblInput = TblInput & " and "
                    TblInput = TblInput & " idprogetto = " & C_Progetto


                    rrcd1.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                    If rrcd1.EOF = False Then


                        X = 6
                        ' With i starting at 1, the first currency lands on row 16, with the local
                        ' amount in column F and the transferred amount in column G. FormatNumber
                        ' writes text rounded to two decimals.
                        MyXl.Cells(i + 15, X).Value = FormatNumber(rrcd1.Fields("Valuta").Value, 2)
                        X = 7
                        MyXl.Cells(i + 15, X).Value = FormatNumber(rrcd1.Fields("Euro").Value, 2)

                    End If
                    ' rrcd1 is closed on every pass because it is reopened for the next currency.
                    rrcd1.Close()
                    .MoveNext()


                Next
                .Close()
                rs = Nothing
                i = 0
            End If
        End With
' Reached after normal flow.
loopcall:
        Close_rrcd()

        ' Because FocusSheet makes Budgetitems current again, the column widths and title below
        ' apply to that sheet. NomeTabExc already names ContabilitaProgetto, which is only focused
        ' afterwards.
        FocusSheet("Budgetitems")


        NomeTabExc = "ContabilitaProgetto"

        MyXl.Cells.Select()
        xlSheet.Range("A1").Activate()


        With MyXl.Selection.Font
            .NAME = "Times New Roman"
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = XlUnderlineStyle.xlUnderlineStyleNone
        End With


        With MyXl.Selection.Font
            .NAME = "Times New Roman"
            .Size = 8
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = XlUnderlineStyle.xlUnderlineStyleNone
        End With

        ' These statements set the widths of columns C to F.
        MyXl.Cells(1, 3).ColumnWidth = 30
        MyXl.Cells(1, 4).ColumnWidth = 25
        MyXl.Cells(1, 5).ColumnWidth = 12
        MyXl.Cells(1, 6).ColumnWidth = 12
        MyXl.Cells(1, 1).Value = "Progetto " & Titolo_Progetto
        X = 0
        ' From here to the end, errors resume at the next statement directly, without passing
        ' through Errore, up to and including the save.
        On Error Resume Next
        X = 8
        FocusSheet("ContabilitaProgetto")

        NomeTabExc = "ContabilitaProgetto"

        MyXl.Cells.Select()
        xlSheet.Range("A1").Activate()


        With MyXl.Selection.Font
            .NAME = "Times New Roman"
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = XlUnderlineStyle.xlUnderlineStyleNone
        End With


        With MyXl.Selection.Font
            .NAME = "Times New Roman"
            .Size = 8
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = XlUnderlineStyle.xlUnderlineStyleNone
        End With
        On Error Resume Next
        Close_rrcd()


        ' Excel is hidden again before the workbook is saved.
        MyXl.Visible = False

        NomeDirectoryDati(TipoFoglio)


        ' Concatenating with "" turns a Nothing result into a String, so SalvaXls always receives
        ' a string value.
        Percorso = "" & Controlla_stringa(txtFile)


        SalvaXls(Percorso)

        ' Exit Sub keeps normal flow from falling into the handler below.
        Exit Sub
Errore:
        ' Resume Next continues after the failing statement. For example, a failed rrcd1.Open in
        ' the currency loop leads on to its EOF test.
        Resume Next

    End Sub


End Module
