' Builds grouped Excel reports of ledger rows for project Id_Progetto in one routine that runs up
' to three passes with a shared layout: project details in rows 1 to 6, column titles in row 7,
' then for each group a coloured title row, data rows with a running total and a rate column, and
' a Total row with SUM formulas. The first pass writes the query already held in TblInput into the
' sheet named by Stringa. If the user answers yes to the S_AskFinanceToo prompt, the second pass
' builds its own query into the DettaglioMovimentiPatr sheet, and the third pass appends rows that
' carry a contact below it on the same sheet. Each Total row's position is stored in RigHeader, so
' the first and third passes can end with a grand total that adds them up. Riga, Ptotale,
' precconto, w and Stringa are shared by all passes, so each pass resets the ones it depends on
' before reading.
Imports Microsoft.Office.Interop

Partial Module Per_excel_mastri


    '************** 20 febbraio 2012
    Public Sub Crea_Excel_SelezioneOrigineOld(ByRef Stringa As String, ByRef N_revisione As Integer, ByRef N_Interim As Integer, ByRef DateArray() As Date, Optional ByRef DataInizio As Date = Nothing, Optional ByRef DataFine As Date = Nothing)
        ' Stringa names the sheet to fill on entry, but it is ByRef and is reused for formula
        ' text, so the caller's variable ends up holding the last formula written. DateArray must
        ' have indexes up to 19, and N_Interim - 1 must also be a valid index, because both are
        ' read for the heading rows. DataInizio and DataFine bound the report date only in the
        ' second and third queries; the first pass uses whatever filter TblInput already holds.
        Dim J As Short = 0
        Dim b As Integer
        Dim d As Double
        Dim N As Integer
        Dim J1 As Short
        Dim J2 As Short
        Dim I As Short

        Dim Riga As Short
        Dim rti As Decimal

        NumeroLivelli = 0
        ' RigHeader collects the row of each group Total row so a grand total can add them. It has
        ' indexes 0 to 500, and w stops advancing at 500, so any further totals keep overwriting
        ' the last slot.
        Dim RigHeader(500) As Integer
        'Header
        Dim DesConto As String
        Dim DesOrigine As String

        Dim Rig As Short
        ' precconto holds the grouping value of the current group: the budget item in field 2 for
        ' the first two passes, and the company name in field 1 for the contact pass.
        Dim precconto As String
        Dim J4 As Short
        Dim J5 As Short
        ' Currency holds the currency of the current subgroup, and only the second pass uses it.
        Dim Currency As String
        ' Ptotale is the row after which the current group's SUM range starts: the previous Total
        ' row, or a fixed row for the first group of a pass.
        Dim Ptotale As Integer
        ' w is the next free RigHeader slot.
        Dim w As Integer

        J2 = 0
        J1 = 0
        J4 = 0
        J5 = 0
        I = 0
        J1 = 0
        Ptotale = 0
        d = 0
        N = 0
        b = 0

        Dim rs As ADODB.Recordset

        rs = New ADODB.Recordset

        Dim appel As Integer


        ' Excel is made visible before any writes. FocusSheet receives the sheet name while
        ' Stringa still holds it, before the loops reuse that variable for formulas.
        MyXl.Application.Visible = True
        FocusSheet(Stringa)


        ' Selecting every cell lets the Selection font settings below give the whole sheet a base
        ' font of size 8. Title rows are raised to 12 later, and the grand total row to 14.
        MyXl.Application.Cells.Select()
        xlSheet.Range("A1").Activate()
        MyXl.Application.Selection.Font.Name = "Times New Roman"
        MyXl.Application.Selection.Font.Strikethrough = False
        MyXl.Application.Selection.Font.Superscript = False
        MyXl.Application.Selection.Font.Subscript = False
        MyXl.Application.Selection.Font.OutlineFont = False
        MyXl.Application.Selection.Font.Shadow = False
        MyXl.Application.Selection.Font.Underline = Excel.XlUnderlineStyle.xlUnderlineStyleNone

        MyXl.Application.Selection.Font.Name = "Times New Roman"
        MyXl.Application.Selection.Font.Size = 8
        MyXl.Application.Selection.Font.Strikethrough = False
        MyXl.Application.Selection.Font.Superscript = False
        MyXl.Application.Selection.Font.Subscript = False
        MyXl.Application.Selection.Font.OutlineFont = False
        MyXl.Application.Selection.Font.Shadow = False
        MyXl.Application.Selection.Font.Underline = Excel.XlUnderlineStyle.xlUnderlineStyleNone

        d = 0
        J2 = 0

        rs = New ADODB.Recordset

        ' From here on, any runtime error jumps to ErSubExRs, which resumes at the next statement.
        ' A failed query, lookup or cell write is therefore skipped and the routine keeps going;
        ' errors raised before this line reach the caller.
        On Error GoTo ErSubExRs

        rs.let_ActiveConnection(cn)
        rs.CursorType = ADODB.CursorTypeEnum.adOpenKeyset
        rs.LockType = ADODB.LockTypeEnum.adLockPessimistic
        rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient

        ' TblInput comes from outside and must return its columns in a fixed order. The loops read
        ' ordinals 1 to 10 for the row layout and ordinal 2 for grouping. They also read the names
        ' SezIva, tipoiva, NumeroFattura, NumerofatturaAcquisto, DataFattura, N Trans, idsede and
        ' idorigine.
        rs.Open(TblInput)


        precconto = ""
        DesConto = ""
        DesOrigine = ""
        Riga = 0

        Dim WProject As String
        tblinput1 = "Select * from progetti where id = " & Id_Progetto
        ' Reads the project row to fill the heading block in rows 1 to 6. Each label and value is
        ' written only when IsNt is false for that field; otherwise its two cells stay blank.
        rrcd0.Open(tblinput1, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        rrcd0.MoveFirst()

        WProject = rrcd0.Fields("number").Value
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
        ' The duration line joins DateArray entries 17 and 18. Entry 19 adds an extension note
        ' only when it differs from entry 18, and the reporting period ends at entry N_Interim -
        ' 1.
        MyXl.Application.Cells(5, 2).Value = "Project Duration: From" & DateArray(17) & " to " & DateArray(18)
        If DateArray(18) <> DateArray(19) Then MyXl.Application.Cells(5, 6).Value = "Extention to  " & DateArray(19)
        MyXl.Application.Cells(5, 8).Value = "Reporting period: From " & DateArray(17) & " to " & DateArray(N_Interim - 1)
        If Not IsNt(N_revisione) Then MyXl.Application.Cells(6, 2).Value = "Revision of Budget Nr. " & N_revisione

        rrcd0.Close()


        ' The row 7 titles are the recordset's field names 1 to 10, written into columns 1 to 10,
        ' so field 0 gets no column of its own. The titles after column 10 are fixed text for the
        ' columns the data loop adds.
        Rig = 0
        J2 = 1
        'Scrivi intestazioni
        Do
            Rig = Rig + 1
            MyXl.Application.Cells(7, Rig).Font.Bold = True
            MyXl.Application.Cells(7, Rig).Value = rs.Fields(J2).Name
            J2 = J2 + 1
        Loop Until J2 > 9
        MyXl.Application.Cells(7, Rig).Font.Bold = True
        J2 = 10
        Rig = Rig + 1
        MyXl.Application.Cells(7, Rig).Font.Bold = True
        MyXl.Application.Cells(7, Rig).Value = rs.Fields(J2).Name
        Rig = Rig + 1
        MyXl.Application.Cells(7, Rig).Font.Bold = True
        ' Column 11 holds the running total and column 12 the rate. The currency description comes
        ' from CaricaValore on valute with Id_Valuta, the same lookup used for the label in row 5.
        MyXl.Application.Cells(7, Rig).Value = "Progr. in " & CaricaValore("valute", "descrizione", "id", Id_Valuta)
        Rig = Rig + 1
        MyXl.Application.Cells(7, Rig).Font.Bold = True
        MyXl.Application.Cells(7, Rig).Value = "Exchange Rate"

        Rig = Rig + 1
        MyXl.Application.Cells(7, Rig).Font.Bold = True

        ' Columns 13 to 17 title the VAT and invoice fields in the order the data loop writes
        ' them. Column 18 titles the project that is looked up for each row.
        MyXl.Application.Cells(7, Rig).Value = "Sez.Iva"

        'aggiunta 23 novembre
        Rig = Rig + 1
        MyXl.Application.Cells(7, Rig).Font.Bold = True

        MyXl.Application.Cells(7, Rig).Value = "Tipo"


        Rig = Rig + 1
        MyXl.Application.Cells(7, Rig).Font.Bold = True

        MyXl.Application.Cells(7, Rig).Value = "Prot."

        Rig = Rig + 1
        MyXl.Application.Cells(7, Rig).Font.Bold = True

        MyXl.Application.Cells(7, Rig).Value = "Nr. Fattura"

        Rig = Rig + 1
        MyXl.Application.Cells(7, Rig).Font.Bold = True

        MyXl.Application.Cells(7, Rig).Value = "Data Fatt."

        Rig = Rig + 1
        MyXl.Application.Cells(7, Rig).Font.Bold = True

        MyXl.Application.Cells(7, Rig).Value = "Origine"

        MyXl.Application.Cells(5, 7).Font.Bold = True

        MyXl.Application.Cells(5, 7).Value = "Currency : " & CaricaValore("valute", "descrizione", "id", Id_Valuta)

        b = 0
        ' Riga always points at the last row used. Each record first advances it, and the
        ' first-record block then places the first title row at row 9.
        Riga = 8
        w = 0


        ' State is tested before EOF so the loop is skipped when the Open above failed under the
        ' resume-next handler. Because of AndAlso, EOF is never read on a recordset that is not
        ' open.
        Do While rs.State = ADODB.ObjectStateEnum.adStateOpen AndAlso rs.EOF = False
            With rs

                ' Riga is advanced first, so when the budget item changes it already sits one past
                ' the last data row. The Total row arithmetic below depends on that.
                Riga = Riga + 1

                If Not IsNt(precconto) And precconto <> rs.Fields(2).Value Then
                    I = Riga - Ptotale
                    Stringa = "=SUM(R[-" & I & "]C:R[-1]C)"
                    Riga = Riga + 1
                    ' The Total row is recorded for the grand total before w moves on; once w
                    ' reaches 500 it stays there.
                    RigHeader(w) = Riga
                    If w < 500 Then w = w + 1
                    MyXl.Application.Cells(Riga, 6).Value = "Total"
                    MyXl.Application.Cells(Riga, 6).Font.Bold = True

                    MyXl.Application.Cells(Riga, 9).Value = Stringa
                    MyXl.Application.Cells(Riga, 9).Font.Bold = True

                    MyXl.Application.Cells(Riga, 11).Value = "=SUM(R[-" & I & "]C[-1]:R[-1]C[-1])"
                    MyXl.Application.Cells(Riga, 11).Font.Bold = True
                    ' Ptotale becomes this Total row, so the next group's sum starts just after
                    ' it. The new group's title goes two rows down, which leaves one blank row.
                    Ptotale = Riga
                    Riga = Riga + 2
                    J2 = 1
                    Do
                        ' Each cell is selected because the font and fill below are set through
                        ' Selection. The loop styles columns 1 to 11 of the title row as bold,
                        ' size 12, with fill palette index 33.
                        MyXl.Application.Cells(Riga, J2).Select()
                        MyXl.Application.Cells(Riga, J2).Font.Bold = True
                        With MyXl.Application.Selection.Font
                            .Name = "Times New Roman"
                            .Size = 12
                        End With
                        With MyXl.Application.Selection.Interior
                            .ColorIndex = 33
                        End With

                        J2 = J2 + 1
                    Loop Until J2 > 11

                    ' The page break is added at the active cell, which the Select puts on column
                    ' 1 of the new title row. Each group after the first therefore starts a new
                    ' printed page.
                    MyXl.Application.Cells(Riga, 1).Select()
                    MyXl.Application.ActiveWindow.SelectedSheets.HPageBreaks.Add(MyXl.Application.ActiveCell)

                    ' The new item is stored before the first-record check below, so that block
                    ' does not also run on this record, as long as IsNt is false for the new
                    ' value.
                    precconto = rs.Fields(2).Value

                    MyXl.Application.Cells(Riga, 1).Value = rs.Fields(1).Value
                    MyXl.Application.Cells(Riga, 1).Font.Bold = True

                    MyXl.Application.Cells(Riga, 5).Value = "Budget Item"

                    MyXl.Application.Cells(Riga, 5).Font.Bold = True

                    ' Column 6 of the title row joins field 1 and field 0 with a space, and column
                    ' 1 repeats field 1.
                    MyXl.Application.Cells(Riga, 6).Value = rs.Fields(1).Value & " " & rs.Fields(0).Value
                    MyXl.Application.Cells(Riga, 6).Font.Bold = True

                    Riga = Riga + 1
                End If


                ' Handles the first record of the pass. It fixes the title at row 9 and sets
                ' Ptotale to 8, so the first group's Total sums from row 9 down. Unlike later
                ' groups, no page break is added here.
                If IsNt(precconto) Then
                    Ptotale = 8
                    Riga = 9
                    J2 = 1
                    Do
                        MyXl.Application.Cells(Riga, J2).Select()
                        MyXl.Application.Cells(Riga, J2).Font.Bold = True
                        With MyXl.Application.Selection.Font
                            .Name = "Times New Roman"
                            .Size = 12
                        End With
                        With MyXl.Application.Selection.Interior
                            .ColorIndex = 33
                        End With
                        J2 = J2 + 1
                    Loop Until J2 > 11
                    precconto = rs.Fields(2).Value
                    MyXl.Application.Cells(Riga, 1).Value = rs.Fields(1).Value
                    MyXl.Application.Cells(Riga, 1).Font.Bold = True

                    MyXl.Application.Cells(Riga, 5).Value = "Budget Item"

                    MyXl.Application.Cells(Riga, 5).Font.Bold = True

                    MyXl.Application.Cells(Riga, 6).Value = rs.Fields(1).Value & " " & rs.Fields(0).Value
                    MyXl.Application.Cells(Riga, 6).Font.Bold = True
                    Riga = Riga + 1
                End If
                MyXl.Application.Cells(Riga, 1).Select()
                J1 = 0
                J2 = 1
                ' scrive intestazioni
                Do
                    J1 = J1 + 1
                    ' Data fields 1 to 10 go into columns 1 to 10, in the same order as the titles
                    ' in row 7.
                    MyXl.Application.Cells(Riga, J1).Value = rs.Fields(J2).Value
                    J2 = J2 + 1
                Loop Until J2 > 9
                J2 = 10
                J1 = J1 + 1
                MyXl.Application.Cells(Riga, J1).Value = rs.Fields(J2).Value

                J1 = J1 + 1
                ' The running total is the cell above in column 11 plus this row's column 10. The
                ' title row above a group's first data row has nothing in column 11, so the total
                ' restarts in every group. For column 10 values of 5, 3 and 2 it shows 5, 8 and
                ' 10.
                Stringa = "=R[-1]C+RC[-1]"
                MyXl.Application.Cells(Riga, J1).Value = Stringa
                MyXl.Application.Cells(Riga, J1).Font.Bold = True

                ' colore sfondo exchange rate
                MyXl.Application.Cells(Riga, J1).Interior.ColorIndex = 34

                J1 = J1 + 1

                ' The rate cell divides an earlier column of this row by column 10. It falls back
                ' to 1 when IsNt holds for column 10 or for column 8, both read back from the
                ' sheet just written.
                If Not IsNt(MyXl.Application.Cells(Riga, J1 - 2).Value) Then
                    Stringa = "=RC[-4]/RC[-2]"
                Else
                    Stringa = "1"
                End If
                If IsNt(MyXl.Application.Cells(Riga, J1 - 4).Value) Then Stringa = "1"
                MyXl.Application.Cells(Riga, J1).Value = Stringa
                MyXl.Application.Cells(Riga, J1).Font.Bold = True

                J1 = J1 + 1
                ' The VAT and invoice fields are read by name, so they do not need fixed positions
                ' in the query.
                MyXl.Application.Cells(Riga, J1).Value = rs.Fields("SezIva").Value

                J1 = J1 + 1
                MyXl.Application.Cells(Riga, J1).Value = rs.Fields("tipoiva").Value

                J1 = J1 + 1
                MyXl.Application.Cells(Riga, J1).Value = rs.Fields("NumeroFattura").Value

                J1 = J1 + 1
                MyXl.Application.Cells(Riga, J1).Value = rs.Fields("NumerofatturaAcquisto").Value

                J1 = J1 + 1
                MyXl.Application.Cells(Riga, J1).Value = rs.Fields("DataFattura").Value

                ' Writes the short title of the project found on the first partitadoppia line with
                ' this transaction number and sede. When this lookup finds nothing, column 18
                ' stays empty and the account from the next lookup still lands in column 19.
                rrcd5.Open("select * from partitadoppia where numerotransazione =" & .Fields("N Trans").Value & " and idsede =" & .Fields("idsede").Value, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

                J1 = J1 + 1
                If rrcd5.EOF = False Then
                    MyXl.Application.Cells(Riga, J1).Value = CaricaValore("progetti", "titolobreve", "id", rrcd5.Fields("IdProgetto").Value)
                End If
                ' rrcd5 is closed after each lookup so it can be opened again for the next query
                ' on the same row and on later rows.
                rrcd5.Close()
                ' The second lookup finds the partitadoppia row whose idtransazione equals this
                ' record's idorigine and takes its account, shown as Contoreport and nomeconto
                ' from conti. When no row matches, nothing is written in the column after the
                ' project title.
                sql = "select * from partitadoppia where idtransazione =" & .Fields("idorigine").Value
                rrcd5.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

                If rrcd5.EOF = False Then
                    J1 = J1 + 1

                    MyXl.Application.Cells(Riga, J1).Value = CaricaValore("conti", "Contoreport + ' ' + nomeconto", "idconto", rrcd5.Fields("idconto").Value)

                End If
                rrcd5.Close()
            End With
            rti = 0

            rs.MoveNext()
        Loop
        ' After the last record, the final group is closed with the same arithmetic as a break.
        ' With no records at all, Riga is 8 and Ptotale is 0, so the Total lands on row 9 and sums
        ' rows 1 to 8.
        I = Riga - Ptotale
        Stringa = "=SUM(R[-" & I & "]C:R[-1]C)"
        Riga = Riga + 1

        RigHeader(w) = Riga
        If w < 500 Then w = w + 1

        MyXl.Application.Cells(Riga, 6).Value = "Total"
        MyXl.Application.Cells(Riga, 6).Font.Bold = True
        MyXl.Application.Cells(Riga, 9).Value = Stringa
        MyXl.Application.Cells(Riga, 9).Font.Bold = True
        MyXl.Application.Cells(Riga, 11).Value = "=SUM(R[-" & I & "]C[-1]:R[-1]C[-1])"
        MyXl.Application.Cells(Riga, 11).Font.Bold = True

        ' The grand total sits two rows below the last Total and adds each row listed in RigHeader
        ' by relative reference. Slot 0 opens the formula, and each of slots 1 to w is added when
        ' IsNt is false for it. Example: Totals on rows 14, 21 and 30 with the grand total on row
        ' 32 give =(R[-18]C)+(R[-11]C)+(R[-2]C) from the first three slots.
        Riga = Riga + 2
        I = 2
        Stringa = "="
        For J = 0 To 0
            If IsNt(RigHeader(J)) Then Exit For
            I = Riga - RigHeader(J)
            Stringa = Stringa & "(R[-" & I & "]C)"
        Next
        For J = 1 To w
            If Not IsNt(RigHeader(J)) Then
                I = Riga - RigHeader(J)
                Stringa = Stringa & "+(R[-" & I & "]C)"
            End If
        Next

        MyXl.Application.Cells(Riga, 6).Value = "Total"
        MyXl.Application.Cells(Riga, 6).Font.Bold = True
        ' Columns 9 and 11 get the same formula. Column 11 of the grand total therefore adds the
        ' column 11 group totals, which themselves sum column 10.
        MyXl.Application.Cells(Riga, 9).Value = Stringa
        MyXl.Application.Cells(Riga, 9).Font.Bold = True
        MyXl.Application.Cells(Riga, 11).Value = Stringa
        MyXl.Application.Cells(Riga, 11).Font.Bold = True
        ' Columns 1 to 11 of the grand total row get fill palette index 41, font palette index 2
        ' and size 14.
        For appel = 1 To 11 'cconta le colonne dell'intestazione
            With MyXl.Application.Cells(Riga, appel).Interior
                .ColorIndex = 41
            End With

            With MyXl.Application.Cells(Riga, appel).Font
                .ColorIndex = 2
            End With

            With MyXl.Application.Cells(Riga, appel).Font
                .Size = 14
            End With
        Next
        rs.Close()
        ' Excel is hidden while the question is shown. Answering No returns from the routine with
        ' Excel still hidden and only the first sheet filled.
        MyXl.Application.Visible = False
        If MsgBox(S_AskFinanceToo(), vbQuestion + vbYesNo, Nothing) = vbNo Then Exit Sub

        MyXl.Application.Visible = True

        NomeTabella = "DettaglioMovimentiPatr"


        ' The first pass left these counters and precconto at their last values, so they are reset
        ' before the second pass reads anything.
        J = 0
        J2 = 0
        J1 = 0
        J4 = 0
        J5 = 0
        I = 0
        J1 = 0
        Ptotale = 0
        d = 0
        N = 0
        b = 0
        precconto = ""
        DesConto = ""
        DesOrigine = ""
        Currency = ""
        Riga = 0
        TblInput = "Select "

        ' The SELECT order matters: idprogetto is ordinal 0, Conto 1, Budget Item 2, Amount 9 and
        ' Converted 10, and the loops below read these by position. Amount is deposits minus
        ' withdrawals, and Converted is DareRendiconto minus AvereRendiconto, both taken from the
        ' NomeContabilità table.
        TblInput = TblInput & " Conti.idprogetto,"
        TblInput = TblInput & " Conti.NomeConto As Conto,"
        TblInput = TblInput & " Conti.ContoReport As [Budget Item],"
        TblInput = TblInput & NomeContabilità & ".DataTransazione as [Data Mov],"
        TblInput = TblInput & NomeContabilità & ".DataReport as [Data Report],"
        TblInput = TblInput & NomeContabilità & ".NumeroTransazione as [N Trans],"
        TblInput = TblInput & NomeContabilità & ".Description,"
        TblInput = TblInput & NomeContabilità & ".Ref_Nr,"
        TblInput = TblInput & " valute.descrizione as Currency,"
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

        TblInput = TblInput & " WHERE"
        ' Rows whose account has IdMacro 4 are left out of this pass. The contact pass has no such
        ' filter.
        TblInput = TblInput & " not conti.IdMacro = 4 and "

        TblInput = TblInput & " ( " & NomeContabilità & ".DataReport"
        TblInput = TblInput & " Between "
        ' The date bounds are written as year-month-day text from DataInizio and DataFine and
        ' converted with CONVERT style 102. Between makes both ends inclusive.
        TblInput = TblInput & " CONVERT(DATETIME, '" & Year(DataInizio) & "-" & Month(DataInizio) & "-" & DateAndTime.Day(DataInizio) & "', 102)"
        TblInput = TblInput & " And"
        TblInput = TblInput & " CONVERT(DATETIME, '" & Year(DataFine) & "-" & Month(DataFine) & "-" & DateAndTime.Day(DataFine) & "', 102)"

        TblInput = TblInput & " )"
        TblInput = TblInput & " And"

        TblInput = TblInput & " (("
        ' Only rows booked to the current project Id_Progetto are read.
        TblInput = TblInput & " " & NomeContabilità & ".IdProgetto)=" & Id_Progetto
        TblInput = TblInput & " )"
        TblInput = TblInput & " And"
        ' Pairs with the contact block below: this query takes rows without Idcontatto>0, the
        ' later one takes rows with it. A NULL Idcontatto counts as 0 here, so such rows fall in
        ' this block.
        TblInput = TblInput & " not ("
        TblInput = TblInput & " ISNULL(" & NomeContabilità & ".Idcontatto, 0)>0"
        TblInput = TblInput & " )"
        ' The NOT EXISTS drops every row of a transaction, matched on NumeroTransazione and
        ' idsede, when any row of that transaction has the group returned by Id_GruppoApertura,
        ' Id_GruppoChiusuraP or Id_GruppoChiusuraE. It drops all of them, not only the row in that
        ' group.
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
        ' Sorting by budget item and then currency keeps each item's rows together and splits them
        ' by currency, which the two break checks in the loop rely on. With a different order, the
        ' same item or currency would open repeated groups.
        TblInput = TblInput & " ORDER BY"
        TblInput = TblInput & " conti.idprogetto desc, Conti.ContoReport,"

        TblInput = TblInput & " valute.descrizione,"
        TblInput = TblInput & NomeContabilità & ".DataReport,"
        TblInput = TblInput & NomeContabilità & ".NumeroTransazione,"
        TblInput = TblInput & NomeContabilità & ".idsede,"
        TblInput = TblInput & NomeContabilità & ".Ref_Nr,"
        TblInput = TblInput & NomeContabilità & ".Description"

        MyXl.Application.Visible = True
        ' FocusSheet receives the new sheet name through Stringa, after which Stringa is again
        ' reused for formulas.
        Stringa = NomeTabella

        FocusSheet(Stringa)


        MyXl.Application.Cells.Select()
        xlSheet.Range("A1").Activate()
        MyXl.Application.Selection.Font.Name = "Times New Roman"
        MyXl.Application.Selection.Font.Strikethrough = False
        MyXl.Application.Selection.Font.Superscript = False
        MyXl.Application.Selection.Font.Subscript = False
        MyXl.Application.Selection.Font.OutlineFont = False
        MyXl.Application.Selection.Font.Shadow = False
        MyXl.Application.Selection.Font.Underline = Excel.XlUnderlineStyle.xlUnderlineStyleNone

        MyXl.Application.Selection.Font.Name = "Times New Roman"
        MyXl.Application.Selection.Font.Size = 8
        MyXl.Application.Selection.Font.Strikethrough = False
        MyXl.Application.Selection.Font.Superscript = False
        MyXl.Application.Selection.Font.Subscript = False
        MyXl.Application.Selection.Font.OutlineFont = False
        MyXl.Application.Selection.Font.Shadow = False
        MyXl.Application.Selection.Font.Underline = Excel.XlUnderlineStyle.xlUnderlineStyleNone

        d = 0
        J2 = 0

        ' The heading block in rows 1 to 6 is rebuilt on the new sheet in the same way as in the
        ' first pass.
        tblinput1 = "Select * from progetti where id = " & Id_Progetto
        rrcd0.Open(tblinput1, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        rrcd0.MoveFirst()

        WProject = rrcd0.Fields("number").Value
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
        If DateArray(18) <> DateArray(19) Then MyXl.Application.Cells(5, 6).Value = "Extention to  " & DateArray(19)
        MyXl.Application.Cells(5, 8).Value = "Reporting period: From " & DateArray(17) & " to " & DateArray(N_Interim - 1)
        If Not IsNt(N_revisione) Then MyXl.Application.Cells(6, 2).Value = "Revision of Budget Nr. " & N_revisione


        rrcd0.Close()
        rs = New ADODB.Recordset

        On Error GoTo ErSubExRs

        rs.let_ActiveConnection(cn)
        rs.CursorType = ADODB.CursorTypeEnum.adOpenKeyset
        rs.LockType = ADODB.LockTypeEnum.adLockPessimistic
        rs.CursorLocation = ADODB.CursorLocationEnum.adUseClient

        rs.Open(TblInput)


        ' The row 7 titles repeat those of the first pass, except that column 11 is later retitled
        ' with the bare currency description.
        Rig = 0
        J2 = 1
        Do
            Rig = Rig + 1
            MyXl.Application.Cells(7, Rig).Font.Bold = True
            MyXl.Application.Cells(7, Rig).Value = rs.Fields(J2).Name
            J2 = J2 + 1
        Loop Until J2 > 9
        MyXl.Application.Cells(7, Rig).Font.Bold = True
        J2 = 10
        Rig = Rig + 1
        MyXl.Application.Cells(7, Rig).Font.Bold = True
        MyXl.Application.Cells(7, Rig).Value = rs.Fields(J2).Name


        Rig = Rig + 1
        MyXl.Application.Cells(7, Rig).Font.Bold = True
        MyXl.Application.Cells(7, Rig).Value = "Progr. in " & CaricaValore("valute", "descrizione", "id", Id_Valuta)
        Rig = Rig + 1
        MyXl.Application.Cells(7, Rig).Font.Bold = True
        MyXl.Application.Cells(7, Rig).Value = "Exchange Rate"

        Rig = Rig + 1
        MyXl.Application.Cells(7, Rig).Font.Bold = True

        MyXl.Application.Cells(7, Rig).Value = "Sez.Iva"


        Rig = Rig + 1
        MyXl.Application.Cells(7, Rig).Font.Bold = True

        MyXl.Application.Cells(7, Rig).Value = "Tipo"


        Rig = Rig + 1
        MyXl.Application.Cells(7, Rig).Font.Bold = True

        MyXl.Application.Cells(7, Rig).Value = "Prot."

        Rig = Rig + 1
        MyXl.Application.Cells(7, Rig).Font.Bold = True

        MyXl.Application.Cells(7, Rig).Value = "Nr. Fattura"

        Rig = Rig + 1
        MyXl.Application.Cells(7, Rig).Font.Bold = True

        MyXl.Application.Cells(7, Rig).Value = "Data Fatt."


        Rig = Rig + 1
        MyXl.Application.Cells(7, Rig).Font.Bold = True
        MyXl.Application.Cells(7, Rig).Value = "Origine"

        MyXl.Application.Cells(7, 11).Font.Bold = True
        MyXl.Application.Cells(7, 11).Value = CaricaValore("valute", "descrizione", "id", Id_Valuta)

        MyXl.Application.Cells(5, 7).Font.Bold = True

        MyXl.Application.Cells(5, 7).Value = "Currency : " & CaricaValore("valute", "descrizione", "id", Id_Valuta)

        b = 0
        Riga = 8
        w = 0


        ' The first pass left its Total rows in RigHeader, so the slots are cleared before this
        ' pass records its own.
        For J = 0 To 500
            RigHeader(J) = 0
        Next
        Do While rs.State = ADODB.ObjectStateEnum.adStateOpen AndAlso rs.EOF = False
            With rs

                Riga = Riga + 1


                ' A change of budget item closes the group with the same Total arithmetic as in
                ' the first pass. Here the new record's currency is stored as well.
                If Not IsNt(precconto) And precconto <> rs.Fields(2).Value Then
                    I = Riga - Ptotale
                    Stringa = "=SUM(R[-" & I & "]C:R[-1]C)"
                    Riga = Riga + 1
                    RigHeader(w) = Riga
                    If w < 500 Then w = w + 1
                    MyXl.Application.Cells(Riga, 6).Value = "Total"
                    MyXl.Application.Cells(Riga, 6).Font.Bold = True

                    MyXl.Application.Cells(Riga, 9).Value = Stringa
                    MyXl.Application.Cells(Riga, 9).Font.Bold = True

                    MyXl.Application.Cells(Riga, 11).Value = "=SUM(R[-" & I & "]C[-1]:R[-1]C[-1])"
                    MyXl.Application.Cells(Riga, 11).Font.Bold = True


                    Ptotale = Riga
                    Riga = Riga + 2
                    J2 = 1
                    Do
                        MyXl.Application.Cells(Riga, J2).Select()
                        MyXl.Application.Cells(Riga, J2).Font.Bold = True
                        With MyXl.Application.Selection.Font
                            .Name = "Times New Roman"
                            .Size = 12
                        End With
                        With MyXl.Application.Selection.Interior
                            .ColorIndex = 33
                        End With

                        J2 = J2 + 1
                    Loop Until J2 > 11

                    MyXl.Application.Cells(Riga, 1).Select()
                    MyXl.Application.ActiveWindow.SelectedSheets.HPageBreaks.Add(MyXl.Application.ActiveCell)

                    precconto = rs.Fields(2).Value
                    ' Storing Currency here keeps the currency check below from opening a second
                    ' group for the same record right after an item break.
                    Currency = rs.Fields("Currency").Value

                    MyXl.Application.Cells(Riga, 1).Value = rs.Fields(1).Value
                    MyXl.Application.Cells(Riga, 1).Font.Bold = True

                    MyXl.Application.Cells(Riga, 5).Value = "Budget Item"

                    MyXl.Application.Cells(Riga, 5).Font.Bold = True

                    MyXl.Application.Cells(Riga, 6).Value = rs.Fields(1).Value & " " & rs.Fields(0).Value
                    MyXl.Application.Cells(Riga, 6).Font.Bold = True


                    Riga = Riga + 1
                End If


                ' First record of this pass: the title goes on row 9, Ptotale is set to 8, and
                ' Currency is set for the currency check that follows.
                If IsNt(precconto) Then
                    Ptotale = 8
                    Riga = 9
                    J2 = 1
                    Do
                        MyXl.Application.Cells(Riga, J2).Select()
                        MyXl.Application.Cells(Riga, J2).Font.Bold = True
                        With MyXl.Application.Selection.Font
                            .Name = "Times New Roman"
                            .Size = 12
                        End With
                        With MyXl.Application.Selection.Interior
                            .ColorIndex = 33
                        End With
                        J2 = J2 + 1
                    Loop Until J2 > 11
                    precconto = rs.Fields(2).Value
                    Currency = rs.Fields("Currency").Value
                    MyXl.Application.Cells(Riga, 1).Value = rs.Fields(1).Value
                    MyXl.Application.Cells(Riga, 1).Font.Bold = True

                    MyXl.Application.Cells(Riga, 5).Value = "Budget Item"

                    MyXl.Application.Cells(Riga, 5).Font.Bold = True

                    MyXl.Application.Cells(Riga, 6).Value = rs.Fields(1).Value & " " & rs.Fields(0).Value
                    MyXl.Application.Cells(Riga, 6).Font.Bold = True
                    Riga = Riga + 1
                End If
                ' Within one budget item, a change of currency closes a subgroup. It writes a
                ' Total row, leaves a blank row, adds a new title with a page break, and the
                ' running total restarts. Example: an item with rows in currency X followed by
                ' rows in currency Y gets two Totals, each summing only its own rows.
                If Not IsNt(Currency) And Currency <> rs.Fields("Currency").Value Then
                    I = Riga - Ptotale
                    Stringa = "=SUM(R[-" & I & "]C:R[-1]C)"
                    Riga = Riga + 1
                    RigHeader(w) = Riga
                    If w < 500 Then w = w + 1
                    MyXl.Application.Cells(Riga, 6).Value = "Total"
                    MyXl.Application.Cells(Riga, 6).Font.Bold = True

                    MyXl.Application.Cells(Riga, 9).Value = Stringa
                    MyXl.Application.Cells(Riga, 9).Font.Bold = True

                    MyXl.Application.Cells(Riga, 11).Value = "=SUM(R[-" & I & "]C[-1]:R[-1]C[-1])"
                    MyXl.Application.Cells(Riga, 11).Font.Bold = True
                    Ptotale = Riga
                    Riga = Riga + 2
                    J2 = 1
                    Do
                        MyXl.Application.Cells(Riga, J2).Select()
                        MyXl.Application.Cells(Riga, J2).Font.Bold = True
                        With MyXl.Application.Selection.Font
                            .Name = "Times New Roman"
                            .Size = 12
                        End With
                        With MyXl.Application.Selection.Interior
                            .ColorIndex = 33
                        End With

                        J2 = J2 + 1
                    Loop Until J2 > 11

                    MyXl.Application.Cells(Riga, 1).Select()
                    MyXl.Application.ActiveWindow.SelectedSheets.HPageBreaks.Add(MyXl.Application.ActiveCell)

                    precconto = rs.Fields(2).Value
                    Currency = rs.Fields("Currency").Value

                    MyXl.Application.Cells(Riga, 1).Value = rs.Fields(1).Value
                    MyXl.Application.Cells(Riga, 1).Font.Bold = True

                    MyXl.Application.Cells(Riga, 5).Value = "Budget Item"

                    MyXl.Application.Cells(Riga, 5).Font.Bold = True

                    MyXl.Application.Cells(Riga, 6).Value = rs.Fields(1).Value & " " & rs.Fields(0).Value
                    MyXl.Application.Cells(Riga, 6).Font.Bold = True

                    Riga = Riga + 1
                End If
                MyXl.Application.Cells(Riga, 1).Select()
                MyXl.Application.Cells(Riga, 1).Select()
                J1 = 0
                J2 = 1
                ' scrive intestazioni
                Do
                    J1 = J1 + 1
                    MyXl.Application.Cells(Riga, J1).Value = rs.Fields(J2).Value

                    J2 = J2 + 1
                Loop Until J2 > 9
                J2 = 10
                J1 = J1 + 1
                MyXl.Application.Cells(Riga, J1).Value = rs.Fields(J2).Value
                J1 = J1 + 1
                ' The running total and rate follow the first pass. Here the rate is column 9 over
                ' column 10, set to 1 when IsNt holds for column 10 or column 8.
                Stringa = "=R[-1]C+RC[-1]"
                MyXl.Application.Cells(Riga, J1).Value = Stringa
                MyXl.Application.Cells(Riga, J1).Font.Bold = True

                ' colore sfondo exchange
                MyXl.Application.Cells(Riga, J1).Interior.ColorIndex = 34

                J1 = J1 + 1

                If Not IsNt(MyXl.Application.Cells(Riga, J1 - 2).Value) Then
                    Stringa = "=RC[-3]/RC[-2]"
                Else
                    Stringa = "1"
                End If
                If IsNt(MyXl.Application.Cells(Riga, J1 - 4).Value) Then Stringa = "1"
                MyXl.Application.Cells(Riga, J1).Value = Stringa
                MyXl.Application.Cells(Riga, J1).Font.Bold = True

                J1 = J1 + 1
                MyXl.Application.Cells(Riga, J1).Value = rs.Fields("SezIva").Value

                J1 = J1 + 1
                MyXl.Application.Cells(Riga, J1).Value = rs.Fields("tipoiva").Value

                J1 = J1 + 1
                MyXl.Application.Cells(Riga, J1).Value = rs.Fields("NumeroFattura").Value

                J1 = J1 + 1
                MyXl.Application.Cells(Riga, J1).Value = rs.Fields("NumerofatturaAcquisto").Value

                J1 = J1 + 1
                MyXl.Application.Cells(Riga, J1).Value = rs.Fields("DataFattura").Value

                ' Only the project lookup is done here, so column 18 is the last column filled and
                ' the account column of the first pass is not produced. When no partitadoppia row
                ' matches, J1 is not advanced and column 18 stays empty.
                rrcd5.Open("select * from partitadoppia where numerotransazione =" & .Fields("N Trans").Value & " and idsede =" & .Fields("idsede").Value, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

                If rrcd5.EOF = False Then
                    J1 = J1 + 1
                    MyXl.Application.Cells(Riga, J1).Value = CaricaValore("progetti", "titolobreve", "id", rrcd5.Fields("IdProgetto").Value)
                End If
                rrcd5.Close()
            End With
            rti = 0

            rs.MoveNext()
        Loop
        ' The last group is closed and recorded in RigHeader, but this pass gets no grand total.
        ' The slots are cleared below, and the contact pass continues on the same sheet under
        ' these rows.
        I = Riga - Ptotale
        Stringa = "=SUM(R[-" & I & "]C:R[-1]C)"
        Riga = Riga + 1
        RigHeader(w) = Riga
        If w < 500 Then w = w + 1

        MyXl.Application.Cells(Riga, 6).Value = "Total"
        MyXl.Application.Cells(Riga, 6).Font.Bold = True

        MyXl.Application.Cells(Riga, 9).Value = Stringa
        MyXl.Application.Cells(Riga, 9).Font.Bold = True

        MyXl.Application.Cells(Riga, 11).Value = "=SUM(R[-" & I & "]C[-1]:R[-1]C[-1])"
        MyXl.Application.Cells(Riga, 11).Font.Bold = True

        rs.Close()

        ' w and RigHeader restart so the contact pass's grand total covers only its own Totals.
        w = 0
        For J = 0 To 500
            RigHeader(J) = 0
        Next
        TblInput = "Select "

        ' In the contact query, field 1 is the company name from Contatti, so groups follow the
        ' contact rather than the account. Ordinals 0 to 10 otherwise keep the layout of the
        ' second query.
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
        ' The left join keeps rows whose idcontatto finds no contatti row, with their company
        ' fields null. The Idcontatto>0 filter below still applies to them.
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
        TblInput = TblInput & " (("
        TblInput = TblInput & " " & NomeContabilità & ".IdProgetto)=" & Id_Progetto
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
        TblInput = TblInput & " b.IdGruppo = " & Id_GruppoApertura()
        TblInput = TblInput & " or"
        TblInput = TblInput & " b.IdGruppo = " & Id_GruppoChiusuraE()
        TblInput = TblInput & " or"
        TblInput = TblInput & " b.IdGruppo = " & Id_GruppoChiusuraP()
        TblInput = TblInput & " )))"
        TblInput = TblInput & " ORDER BY"
        ' Ordering by company name first, then by budget item, keeps each contact's rows together
        ' for the break on field 1.
        TblInput = TblInput & " conti.idprogetto desc, contatti.nomesocietà,Conti.ContoReport,"
        TblInput = TblInput & " " & NomeContabilità & ".DataReport,"
        TblInput = TblInput & " " & NomeContabilità & ".NumeroTransazione,"
        TblInput = TblInput & " " & NomeContabilità & ".idsede,"
        TblInput = TblInput & " " & NomeContabilità & ".Description,"
        TblInput = TblInput & " valute.descrizione"

        ' precconto goes back to its starting value, as before each earlier pass. Ptotale and Riga
        ' are not reset, so this pass writes below the rows of the second pass.
        precconto = ""

        rs.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        Do While rs.State = ADODB.ObjectStateEnum.adStateOpen AndAlso rs.EOF = False
            With rs

                Riga = Riga + 1


                ' A change of company in field 1 closes the group with the same Total arithmetic
                ' as the other passes. Changes of budget item or currency do not start groups
                ' here.
                If Not IsNt(precconto) And precconto <> rs.Fields(1).Value Then
                    I = Riga - Ptotale
                    Stringa = "=SUM(R[-" & I & "]C:R[-1]C)"
                    Riga = Riga + 1
                    RigHeader(w) = Riga
                    If w < 500 Then w = w + 1
                    MyXl.Application.Cells(Riga, 6).Value = "Total"
                    MyXl.Application.Cells(Riga, 6).Font.Bold = True

                    MyXl.Application.Cells(Riga, 9).Value = Stringa
                    MyXl.Application.Cells(Riga, 9).Font.Bold = True

                    MyXl.Application.Cells(Riga, 11).Value = "=SUM(R[-" & I & "]C[-1]:R[-1]C[-1])"
                    MyXl.Application.Cells(Riga, 11).Font.Bold = True


                    Ptotale = Riga
                    Riga = Riga + 2
                    J2 = 1
                    Do
                        MyXl.Application.Cells(Riga, J2).Select()
                        MyXl.Application.Cells(Riga, J2).Font.Bold = True
                        With MyXl.Application.Selection.Font
                            .Name = "Times New Roman"
                            .Size = 12
                        End With
                        With MyXl.Application.Selection.Interior
                            .ColorIndex = 33
                        End With

                        J2 = J2 + 1
                    Loop Until J2 > 11

                    MyXl.Application.Cells(Riga, 1).Select()
                    MyXl.Application.ActiveWindow.SelectedSheets.HPageBreaks.Add(MyXl.Application.ActiveCell)

                    precconto = rs.Fields(1).Value
                    MyXl.Application.Cells(Riga, 1).Value = rs.Fields(1).Value
                    MyXl.Application.Cells(Riga, 1).Font.Bold = True

                    MyXl.Application.Cells(Riga, 5).Value = "Budget Item"

                    MyXl.Application.Cells(Riga, 5).Font.Bold = True

                    MyXl.Application.Cells(Riga, 6).Value = rs.Fields(1).Value & " " & rs.Fields(0).Value
                    MyXl.Application.Cells(Riga, 6).Font.Bold = True

                    Riga = Riga + 1
                End If


                If IsNt(precconto) Then
                    ' First record of this pass: the title goes on the row after Riga instead of
                    ' row 9, and Ptotale is that title row, so the first Total sums from the first
                    ' data row. Example: with the second pass's Total on row 40, the record makes
                    ' Riga 41, the title lands on 42 and data starts on 43.
                    Ptotale = Riga + 1
                    Riga = Riga + 1
                    J2 = 1
                    Do
                        MyXl.Application.Cells(Riga, J2).Select()
                        MyXl.Application.Cells(Riga, J2).Font.Bold = True
                        With MyXl.Application.Selection.Font
                            .Name = "Times New Roman"
                            .Size = 12
                        End With
                        With MyXl.Application.Selection.Interior
                            .ColorIndex = 33
                        End With
                        J2 = J2 + 1
                    Loop Until J2 > 11
                    precconto = rs.Fields(1).Value
                    MyXl.Application.Cells(Riga, 1).Value = rs.Fields(1).Value
                    MyXl.Application.Cells(Riga, 1).Font.Bold = True

                    MyXl.Application.Cells(Riga, 5).Value = "Budget Item"

                    MyXl.Application.Cells(Riga, 5).Font.Bold = True

                    MyXl.Application.Cells(Riga, 6).Value = rs.Fields(1).Value & " " & rs.Fields(0).Value
                    MyXl.Application.Cells(Riga, 6).Font.Bold = True

                    Riga = Riga + 1
                End If

                MyXl.Application.Cells(Riga, 1).Select()
                J1 = 0
                J2 = 1
                ' scrive intestazioni
                Do
                    J1 = J1 + 1
                    ' Fields 1 to 8 fill columns 1 to 8 here; columns 9 and 10 are written
                    ' separately below.
                    MyXl.Application.Cells(Riga, J1).Value = rs.Fields(J2).Value

                    J2 = J2 + 1
                Loop Until J2 > 8


                ' As on row 7: column 9 is Amount, 10 Converted, 11 its running total and 12 the
                ' rate, and columns 13 to 17 hold the VAT and invoice fields.
                J1 = J1 + 1
                MyXl.Application.Cells(Riga, J1).Value = rs.Fields("Amount").Value


                J2 = 10
                J1 = J1 + 1
                ' Field 10 is Converted in the contact query as well.
                MyXl.Application.Cells(Riga, J1).Value = rs.Fields(J2).Value

                J1 = J1 + 1
                Stringa = "=R[-1]C+RC[-1]"
                MyXl.Application.Cells(Riga, J1).Value = Stringa
                MyXl.Application.Cells(Riga, J1).Font.Bold = True

                ' colore sfondo exchange
                MyXl.Application.Cells(Riga, J1).Interior.ColorIndex = 34


                J1 = J1 + 1
                ' This is column 9 (Amount) over column 10 (Converted). The guards test column 10
                ' and column 9.
                If Not IsNt(MyXl.Application.Cells(Riga, J1 - 2).Value) Then
                    Stringa = "=RC[-3]/RC[-2]"
                Else
                    Stringa = "1"
                End If

                If IsNt(MyXl.Application.Cells(Riga, J1 - 3).Value) Then Stringa = "1"
                MyXl.Application.Cells(Riga, J1).Value = Stringa
                MyXl.Application.Cells(Riga, J1).Font.Bold = True

                J1 = J1 + 1
                MyXl.Application.Cells(Riga, J1).Value = rs.Fields("SezIva").Value

                J1 = J1 + 1
                MyXl.Application.Cells(Riga, J1).Value = rs.Fields("tipoiva").Value

                J1 = J1 + 1
                MyXl.Application.Cells(Riga, J1).Value = rs.Fields("NumeroFattura").Value

                J1 = J1 + 1
                MyXl.Application.Cells(Riga, J1).Value = rs.Fields("NumerofatturaAcquisto").Value

                J1 = J1 + 1
                MyXl.Application.Cells(Riga, J1).Value = rs.Fields("DataFattura").Value

            End With
            rti = 0

            rs.MoveNext()
        Loop
        ' Closes the last company group with the same arithmetic and records its Total row in
        ' RigHeader.
        I = Riga - Ptotale
        Stringa = "=SUM(R[-" & I & "]C:R[-1]C)"
        Riga = Riga + 1
        RigHeader(w) = Riga
        If w < 500 Then w = w + 1

        MyXl.Application.Cells(Riga, 6).Value = "Total"
        MyXl.Application.Cells(Riga, 6).Font.Bold = True

        MyXl.Application.Cells(Riga, 9).Value = Stringa
        MyXl.Application.Cells(Riga, 9).Font.Bold = True

        MyXl.Application.Cells(Riga, 11).Value = "=SUM(R[-" & I & "]C[-1]:R[-1]C[-1])"
        MyXl.Application.Cells(Riga, 11).Font.Bold = True

        ' The grand total for the contact pass is built from RigHeader in the same way as the
        ' first pass's, but it covers only this pass's Totals.
        Riga = Riga + 2
        I = 2
        Stringa = "="
        For J = 0 To 0
            If IsNt(RigHeader(J)) Then Exit For
            I = Riga - RigHeader(J)
            Stringa = Stringa & "(R[-" & I & "]C)"
        Next
        For J = 1 To w
            If Not IsNt(RigHeader(J)) Then
                I = Riga - RigHeader(J)
                Stringa = Stringa & "+(R[-" & I & "]C)"
            End If
        Next

        MyXl.Application.Cells(Riga, 6).Value = "Total"
        MyXl.Application.Cells(Riga, 6).Font.Bold = True
        MyXl.Application.Cells(Riga, 9).Value = Stringa
        MyXl.Application.Cells(Riga, 9).Font.Bold = True
        MyXl.Application.Cells(Riga, 11).Value = Stringa
        MyXl.Application.Cells(Riga, 11).Font.Bold = True

        ' The grand total row gets the same palette fill, font colour and size 14 over columns 1
        ' to 11 as at the end of the first pass.
        For appel = 1 To 11 'cconta le colonne dell'intestazione
            With MyXl.Application.Cells(Riga, appel).Interior
                .ColorIndex = 41
            End With

            With MyXl.Application.Cells(Riga, appel).Font
                .ColorIndex = 2
            End With

            With MyXl.Application.Cells(Riga, appel).Font
                .Size = 14
            End With
        Next
        rs.Close()

        ' Exit Sub keeps normal flow from running into the handler below.
        Exit Sub
ErSubExRs:
        ' Resume Next returns to the statement after the failing one, for every error raised after
        ' either On Error line.
        Resume Next
    End Sub


End Module
