' Builds two printable Excel report sheets for one project from ADO recordsets, driving an open
' Excel instance through MyXl.Application and whichever sheet is active. The first pass reads the
' query held in TblInput. It writes a project header, column titles on row 7 and one detail row
' per record, closes each budget-item group with SUM formulas, and ends with a grand-total row
' that adds every group total. If the user agrees, a second pass moves to the
' DettaglioMovimentiPatr sheet and applies the same layout to two queries it composes itself:
' movements without a contact, grouped by budget item and currency, then movements with a contact,
' grouped by company name. The row cursor riga, the group start wRow and the total rows kept in
' ArrayBudget carry over from the second block to the third, so those two blocks must run in this
' order on the same sheet.
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel


Partial Module Per_excel_mastri
    ''' <summary>
    ''' Every argument is passed ByRef. Stringa arrives as the name of the first sheet and is then
    ''' reused as a formula buffer, so the caller's variable ends up holding the last formula or
    ''' sheet name written. DateArray needs at least 20 entries, because entries 17, 18 and 19 are
    ''' printed as the project start, end and extended end, and N_Interim - 1 must also be a valid
    ''' index. DataInizio and DataFine restrict the movement queries only when both pass the IsNt
    ''' test.
    ''' </summary>
    Public Sub Crea_Excel_Selezione(ByRef Stringa As String, ByRef N_revisione As Integer, ByRef N_Interim As Integer, ByRef DateArray() As Date, Optional ByRef DataInizio As Date = Nothing, Optional ByRef DataFine As Date = Nothing)
        'questa sub permette di creare un file excel per fare la stampa del budget

        ' Arrays to hold total Rows
        Dim ArrayBudget(500) As Integer
        NumeroLivelli = 0

        Dim wId_progetto As Double
        Dim j As Integer
        Dim wDbl As Double
        Dim i As Integer
        Dim wRowEff As Short 'numero di riga del totale di livello
        Dim K As Short = 0
        Dim col, wInt As Short
        Dim conto, budgetItem1, contoReport, currency As String
        Dim r As Short = 0
        ' riga is a Short, so the report can reach at most row 32767 before incrementing it
        ' overflows.
        Dim riga As Short
        i = 0
        col = 0
        wInt = 0
        wRowEff = 0
        i = 0
        Dim wStringa As String
        Dim wNumeroFattura As Decimal
        Dim wId_fornitore As Integer
        ' wRow is the row just above the current group. Each group total sums from the row after
        ' wRow down to the row before the total, so wRow is moved every time a new group starts.
        Dim wRow As Integer = 0 ' riga del primo record che segna un cambiamento
        wDbl = 0
        wId_fornitore = 0
        j = 0
        Dim x As Integer


        Dim RRs As New ADODB.Recordset
        ' Excel stays visible while the sheet is built. It is hidden again only while the question
        ' between the two passes is shown.
        MyXl.Application.Visible = True
        ' Every later write goes through MyXl.Application.Cells, which addresses the active sheet.
        ' FocusSheet therefore has to leave the sheet named by Stringa active before anything is
        ' written.
        FocusSheet(Stringa)
        MyXl.Application.Cells.Select()
        xlSheet.Range("A1").Activate()

        ' Cells.Select put the whole sheet in the selection, so these two blocks set every cell to
        ' plain Times New Roman. The second block also sets the base size to 8 points, which the
        ' heading and grand-total rows later raise.
        With MyXl.Application.Selection.Font
            .NAME = "Times New Roman"
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = Excel.XlUnderlineStyle.xlUnderlineStyleNone
        End With

        With MyXl.Application.Selection.Font
            .NAME = "Times New Roman"
            .Size = 8
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = Excel.XlUnderlineStyle.xlUnderlineStyleNone
        End With
        wDbl = 0
        r = 0
        RRs = New ADODB.Recordset
        ' From here on, any runtime error jumps to the shared handler at the end of the sub.
        On Error GoTo Errore_budget
        ' The first pass reads whatever query text TblInput holds when the sub is called. The loop
        ' below reads field positions 0 to 10 and the fields named idsede, TassoCambio and Data
        ' doc, so that query has to supply them.
        With RRs
            .ActiveConnection = cn
            .CursorType = ADODB.CursorTypeEnum.adOpenKeyset ' Open the recordset.
            .LockType = ADODB.LockTypeEnum.adLockPessimistic
            .CursorLocation = ADODB.CursorLocationEnum.adUseClientBatch
            .Open(TblInput)
        End With
        conto = ""
        budgetItem1 = ""
        contoReport = ""
        riga = 0
        ' The project record is opened only to fill the header block in rows 1 to 6. Each label is
        ' written only when its field passes the IsNt test, and the recordset is closed before the
        ' main data is read.
        tblinput1 = "Select * from progetti where id = " & Id_Progetto
        rrcd0.Open(tblinput1, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        rrcd0.MoveFirst()
        wStringa = rrcd0.Fields("number").Value

        If Not IsNt(rrcd0.Fields("titolobreve").Value) Then
            MyXl.Application.Cells(1, 2).Value = "Project :"

            MyXl.Application.Cells(1, 3).Value = rrcd0.Fields("titolobreve").Value
        End If
        If Not IsNt(rrcd0.Fields("kindofproject").Value) Then
            MyXl.Application.Cells(2, 2).Value = "Kind of Project"

            MyXl.Application.Cells(2, 3).Value = rrcd0.Fields("kindofproject").Value
        End If

        If Not IsNt(rrcd0.Fields("number").Value) Then
            MyXl.Application.Cells(4, 2).Value = "Project Number:"

            MyXl.Application.Cells(4, 3).Value = rrcd0.Fields("number").Value
        End If
        ' Row 5 carries the project dates taken from DateArray. The extension text goes into
        ' column 6 only when entry 19 differs from entry 18.
        MyXl.Application.Cells(5, 2).Value = "Project Duration: From" & DateArray(17) & " to " & DateArray(18)

        If DateArray(18) <> DateArray(19) Then
            MyXl.Application.Cells(5, 6).Value = "Extention to  " & DateArray(19)
        End If
        If Not IsNt(N_revisione) Then
            MyXl.Application.Cells(6, 2).Value = "Revision of Budget Nr. " & N_revisione
        End If
        rrcd0.Close()

        j = 0
        ' intestazioni di colonna
        r = 1
        ' Row 7 gets the names of fields 1 to 10 in columns 1 to 10. Field 0 never gets a column
        ' of its own and appears only in the group headings. The three loops cover positions 1 to
        ' 4, 5, and 6 to 10, and all write the same way.
        Do While r <= 4    'le prime quattro colonne
            j += 1
            MyXl.Application.Cells(7, j).Font.Bold = True
            MyXl.Application.Cells(7, j).Value = RRs.Fields(r).Name
            r += 1
        Loop
        r = 5
        Do While r <= 5    'la  sesta colonna
            j += 1

            MyXl.Application.Cells(7, j).Font.Bold = True
            MyXl.Application.Cells(7, j).Value = RRs.Fields(r).Name
            r += 1
        Loop
        r = 6
        Do While r <= 10
            j += 1

            MyXl.Application.Cells(7, j).Font.Bold = True
            MyXl.Application.Cells(7, j).Value = RRs.Fields(r).Name
            r += 1
        Loop
        r = 11
        ' Columns 11, 12 and 13 follow the ten field columns and hold, for each detail row, the
        ' running total, the exchange rate and the date.
        j += 1

        MyXl.Application.Cells(7, j).Font.Bold = True
        MyXl.Application.Cells(7, j).Value = "Progr. in " & CaricaValoriControlli.CaricaValore("valute", "descrizione", "id", Id_Valuta)
        j += 1

        MyXl.Application.Cells(7, j).Font.Bold = True
        MyXl.Application.Cells(7, j).Value = "Exchange Rate"

        j += 1

        MyXl.Application.Cells(7, j).Font.Bold = True
        MyXl.Application.Cells(7, j).Value = "Date"

        ' This writes column 11 of row 7, the same cell that was just titled "Progr. in", so that
        ' cell ends up holding only the valute description for Id_Valuta.
        MyXl.Application.Cells(7, 11).Font.Bold = True
        MyXl.Application.Cells(7, 11).Value = CaricaValoriControlli.CaricaValore("valute", "descrizione", "id", Id_Valuta)

        MyXl.Application.Cells(5, 7).Font.Bold = True
        MyXl.Application.Cells(5, 7).Value = "Currency : " & CaricaValoriControlli.CaricaValore("valute", "descrizione", "id", Id_Valuta)
        j = 0

        ' Row 8 is left empty under the titles. riga is advanced before each record is written, so
        ' the first group heading lands on row 9.
        riga = 8
        x = 0


        ' One pass over the recordset. Detail rows are grouped on the value of field 2, so the
        ' query must be ordered on that field for each group to appear only once.
        Do Until RRs.EOF
            ' scrive la riga di intestazione
            ' prima cerca eventuali dati di testata
            With RRs

                riga = riga + 1
                ' A group break happens when conto already holds a value and field 2 differs from
                ' it. For example, with wRow at 8 and detail rows 10 and 11, the next record
                ' raises riga to 12. wRowEff becomes 4, and the total on row 13 gets
                ' SUM(R[-4]C:R[-1]C), which covers rows 9 to 12.
                If Not IsNt(conto) And conto <> RRs.Fields(2).Value Then  ' ha cambiato conto

                    wRowEff = riga - wRow
                    ' scrive il totale
                    Stringa = "=SUM(R[-" & wRowEff & "]C:R[-1]C)" 'di colonna
                    riga += 1
                    ' The total's row is stored for the grand total. x stops growing at 500, so
                    ' the index never passes the array's upper bound, and any later totals keep
                    ' overwriting slot 500.
                    ArrayBudget(x) = riga

                    If x < 500 Then x += 1
                    MyXl.Application.Cells(riga, 6).Value = "Total"
                    MyXl.Application.Cells(riga, 6).Font.Bold = True
                    ' The same relative SUM text goes into columns 9 and 10. In R1C1 form each
                    ' cell sums its own column above it.
                    MyXl.Application.Cells(riga, 9).Value = Stringa
                    MyXl.Application.Cells(riga, 9).Font.Bold = True
                    MyXl.Application.Cells(riga, 10).Value = Stringa
                    MyXl.Application.Cells(riga, 10).Font.Bold = True
                    ' The next group starts counting from this total row. Moving two rows down
                    ' leaves one empty row before the next heading.
                    wRow = riga

                    riga = riga + 2
                    ' solo col descrizione   'le prime quattro colonne
                    r = 1
                    ' The heading row is formatted cell by cell across columns 1 to 11 through
                    ' Selection: bold, 12 points, fill colour index 33.
                    Do While r <= 11    'per intestazioni größe
                        MyXl.Application.Cells(riga, r).Select()
                        MyXl.Application.Cells(riga, r).Font.Bold = True

                        With MyXl.Application.Selection.Font
                            .NAME = "Times New Roman"
                            .Size = 12
                        End With
                        With MyXl.Application.Selection.Interior
                            .ColorIndex = 33
                        End With
                        r += 1
                    Loop
                    MyXl.Application.Cells(riga, 1).Select()
                    ' A manual page break at column 1 of the new heading makes every group after
                    ' the first start on a new printed page. The first group, written by the block
                    ' below, gets no break.
                    MyXl.Application.ActiveWindow.SelectedSheets.HPageBreaks.Add(MyXl.Application.ActiveCell)

                    conto = RRs.Fields(2).Value

                    ' The heading shows field 1 in column 1, a "Budget Item" label in column 5,
                    ' and field 1 joined with field 0 in column 6. Column 11 stays empty, which
                    ' the running total below relies on.
                    MyXl.Application.Cells(riga, 1).Value = RRs.Fields(1).Value
                    MyXl.Application.Cells(riga, 1).Font.Bold = True
                    MyXl.Application.Cells(riga, 5).Value = "Budget Item"
                    MyXl.Application.Cells(riga, 5).Font.Bold = True
                    MyXl.Application.Cells(riga, 6).Value = RRs.Fields(1).Value & " " & RRs.Fields(0).Value
                    MyXl.Application.Cells(riga, 6).Font.Bold = True
                    riga = riga + 1
                End If
                ' This block runs only on the first record, while conto is still unset. It fixes
                ' wRow at 8 and the heading at row 9 regardless of riga, then records the first
                ' group key.
                If IsNt(conto) Then

                    ' solo col descrizione   'le prime quattro colonne
                    wRow = 8
                    riga = 9
                    r = 1
                    Do While r <= 11    'per intestazioni größe
                        MyXl.Application.Cells(riga, r).Select()
                        MyXl.Application.Cells(riga, r).Font.Bold = True

                        With MyXl.Application.Selection.Font
                            .NAME = "Times New Roman"
                            .Size = 12
                        End With
                        With MyXl.Application.Selection.Interior
                            .ColorIndex = 33
                        End With
                        r += 1
                    Loop
                    conto = RRs.Fields(2).Value

                    MyXl.Application.Cells(riga, 1).Value = RRs.Fields(1).Value
                    MyXl.Application.Cells(riga, 1).Font.Bold = True
                    MyXl.Application.Cells(riga, 5).Value = "Budget Item"
                    MyXl.Application.Cells(riga, 5).Font.Bold = True
                    MyXl.Application.Cells(riga, 6).Value = RRs.Fields(1).Value & " " & RRs.Fields(0).Value
                    MyXl.Application.Cells(riga, 6).Font.Bold = True
                    riga = riga + 1
                End If


                MyXl.Application.Cells(riga, 1).Select()


                j = 0

                r = 1
                ' Fields 1 to 10 fill columns 1 to 10. Column 5 also gets the city found in
                ' elencosedi for the record's idsede, appended after field 5.
                Do While r <= 5    'le prime quattro colonne
                    j += 1
                    ' scrive la riga di dettaglio

                    MyXl.Application.Cells(riga, j).Value = RRs.Fields(r).Value
                    If r = 5 Then
                        MyXl.Application.Cells(riga, j).Value = RRs.Fields(r).Value & " " & CaricaValoriControlli.CaricaValore("elencosedi", "città", "Idsede", RRs.Fields("idsede").Value)
                        K += 1
                    End If
                    r += 1
                Loop

                r = 6
                Do While r <= 10    'le prime cinque colonne
                    j += 1

                    MyXl.Application.Cells(riga, j).Value = RRs.Fields(r).Value
                    r += 1
                Loop
                j += 1

                MyXl.Application.Cells(riga, j).Font.Bold = True
                MyXl.Application.Cells(riga, j).Interior.ColorIndex = 34
                ' The running total is the previous row's column 11 plus this row's column 10. The
                ' heading row above each group leaves column 11 blank, so the total restarts in
                ' every group: with 100 and -30 in column 10 on the first two detail rows, column
                ' 11 shows 100 and then 70.
                Stringa = "=R[-1]C+RC[-1]"

                MyXl.Application.Cells(riga, j).Value = Stringa
                MyXl.Application.Cells(riga, j).Font.Bold = True
                MyXl.Application.Cells(riga, j).Interior.ColorIndex = 34

                j += 1

                ' Column 12 gets TassoCambio. Column 13 gets the Data doc field, formatted as
                ' day/month/year before the value is written.
                MyXl.Application.Cells(riga, j).Value = RRs.Fields("TassoCambio").Value
                MyXl.Application.Cells(riga, j).Font.Bold = True
                j += 1


                MyXl.Application.Cells(riga, j).Select()
                MyXl.Application.Selection.NumberFormat = "dd/mm/yyyy"
                MyXl.Application.Cells(riga, j).Value = RRs.Fields("Data doc").Value

                ' When S_Unione is set, a column 14 shows the short project title. Its IdProgetto
                ' is looked up in Partitadoppia using the record's idsede and the transaction
                ' number in field 5.
                If S_Unione = True Then

                    'lettura idprogetto
                    j += 1
                    wId_progetto = CaricaValoriControlli.CaricaValore("Partitadoppia", "IdProgetto", " idsede=" & RRs.Fields("idsede").Value & " and numerotransazione ", RRs.Fields(5).Value)
                    MyXl.Application.Cells(riga, j).Value = CaricaValoriControlli.CaricaValore("progetti", "titolobreve", "ID", wId_progetto)
                End If
            End With
            wNumeroFattura = Nothing
            RRs.MoveNext()

        Loop

        ' The last group is closed after the loop. Here riga is still the last detail row, so the
        ' total sits directly under it: with wRow at 13 and the last detail on row 20, wRowEff is
        ' 7 and the total on row 21 sums rows 14 to 20.
        wRowEff = riga - wRow
        Stringa = "=SUM(R[-" & wRowEff & "]C:R[-1]C)" 'di colonna
        riga = riga + 1
        ArrayBudget(x) = riga


        If x < 500 Then x += 1
        MyXl.Application.Cells(riga, 6).Value = "Total"
        MyXl.Application.Cells(riga, 6).Font.Bold = True
        MyXl.Application.Cells(riga, 9).Value = Stringa
        MyXl.Application.Cells(riga, 9).Font.Bold = True

        MyXl.Application.Cells(riga, 10).Value = Stringa
        MyXl.Application.Cells(riga, 10).Font.Bold = True

        ' The grand total goes two rows below the last group total.
        riga = riga + 2

        wRowEff = 2

        Stringa = "="
        K = 0
        Do While K <= 0
            If IsNt(ArrayBudget(K)) Then Exit Do
            wRowEff = riga - ArrayBudget(K)
            Stringa = Stringa & "I" & ArrayBudget(K)

            K += 1
        Loop

        For K = 1 To x
            If Not IsNt(ArrayBudget(K)) Then
                wRowEff = riga - ArrayBudget(K)
                Stringa = Stringa & "+" & "I" & ArrayBudget(K)


            End If
        Next K
        MyXl.Application.Cells(riga, 6).Value = "Total"
        MyXl.Application.Cells(riga, 6).Font.Bold = True

        MyXl.Application.Cells(riga, 9).Value = Stringa
        MyXl.Application.Cells(riga, 9).Font.Bold = True

        wRowEff = 2
        Stringa = Replace(Stringa, "I", "J")
        MyXl.Application.Cells(riga, 10).Value = Stringa
        MyXl.Application.Cells(riga, 10).Font.Bold = True


        ' The grand-total row is highlighted across columns 1 to 11 with fill colour index 41,
        ' font colour index 2 and 14-point text.
        i = 1
        Do While i <= 11
            MyXl.Application.Cells(riga, i).Interior.ColorIndex = 41
            MyXl.Application.Cells(riga, i).Font.ColorIndex = 2
            MyXl.Application.Cells(riga, i).Font.Size = 14

            i += 1
        Loop


        RRs.Close()

        MyXl.Application.Visible = False
        ' Excel is hidden while the question from S_AskFinanceToo is shown. Answering No ends the
        ' sub with only the first sheet built; Yes continues with the movement sheet.
        If MsgBox(S_AskFinanceToo(), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = vbNo Then Exit Sub

        MyXl.Application.Visible = True
        'adesso lo stesso per i movimenti di prima nota patrimoniale

        NomeTabella = "DettaglioMovimentiPatr"
        ' Counters, group keys and the row cursor are cleared for the second sheet. ArrayBudget
        ' and x are cleared just before its data loop.
        K = 0
        r = 0
        i = 0
        col = 0
        wInt = 0
        wRowEff = 0
        i = 0
        wRow = 0
        wDbl = 0
        wId_fornitore = 0
        j = 0
        conto = ""
        budgetItem1 = ""
        contoReport = ""
        currency = ""
        riga = 0

        ' Builds the second query as a UNION of two SELECTs with the same column order. Positions
        ' 0 to 10 match what the writing loop expects: project, account name, budget item, two
        ' dates, transaction number, description, reference, currency, amount and converted
        ' amount.
        sql = "Select "
        sql = sql & vbCrLf & " Conti.idprogetto,"
        sql = sql & vbCrLf & " Conti.NomeConto As Conto,"
        sql = sql & vbCrLf & " Conti.ContoReport As [Budget Item],"
        sql = sql & NomeContabilità & ".DataTransazione as [Data Mov],"
        sql = sql & NomeContabilità & ".DataReport as [Data Report],"
        sql = sql & NomeContabilità & ".NumeroTransazione as [N Trans],"
        sql = sql & NomeContabilità & ".Description,"

        sql = sql & NomeContabilità & ".Ref_Nr,"
        sql = sql & vbCrLf & " valute.descrizione as Currency,"
        ' Amount is deposits minus withdrawals, shown with the currency joined from valute.
        ' Converted is DareRendiconto minus AvereRendiconto.
        sql = sql & NomeContabilità & ".ImportoDepositi- " & NomeContabilità & ".ImportoPrelievi AS Amount,"
        sql = sql & NomeContabilità & ".DareRendiconto- " & NomeContabilità & ".AvereRendiconto AS [Converted],"
        sql = sql & NomeContabilità & ".SezIva,"
        sql = sql & NomeContabilità & ".TipoIva, "
        sql = sql & NomeContabilità & ".NumeroFattura,"
        sql = sql & NomeContabilità & ".NumerofatturaAcquisto, "
        sql = sql & NomeContabilità & ".DataFattura,"
        sql = sql & NomeContabilità & ".idsede,"
        sql = sql & NomeContabilità & ".TassoCambio"
        sql = sql & vbCrLf & " FROM "
        sql = sql & NomeContabilità & ""
        sql = sql & vbCrLf & " INNER JOIN Conti "
        sql = sql & vbCrLf & " ON Conti.IdConto= " & NomeContabilità & ".IDConto"
        sql = sql & vbCrLf & " INNER JOIN valute "
        sql = sql & vbCrLf & " ON valute.Id= " & NomeContabilità & ".IDValuta"
        ' Rows whose account has IdMacro 4 are left out here, and so are rows with a positive
        ' Idcontatto. Rows with a contact are listed by the third query further down.
        sql = sql & vbCrLf & " WHERE not conti.IdMacro = 4 "
        sql = sql & vbCrLf & " and (" & NomeContabilità & ".Idcontatto Is Null Or not (" & NomeContabilità & ".Idcontatto>0))"
        ' When both dates are set, a movement is kept if either its transaction date or its report
        ' date falls inside the window. StringaData supplies the date literals.
        If Not IsNt(DataInizio) And Not IsNt(DataFine) Then
            sql = sql & vbCrLf & " and ("
            sql = sql & vbCrLf & " ("
            sql = sql & vbCrLf & " " & NomeContabilità & ".datatransazione between " & StringaData(DataInizio)
            sql = sql & vbCrLf & " and" & StringaData(DataFine)
            sql = sql & vbCrLf & " )"
            sql = sql & vbCrLf & " Or "
            sql = sql & vbCrLf & " ("
            sql = sql & vbCrLf & " " & NomeContabilità & ".DataReport between " & StringaData(DataInizio)
            sql = sql & vbCrLf & " and" & StringaData(DataFine)
            sql = sql & vbCrLf & " )"
            sql = sql & vbCrLf & " )"
        End If
        sql = sql & vbCrLf & " And"
        sql = sql & vbCrLf & " ("
        ' Stringa_Unione is appended right after "IdProgetto = id", inside the same parentheses,
        ' so its text has to read as a continuation of that condition.
        sql = sql & vbCrLf & " (IdProgetto = " & Id_Progetto
        If S_Unione = True Then
            sql = sql & Stringa_Unione
        End If
        sql = sql & vbCrLf & ")"
        sql = sql & vbCrLf & " )"
        ' Drops every movement whose transaction, identified by NumeroTransazione and idsede,
        ' contains any row in the groups returned by Id_GruppoApertura, Id_GruppoChiusuraP or
        ' Id_GruppoChiusuraE.
        sql = sql & vbCrLf & " and (NOT EXISTS"
        sql = sql & vbCrLf & " (SELECT  * FROM   " & NomeContabilità & " AS B "
        sql = sql & vbCrLf & "  WHERE"
        sql = sql & vbCrLf & " B.NumeroTransazione =  " & NomeContabilità & ".NumeroTransazione"
        sql = sql & vbCrLf & " and B.idsede =  " & NomeContabilità & ".idsede"
        sql = sql & vbCrLf & " and ("
        sql = sql & vbCrLf & " b.IdGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoApertura()
        sql = sql & vbCrLf & " or"
        sql = sql & vbCrLf & " b.IdGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoChiusuraP()
        sql = sql & vbCrLf & " or"
        sql = sql & vbCrLf & " b.IdGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoChiusuraE()
        sql = sql & vbCrLf & " )))"


        ' The second branch adds one "From previous period" line per project, account, budget
        ' item, currency and idsede. Each line sums earlier movements of accounts with IdMacro 2
        ' or 3, uses the DataInizio literal for both dates and has transaction number 0. A UNION
        ' takes its column names from the first SELECT, so the aliases written here rename
        ' nothing.
        sql = sql & vbCrLf & " UNION Select "


        sql = sql & vbCrLf & " Conti.idprogetto,"
        sql = sql & vbCrLf & " Conti.NomeConto As Conto,"
        sql = sql & vbCrLf & " Conti.ContoReport As [Budget Item],"
        sql = sql & " " & StringaData(DataInizio) & " as [Data Mov],"
        sql = sql & " " & StringaData(DataInizio) & " as [Data Report],"
        sql = sql & vbCrLf & " 0 as [N Trans],"
        sql = sql & vbCrLf & "  'From previous period' as Desription,"
        sql = sql & vbCrLf & "' ' as Ref_Nr,"
        sql = sql & vbCrLf & " valute.descrizione as Currency,"
        sql = sql & vbCrLf & " Sum(" & NomeContabilità & ".ImportoDepositi- " & NomeContabilità & ".ImportoPrelievi) AS Amount,"
        sql = sql & vbCrLf & " Sum(" & NomeContabilità & ".DareRendiconto- " & NomeContabilità & ".AvereRendiconto) AS [Converted],"
        sql = sql & vbCrLf & "0 as seziva,"
        sql = sql & vbCrLf & "' ' as TipoIva, "
        sql = sql & vbCrLf & "' ' as NumeroFattura,"
        sql = sql & vbCrLf & "' ' as NumerofatturaAcquisto, "
        sql = sql & vbCrLf & "' ' as DataFattura,"
        sql = sql & NomeContabilità & ".idsede,"
        sql = sql & vbCrLf & " 0 as TassoCambio"
        sql = sql & vbCrLf & " FROM "
        sql = sql & NomeContabilità & ""
        sql = sql & vbCrLf & " INNER JOIN Conti "
        sql = sql & vbCrLf & " ON Conti.IdConto= " & NomeContabilità & ".IDConto"
        sql = sql & vbCrLf & " INNER JOIN valute "
        sql = sql & vbCrLf & " ON valute.Id= " & NomeContabilità & ".IDValuta"
        sql = sql & vbCrLf & " WHERE  conti.IdMacro between 2 and 3 "
        ' A movement counts as earlier when either date is before DataInizio and neither date lies
        ' inside the window, each date falling back to the other when it is null. Without both
        ' dates this branch has no date filter and sums every matching movement.
        If Not IsNt(DataInizio) And Not IsNt(DataFine) Then
            sql = sql & vbCrLf & " and ("
            sql = sql & vbCrLf & " ("
            sql = sql & vbCrLf & " " & NomeContabilità & ".datatransazione < " & StringaData(DataInizio)
            sql = sql & vbCrLf & " )"
            sql = sql & vbCrLf & " Or "
            sql = sql & vbCrLf & " ("
            sql = sql & vbCrLf & " " & NomeContabilità & ".DataReport < " & StringaData(DataInizio)
            sql = sql & vbCrLf & " )"
            sql = sql & vbCrLf & " )"
            sql = sql & vbCrLf & " And Not ("
            sql = sql & vbCrLf & " ISNULL(" & NomeContabilità & ".datatransazione, " & NomeContabilità & ".DataReport) between " & StringaData(DataInizio) & " and " & StringaData(DataFine)
            sql = sql & vbCrLf & " Or ISNULL(" & NomeContabilità & ".DataReport, " & NomeContabilità & ".datatransazione) between " & StringaData(DataInizio) & " and " & StringaData(DataFine)
            sql = sql & vbCrLf & " )"
        End If
        sql = sql & vbCrLf & " And"
        sql = sql & vbCrLf & " ("
        sql = sql & vbCrLf & " (IdProgetto = " & Id_Progetto
        If S_Unione = True Then
            sql = sql & Stringa_Unione
        End If
        sql = sql & vbCrLf & ")"
        sql = sql & vbCrLf & " )"
        sql = sql & vbCrLf & " And"
        sql = sql & vbCrLf & " not ("
        sql = sql & vbCrLf & " ISNULL(" & NomeContabilità & ".Idcontatto, 0)>0"
        sql = sql & vbCrLf & " )"
        sql = sql & vbCrLf & " and (NOT EXISTS"
        sql = sql & vbCrLf & " (SELECT  * FROM   " & NomeContabilità & " AS B "
        sql = sql & vbCrLf & "  WHERE"
        sql = sql & vbCrLf & " B.NumeroTransazione =  " & NomeContabilità & ".NumeroTransazione"
        sql = sql & vbCrLf & " and B.idsede =  " & NomeContabilità & ".idsede"
        sql = sql & vbCrLf & " and ("
        sql = sql & vbCrLf & " b.IdGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoApertura()
        sql = sql & vbCrLf & " or"
        sql = sql & vbCrLf & " b.IdGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoChiusuraP()
        sql = sql & vbCrLf & " or"
        sql = sql & vbCrLf & " b.IdGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoChiusuraE()
        sql = sql & vbCrLf & " )))"
        ' Grouping on these five columns makes each opening line a single row per project,
        ' account, budget item, currency and idsede.
        sql = sql & vbCrLf & " GROUP BY "
        sql = sql & vbCrLf & " Conti.idprogetto,"
        sql = sql & vbCrLf & " Conti.NomeConto,"
        sql = sql & vbCrLf & " Conti.ContoReport ,"
        sql = sql & vbCrLf & " valute.descrizione,"
        sql = sql & NomeContabilità & ".idsede"
        ' Budget item is ordered before currency, matching the two group breaks in the loop below.
        ' Ordering idprogetto descending keeps each project's rows together when S_Unione brings
        ' in several projects.
        sql = sql & vbCrLf & " ORDER BY"
        sql = sql & vbCrLf & " conti.idprogetto desc, Conti.ContoReport,"
        sql = sql & vbCrLf & " valute.descrizione,"
        sql = sql & NomeContabilità & ".DataReport,"
        sql = sql & NomeContabilità & ".NumeroTransazione,"
        sql = sql & NomeContabilità & ".idsede,"
        sql = sql & NomeContabilità & ".Ref_Nr,"
        sql = sql & NomeContabilità & ".Description"

        ' Stringa now carries the movement sheet's name, and FocusSheet must make that sheet
        ' active. The whole-sheet font reset that follows repeats the one applied to the first
        ' sheet.
        MyXl.Application.Visible = True
        Stringa = NomeTabella
        FocusSheet(Stringa)
        MyXl.Application.Cells.Select()
        xlSheet.Range("A1").Activate()

        With MyXl.Application.Selection.Font
            .NAME = "Times New Roman"
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = Excel.XlUnderlineStyle.xlUnderlineStyleNone
        End With

        With MyXl.Application.Selection.Font
            .NAME = "Times New Roman"
            .Size = 8
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = Excel.XlUnderlineStyle.xlUnderlineStyleNone
        End With

        wDbl = 0
        r = 0
        ' The header matches the first sheet's, except that row 1 shows projectlocation. Row 5,
        ' column 8, adds the reporting period from DateArray entry 17 to entry N_Interim - 1.
        sql1 = "Select * from progetti where id = " & Id_Progetto
        rrcd0.Open(sql1, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        rrcd0.MoveFirst()
        wStringa = rrcd0.Fields("number").Value
        If Not IsNt(rrcd0.Fields("projectlocation").Value) Then
            MyXl.Application.Cells(1, 2).Value = "Project Location :"

            MyXl.Application.Cells(1, 3).Value = rrcd0.Fields("projectlocation").Value
        End If
        If Not IsNt(rrcd0.Fields("kindofproject").Value) Then
            MyXl.Application.Cells(2, 2).Value = "Kind of Project"

            MyXl.Application.Cells(2, 3).Value = rrcd0.Fields("kindofproject").Value
        End If
        If Not IsNt(rrcd0.Fields("number").Value) Then
            MyXl.Application.Cells(4, 2).Value = "Project Number:"

            MyXl.Application.Cells(4, 3).Value = rrcd0.Fields("number").Value
        End If


        MyXl.Application.Cells(5, 2).Value = "Project Duration: From" & DateArray(17) & " to " & DateArray(18)

        If DateArray(18) <> DateArray(19) Then
            MyXl.Application.Cells(5, 6).Value = "Extention to  " & DateArray(19)
        End If

        MyXl.Application.Cells(5, 8).Value = "Reporting period: From " & DateArray(17) & " to " & DateArray(N_Interim - 1)


        If Not IsNt(N_revisione) Then
            MyXl.Application.Cells(6, 2).Value = "Revision of Budget Nr. " & N_revisione

        End If
        rrcd0.Close()


        RRs = New ADODB.Recordset
        On Error GoTo Errore_budget
        With RRs
            .ActiveConnection = cn
            .CursorType = ADODB.CursorTypeEnum.adOpenKeyset ' Open the recordset.
            .LockType = ADODB.LockTypeEnum.adLockPessimistic
            .CursorLocation = ADODB.CursorLocationEnum.adUseClientBatch

            ' Errors raised while opening this query, and in everything after it, go to
            ' Errore_Movimenti, which labels the same handler as Errore_budget.
            On Error GoTo Errore_Movimenti
            .Open(sql)
        End With
        j = 0

        ' intestazioni di colonna
        r = 1
        ' The column titles repeat the first sheet's layout, now taken from this query's field
        ' names: Conto, Budget Item, Data Mov, Data Report, N Trans, Description, Ref_Nr,
        ' Currency, Amount and Converted.
        Do While r <= 4    'le prime quattro colonne
            j += 1

            MyXl.Application.Cells(7, j).Font.Bold = True
            MyXl.Application.Cells(7, j).Value = RRs.Fields(r).Name
            r += 1
        Loop
        r = 5
        Do While r <= 5    'la  sesta colonna
            j += 1

            MyXl.Application.Cells(7, j).Font.Bold = True
            MyXl.Application.Cells(7, j).Value = RRs.Fields(r).Name
            r += 1
        Loop
        r = 6
        Do While r <= 10
            j += 1

            MyXl.Application.Cells(7, j).Font.Bold = True
            MyXl.Application.Cells(7, j).Value = RRs.Fields(r).Name
            r += 1
        Loop
        r = 11
        j += 1

        MyXl.Application.Cells(7, j).Font.Bold = True
        MyXl.Application.Cells(7, j).Value = "Progr. in " & CaricaValoriControlli.CaricaValore("valute", "descrizione", "id", Id_Valuta)
        j += 1

        MyXl.Application.Cells(7, j).Font.Bold = True
        MyXl.Application.Cells(7, j).Value = "Exchange Rate"

        j += 1

        MyXl.Application.Cells(7, j).Font.Bold = True
        MyXl.Application.Cells(7, j).Value = "Date"

        MyXl.Application.Cells(7, 11).Font.Bold = True
        MyXl.Application.Cells(7, 11).Value = CaricaValoriControlli.CaricaValore("valute", "descrizione", "id", Id_Valuta)

        MyXl.Application.Cells(5, 7).Font.Bold = True
        MyXl.Application.Cells(5, 7).Value = "Currency : " & CaricaValoriControlli.CaricaValore("valute", "descrizione", "id", Id_Valuta)
        j = 0

        ' Every slot of ArrayBudget, 0 to 500, is zeroed and x restarts at 0, so only totals
        ' written on this sheet are collected from here on.
        riga = 8
        x = 0
        K = 0
        Do While K <= 500
            ArrayBudget(K) = 0
            K += 1
        Loop

        Do Until RRs.EOF
            ' scrive la riga di intestazione
            ' prima cerca eventuali dati di testata
            With RRs
                riga = riga + 1
                ' This is the same budget-item break as on the first sheet. It also records the
                ' new currency, so when budget item and currency change on the same record, the
                ' currency break below does not fire a second time.
                If Not IsNt(conto) And conto <> RRs.Fields(2).Value Then  ' ha cambiato conto ' è solo per il break di pagina e intestazione voce di bilancio
                    wRowEff = riga - wRow

                    Stringa = "=SUM(R[-" & wRowEff & "]C:R[-1]C)" 'di colonna
                    riga += 1
                    ArrayBudget(x) = riga

                    If x < 500 Then x += 1
                    MyXl.Application.Cells(riga, 6).Value = "Total"
                    MyXl.Application.Cells(riga, 6).Font.Bold = True
                    MyXl.Application.Cells(riga, 9).Value = Stringa
                    MyXl.Application.Cells(riga, 9).Font.Bold = True

                    MyXl.Application.Cells(riga, 10).Value = Stringa
                    MyXl.Application.Cells(riga, 10).Font.Bold = True
                    wRow = riga

                    riga = riga + 2
                    ' solo col descrizione    le prime quattro colonne
                    r = 1
                    Do While r <= 11    'per intestazioni größe
                        MyXl.Application.Cells(riga, r).Select()
                        MyXl.Application.Cells(riga, r).Font.Bold = True

                        With MyXl.Application.Selection.Font
                            .NAME = "Times New Roman"
                            .Size = 12
                        End With
                        With MyXl.Application.Selection.Interior
                            .ColorIndex = 33
                        End With
                        r += 1
                    Loop
                    MyXl.Application.Cells(riga, 1).Select()
                    ' Each budget-item group on this sheet also starts on a new printed page.
                    MyXl.Application.ActiveWindow.SelectedSheets.HPageBreaks.Add(MyXl.Application.ActiveCell)
                    conto = RRs.Fields(2).Value

                    currency = RRs.Fields("Currency").Value

                    MyXl.Application.Cells(riga, 1).Value = RRs.Fields(1).Value
                    MyXl.Application.Cells(riga, 1).Font.Bold = True
                    MyXl.Application.Cells(riga, 5).Value = "Budget Item"
                    MyXl.Application.Cells(riga, 5).Font.Bold = True
                    MyXl.Application.Cells(riga, 6).Value = RRs.Fields(1).Value & " " & RRs.Fields(0).Value
                    MyXl.Application.Cells(riga, 6).Font.Bold = True

                    riga = riga + 1
                End If
                ' On the first record only, the heading goes on row 9 with wRow at 8, and the
                ' starting currency is remembered for the currency break.
                If IsNt(conto) Then

                    wRow = 8
                    riga = 9
                    r = 1
                    Do While r <= 11    'per intestazioni größe
                        MyXl.Application.Cells(riga, r).Select()
                        MyXl.Application.Cells(riga, r).Font.Bold = True

                        With MyXl.Application.Selection.Font
                            .NAME = "Times New Roman"
                            .Size = 12
                        End With
                        With MyXl.Application.Selection.Interior
                            .ColorIndex = 33
                        End With
                        r += 1
                    Loop


                    conto = RRs.Fields(2).Value

                    currency = RRs.Fields("Currency").Value

                    MyXl.Application.Cells(riga, 1).Value = RRs.Fields(1).Value
                    MyXl.Application.Cells(riga, 1).Font.Bold = True
                    MyXl.Application.Cells(riga, 5).Value = "Budget Item"
                    MyXl.Application.Cells(riga, 5).Font.Bold = True
                    MyXl.Application.Cells(riga, 6).Value = RRs.Fields(1).Value & " " & RRs.Fields(0).Value
                    MyXl.Application.Cells(riga, 6).Font.Bold = True


                    riga = riga + 1
                End If
                ' A change of currency inside the same budget item also closes the group, with its
                ' own totals, page break and repeated heading. As a result, column 9 never sums
                ' amounts shown in different currencies.
                If Not IsNt(currency) And currency <> RRs.Fields("Currency").Value Then
                    wRowEff = riga - wRow

                    Stringa = "=SUM(R[-" & wRowEff & "]C:R[-1]C)" 'di colonna
                    riga += 1
                    ArrayBudget(x) = riga

                    If x < 500 Then x += 1
                    MyXl.Application.Cells(riga, 6).Value = "Total"
                    MyXl.Application.Cells(riga, 6).Font.Bold = True
                    MyXl.Application.Cells(riga, 9).Value = Stringa
                    MyXl.Application.Cells(riga, 9).Font.Bold = True

                    MyXl.Application.Cells(riga, 10).Value = Stringa
                    MyXl.Application.Cells(riga, 10).Font.Bold = True
                    wRow = riga
                    riga = riga + 2
                    r = 1
                    Do While r <= 11    'per intestazioni größe
                        MyXl.Application.Cells(riga, r).Select()
                        MyXl.Application.Cells(riga, r).Font.Bold = True

                        With MyXl.Application.Selection.Font
                            .NAME = "Times New Roman"
                            .Size = 12
                        End With
                        With MyXl.Application.Selection.Interior
                            .ColorIndex = 33
                        End With
                        r += 1
                    Loop
                    MyXl.Application.Cells(riga, 1).Select()
                    MyXl.Application.ActiveWindow.SelectedSheets.HPageBreaks.Add(MyXl.Application.ActiveCell)
                    conto = RRs.Fields(2).Value

                    currency = RRs.Fields("Currency").Value

                    MyXl.Application.Cells(riga, 1).Value = RRs.Fields(1).Value
                    MyXl.Application.Cells(riga, 1).Font.Bold = True
                    MyXl.Application.Cells(riga, 5).Value = "Budget Item"
                    MyXl.Application.Cells(riga, 5).Font.Bold = True
                    MyXl.Application.Cells(riga, 6).Value = RRs.Fields(1).Value & " " & RRs.Fields(0).Value
                    MyXl.Application.Cells(riga, 6).Font.Bold = True

                    riga = riga + 1
                End If


                ' Column 1 of the detail row is selected before its cells are filled.
                MyXl.Application.Cells(riga, 1).Select()
                MyXl.Application.Cells(riga, 1).Select()

                j = 0

                r = 1
                Do While r <= 5    'le prime quattro colonne
                    j += 1
                    ' scrive la riga di dettaglio

                    MyXl.Application.Cells(riga, j).Value = RRs.Fields(r).Value
                    If r = 5 Then
                        MyXl.Application.Cells(riga, j).Value = RRs.Fields(r).Value & " " & CaricaValoriControlli.CaricaValore("elencosedi", "città", "Idsede", RRs.Fields("idsede").Value)
                        K += 1
                    End If
                    r += 1
                Loop

                r = 6
                Do While r <= 10    'le prime cinque colonne
                    j += 1

                    MyXl.Application.Cells(riga, j).Value = RRs.Fields(r).Value
                    r += 1
                Loop
                j += 1

                MyXl.Application.Cells(riga, j).Font.Bold = True
                MyXl.Application.Cells(riga, j).Interior.ColorIndex = 34
                ' Column 11 again accumulates column 10, here the Converted amount, and restarts
                ' below each heading because the heading rows leave column 11 blank.
                Stringa = "=R[-1]C+RC[-1]"

                MyXl.Application.Cells(riga, j).Value = Stringa
                MyXl.Application.Cells(riga, j).Font.Bold = True
                MyXl.Application.Cells(riga, j).Interior.ColorIndex = 34

                j += 1

                MyXl.Application.Cells(riga, j).Value = RRs.Fields("TassoCambio").Value
                MyXl.Application.Cells(riga, j).Font.Bold = True
                j += 1

                MyXl.Application.Cells(riga, j).Select()
                MyXl.Application.Selection.NumberFormat = "dd/mm/yyyy"
                ' Column 13 shows DataFattura here, where the first sheet used the Data doc field.
                ' The opening lines carry a blank in this field.
                MyXl.Application.Cells(riga, j).Value = RRs.Fields("DataFattura").Value
                If S_Unione = True Then

                    'lettura idprogetto
                    j += 1
                    wId_progetto = CaricaValoriControlli.CaricaValore("Partitadoppia", "IdProgetto", " idsede=" & RRs.Fields("idsede").Value & " and numerotransazione ", RRs.Fields(5).Value)
                    MyXl.Application.Cells(riga, j).Value = CaricaValoriControlli.CaricaValore("progetti", "titolobreve", "ID", wId_progetto)
                End If
            End With
            wNumeroFattura = Nothing
            RRs.MoveNext()

        Loop

        ' Closes the last budget-item or currency group. riga, wRow and x are left as they are,
        ' because the contact block continues on the same sheet below this total.
        wRowEff = riga - wRow
        Stringa = "=SUM(R[-" & wRowEff & "]C:R[-1]C)" 'di colonna

        riga = riga + 1
        ArrayBudget(x) = riga

        If x < 500 Then x += 1
        MyXl.Application.Cells(riga, 6).Value = "Total"
        MyXl.Application.Cells(riga, 6).Font.Bold = True
        MyXl.Application.Cells(riga, 9).Value = Stringa
        MyXl.Application.Cells(riga, 9).Font.Bold = True
        MyXl.Application.Cells(riga, 10).Value = Stringa
        MyXl.Application.Cells(riga, 10).Font.Bold = True
        RRs.Close()


        ' The third query keeps only movements with a contact and puts the company name from
        ' contatti in position 1, so the rows are grouped by company. The left join keeps a
        ' movement even when no contatti row matches.
        TblInput = "Select "
        TblInput = TblInput & " Conti.idprogetto,"
        TblInput = TblInput & " Contatti.Nomesocietà As Conto,"
        TblInput = TblInput & " Conti.ContoReport As [Budget Item],"
        TblInput = TblInput & " " & NomeContabilità & ".DataTransazione as [Data Mov],"
        TblInput = TblInput & " " & NomeContabilità & ".DataReport as [Data Report],"
        TblInput = TblInput & " " & NomeContabilità & ".NumeroTransazione As [N Trans],"
        TblInput = TblInput & " " & NomeContabilità & ".Description,"

        TblInput = TblInput & " " & NomeContabilità & ".Ref_Nr,"
        TblInput = TblInput & " valute.descrizione as Currency,"
        TblInput = TblInput & " " & NomeContabilità & ".ImportoDepositi- " & NomeContabilità & ".ImportoPrelievi AS Amount,"
        TblInput = TblInput & " " & NomeContabilità & ".DareRendiconto- " & NomeContabilità & ".AvereRendiconto AS [Converted],"

        TblInput = TblInput & " " & NomeContabilità & ".SezIva,"
        TblInput = TblInput & " " & NomeContabilità & ".TipoIva, "
        TblInput = TblInput & " " & NomeContabilità & ".NumeroFattura,"
        TblInput = TblInput & " " & NomeContabilità & ".NumerofatturaAcquisto, "
        TblInput = TblInput & " " & NomeContabilità & ".DataFattura,"
        TblInput = TblInput & " " & NomeContabilità & ".idsede, "
        TblInput = TblInput & NomeContabilità & ".TassoCambio"

        TblInput = TblInput & " FROM "
        TblInput = TblInput & " " & NomeContabilità & ""
        TblInput = TblInput & " INNER JOIN Conti "
        TblInput = TblInput & " ON Conti.IdConto= " & NomeContabilità & ".IDConto"
        TblInput = TblInput & " left join contatti on contatti.idcontatto =  " & NomeContabilità & ".idcontatto"

        TblInput = TblInput & " INNER JOIN valute "
        TblInput = TblInput & " ON valute.Id= " & NomeContabilità & ".IDValuta"
        ' "(1=1)" lets every optional condition below start with And, whether or not the date
        ' window is added.
        TblInput = TblInput & " WHERE (1=1)"
        If Not IsNt(DataInizio) And Not IsNt(DataFine) Then
            TblInput = TblInput & " And ("
            TblInput = TblInput & " ("
            TblInput = TblInput & " " & NomeContabilità & ".datatransazione between "
            DataComodo = DataInizio
            TblInput = TblInput & StringaData(DataComodo)
            DataComodo = DataFine
            TblInput = TblInput & " and"
            TblInput = TblInput & StringaData(DataComodo)
            TblInput = TblInput & " )"
            TblInput = TblInput & " Or "
            TblInput = TblInput & " ("
            TblInput = TblInput & " " & NomeContabilità & ".DataReport between "
            DataComodo = DataInizio
            TblInput = TblInput & StringaData(DataComodo)
            DataComodo = DataFine
            TblInput = TblInput & " and"
            TblInput = TblInput & StringaData(DataComodo)
            TblInput = TblInput & " )"
            TblInput = TblInput & " )"
        End If

        TblInput = TblInput & " And"
        TblInput = TblInput & " ("
        TblInput = TblInput & " (IdProgetto = " & Id_Progetto
        If S_Unione = True Then
            TblInput = TblInput & Stringa_Unione
        End If
        TblInput = TblInput & ")"
        TblInput = TblInput & " )"
        TblInput = TblInput & " And"
        TblInput = TblInput & "  ("
        TblInput = TblInput & " " & NomeContabilità & ".Idcontatto>0"
        TblInput = TblInput & " )"
        TblInput = TblInput & " and (NOT EXISTS"
        TblInput = TblInput & " (SELECT  * FROM   " & NomeContabilità & " AS B "
        TblInput = TblInput & "  WHERE"
        TblInput = TblInput & " B.NumeroTransazione =  " & NomeContabilità & ".NumeroTransazione"
        TblInput = TblInput & " and B.idsede =  " & NomeContabilità & ".idsede"
        TblInput = TblInput & " and ("
        TblInput = TblInput & " b.IdGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoApertura()
        TblInput = TblInput & " or"
        TblInput = TblInput & " b.IdGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoChiusuraE()
        TblInput = TblInput & " or"
        TblInput = TblInput & " b.IdGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoChiusuraP()
        TblInput = TblInput & " )))"
        ' The opening lines here are grouped per company, budget item, currency and idsede. Unlike
        ' the opening branch of the second query, there is no IdMacro restriction, so every
        ' account with contact movements before the window contributes.
        TblInput = TblInput & " UNION Select "
        TblInput = TblInput & " Conti.idprogetto,"
        TblInput = TblInput & " Contatti.Nomesocietà As Conto,"
        TblInput = TblInput & " Conti.ContoReport As [Budget Item],"

        TblInput = TblInput & " " & StringaData(DataInizio) & " as [Data Mov],"
        TblInput = TblInput & " " & StringaData(DataInizio) & " as [Data Report],"
        TblInput = TblInput & " 0 as [N Trans],"
        TblInput = TblInput & "  'From previous period' as Desription,"
        TblInput = TblInput & "' ' as Ref_Nr,"
        TblInput = TblInput & " valute.descrizione as Currency,"
        TblInput = TblInput & " Sum(" & NomeContabilità & ".ImportoDepositi- " & NomeContabilità & ".ImportoPrelievi) AS Amount,"
        TblInput = TblInput & " Sum(" & NomeContabilità & ".DareRendiconto- " & NomeContabilità & ".AvereRendiconto) AS [Converted],"

        TblInput = TblInput & "0 as seziva,"
        TblInput = TblInput & "' ' as TipoIva, "
        TblInput = TblInput & "' ' as NumeroFattura,"
        TblInput = TblInput & "' ' as NumerofatturaAcquisto, "
        TblInput = TblInput & "' ' as DataFattura,"
        ' The trailing 0 has no alias. In a UNION it takes the TassoCambio name from the first
        ' branch, and the loop reads that column by name.
        TblInput = TblInput & NomeContabilità & ".idsede, 0"

        TblInput = TblInput & " FROM "
        TblInput = TblInput & " " & NomeContabilità & ""
        TblInput = TblInput & " INNER JOIN Conti "
        TblInput = TblInput & " ON Conti.IdConto= " & NomeContabilità & ".IDConto"
        TblInput = TblInput & " left join contatti on contatti.idcontatto =  " & NomeContabilità & ".idcontatto"
        TblInput = TblInput & " INNER JOIN valute "
        TblInput = TblInput & " ON valute.Id= " & NomeContabilità & ".IDValuta"
        TblInput = TblInput & " WHERE (1=1) "
        If Not IsNt(DataInizio) And Not IsNt(DataFine) Then
            TblInput = TblInput & " And ("
            TblInput = TblInput & " ("
            TblInput = TblInput & " " & NomeContabilità & ".datatransazione < " & StringaData(DataInizio)
            TblInput = TblInput & " )"
            TblInput = TblInput & " Or "
            TblInput = TblInput & " ("
            TblInput = TblInput & " " & NomeContabilità & ".DataReport < " & StringaData(DataInizio)
            TblInput = TblInput & " )"
            TblInput = TblInput & " )"
            TblInput = TblInput & " And Not ("
            TblInput = TblInput & " ISNULL(" & NomeContabilità & ".datatransazione, " & NomeContabilità & ".DataReport) between " & StringaData(DataInizio) & " and " & StringaData(DataFine)
            TblInput = TblInput & " Or ISNULL(" & NomeContabilità & ".DataReport, " & NomeContabilità & ".datatransazione) between " & StringaData(DataInizio) & " and " & StringaData(DataFine)
            TblInput = TblInput & " )"
        End If
        TblInput = TblInput & " And"
        TblInput = TblInput & " ("
        TblInput = TblInput & " (IdProgetto = " & Id_Progetto
        If S_Unione = True Then
            TblInput = TblInput & Stringa_Unione
        End If
        TblInput = TblInput & ")"
        TblInput = TblInput & " )"
        TblInput = TblInput & " And"
        TblInput = TblInput & "  ("
        TblInput = TblInput & " " & NomeContabilità & ".Idcontatto>0"
        TblInput = TblInput & " )"
        TblInput = TblInput & " and (NOT EXISTS"
        TblInput = TblInput & " (SELECT  * FROM   " & NomeContabilità & " AS B "
        TblInput = TblInput & "  WHERE"
        TblInput = TblInput & " B.NumeroTransazione =  " & NomeContabilità & ".NumeroTransazione"
        TblInput = TblInput & " and B.idsede =  " & NomeContabilità & ".idsede"
        TblInput = TblInput & " and ("
        TblInput = TblInput & " b.IdGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoApertura()
        TblInput = TblInput & " or"
        TblInput = TblInput & " b.IdGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoChiusuraP()
        TblInput = TblInput & " or"
        TblInput = TblInput & " b.IdGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoChiusuraE()
        TblInput = TblInput & " )))"
        TblInput = TblInput & " GROUP BY "
        TblInput = TblInput & " Conti.idprogetto,"
        TblInput = TblInput & " Contatti.Nomesocietà,"
        TblInput = TblInput & " Conti.ContoReport ,"
        TblInput = TblInput & " valute.descrizione,"
        TblInput = TblInput & NomeContabilità & ".idsede"
        TblInput = TblInput & " ORDER BY"

        ' Supplier rows are ordered by project descending, then company name, then budget item,
        ' which is the order the company break depends on. Currency comes last.
        TblInput = TblInput & " conti.idprogetto desc, contatti.nomesocietà,Conti.ContoReport,"
        TblInput = TblInput & " " & NomeContabilità & ".DataReport,"
        TblInput = TblInput & " " & NomeContabilità & ".NumeroTransazione,"
        TblInput = TblInput & " " & NomeContabilità & ".idsede,"

        TblInput = TblInput & " " & NomeContabilità & ".Description,"

        TblInput = TblInput & " valute.descrizione"

        ' conto is cleared so the first company starts a new heading, but wRow and riga keep the
        ' values left by the movement block.
        conto = ""
        ' The Recordset closed earlier is reopened here, with the connection, cursor type and lock
        ' type passed directly.
        RRs.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Do Until RRs.EOF
            ' scrive la riga di intestazione
            ' prima cerca eventuali dati di testata
            With RRs
                riga = riga + 1
                ' Breaks on field 1, the company name, rather than on the budget item, so one
                ' total is written per company. The ORDER BY above has to keep each company's rows
                ' together for this to work.
                If Not IsNt(conto) And conto <> RRs.Fields(1).Value Then  ' ha cambiato conto
                    wRowEff = riga - wRow

                    Stringa = "=SUM(R[-" & wRowEff & "]C:R[-1]C)" 'di colonna
                    riga += 1
                    ArrayBudget(x) = riga

                    If x < 500 Then x += 1
                    MyXl.Application.Cells(riga, 6).Value = "Total"
                    MyXl.Application.Cells(riga, 6).Font.Bold = True
                    MyXl.Application.Cells(riga, 9).Value = Stringa
                    MyXl.Application.Cells(riga, 9).Font.Bold = True

                    MyXl.Application.Cells(riga, 10).Value = Stringa
                    MyXl.Application.Cells(riga, 10).Font.Bold = True
                    wRow = riga

                    riga = riga + 2
                    ' solo col descrizione    le prime quattro colonne
                    r = 1
                    Do While r <= 11    'per intestazioni größe
                        MyXl.Application.Cells(riga, r).Select()
                        MyXl.Application.Cells(riga, r).Font.Bold = True

                        With MyXl.Application.Selection.Font
                            .NAME = "Times New Roman"
                            .Size = 12
                        End With
                        With MyXl.Application.Selection.Interior
                            .ColorIndex = 33
                        End With
                        r += 1
                    Loop
                    MyXl.Application.Cells(riga, 1).Select()
                    ' Every company after the first starts on a new printed page.
                    MyXl.Application.ActiveWindow.SelectedSheets.HPageBreaks.Add(MyXl.Application.ActiveCell)


                    conto = RRs.Fields(1).Value
                    MyXl.Application.Cells(riga, 1).Value = RRs.Fields(1).Value
                    MyXl.Application.Cells(riga, 1).Font.Bold = True
                    MyXl.Application.Cells(riga, 5).Value = "Budget Item"
                    MyXl.Application.Cells(riga, 5).Font.Bold = True
                    MyXl.Application.Cells(riga, 6).Value = RRs.Fields(1).Value & " " & RRs.Fields(0).Value
                    MyXl.Application.Cells(riga, 6).Font.Bold = True
                    riga = riga + 1
                End If
                ' On the first company record, the heading goes on the row after the one riga was
                ' advanced to, and wRow is set to that heading row itself. For example, a previous
                ' total on row 60 leaves riga at 60; the top of the loop makes it 61, and the
                ' heading lands on row 62 with wRow at 62.
                If IsNt(conto) Then
                    wRow = riga + 1
                    riga = riga + 1
                    r = 1
                    Do While r <= 11    'per intestazioni größe
                        MyXl.Application.Cells(riga, r).Select()
                        MyXl.Application.Cells(riga, r).Font.Bold = True

                        With MyXl.Application.Selection.Font
                            .NAME = "Times New Roman"
                            .Size = 12
                        End With
                        With MyXl.Application.Selection.Interior
                            .ColorIndex = 33
                        End With
                        r += 1
                    Loop

                    conto = RRs.Fields(1).Value

                    MyXl.Application.Cells(riga, 1).Value = RRs.Fields(1).Value
                    MyXl.Application.Cells(riga, 1).Font.Bold = True
                    MyXl.Application.Cells(riga, 5).Value = "Budget Item"
                    MyXl.Application.Cells(riga, 5).Font.Bold = True
                    MyXl.Application.Cells(riga, 6).Value = RRs.Fields(1).Value & " " & RRs.Fields(0).Value
                    MyXl.Application.Cells(riga, 6).Font.Bold = True
                    riga = riga + 1
                End If


                MyXl.Application.Cells(riga, 1).Select()


                j = 0

                r = 1
                Do While r <= 5    'le prime quattro colonne
                    j += 1
                    ' scrive la riga di dettaglio

                    MyXl.Application.Cells(riga, j).Value = RRs.Fields(r).Value
                    If r = 5 Then
                        MyXl.Application.Cells(riga, j).Value = RRs.Fields(r).Value & " " & CaricaValoriControlli.CaricaValore("elencosedi", "città", "Idsede", RRs.Fields("idsede").Value)
                        K += 1
                    End If
                    r += 1
                Loop

                r = 6
                Do While r <= 10    'le prime cinque colonne
                    j += 1

                    MyXl.Application.Cells(riga, j).Value = RRs.Fields(r).Value
                    r += 1
                Loop
                j += 1

                MyXl.Application.Cells(riga, j).Font.Bold = True
                MyXl.Application.Cells(riga, j).Interior.ColorIndex = 34
                ' Column 11 accumulates column 10 within each company group and restarts below
                ' each company heading.
                Stringa = "=R[-1]C+RC[-1]"

                MyXl.Application.Cells(riga, j).Value = Stringa
                MyXl.Application.Cells(riga, j).Font.Bold = True
                MyXl.Application.Cells(riga, j).Interior.ColorIndex = 34

                j += 1

                MyXl.Application.Cells(riga, j).Value = RRs.Fields("TassoCambio").Value
                MyXl.Application.Cells(riga, j).Font.Bold = True

                j += 1

                MyXl.Application.Cells(riga, j).Select()
                MyXl.Application.Selection.NumberFormat = "dd/mm/yyyy"
                MyXl.Application.Cells(riga, j).Value = RRs.Fields("DataFattura").Value
                If S_Unione = True Then

                    'lettura idprogetto
                    j += 1
                    wId_progetto = CaricaValoriControlli.CaricaValore("Partitadoppia", "IdProgetto", " idsede=" & RRs.Fields("idsede").Value & " and numerotransazione ", RRs.Fields(5).Value)
                    MyXl.Application.Cells(riga, j).Value = CaricaValoriControlli.CaricaValore("progetti", "titolobreve", "ID", wId_progetto)
                End If
            End With
            wNumeroFattura = Nothing
            RRs.MoveNext()

        Loop

        ' Closes the last company group the same way as on the other passes, directly under its
        ' last detail row.
        wRowEff = riga - wRow
        Stringa = "=SUM(R[-" & wRowEff & "]C:R[-1]C)" 'di colonna
        riga = riga + 1
        ArrayBudget(x) = riga


        If x < 500 Then x += 1
        MyXl.Application.Cells(riga, 6).Value = "Total"
        MyXl.Application.Cells(riga, 6).Font.Bold = True
        MyXl.Application.Cells(riga, 9).Value = Stringa
        MyXl.Application.Cells(riga, 9).Font.Bold = True

        MyXl.Application.Cells(riga, 10).Value = Stringa
        MyXl.Application.Cells(riga, 10).Font.Bold = True

        riga = riga + 2

        wRowEff = 2

        ' This grand total uses relative R1C1 references instead of column letters. For a grand
        ' total on row 120 and a recorded total on row 25, wRowEff is 95 and the term is
        ' (R[-95]C). ArrayBudget and x were not cleared after the movement block, so the sum
        ' covers the budget-item, currency and company totals of the whole sheet.
        Stringa = "="
        K = 0
        Do While K <= 0
            If IsNt(ArrayBudget(K)) Then Exit Do
            wRowEff = riga - ArrayBudget(K)
            Stringa = Stringa & "(R[-" & wRowEff & "]C)"
            K += 1
        Loop

        For K = 1 To x
            If Not IsNt(ArrayBudget(K)) Then
                wRowEff = riga - ArrayBudget(K)
                Stringa = Stringa & "+" & "(R[-" & wRowEff & "]C)"


            End If
        Next K
        MyXl.Application.Cells(riga, 6).Value = "Total"
        MyXl.Application.Cells(riga, 6).Font.Bold = True

        MyXl.Application.Cells(riga, 9).Value = Stringa
        MyXl.Application.Cells(riga, 9).Font.Bold = True


        ' Being relative, the same text works unchanged in column 10, where each cell sums the
        ' totals in its own column.
        MyXl.Application.Cells(riga, 10).Value = Stringa
        MyXl.Application.Cells(riga, 10).Font.Bold = True


        i = 1
        Do While i <= 11
            MyXl.Application.Cells(riga, i).Interior.ColorIndex = 41
            MyXl.Application.Cells(riga, i).Font.ColorIndex = 2
            MyXl.Application.Cells(riga, i).Font.Size = 14

            i += 1
        Loop


        RRs.Close()

        ' Keeps the normal path from falling into the error handler.
        Exit Sub
' Both labels share one handler: the error text is shown in a message box, and Resume Next carries
' on with the statement after the one that failed.
Errore_budget:
Errore_Movimenti:
        MsgBox(Err.Description)
        Resume Next

    End Sub

End Module
