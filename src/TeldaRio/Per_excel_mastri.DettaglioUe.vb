' Exports a project's movement detail to the "DettaglioMovimenti" sheet of the workbook already
' open through GestisciExcel. It writes a project header from the progetti row, then a bold row 7
' of column titles, then walks the TblInput recordset. Consecutive records with the same field 2
' value form one group, which gets a coloured heading row, its data rows and a "Total" row. A
' grand-total row then adds up every group total. Row positions are tracked in rcdTot, the
' previous total row in somma and the list of total rows in RifCom.
Imports TeldaRio.ModuliUniversali
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

Partial Module Per_excel_mastri


    ''' <summary>
    ''' Stringa is used as scratch space for every formula, so after a normal exit the caller
    ''' receives the grand-total formula. DateArray must reach index 19 and index N_Interim - 1.
    ''' </summary>
    Public Sub Crea_Excel_DettUe(ByRef Stringa As String, ByRef N_revisione As Integer, ByRef N_Interim As Integer, ByRef DateArray() As Date, Optional ByRef DataInizio As Date = Nothing, Optional ByRef DataFine As Date = Nothing)
        Dim NR2 As Integer
        Dim B As Integer, headern As Integer, somma As Double, valore As String, j As Integer, m As Integer, i As Short, Jj As Integer
        Dim IdFattura As Short
        Dim rcdTot As Integer, Numr_r As Short

        Dim Codice2 As String
        Dim stringb As String
        Dim Idfatt2 As Integer
        Dim idprint As Integer
        Dim ValTotaleOld As Double, ValTotaleNew As Double
        Dim contarighe As Integer, statocella As Integer
        Dim rcd As New ADODB.Recordset
        NumeroLivelli = 0

        Dim selez As String, tot As Decimal
        Dim passo3, Idcommessa, Idcommessa_vecchio, Idimporti As Integer, strcoperturaUE As String

        Dim pagine, riga_pag As Integer

        GestisciExcel.MyXl.Application.Visible = True

        GestisciExcel.FocusSheet("DettaglioMovimenti")
        GestisciExcel.MyXl.Application.Cells.Select()
        GestisciExcel.xlSheet.Range("A1").Activate()

        ' Both blocks act on the whole-sheet selection made just above. Only the second one sets
        ' size 8, which becomes the default look for every cell written later.
        With GestisciExcel.MyXl.Application.Selection.Font
            .NAME = "Times New Roman"
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = Excel.XlUnderlineStyle.xlUnderlineStyleNone
        End With
        With GestisciExcel.MyXl.Application.Selection.Font
            .NAME = "Times New Roman"
            .Size = 8
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = Excel.XlUnderlineStyle.xlUnderlineStyleNone
        End With
        somma = 0
        rcdTot = 0
        rcd = New ADODB.Recordset

        ' Any error shows its message, closes the recordset and ends the export.
        On Error GoTo Errore
        ' A client-side keyset cursor is used. Fields are read by both index and name below, so
        ' TblInput must return the columns in the order those indices assume.
        With rcd
            .let_ActiveConnection(cn)
            .CursorType = ADODB.CursorTypeEnum.adOpenKeyset
            .LockType = ADODB.LockTypeEnum.adLockPessimistic
            .CursorLocation = ADODB.CursorLocationEnum.adUseClient
            .Open(TblInput)
        End With
        valore = ""
        Codice2 = ""
        stringb = ""
        Numr_r = 0

        tblinput1 = "Select * from progetti where id = " & Id_Progetto
        ' MoveFirst raises an ADO error when no project matches Id_Progetto. That error sends
        ' control to Errore before anything else is written.
        rrcd0.Open(tblinput1, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        rrcd0.MoveFirst()

        Dim Pnumber As String = rrcd0.Fields("number").Value

        If Not IsNt(rrcd0.Fields("projectlocation").Value) Then
            GestisciExcel.MyXl.Application.Cells(1, 2).Value = "Project Location :"
            GestisciExcel.MyXl.Application.Cells(1, 3).Value = rrcd0.Fields("projectlocation").Value
        End If

        If Not IsNt(rrcd0.Fields("kindofproject").Value) Then
            GestisciExcel.MyXl.Application.Cells(2, 2).Value = "Kind of Project"
            GestisciExcel.MyXl.Application.Cells(2, 3).Value = rrcd0.Fields("kindofproject").Value
        End If
        If Not IsNt(rrcd0.Fields("number").Value) Then
            GestisciExcel.MyXl.Application.Cells(4, 2).Value = "Project Number:"
            GestisciExcel.MyXl.Application.Cells(4, 3).Value = rrcd0.Fields("number").Value
        End If
        ' Indices 17, 18 and 19 of DateArray hold the start, the end and the extended end. The
        ' extension text appears only when the last two differ.
        GestisciExcel.MyXl.Application.Cells(5, 2).Value = "Project Duration: " & "From" & DateArray(17) & " " & "to" & " " & DateArray(18)
        If DateArray(18) <> DateArray(19) Then
            GestisciExcel.MyXl.Application.Cells(5, 6).Value = "Extention to " & " " & DateArray(19)
        End If


        ' The reporting period ends at DateArray(N_Interim - 1), so N_Interim must be at least 1.
        GestisciExcel.MyXl.Application.Cells(5, 8).Value = "Reporting period: " & "From" & " " & DateArray(17) & " " & "to" & " " & DateArray(N_Interim - 1)
        If Not IsNt(N_revisione) Then
            GestisciExcel.MyXl.Application.Cells(6, 2).Value = "Revision of Budget Nr. " & N_revisione
        End If

        rrcd0.Close()

        Dim contaCella As Integer
        Dim xlRange As Microsoft.Office.Interop.Excel.Range
        B = 0
        ' Column titles come from the recordset's own field names, starting at field 1; field 0
        ' never gets a title.
        For Jj = 1 To 4
            B = B + 1
            GestisciExcel.MyXl.Application.Cells(7, B).Font.Bold = True
            GestisciExcel.MyXl.Application.Cells(7, B).Value = rcd.Fields(Jj).Name
        Next Jj
        For Jj = 5 To 5
            B = B + 1
            GestisciExcel.MyXl.Application.Cells(7, B).Font.Bold = True
            GestisciExcel.MyXl.Application.Cells(7, B).Value = rcd.Fields(Jj).Name
        Next Jj
        ' If the recordset has fewer than 13 fields this loop does not run, and B stays at 5.
        For contaCella = 6 To rcd.Fields.Count - 7
            B = B + 1
            GestisciExcel.MyXl.Application.Cells(7, B).Font.Bold = True
            GestisciExcel.MyXl.Application.Cells(7, B).Value = rcd.Fields(contaCella).Name
        Next contaCella

        ' B is not advanced here, so "Progr." replaces the field name just written. With 13
        ' fields, field 6's name in column 6 becomes "Progr.".
        GestisciExcel.MyXl.Application.Cells(7, B).Font.Bold = True
        GestisciExcel.MyXl.Application.Cells(7, B).Value = "Progr."

        ' The title positions from here on depend on how many fields the loop above wrote. The
        ' data columns filled in the loop below are fixed.
        Jj = 9
        B = B + 1
        GestisciExcel.MyXl.Application.Cells(7, B).Font.Bold = True
        GestisciExcel.MyXl.Application.Cells(7, B).Value = rcd.Fields(Jj).Name

        B = B + 1
        GestisciExcel.MyXl.Application.Cells(7, B).Font.Bold = True
        GestisciExcel.MyXl.Application.Cells(7, B).Value = ("Progr. in " & CaricaValoriControlli.CaricaValore("valute", "descrizione", "id", Id_Valuta))

        B = B + 1
        GestisciExcel.MyXl.Application.Cells(7, B).Font.Bold = True
        GestisciExcel.MyXl.Application.Cells(7, B).Value = "Exchange Rate"

        B = B + 1
        GestisciExcel.MyXl.Application.Cells(7, B).Font.Bold = True
        GestisciExcel.MyXl.Application.Cells(7, B).Value = "Sez.Iva"

        B = B + 1
        GestisciExcel.MyXl.Application.Cells(7, B).Font.Bold = True
        GestisciExcel.MyXl.Application.Cells(7, B).Value = "Tipo"

        B = B + 1
        GestisciExcel.MyXl.Application.Cells(7, B).Font.Bold = True
        GestisciExcel.MyXl.Application.Cells(7, B).Value = "Prot."

        B = B + 1
        GestisciExcel.MyXl.Application.Cells(7, B).Font.Bold = True
        GestisciExcel.MyXl.Application.Cells(7, B).Value = "Nr. Fattura"

        B = B + 1
        GestisciExcel.MyXl.Application.Cells(7, B).Font.Bold = True
        GestisciExcel.MyXl.Application.Cells(7, B).Value = "Data Fatt."

        ' Column 11 is the data column that holds field 10, and it is titled with the currency
        ' description. This overwrites whatever the sequence above put there.
        GestisciExcel.MyXl.Application.Cells(7, 11).Font.Bold = True
        GestisciExcel.MyXl.Application.Cells(7, 11).Value = CaricaValoriControlli.CaricaValore("valute", "descrizione", "id", Id_Valuta)


        GestisciExcel.MyXl.Application.Cells(5, 7).Font.Bold = True
        GestisciExcel.MyXl.Application.Cells(5, 7).Value = ("Currency : " & CaricaValoriControlli.CaricaValore("valute", "descrizione", "id", Id_Valuta))

        B = 0
        ' RifCom keeps the sheet row of each group's Total row for the grand total. Numr_r stops
        ' at 500, so any totals beyond that overwrite slot 500.
        Dim RifCom(500) As Integer, totele As Short
        ' Row 8 is the base. The first group heading goes on row 9 and its data starts on row 10.
        rcdTot = 8
        Numr_r = 0
        While (Not rcd.EOF)
            With rcd
                rcdTot = rcdTot + 1
                ' A change in field 2 closes the current group. The test is skipped on the first
                ' record because valore starts empty.
                If (Not IsNt(valore) And (valore <> .Fields(2).Value)) Then
                    ' The SUM spans from the row after the previous Total (or after row 8) down to
                    ' the current row. Example: somma = 8 and rcdTot = 13 give Jj = 5. The formula
                    ' is placed on row 14 and covers rows 9 to 13.
                    Jj = rcdTot - somma
                    Stringa = "=SUM(R[-" & Jj & "]C:R[-1]C)"
                    rcdTot = rcdTot + 1
                    RifCom(Numr_r) = rcdTot
                    If Numr_r < 500 Then Numr_r = Numr_r + 1
                    GestisciExcel.MyXl.Application.Cells(rcdTot, 6).Value = "Total"
                    GestisciExcel.MyXl.Application.Cells(rcdTot, 6).Font.Bold = True
                    GestisciExcel.MyXl.Application.Cells(rcdTot, 9).Value = Stringa
                    GestisciExcel.MyXl.Application.Cells(rcdTot, 9).Font.Bold = True
                    GestisciExcel.MyXl.Application.Cells(rcdTot, 11).Value = Stringa
                    GestisciExcel.MyXl.Application.Cells(rcdTot, 11).Font.Bold = True
                    ' The new Total row becomes the base for the next group's SUM span.
                    somma = rcdTot
                    ' One blank row is left, then the next group's heading row gets size 12 bold
                    ' text on colour 33 across columns 1 to 11.
                    rcdTot = rcdTot + 2
                    For Jj = 1 To 11
                        GestisciExcel.MyXl.Application.Cells(rcdTot, Jj).Select()
                        GestisciExcel.MyXl.Application.Cells(rcdTot, Jj).Font.Bold = True
                        With GestisciExcel.MyXl.Application.Selection.Font
                            .NAME = "Times New Roman"
                            .Size = 12
                        End With
                        With GestisciExcel.MyXl.Application.Selection.Interior
                            .ColorIndex = 33
                        End With
                    Next
                    GestisciExcel.MyXl.Application.Cells(rcdTot, 1).Select()
                    ' The page break goes above the active heading cell, so every group after the
                    ' first starts a new printed page.
                    GestisciExcel.MyXl.Application.ActiveWindow.SelectedSheets.HPageBreaks.Add(GestisciExcel.MyXl.Application.ActiveCell)

                    valore = .Fields(2).Value

                    ' The heading shows field 1 in column 1, and field 1 followed by field 0 in
                    ' column 6.
                    GestisciExcel.MyXl.Application.Cells(rcdTot, 1).Value = .Fields(1).Value
                    GestisciExcel.MyXl.Application.Cells(rcdTot, 1).Font.Bold = True
                    GestisciExcel.MyXl.Application.Cells(rcdTot, 5).Value = "Budget Item"
                    GestisciExcel.MyXl.Application.Cells(rcdTot, 5).Font.Bold = True
                    GestisciExcel.MyXl.Application.Cells(rcdTot, 6).Value = .Fields(1).Value & " " & .Fields(0).Value
                    GestisciExcel.MyXl.Application.Cells(rcdTot, 6).Font.Bold = True
                    rcdTot = rcdTot + 1
                End If
                ' Only the first record reaches this branch: valore is set inside it, so later
                ' records skip it. It fixes somma at 8 and the heading at row 9 without adding a
                ' page break.
                If IsNt(valore) Then
                    somma = 8
                    rcdTot = 9
                    For Jj = 1 To 11
                        GestisciExcel.MyXl.Application.Cells(rcdTot, Jj).Select()
                        GestisciExcel.MyXl.Application.Cells(rcdTot, Jj).Font.Bold = True
                        With GestisciExcel.MyXl.Application.Selection.Font
                            .NAME = "Times New Roman"
                            .Size = 12
                        End With
                        With GestisciExcel.MyXl.Application.Selection.Interior
                            .ColorIndex = 33
                        End With
                    Next
                    valore = .Fields(2).Value
                    GestisciExcel.MyXl.Application.Cells(rcdTot, 1).Value = .Fields(1).Value
                    GestisciExcel.MyXl.Application.Cells(rcdTot, 1).Font.Bold = True
                    GestisciExcel.MyXl.Application.Cells(rcdTot, 5).Value = "Budget Item"
                    GestisciExcel.MyXl.Application.Cells(rcdTot, 5).Font.Bold = True
                    GestisciExcel.MyXl.Application.Cells(rcdTot, 6).Value = .Fields(1).Value & " " & .Fields(0).Value
                    GestisciExcel.MyXl.Application.Cells(rcdTot, 6).Font.Bold = True
                    rcdTot = rcdTot + 1
                End If
                GestisciExcel.MyXl.Application.Cells(rcdTot, 1).Select()
                B = 0
                ' Columns 1 to 5 take fields 1 to 5.
                For Jj = 1 To 5
                    B = B + 1


                    GestisciExcel.MyXl.Application.Cells(rcdTot, B).Value = .Fields(Jj).Value

                    If Jj = 5 Then
                        ' Column 5 is then replaced by field 5 plus the city that "elencosedi"
                        ' gives for the record's idsede.
                        GestisciExcel.MyXl.Application.Cells(rcdTot, B).Value = (.Fields(Jj).Value & " " & CaricaValoriControlli.CaricaValore("elencosedi", "città", "Idsede", .Fields("idsede").Value))
                        totele = totele + 1
                    End If

                Next Jj
                ' Fields 6 to 8 go to columns 6 to 8. Amount is in column 9; column 10 gets only
                ' bold formatting and colour 34.
                For Jj = 6 To 8
                    B = B + 1


                    GestisciExcel.MyXl.Application.Cells(rcdTot, B).Value = .Fields(Jj).Value

                Next Jj
                B = B + 1
                GestisciExcel.MyXl.Application.Cells(rcdTot, B).Value = .Fields("Amount").Value

                B = B + 1
                GestisciExcel.MyXl.Application.Cells(rcdTot, B).Font.Bold = True
                GestisciExcel.MyXl.Application.Cells(rcdTot, B).Interior.ColorIndex = 34
                Jj = 10

                B = B + 1
                ' Column 11 takes field 10. The group SUM and the running formula both work from
                ' this column.
                GestisciExcel.MyXl.Application.Cells(rcdTot, B).Value = .Fields(Jj).Value

                B = B + 1
                ' Column 12 is a running total: the cell above plus column 11. The cell above the
                ' first data row of each group is the empty heading row, so the running total
                ' restarts for every group.
                Stringa = "=R[-1]C+RC[-1]"
                GestisciExcel.MyXl.Application.Cells(rcdTot, B).Value = Stringa
                GestisciExcel.MyXl.Application.Cells(rcdTot, B).Font.Bold = True
                GestisciExcel.MyXl.Application.Cells(rcdTot, B).Interior.ColorIndex = 34

                B = B + 1
                ' Column 13 is column 9 divided by column 11, the "Exchange Rate" value. It falls
                ' back to the constant 1 when IsNt reports column 11 or column 9 as empty.
                If (Not IsNt(GestisciExcel.MyXl.Application.Cells(rcdTot, B - 2).Value)) Then _
                    Stringa = "=RC[-4]/RC[-2]" Else Stringa = "1"
                If (IsNt(GestisciExcel.MyXl.Application.Cells(rcdTot, B - 4).Value)) Then Stringa = "1"

                GestisciExcel.MyXl.Application.Cells(rcdTot, B).Value = Stringa
                GestisciExcel.MyXl.Application.Cells(rcdTot, B).Font.Bold = True
                B = B + 1
                GestisciExcel.MyXl.Application.Cells(rcdTot, B).Value = .Fields("SezIva").Value


                B = B + 1
                GestisciExcel.MyXl.Application.Cells(rcdTot, B).Value = .Fields("tipoiva").Value

                B = B + 1
                GestisciExcel.MyXl.Application.Cells(rcdTot, B).Value = .Fields("NumeroFattura").Value
                B = B + 1
                GestisciExcel.MyXl.Application.Cells(rcdTot, B).Value = .Fields("NumerofatturaAcquisto").Value
                B = B + 1
                GestisciExcel.MyXl.Application.Cells(rcdTot, B).Value = .Fields("Data doc").Value

            End With
            tot = 0
            rcd.MoveNext()
        End While
        ' This closes the last group in the same way as the group-change branch. Example: somma =
        ' 14 and rcdTot = 19 give SUM(R[-5]C:R[-1]C) on row 20, covering rows 15 to 19.
        Jj = rcdTot - somma
        Stringa = "=SUM(R[-" & Jj & "]C:R[-1]C)"
        rcdTot = rcdTot + 1
        RifCom(Numr_r) = rcdTot

        If Numr_r < 500 Then Numr_r = Numr_r + 1

        GestisciExcel.MyXl.Application.Cells(rcdTot, 6).Value = "Total"
        GestisciExcel.MyXl.Application.Cells(rcdTot, 6).Font.Bold = True
        GestisciExcel.MyXl.Application.Cells(rcdTot, 9).Value = Stringa
        GestisciExcel.MyXl.Application.Cells(rcdTot, 9).Font.Bold = True
        GestisciExcel.MyXl.Application.Cells(rcdTot, 11).Value = Stringa
        GestisciExcel.MyXl.Application.Cells(rcdTot, 11).Font.Bold = True
        ' The grand-total row is built two rows below the last Total. Its formula adds relative
        ' references to each row stored in RifCom.
        rcdTot = rcdTot + 2

        Jj = 2
        Stringa = "="
        ' Slot 0 holds the first group's Total row and starts the formula without a leading "+".
        For i = 0 To 0
            If IsNt(RifCom(i)) Then Exit For
            Jj = rcdTot - RifCom(i)

            Stringa = Stringa & "(R[-" & Jj & "]C)"

        Next i
        ' Each later slot, up to index Numr_r, is added unless IsNt reports it empty. Example:
        ' Totals on rows 14 and 20 with the grand total on row 22 give "=(R[-8]C)+(R[-2]C)".
        For i = 1 To Numr_r
            If Not IsNt(RifCom(i)) Then
                Jj = rcdTot - RifCom(i)
                Stringa = Stringa & "+(R[-" & Jj & "]C)"
            End If
        Next i

        GestisciExcel.MyXl.Application.Cells(rcdTot, 6).Value = "Total"
        GestisciExcel.MyXl.Application.Cells(rcdTot, 6).Font.Bold = True
        GestisciExcel.MyXl.Application.Cells(rcdTot, 9).Value = Stringa
        GestisciExcel.MyXl.Application.Cells(rcdTot, 9).Font.Bold = True
        GestisciExcel.MyXl.Application.Cells(rcdTot, 11).Value = Stringa
        GestisciExcel.MyXl.Application.Cells(rcdTot, 11).Font.Bold = True

        ' The grand-total row is set apart with a colour 41 fill, font colour 2 and size 14 across
        ' columns 1 to 11.
        For i = 1 To 11
            GestisciExcel.MyXl.Application.Cells(rcdTot, i).Interior.ColorIndex = 41
            GestisciExcel.MyXl.Application.Cells(rcdTot, i).Font.ColorIndex = 2
            GestisciExcel.MyXl.Application.Cells(rcdTot, i).Font.Size = 14
        Next i

        ' On the normal path rrcd0 has already been closed, so only rcd is left to close.
        If rcd.State <> ADODB.ObjectStateEnum.adStateClosed Then rcd.Close()
        Exit Sub
' Both recordsets are checked here, because the failure may come before or after rrcd0 was opened
' and closed.
Errore:
        MsgBox(Err.Description)
        If rcd.State <> ADODB.ObjectStateEnum.adStateClosed Then rcd.Close()
        If rrcd0.State <> ADODB.ObjectStateEnum.adStateClosed Then rrcd0.Close()
        Exit Sub
    End Sub


End Module
