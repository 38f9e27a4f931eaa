' Builds an Excel report of ledger rows for the current project. It first fills the sheet named by
' Stringa from the query the caller left in TblInput. If the user agrees, it then fills the
' DettaglioMovimentiPatr sheet from two queries it builds itself, one for rows with no contact and
' one for rows with a contact. Each section writes the project header in rows 1 to 6 and column
' titles in row 7, then records under coloured group headers, each group closed by a SUM subtotal.
' The row of every subtotal is kept in the array a, so a final row can add them all with relative
' R1C1 references.
Partial Module Per_excel_mastri

    ''' <summary>
    ''' Stringa first names the sheet to fill, then is reused as the formula buffer. Being ByRef,
    ''' the caller's variable ends up holding the last formula written. DateArray is read only at
    ''' entries 17, 18, 19 and N_Interim - 1. DataInizio and DataFine are used only by the queries
    ''' of the second part, where their year, month and day are spliced into the SQL text.
    ''' </summary>
    Public Sub Crea_Excel_SelezioneOrigine(ByRef Stringa As String, ByRef N_revisione As Integer, ByRef N_Interim As Integer, ByRef DateArray() As Date, Optional ByRef DataInizio As Date = Nothing, Optional ByRef DataFine As Date = Nothing)
        NumeroLivelli = 0
        ' a stores the sheet row of each subtotal, in the order they are written. Its slots run
        ' from 0 to 500 because VB array bounds are inclusive. C is the next slot to fill; it
        ' stops growing at 500, so any later subtotals keep overwriting slot 500.
        Dim a(500) As Integer
        Dim B As Integer
        Dim d As Double
        Dim Z As Integer
        Dim I1 As Short
        Dim J As Short = 0
        Dim L, k As Short
        Dim Contoreport, L1, descconto, Valuta_corrente As String
        Dim Q As Short = 0
        Z = 0
        L = 0
        k = 0
        I1 = 0
        Z = 0
        Dim nomeconsulente As String
        Dim t As Decimal
        Dim k1 As Integer
        Dim v As Integer = 0
        d = 0
        k1 = 0
        B = 0
        Dim C As Integer
        Dim rrcd As New ADODB.Recordset
        ' MyXl.Application.Cells addresses whatever sheet is active, so every write below lands on
        ' the sheet FocusSheet activates from the name in Stringa.
        MyXl.Application.Visible = True
        FocusSheet(Stringa)
        ' Selecting every cell lets the two font blocks below restyle the whole sheet as Times New
        ' Roman size 8. Group headers later raise their own cells to size 12 and the grand total
        ' to 14.
        MyXl.Application.Cells.Select()
        xlSheet.Range("A1").Activate()
        Dim Y As Short
        With MyXl.Application.Selection.Font
            .NAME = "Times New Roman"
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = Microsoft.Office.Interop.Excel.XlUnderlineStyle.xlUnderlineStyleNone
        End With
        With MyXl.Application.Selection.Font
            .NAME = "Times New Roman"
            .Size = 8
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = Microsoft.Office.Interop.Excel.XlUnderlineStyle.xlUnderlineStyleNone
        End With
        d = 0
        Q = 0
        rrcd = New ADODB.Recordset
        ' From here on, any runtime error jumps to MyErr, whose Resume Next carries on with the
        ' statement after the failing one. A bad field, lookup or query therefore leaves cells
        ' empty instead of stopping the report. Errors raised above this line, in FocusSheet or
        ' the formatting, still reach the caller.
        On Error GoTo MyErr
        ' TblInput must already hold the caller's query. Its fields are read by position (0, 1, 2,
        ' 5 to 10 and 15) and by the names Amount, idsede, SezIva, tipoiva, NumeroFattura,
        ' NumerofatturaAcquisto and idorigine. Rows must come sorted by field 2, since the
        ' grouping below only notices changes between neighbouring rows.
        With rrcd
            .ActiveConnection = cn
            .CursorType = ADODB.CursorTypeEnum.adOpenKeyset
            .LockType = ADODB.LockTypeEnum.adLockPessimistic
            .CursorLocation = ADODB.CursorLocationEnum.adUseClient
            .Open(TblInput)
        End With
        Contoreport = ""
        L1 = ""
        descconto = ""
        Y = 0
        ' The project row for Id_Progetto supplies the header block. rrcd0 is closed again after
        ' use, which lets the second part reopen the same object for its own header.
        tblinput1 = "Select * from progetti where id = " & Id_Progetto
        rrcd0.Open(tblinput1, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        rrcd0.MoveFirst()

        nomeconsulente = rrcd0.Fields("number").Value
        ' Each label here is written only when IsNt is false for its field, so a missing value
        ' leaves both the label cell and the value cell empty.
        If IsNt(rrcd0.Fields("projectlocation").Value) = False Then
            MyXl.Application.Cells(1, 2).Value = "Project Location :"
            MyXl.Application.Cells(1, 3).Value = rrcd0.Fields("projectlocation").Value
        End If
        If IsNt(rrcd0.Fields("kindofproject").Value) = False Then
            MyXl.Application.Cells(2, 2).Value = "Kind of Project"
            MyXl.Application.Cells(2, 3).Value = rrcd0.Fields("kindofproject").Value
        End If
        If IsNt(rrcd0.Fields("number").Value) = False Then
            MyXl.Application.Cells(4, 2).Value = "Project Number:"
            MyXl.Application.Cells(4, 3).Value = rrcd0.Fields("number").Value
        End If
        ' The duration text pairs DateArray(17) with DateArray(18). DateArray(19) appears in cell
        ' (5,6) only when it differs from entry 18. If N_Interim - 1 falls outside the array, the
        ' error handler skips the reporting-period line and cell (5,8) stays empty.
        MyXl.Application.Cells(5, 2).Value = "Project Duration: From" & DateArray(17) & " to " & DateArray(18)
        If DateArray(18) <> DateArray(19) Then MyXl.Application.Cells(5, 6).Value = "Extention to  " & DateArray(19)
        MyXl.Application.Cells(5, 8).Value = "Reporting period: From " & DateArray(17) & " to " & DateArray(N_Interim - 1)
        If IsNt(N_revisione) = False Then MyXl.Application.Cells(6, 2).Value = "Revision of Budget Nr. " & N_revisione
        rrcd0.Close()
        B = 0

        ' Row 7 titles start at column 1 with the names of fields 1 to 4, then field 5, then
        ' fields 6 up to Count - 8. How many names appear therefore depends on the field count of
        ' TblInput. "Progr." is then written into the column B has reached, the same cell as the
        ' last name, and the fixed titles follow from the next column.
        For Q = 1 To 4
            B = B + 1
            MyXl.Application.Cells(7, B).Font.Bold = True
            MyXl.Application.Cells(7, B).Value = rrcd.Fields(Q).Name
        Next Q
        For Q = 5 To 5
            B = B + 1
            MyXl.Application.Cells(7, B).Font.Bold = True
            MyXl.Application.Cells(7, B).Value = rrcd.Fields(Q).Name
        Next Q
        For Q = 6 To rrcd.Fields.Count - 8
            B = B + 1
            MyXl.Application.Cells(7, B).Font.Bold = True
            MyXl.Application.Cells(7, B).Value = rrcd.Fields(Q).Name
        Next Q
        'Progr.
        MyXl.Application.Cells(7, B).Font.Bold = True
        MyXl.Application.Cells(7, B).Value = "Progr."
        Q = 9
        B = B + 1
        MyXl.Application.Cells(7, B).Font.Bold = True
        MyXl.Application.Cells(7, B).Value = rrcd.Fields(Q).Name
        B = B + 1
        'Progr. in valute
        MyXl.Application.Cells(7, B).Font.Bold = True

        ' The currency title comes from CaricaValore called with valute, descrizione, id and
        ' Id_Valuta. The same text is repeated in cell (5,7) after "Currency : ".
        MyXl.Application.Cells(7, B).Value = "Progr. in " & CaricaValore("valute", "descrizione", "id", Id_Valuta)

        B = B + 1
        'cambio
        MyXl.Application.Cells(7, B).Font.Bold = True
        MyXl.Application.Cells(7, B).Value = "Exchange Rate"
        B = B + 1
        MyXl.Application.Cells(7, B).Font.Bold = True
        MyXl.Application.Cells(7, B).Value = "Sez.Iva"
        B = B + 1
        MyXl.Application.Cells(7, B).Font.Bold = True
        MyXl.Application.Cells(7, B).Value = "Tipo"
        B = B + 1
        MyXl.Application.Cells(7, B).Font.Bold = True
        MyXl.Application.Cells(7, B).Value = "Prot."
        B = B + 1
        MyXl.Application.Cells(7, B).Font.Bold = True
        MyXl.Application.Cells(7, B).Value = "Nr. Fattura"
        B = B + 1
        MyXl.Application.Cells(7, B).Font.Bold = True
        MyXl.Application.Cells(7, B).Value = "Data Fatt."
        B = B + 1
        MyXl.Application.Cells(7, B).Font.Bold = True
        MyXl.Application.Cells(7, B).Value = "Origine"
        MyXl.Application.Cells(5, 7).Font.Bold = True
        MyXl.Application.Cells(5, 7).Value = "Currency : " & CaricaValore("valute", "descrizione", "id", Id_Valuta)
        ' Y starts at 8 and each pass moves it on before writing, so row 8 stays empty and the
        ' first record lands on row 9. C restarts at slot 0 of a.
        B = 0
        Y = 8
        C = 0
        ' Each pass advances Y before it writes anything. When a group closes, that advanced row
        ' is left blank, and it becomes the last row covered by the subtotal.
        Do While rrcd.State = ADODB.ObjectStateEnum.adStateOpen AndAlso rrcd.EOF = False
            With rrcd
                Y = Y + 1
                ' This is the break on field 2. When a new value follows an earlier one, the
                ' subtotal goes one row down and sums from v + 1 through the blank row just
                ' passed. Example: v = 8, header on row 9, data on rows 10 and 11. The next record
                ' finds Y = 12, so I1 = 4 and row 13 gets =SUM(R[-4]C:R[-1]C) covering rows 9 to
                ' 12. Then a(0) = 13 and v = 13, and the new header goes on row 15 with data from
                ' row 16.
                If Not IsNt(Contoreport) = True And Contoreport <> (rrcd.Fields(2).Value) Then
                    I1 = Y - v
                    Stringa = "=SUM(R[-" & I1 & "]C:R[-1]C)"
                    Y = Y + 1
                    a(C) = Y
                    If C < 500 Then
                        C = C + 1
                    End If
                    ' Subtotals are written only in column 9 (Amount) and column 11 (field 10);
                    ' the other cells of the row stay empty.
                    MyXl.Application.Cells(Y, 6).Value = "Total"
                    MyXl.Application.Cells(Y, 6).Font.Bold = True
                    MyXl.Application.Cells(Y, 9).Value = Stringa
                    MyXl.Application.Cells(Y, 9).Font.Bold = True
                    MyXl.Application.Cells(Y, 11).Value = Stringa
                    MyXl.Application.Cells(Y, 11).Font.Bold = True
                    v = Y
                    Y = Y + 2
                    ' The header row is bold, size 12 and fill colour 33 across columns 1 to 11.
                    ' Each cell is selected first because the font and interior are set through
                    ' Selection.
                    For Q = 1 To 11
                        MyXl.Application.Cells(Y, Q).Select()
                        MyXl.Application.Cells(Y, Q).Font.Bold = True
                        With MyXl.Application.Selection.Font
                            .NAME = "Times New Roman"
                            .Size = 12
                        End With
                        With MyXl.Application.Selection.Interior
                            .ColorIndex = 33
                        End With
                    Next Q
                    ' Excel puts the horizontal page break above the active cell, so every group
                    ' after the first starts on a new printed page.
                    MyXl.Application.Cells(Y, 1).Select()
                    MyXl.Application.ActiveWindow.SelectedSheets.HPageBreaks.Add(Before:=MyXl.Application.ActiveCell)
                    ' Contoreport takes the new key, and later records are compared against it.
                    ' Column 6 shows field 1 followed by field 0.
                    Contoreport = rrcd.Fields(2).Value
                    MyXl.Application.Cells(Y, 1).Value = (rrcd.Fields(1).Value)
                    MyXl.Application.Cells(Y, 1).Font.Bold = True
                    MyXl.Application.Cells(Y, 5).Value = "Budget Item"
                    MyXl.Application.Cells(Y, 5).Font.Bold = True
                    MyXl.Application.Cells(Y, 6).Value = rrcd.Fields(1).Value & " " & rrcd.Fields(0).Value
                    MyXl.Application.Cells(Y, 6).Font.Bold = True
                    Y = Y + 1
                End If
                ' This branch runs when IsNt holds for Contoreport. It pins the header to row 9
                ' and sets v = 8, so the first subtotal's range starts at that header. No page
                ' break is added here.
                If IsNt(Contoreport) Then
                    v = 8 : Y = 9

                    For Q = 1 To 11
                        MyXl.Application.Cells(Y, Q).Select()
                        MyXl.Application.Cells(Y, Q).Font.Bold = True
                        With MyXl.Application.Selection.Font
                            .NAME = "Times New Roman"
                            .Size = 12
                        End With
                        With MyXl.Application.Selection.Interior
                            .ColorIndex = 33
                        End With
                    Next Q

                    Contoreport = (rrcd.Fields(2).Value)
                    MyXl.Application.Cells(Y, 1).Value = (rrcd.Fields(1).Value)
                    MyXl.Application.Cells(Y, 1).Font.Bold = True
                    MyXl.Application.Cells(Y, 5).Value = "Budget Item"
                    MyXl.Application.Cells(Y, 5).Font.Bold = True
                    MyXl.Application.Cells(Y, 6).Value = rrcd.Fields(1).Value & " " & rrcd.Fields(0).Value
                    MyXl.Application.Cells(Y, 6).Font.Bold = True
                    Y = Y + 1
                End If
                MyXl.Application.Cells(Y, 1).Select()
                B = 0
                ' Columns 1 to 5 copy fields 1 to 5. Column 5 also gets the city from elencosedi
                ' appended, found by CaricaValore from the row's idsede.
                For Q = 1 To 5
                    B = B + 1
                    MyXl.Application.Cells(Y, B).Value = rrcd.Fields(Q).Value
                    If Q = 5 Then
                        MyXl.Application.Cells(Y, B).Value = (rrcd.Fields(Q).Value & " ") & CaricaValore("elencosedi", "città", "Idsede", rrcd.Fields("idsede").Value)
                        J = J + 1
                    End If
                Next Q
                For Q = 6 To 8
                    B = B + 1
                    MyXl.Application.Cells(Y, B).Value = rrcd.Fields(Q).Value
                Next Q

                'progr.

                B = B + 1

                ' Column 9 holds the raw Amount, and column 10 adds it to the cell above. The
                ' first data row sits under a header whose column 10 is empty, so the running
                ' total starts again from zero in every group.
                MyXl.Application.Cells(Y, B).Value = rrcd.Fields("Amount").Value
                B = B + 1
                MyXl.Application.Cells(Y, B).Font.Bold = True
                MyXl.Application.Cells(Y, B).Interior.ColorIndex = 34
                Stringa = "=R[-1]C+RC[-1]"
                MyXl.Application.Cells(Y, B).Value = Stringa

                ' Field 10 goes to column 11, and column 12 keeps a running sum of it with the
                ' same above-plus-left formula.
                Q = 10
                B = B + 1
                MyXl.Application.Cells(Y, B).Value = rrcd.Fields(Q).Value
                B = B + 1
                Stringa = "=R[-1]C+RC[-1]"
                MyXl.Application.Cells(Y, B).Value = Stringa

                MyXl.Application.Cells(Y, B).Font.Bold = True
                MyXl.Application.Cells(Y, B).Interior.ColorIndex = 34

                B = B + 1
                ' Column 13 is column 9 divided by column 11. The literal 1 is used instead when
                ' IsNt holds for the divisor two columns left, or for column 9 four columns left.
                If IsNt(MyXl.Application.Cells(Y, B - 2).Value) = False Then Stringa = "=RC[-4]/RC[-2]" Else Stringa = "1"
                If IsNt(MyXl.Application.Cells(Y, B - 4).Value) = True Then Stringa = "1"
                MyXl.Application.Cells(Y, B).Value = Stringa
                MyXl.Application.Cells(Y, B).Font.Bold = True
                ' Columns 14 to 18 always take SezIva, tipoiva, NumeroFattura,
                ' NumerofatturaAcquisto and field 15, whatever the title row holds.
                B = B + 1
                MyXl.Application.Cells(Y, B).Value = rrcd.Fields("SezIva").Value
                B = B + 1
                MyXl.Application.Cells(Y, B).Value = rrcd.Fields("tipoiva").Value
                B = B + 1
                MyXl.Application.Cells(Y, B).Value = rrcd.Fields("NumeroFattura").Value
                B = B + 1
                MyXl.Application.Cells(Y, B).Value = rrcd.Fields("NumerofatturaAcquisto").Value
                B = B + 1
                MyXl.Application.Cells(Y, B).Value = rrcd.Fields(15).Value

                ' rrcd5 is opened and closed around each of two lookups per record, because it has
                ' to be closed before it can be opened again. This first lookup matches
                ' double-entry rows on transaction number (field 5) and idsede. When it finds any,
                ' column 19 gets the short title of the project of the first match.
                rrcd5.Open("select * from partitadoppia where numerotransazione =" & .Fields(5).Value & " and idsede =" & .Fields("idsede").Value, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If rrcd5.EOF = False Then

                    B = B + 1
                    MyXl.Application.Cells(Y, B).Value = CaricaValore("progetti", "titolobreve", "id", rrcd5.Fields("IdProgetto").Value)

                End If

                rrcd5.Close()


                ' The second lookup follows idorigine to partitadoppia.idtransazione. It writes
                ' the account's ContoReport and name, passed to CaricaValore as one SQL
                ' expression, followed by that row's project title. B advances only when a lookup
                ' finds rows, so these land in columns 20 and 21, or in 19 and 20 when the first
                ' lookup found nothing.
                sql = "select * from partitadoppia where idtransazione =" & .Fields("idorigine").Value

                rrcd5.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If rrcd5.EOF = False Then
                    B = B + 1

                    MyXl.Application.Cells(Y, B).Value = (CaricaValore("conti", "Contoreport + ' ' + nomeconto", "idconto", rrcd5.Fields("idconto").Value))
                    B = B + 1

                    MyXl.Application.Cells(Y, B).Value = CaricaValore("progetti", "titolobreve", "id", rrcd5.Fields("IdProgetto").Value)

                End If


                rrcd5.Close()
            End With

            t = 0
            rrcd.MoveNext()
        Loop

        ' The last group still needs its subtotal, using the same I1 = Y - v rule. Y is now the
        ' last data row, so the range ends on that row instead of on a blank one. With no records
        ' at all, Y = 8 and v = 0, so row 9 sums rows 1 to 8.
        I1 = (Y - v)
        Stringa = "=SUM(R[-" & I1 & "]C:R[-1]C)"
        Y = Y + 1
        a(C) = Y
        If C < 500 Then
            C = C + 1
        End If
        MyXl.Application.Cells(Y, 6).Value = "Total"
        MyXl.Application.Cells(Y, 6).Font.Bold = True
        MyXl.Application.Cells(Y, 9).Value = Stringa
        MyXl.Application.Cells(Y, 9).Font.Bold = True
        MyXl.Application.Cells(Y, 11).Value = Stringa
        MyXl.Application.Cells(Y, 11).Font.Bold = True

        '''''''''''''''''' effettua eventuale totale breve

        Y = Y + 2
        ' The grand total goes two rows below the last subtotal. a(0) opens the formula, and the
        ' other slots are appended as relative references. Example: subtotals on rows 13 and 20
        ' with the total on row 22 give =(R[-9]C)+(R[-2]C) in columns 9 and 11.
        I1 = 2
        Stringa = "="
        For J = 0 To 0
            If IsNt(a(J)) Then Exit For
            I1 = (Y - a(J))
            Stringa = Stringa & "(R[-" & I1 & "]C)"
        Next J
        ' The loop runs up to C inclusive. A slot is added only when IsNt is false for it.
        For J = 1 To C
            If Not IsNt(a(J)) Then
                I1 = (Y - a(J))
                Stringa = Stringa & "+(R[-" & I1 & "]C)"
            End If
        Next J
        MyXl.Application.Cells(Y, 6).Value = "Total"
        MyXl.Application.Cells(Y, 6).Font.Bold = True
        MyXl.Application.Cells(Y, 9).Value = Stringa
        MyXl.Application.Cells(Y, 9).Font.Bold = True
        MyXl.Application.Cells(Y, 11).Value = Stringa
        MyXl.Application.Cells(Y, 11).Font.Bold = True
        ' The grand-total row gets fill colour 41, font colour 2 and size 14 over columns 1 to 11.
        For Z = 1 To 11
            MyXl.Application.Cells(Y, Z).Interior.ColorIndex = 41
            MyXl.Application.Cells(Y, Z).Font.ColorIndex = 2
            MyXl.Application.Cells(Y, Z).Font.Size = 14
        Next Z
        ' After this close, Excel is hidden and the rest runs only when the user answers Yes to
        ' S_AskFinanceToo. On No, Stringa goes back to the caller holding the grand-total formula
        ' above.
        rrcd.Close()
        ''''''''''''''''''''''' fine totale breve
        MyXl.Application.Visible = False

        ''''''''''''''''''''''''''''''''''''''''''' Finanziario

        If MsgBox(S_AskFinanceToo(), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        MyXl.Application.Visible = True
        ' Second part, on the DettaglioMovimentiPatr sheet. The counters are reset here, but a and
        ' C are cleared only just before the first loop.
        NomeTabella = "DettaglioMovimentiPatr" 'Preparo il nome della tabella
        J = 0   ' Contatore colonne
        Q = 0   ' Contatore colonne
        Z = 0   ' Contatore colonne
        L = 0   'contatore stampa dati per controllo
        k = 0   '   Contatore Stampa Tabella
        I1 = 0   '  Numero progressivo tabella
        Z = 0   '   Conto colonne tabella riferito a "NumeroCol"
        v = 0
        d = 0
        k1 = 0 '   Conto colonne tabella
        B = 0   '   Indice ultima colonna tabella
        Contoreport = ""   '   Contoreport letto.
        L1 = ""   '   Inserisce ultimo conto letto.
        descconto = ""
        Valuta_corrente = ""
        Y = 0
        ' Rows with no contact: ledger rows of NomeContabilità for Id_Progetto whose DataReport
        ' lies between DataInizio and DataFine. The account's IdMacro must not be 4, and
        ' Idcontatto must be null or not above zero. Result positions: 0 idprogetto, 1 Conto, 2
        ' Budget Item, 8 Currency, 9 Amount, 10 Converted.
        TblInput = "Select "
        TblInput = TblInput & " Conti.idprogetto,"
        TblInput = TblInput & " Conti.NomeConto As Conto,"
        TblInput = TblInput & " Conti.ContoReport As [Budget Item],"
        TblInput = TblInput & NomeContabilità & ".DataTransazione as [Data Mov],"
        TblInput = TblInput & NomeContabilità & ".DataReport as [Data Report],"
        TblInput = TblInput & NomeContabilità & ".NumeroTransazione as [N Trans],"
        TblInput = TblInput & NomeContabilità & ".Description,"
        TblInput = TblInput & NomeContabilità & ".Ref_Nr,"
        TblInput = TblInput & " valute.descrizione as Currency,"
        ' Each row carries two signed figures. Amount is deposits minus withdrawals, so 100 in and
        ' 30 out give 70; Converted is DareRendiconto minus AvereRendiconto.
        TblInput = TblInput & NomeContabilità & ".ImportoDepositi- " & NomeContabilità & ".ImportoPrelievi AS Amount,"
        TblInput = TblInput & NomeContabilità & ".DareRendiconto- " & NomeContabilità & ".AvereRendiconto AS [Converted],"
        TblInput = TblInput & NomeContabilità & ".SezIva,"
        TblInput = TblInput & NomeContabilità & ".TipoIva, "
        TblInput = TblInput & NomeContabilità & ".NumeroFattura,"
        TblInput = TblInput & NomeContabilità & ".NumerofatturaAcquisto, "
        TblInput = TblInput & NomeContabilità & ".DataFattura,"
        TblInput = TblInput & NomeContabilità & ".idsede "
        TblInput = TblInput & " FROM "
        TblInput = TblInput & NomeContabilità & ""
        TblInput = TblInput & " INNER JOIN Conti "
        TblInput = TblInput & " ON Conti.IdConto= " & NomeContabilità & ".IDConto"
        TblInput = TblInput & " INNER JOIN valute "
        TblInput = TblInput & " ON valute.Id= " & NomeContabilità & ".IDValuta"
        TblInput = TblInput & " WHERE not conti.IdMacro = 4 and "
        TblInput = TblInput & " ( " & NomeContabilità & ".DataReport"
        TblInput = TblInput & " Between "
        ' Both bounds are spliced in from Year, Month and Day without zero padding, and SQL
        ' BETWEEN includes both ends.
        TblInput = TblInput & " CONVERT(DATETIME, '" & Year(DataInizio) & "-" & Month(DataInizio) & "-" & DateAndTime.Day(DataInizio) & "', 102)"
        TblInput = TblInput & " And"
        TblInput = TblInput & " CONVERT(DATETIME, '" & Year(DataFine) & "-" & Month(DataFine) & "-" & DateAndTime.Day(DataFine) & "', 102)"
        TblInput = TblInput & " )"
        TblInput = TblInput & " And"
        TblInput = TblInput & " ((" & " " & NomeContabilità & ".IdProgetto)=" & Id_Progetto & " )"
        TblInput = TblInput & " And"
        TblInput = TblInput & " not (" & " ISNULL(" & NomeContabilità & ".Idcontatto, 0)>0" & " )"
        ' NOT EXISTS drops a row when any row of its transaction (same NumeroTransazione and
        ' idsede) belongs to the opening group or either closing group. Whole transactions are
        ' left out, not just the matching lines.
        TblInput = TblInput & " and (NOT EXISTS"
        TblInput = TblInput & " (SELECT  * FROM   " & NomeContabilità & " AS B "
        TblInput = TblInput & "  WHERE"
        TblInput = TblInput & " B.NumeroTransazione =  " & NomeContabilità & ".NumeroTransazione"
        TblInput = TblInput & " and B.idsede =  " & NomeContabilità & ".idsede"
        TblInput = TblInput & " and ("
        TblInput = TblInput & " b.IdGruppo = " & Id_GruppoApertura()
        TblInput = TblInput & " or"
        TblInput = TblInput & " b.IdGruppo = " & Id_GruppoChiusuraP()
        TblInput = TblInput & " or"
        TblInput = TblInput & " b.IdGruppo = " & Id_GruppoChiusuraE()
        TblInput = TblInput & " )))"
        ' Sorting by budget item and then by currency keeps each group, and each currency run
        ' inside it, contiguous. The break tests in the loop rely on that.
        TblInput = TblInput & " ORDER BY"
        TblInput = TblInput & " conti.idprogetto desc, Conti.ContoReport,"
        TblInput = TblInput & " valute.descrizione,"
        TblInput = TblInput & NomeContabilità & ".DataReport,"
        TblInput = TblInput & NomeContabilità & ".NumeroTransazione,"
        TblInput = TblInput & NomeContabilità & ".idsede,"
        TblInput = TblInput & NomeContabilità & ".Ref_Nr,"
        TblInput = TblInput & NomeContabilità & ".Description"
        ''''''''''''''' effettua righe senza contatto
        MyXl.Application.Visible = True
        ' Stringa is reused to pass the new sheet name to FocusSheet, and the sheet gets the same
        ' size-8 restyle as the first one.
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
            .Underline = Microsoft.Office.Interop.Excel.XlUnderlineStyle.xlUnderlineStyleNone
        End With
        With MyXl.Application.Selection.Font
            .NAME = "Times New Roman"
            .Size = 8
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = Microsoft.Office.Interop.Excel.XlUnderlineStyle.xlUnderlineStyleNone
        End With
        d = 0
        Q = 0
        tblinput1 = "Select * from progetti where id = " & Id_Progetto
        ' The project header block is rebuilt on this sheet with the same rules as the first part.
        rrcd0.Open(tblinput1, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        rrcd0.MoveFirst()
        nomeconsulente = rrcd0.Fields("number").Value
        If IsNt(rrcd0.Fields("projectlocation").Value) = False Then
            MyXl.Application.Cells(1, 2).Value = "Project Location :"
            MyXl.Application.Cells(1, 3).Value = rrcd0.Fields("projectlocation").Value
        End If
        If IsNt(rrcd0.Fields("kindofproject").Value) = False Then
            MyXl.Application.Cells(2, 2).Value = "Kind of Project"
            MyXl.Application.Cells(2, 3).Value = rrcd0.Fields("kindofproject").Value
        End If
        If IsNt(rrcd0.Fields("number").Value) = False Then
            MyXl.Application.Cells(4, 2).Value = "Project Number:"
            MyXl.Application.Cells(4, 3).Value = rrcd0.Fields("number").Value
        End If
        MyXl.Application.Cells(5, 2).Value = "Project Duration: From" & DateArray(17) & " to " & DateArray(18)
        If DateArray(18) <> DateArray(19) Then MyXl.Application.Cells(5, 6).Value = "Extention to  " & DateArray(19)
        MyXl.Application.Cells(5, 8).Value = "Reporting period: From " & DateArray(17) & " to " & DateArray(N_Interim - 1)
        If IsNt(N_revisione) = False Then MyXl.Application.Cells(6, 2).Value = "Revision of Budget Nr. " & N_revisione
        rrcd0.Close()

        rrcd = New ADODB.Recordset
        On Error GoTo MyErr
        With rrcd
            .ActiveConnection = cn
            .CursorType = ADODB.CursorTypeEnum.adOpenKeyset
            .LockType = ADODB.LockTypeEnum.adLockPessimistic
            .CursorLocation = ADODB.CursorLocationEnum.adUseClient
            .Open(TblInput)
        End With

        B = 0
        ' Row 7 titles are fixed by this query: the names of fields 1 to 9 in columns 1 to 9,
        ' Converted in column 10, then the fixed titles from column 11 to column 18.
        For Q = 1 To 9
            B = B + 1
            MyXl.Application.Cells(7, B).Font.Bold = True
            MyXl.Application.Cells(7, B).Value = rrcd.Fields(Q).Name
        Next Q
        'Progr.
        MyXl.Application.Cells(7, B).Font.Bold = True
        Q = 10
        B = B + 1
        MyXl.Application.Cells(7, B).Font.Bold = True
        MyXl.Application.Cells(7, B).Value = rrcd.Fields(Q).Name
        B = B + 1
        'Progr. in valute
        MyXl.Application.Cells(7, B).Font.Bold = True

        MyXl.Application.Cells(7, B).Value = "Progr. in " & CaricaValore("valute", "descrizione", "id", Id_Valuta)

        B = B + 1
        'cambio
        MyXl.Application.Cells(7, B).Font.Bold = True
        MyXl.Application.Cells(7, B).Value = "Exchange Rate"
        B = B + 1
        MyXl.Application.Cells(7, B).Font.Bold = True
        MyXl.Application.Cells(7, B).Value = "Sez.Iva"
        B = B + 1
        MyXl.Application.Cells(7, B).Font.Bold = True
        MyXl.Application.Cells(7, B).Value = "Tipo"
        B = B + 1
        MyXl.Application.Cells(7, B).Font.Bold = True
        MyXl.Application.Cells(7, B).Value = "Prot."
        B = B + 1
        MyXl.Application.Cells(7, B).Font.Bold = True
        MyXl.Application.Cells(7, B).Value = "Nr. Fattura"
        B = B + 1
        MyXl.Application.Cells(7, B).Font.Bold = True
        MyXl.Application.Cells(7, B).Value = "Data Fatt."
        B = B + 1
        MyXl.Application.Cells(7, B).Font.Bold = True
        MyXl.Application.Cells(7, B).Value = "Origine"

        ' Column 11's title is then replaced by the plain currency description.
        MyXl.Application.Cells(7, 11).Font.Bold = True
        MyXl.Application.Cells(7, 11).Value = CaricaValore("valute", "descrizione", "id", Id_Valuta)

        MyXl.Application.Cells(5, 7).Font.Bold = True
        MyXl.Application.Cells(5, 7).Value = "Currency : " & CaricaValore("valute", "descrizione", "id", Id_Valuta)

        B = 0
        Y = 8
        C = 0
        ' The subtotal rows of the first sheet are discarded: a is zeroed and C restarts at 0. The
        ' grand totals on this sheet add only subtotals written on it.
        For J = 0 To 500
            a(J) = 0
        Next J

        Do While rrcd.State = ADODB.ObjectStateEnum.adStateOpen AndAlso rrcd.EOF = False
            With rrcd
                Y = Y + 1
                ' This budget-item break puts the sum of column 10 (Converted) into column 11,
                ' where data rows hold the running formula. Valuta_corrente is reset to the new
                ' row's currency, so the currency test below does not fire on the same record.
                If Not IsNt(Contoreport) = True And Contoreport <> (rrcd.Fields(2).Value) Then
                    I1 = Y - v
                    Stringa = "=SUM(R[-" & I1 & "]C:R[-1]C)"
                    Y = Y + 1
                    a(C) = Y
                    If C < 500 Then
                        C = C + 1
                    End If
                    MyXl.Application.Cells(Y, 6).Value = "Total"
                    MyXl.Application.Cells(Y, 6).Font.Bold = True
                    MyXl.Application.Cells(Y, 9).Value = Stringa
                    MyXl.Application.Cells(Y, 9).Font.Bold = True
                    MyXl.Application.Cells(Y, 11).Value = "=SUM(R[-" & I1 & "]C[-1]:R[-1]C[-1])"
                    MyXl.Application.Cells(Y, 11).Font.Bold = True
                    v = Y
                    Y = Y + 2
                    For Q = 1 To 11
                        MyXl.Application.Cells(Y, Q).Select()
                        MyXl.Application.Cells(Y, Q).Font.Bold = True
                        With MyXl.Application.Selection.Font
                            .NAME = "Times New Roman"
                            .Size = 12
                        End With
                        With MyXl.Application.Selection.Interior
                            .ColorIndex = 33
                        End With
                    Next Q
                    MyXl.Application.Cells(Y, 1).Select()
                    MyXl.Application.ActiveWindow.SelectedSheets.HPageBreaks.Add(Before:=MyXl.Application.ActiveCell)
                    Contoreport = rrcd.Fields(2).Value
                    Valuta_corrente = rrcd.Fields("Currency").Value

                    MyXl.Application.Cells(Y, 1).Value = rrcd.Fields(1).Value
                    MyXl.Application.Cells(Y, 1).Font.Bold = True
                    MyXl.Application.Cells(Y, 5).Value = "Budget Item"
                    MyXl.Application.Cells(Y, 5).Font.Bold = True
                    MyXl.Application.Cells(Y, 6).Value = rrcd.Fields(1).Value & " " & rrcd.Fields(0).Value
                    MyXl.Application.Cells(Y, 6).Font.Bold = True
                    Y = Y + 1
                End If
                ' The first record also seeds Valuta_corrente. Without it, the currency test below
                ' would have nothing to compare against.
                If IsNt(Contoreport) Then
                    v = 8 : Y = 9

                    For Q = 1 To 11
                        MyXl.Application.Cells(Y, Q).Select()
                        MyXl.Application.Cells(Y, Q).Font.Bold = True
                        With MyXl.Application.Selection.Font
                            .NAME = "Times New Roman"
                            .Size = 12
                        End With
                        With MyXl.Application.Selection.Interior
                            .ColorIndex = 33
                        End With
                    Next Q

                    Contoreport = (rrcd.Fields(2).Value)
                    Valuta_corrente = rrcd.Fields("Currency").Value
                    MyXl.Application.Cells(Y, 1).Value = (rrcd.Fields(1).Value)
                    MyXl.Application.Cells(Y, 1).Font.Bold = True
                    MyXl.Application.Cells(Y, 5).Value = "Budget Item"
                    MyXl.Application.Cells(Y, 5).Font.Bold = True
                    MyXl.Application.Cells(Y, 6).Value = rrcd.Fields(1).Value & " " & rrcd.Fields(0).Value
                    MyXl.Application.Cells(Y, 6).Font.Bold = True
                    Y = Y + 1
                End If
                ' A currency change inside one budget item closes and reopens the group with a
                ' subtotal, page break and header of its own. Each budget item is therefore split
                ' into one block per currency, each with its own running totals and its own slot
                ' in a.
                If Not IsNt(Valuta_corrente) = True And Valuta_corrente <> rrcd.Fields("Currency").Value Then
                    I1 = Y - v
                    Stringa = "=SUM(R[-" & I1 & "]C:R[-1]C)"
                    Y = Y + 1
                    a(C) = Y
                    If C < 500 Then
                        C = C + 1
                    End If
                    MyXl.Application.Cells(Y, 6).Value = "Total"
                    MyXl.Application.Cells(Y, 6).Font.Bold = True
                    MyXl.Application.Cells(Y, 9).Value = Stringa
                    MyXl.Application.Cells(Y, 9).Font.Bold = True
                    MyXl.Application.Cells(Y, 11).Value = "=SUM(R[-" & I1 & "]C[-1]:R[-1]C[-1])"
                    MyXl.Application.Cells(Y, 11).Font.Bold = True
                    v = Y
                    Y = Y + 2
                    For Q = 1 To 11
                        MyXl.Application.Cells(Y, Q).Select()
                        MyXl.Application.Cells(Y, Q).Font.Bold = True
                        With MyXl.Application.Selection.Font
                            .NAME = "Times New Roman"
                            .Size = 12
                        End With
                        With MyXl.Application.Selection.Interior
                            .ColorIndex = 33
                        End With
                    Next Q
                    MyXl.Application.Cells(Y, 1).Select()
                    MyXl.Application.ActiveWindow.SelectedSheets.HPageBreaks.Add(Before:=MyXl.Application.ActiveCell)
                    Contoreport = rrcd.Fields(2).Value
                    Valuta_corrente = rrcd.Fields("Currency").Value

                    MyXl.Application.Cells(Y, 1).Value = rrcd.Fields(1).Value
                    MyXl.Application.Cells(Y, 1).Font.Bold = True
                    MyXl.Application.Cells(Y, 5).Value = "Budget Item"
                    MyXl.Application.Cells(Y, 5).Font.Bold = True
                    MyXl.Application.Cells(Y, 6).Value = rrcd.Fields(1).Value & " " & rrcd.Fields(0).Value
                    MyXl.Application.Cells(Y, 6).Font.Bold = True
                    Y = Y + 1
                End If

                MyXl.Application.Cells(Y, 1).Select()
                MyXl.Application.Cells(Y, 1).Select()
                B = 0

                ' Columns 1 to 9 copy fields 1 to 9, so column 8 shows Currency and column 9 shows
                ' Amount. Column 10 takes Converted, and column 11 keeps its running sum.
                For Q = 1 To 9
                    B = B + 1
                    MyXl.Application.Cells(Y, B).Value = rrcd.Fields(Q).Value
                Next Q
                Q = 10
                B = B + 1
                MyXl.Application.Cells(Y, B).Value = rrcd.Fields(Q).Value
                B = B + 1
                Stringa = "=R[-1]C+RC[-1]"
                MyXl.Application.Cells(Y, B).Value = Stringa
                MyXl.Application.Cells(Y, B).Font.Bold = True
                MyXl.Application.Cells(Y, B).Interior.ColorIndex = 34
                B = B + 1
                ' Column 12 is column 9 over column 10, that is Amount over Converted; Amount 150
                ' and Converted 100 give 1.5. The literal 1 is used instead when IsNt holds for
                ' column 10 or for column 8.
                If IsNt(MyXl.Application.Cells(Y, B - 2).Value) = False Then Stringa = "=RC[-3]/RC[-2]" Else Stringa = "1"
                If IsNt(MyXl.Application.Cells(Y, B - 4).Value) = True Then Stringa = "1"
                MyXl.Application.Cells(Y, B).Value = Stringa
                MyXl.Application.Cells(Y, B).Font.Bold = True
                B = B + 1
                MyXl.Application.Cells(Y, B).Value = rrcd.Fields("SezIva").Value
                B = B + 1
                MyXl.Application.Cells(Y, B).Value = rrcd.Fields("tipoiva").Value
                B = B + 1
                MyXl.Application.Cells(Y, B).Value = rrcd.Fields("NumeroFattura").Value
                B = B + 1
                MyXl.Application.Cells(Y, B).Value = rrcd.Fields("NumerofatturaAcquisto").Value
                B = B + 1
                MyXl.Application.Cells(Y, B).Value = rrcd.Fields("DataFattura").Value

                ' Only the transaction lookup is made here. The project title of the first
                ' double-entry row with the same N Trans and idsede goes in column 18.
                rrcd5.Open("select * from partitadoppia where numerotransazione =" & .Fields("N Trans").Value & " and idsede =" & .Fields("idsede").Value, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If rrcd5.EOF = False Then
                    B = B + 1
                    MyXl.Application.Cells(Y, B).Value = CaricaValore("progetti", "titolobreve", "id", rrcd5.Fields("IdProgetto").Value)
                End If
                rrcd5.Close()
            End With
            t = 0
            rrcd.MoveNext()
        Loop

        ' This closes the last no-contact block. Its row is recorded in a so the sheet's grand
        ' total includes it.
        I1 = (Y - v)
        Stringa = "=SUM(R[-" & I1 & "]C:R[-1]C)"
        Y = Y + 1
        a(C) = Y
        If C < 500 Then
            C = C + 1
        End If
        MyXl.Application.Cells(Y, 6).Value = "Total"
        MyXl.Application.Cells(Y, 6).Font.Bold = True
        MyXl.Application.Cells(Y, 9).Value = Stringa
        MyXl.Application.Cells(Y, 9).Font.Bold = True
        MyXl.Application.Cells(Y, 11).Value = "=SUM(R[-" & I1 & "]C[-1]:R[-1]C[-1])"
        MyXl.Application.Cells(Y, 11).Font.Bold = True

        rrcd.Close()
        ' C and a carry on, so the contact subtotals are recorded after the no-contact ones.
        ' Y and v carry on, so this section is appended below the
        ' no-contact section on the same sheet.
        TblInput = "Select "
        ' Rows with a contact: Conto is replaced by the contact's company name from Contatti, and
        ' only rows with Idcontatto above zero are kept. The date, project and opening/closing
        ' filters match the query above, and there is no IdMacro condition.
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
        TblInput = TblInput & " " & NomeContabilità & ".idsede"
        TblInput = TblInput & " FROM "
        TblInput = TblInput & " " & NomeContabilità
        TblInput = TblInput & " INNER JOIN Conti "
        TblInput = TblInput & " ON Conti.IdConto= " & NomeContabilità & ".IDConto"
        TblInput = TblInput & " left join contatti on contatti.idcontatto =  " & NomeContabilità & ".idcontatto"
        TblInput = TblInput & " INNER JOIN valute "
        TblInput = TblInput & " ON valute.Id= " & NomeContabilità & ".IDValuta"
        TblInput = TblInput & " WHERE"
        TblInput = TblInput & " ( " & NomeContabilità & ".DataReport"
        TblInput = TblInput & " Between "
        TblInput = TblInput & " CONVERT(DATETIME, '" & Year(DataInizio) & "-" & Month(DataInizio) & "-" & DateAndTime.Day(DataInizio) & "', 102)"
        TblInput = TblInput & " And"
        TblInput = TblInput & " CONVERT(DATETIME, '" & Year(DataFine) & "-" & Month(DataFine) & "-" & DateAndTime.Day(DataFine) & "', 102)"
        TblInput = TblInput & " )"
        TblInput = TblInput & " And"
        TblInput = TblInput & " ((" & " " & NomeContabilità & ".IdProgetto)=" & Id_Progetto & " )"
        TblInput = TblInput & " And"
        TblInput = TblInput & "  (" & " " & NomeContabilità & ".Idcontatto>0" & " )"
        TblInput = TblInput & " and (NOT EXISTS"
        TblInput = TblInput & " (SELECT  * FROM   " & NomeContabilità & " AS B "
        TblInput = TblInput & "  WHERE"
        TblInput = TblInput & " B.NumeroTransazione =  " & NomeContabilità & ".NumeroTransazione"
        TblInput = TblInput & " and B.idsede =  " & NomeContabilità & ".idsede"
        TblInput = TblInput & " and ("
        TblInput = TblInput & " b.IdGruppo = " & Id_GruppoApertura()
        TblInput = TblInput & " or"
        TblInput = TblInput & " b.IdGruppo = " & Id_GruppoChiusuraE()
        TblInput = TblInput & " or"
        TblInput = TblInput & " b.IdGruppo = " & Id_GruppoChiusuraP()
        TblInput = TblInput & " )))"
        ' Rows are sorted by contact name, then by budget item, and the break on field 1 relies on
        ' this order.
        TblInput = TblInput & " ORDER BY"
        TblInput = TblInput & " conti.idprogetto desc, contatti.nomesocietà,Conti.ContoReport,"
        TblInput = TblInput & " " & NomeContabilità & ".DataReport,"
        TblInput = TblInput & " " & NomeContabilità & ".NumeroTransazione,"
        TblInput = TblInput & " " & NomeContabilità & ".idsede,"
        TblInput = TblInput & " " & NomeContabilità & ".Description,"
        TblInput = TblInput & " valute.descrizione"

        ' Clearing Contoreport lets the first contact record take the start branch. The rrcd
        ' object closed above is opened again for this query.
        Contoreport = ""
        rrcd.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Do While rrcd.State = ADODB.ObjectStateEnum.adStateOpen AndAlso rrcd.EOF = False
            With rrcd
                Y = Y + 1
                ' This section breaks on field 1, the contact name, not on the budget item. Each
                ' subtotal sums its own column in both column 9 and column 11.
                If Not IsNt(Contoreport) = True And Contoreport <> (rrcd.Fields(1).Value) Then
                    I1 = (Y - v)
                    Stringa = "=SUM(R[-" & I1 & "]C:R[-1]C)"
                    Y = Y + 1
                    a(C) = Y
                    If C < 500 Then
                        C = C + 1
                    End If
                    MyXl.Application.Cells(Y, 6).Value = "Total"
                    MyXl.Application.Cells(Y, 6).Font.Bold = True
                    MyXl.Application.Cells(Y, 9).Value = Stringa
                    MyXl.Application.Cells(Y, 9).Font.Bold = True
                    MyXl.Application.Cells(Y, 11).Value = Stringa
                    MyXl.Application.Cells(Y, 11).Font.Bold = True
                    v = Y
                    Y = Y + 2
                    For Q = 1 To 11
                        MyXl.Application.Cells(Y, Q).Select()
                        MyXl.Application.Cells(Y, Q).Font.Bold = True
                        With MyXl.Application.Selection.Font
                            .NAME = "Times New Roman"
                            .Size = 12
                        End With
                        With MyXl.Application.Selection.Interior
                            .ColorIndex = 33
                        End With
                    Next Q
                    MyXl.Application.Cells(Y, 1).Select()

                    MyXl.Application.ActiveWindow.SelectedSheets.HPageBreaks.Add(Before:=MyXl.Application.ActiveCell)
                    Contoreport = rrcd.Fields(1).Value
                    MyXl.Application.Cells(Y, 1).Value = rrcd.Fields(1).Value
                    MyXl.Application.Cells(Y, 1).Font.Bold = True
                    MyXl.Application.Cells(Y, 5).Value = "Budget Item"
                    MyXl.Application.Cells(Y, 5).Font.Bold = True
                    MyXl.Application.Cells(Y, 6).Value = rrcd.Fields(1).Value & " " & rrcd.Fields(0).Value
                    MyXl.Application.Cells(Y, 6).Font.Bold = True
                    Y = Y + 1
                End If
                ' The first contact header goes two rows below the last no-contact total, leaving
                ' one blank row, and v points at that header. Example: a total on row 40 makes Y =
                ' 41 at the loop top, so the header goes on row 42 and data starts on row 43.
                If IsNt(Contoreport) = True Then

                    v = Y + 1 : Y = Y + 1

                    For Q = 1 To 11
                        MyXl.Application.Cells(Y, Q).Select()
                        MyXl.Application.Cells(Y, Q).Font.Bold = True
                        With MyXl.Application.Selection.Font
                            .NAME = "Times New Roman"
                            .Size = 12
                        End With
                        With MyXl.Application.Selection.Interior
                            .ColorIndex = 33
                        End With
                    Next Q
                    Contoreport = rrcd.Fields(1).Value
                    MyXl.Application.Cells(Y, 1).Value = rrcd.Fields(1).Value
                    MyXl.Application.Cells(Y, 1).Font.Bold = True
                    MyXl.Application.Cells(Y, 5).Value = "Budget Item"
                    MyXl.Application.Cells(Y, 5).Font.Bold = True
                    MyXl.Application.Cells(Y, 6).Value = rrcd.Fields(1).Value & " " & rrcd.Fields(0).Value
                    MyXl.Application.Cells(Y, 6).Font.Bold = True

                    Y = Y + 1

                End If
                MyXl.Application.Cells(Y, 1).Select()
                B = 0
                ' Columns here follow the first sheet's layout: fields 1 to 8, Amount in column 9
                ' with its running sum in 10, and Converted in 11 with its running sum in 12.
                For Q = 1 To 8
                    B = B + 1
                    MyXl.Application.Cells(Y, B).Value = rrcd.Fields(Q).Value
                Next Q

                'progr.

                B = B + 1

                MyXl.Application.Cells(Y, B).Value = rrcd.Fields("Amount").Value
                B = B + 1
                MyXl.Application.Cells(Y, B).Font.Bold = True
                MyXl.Application.Cells(Y, B).Interior.ColorIndex = 34
                Stringa = "=R[-1]C+RC[-1]"
                MyXl.Application.Cells(Y, B).Value = Stringa

                Q = 10
                B = B + 1

                MyXl.Application.Cells(Y, B).Value = rrcd.Fields(Q).Value

                B = B + 1

                Stringa = "=R[-1]C+RC[-1]"
                MyXl.Application.Cells(Y, B).Value = Stringa
                MyXl.Application.Cells(Y, B).Font.Bold = True
                MyXl.Application.Cells(Y, B).Interior.ColorIndex = 34
                B = B + 1
                ' Column 13 is column 9 over column 11, that is Amount over Converted. The literal
                ' 1 is used instead when IsNt holds for column 11 or for column 10.
                If IsNt(MyXl.Application.Cells(Y, B - 2).Value) = False Then Stringa = "=RC[-4]/RC[-2]" Else Stringa = "1"
                If IsNt(MyXl.Application.Cells(Y, B - 3).Value) = True Then Stringa = "1"
                MyXl.Application.Cells(Y, B).Value = Stringa
                MyXl.Application.Cells(Y, B).Font.Bold = True
                B = B + 1
                MyXl.Application.Cells(Y, B).Value = rrcd.Fields("SezIva").Value
                B = B + 1
                MyXl.Application.Cells(Y, B).Value = rrcd.Fields("tipoiva").Value
                B = B + 1
                MyXl.Application.Cells(Y, B).Value = rrcd.Fields("NumeroFattura").Value
                B = B + 1
                MyXl.Application.Cells(Y, B).Value = rrcd.Fields("NumerofatturaAcquisto").Value
                B = B + 1
                ' No Origine lookup is made for contact rows, so each row ends at DataFattura in
                ' column 18.
                MyXl.Application.Cells(Y, B).Value = rrcd.Fields("DataFattura").Value
            End With

            t = 0
            rrcd.MoveNext()
        Loop

        ' The closing subtotal is written only when IsNt is false for Contoreport, which needs at
        ' least one contact row to have set it. An empty contact query therefore adds no total and
        ' no slot in a.
        If Not IsNt(Contoreport) Then
            I1 = (Y - v)
            Stringa = "=SUM(R[-" & I1 & "]C:R[-1]C)"
            Y = Y + 1
            a(C) = Y
            If C < 500 Then
                C = C + 1
            End If
            MyXl.Application.Cells(Y, 6).Value = "Total"
            MyXl.Application.Cells(Y, 6).Font.Bold = True
            MyXl.Application.Cells(Y, 9).Value = Stringa
            MyXl.Application.Cells(Y, 9).Font.Bold = True
            MyXl.Application.Cells(Y, 11).Value = Stringa
            MyXl.Application.Cells(Y, 11).Font.Bold = True
        End If

        '''''''''''''''''' effettua eventuale totale breve

        Y = Y + 2
        ' This grand total adds every subtotal recorded since a was cleared: the no-contact
        ' blocks, split by budget item and currency, followed by the contact blocks.
        I1 = 2
        Stringa = "="
        For J = 0 To 0
            If IsNt(a(J)) Then Exit For
            I1 = (Y - a(J))
            Stringa = Stringa & "(R[-" & I1 & "]C)"
        Next J
        For J = 1 To C
            If Not IsNt(a(J)) Then
                I1 = (Y - a(J))
                Stringa = Stringa & "+(R[-" & I1 & "]C)"
            End If
        Next J
        MyXl.Application.Cells(Y, 6).Value = "Total"
        MyXl.Application.Cells(Y, 6).Font.Bold = True
        MyXl.Application.Cells(Y, 9).Value = Stringa
        MyXl.Application.Cells(Y, 9).Font.Bold = True
        MyXl.Application.Cells(Y, 11).Value = Stringa
        MyXl.Application.Cells(Y, 11).Font.Bold = True
        For Z = 1 To 11
            MyXl.Application.Cells(Y, Z).Interior.ColorIndex = 41
            MyXl.Application.Cells(Y, Z).Font.ColorIndex = 2
            MyXl.Application.Cells(Y, Z).Font.Size = 14
        Next Z
        ' The recordset is closed before leaving, and Exit Sub keeps the normal path out of the
        ' handler below.
        rrcd.Close()
        ''''''''''''''''''''''' fine totale breve
        Exit Sub
' The handler never ends the sub early: after any error it resumes at the next statement, so the
' caller does not see errors raised after On Error.
MyErr:
        Resume Next

    End Sub

End Module
