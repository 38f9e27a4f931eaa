' Fills an Excel worksheet with one row per record of the TblInput query, starting at row 5 below
' a project header in A1 and B1. Crea_Excel_FIP shares module-level state with the rest of the
' module: the connection cn, the Excel objects MyXl and xlSheet, the recordsets rrcd0, rrcd2 and
' rrcd3, and the sql string. Records are grouped by consecutive Ref_Nr, and when a group ends, a
' summed IGV amount for its transaction and site goes into column Q of the group's last row.
' Column P carries a running balance formula from row to row.
Partial Module Per_excel_mastri
    ''' <summary>
    ''' Stringa names the sheet to focus, but it is ByRef and reused for formulas, so on return the
    ''' caller's variable holds the last column P formula, or still the sheet name if no rows were
    ''' read.
    ''' </summary>
    Public Sub Crea_Excel_FIP(ByRef Stringa As String, ByRef N_revisione As Integer, ByRef N_Interim As Integer, ByRef DateArray() As Date)


        Dim k As Integer, t As Integer
        Dim vettore(100) As Integer
        Dim i1 As Integer
        Dim SaldoRow As Double
        Dim j As Integer
        Dim i As Short
        Dim z As Short = 0
        Dim l, m As Short
        Dim REF0, Rib0, Kwd0 As String
        Dim q As Short = 0
        j = 0
        l = 0
        m = 0
        i = 0
        j = 0
        Dim projectnumber As String
        Dim bis1, risp As Integer
        Dim iColl As Integer
        iColl = 0
        SaldoRow = 0
        risp = 0
        i1 = 0

        Dim x As Integer
        Dim RRCD As New ADODB.Recordset

        MyXl.Application.Visible = True
        FocusSheet(Stringa)

        ' Selecting all cells makes the two font blocks below apply to the whole sheet, with the
        ' second also setting the size to 8 points.
        MyXl.Application.Cells.Select()
        xlSheet.Range("A1").Activate()
        Dim liv As Short
        Dim i4, I5 As Integer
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
        SaldoRow = 0
        q = 0
        RRCD = New ADODB.Recordset
        ' From here on, any failing statement stops the export and the error is passed on to the
        ' caller.
        On Error GoTo ErrHandler
        With RRCD
            .ActiveConnection = cn
            .CursorType = ADODB.CursorTypeEnum.adOpenKeyset
            .LockType = ADODB.LockTypeEnum.adLockPessimistic
            .CursorLocation = ADODB.CursorLocationEnum.adUseClient
            ' Rows sharing a Ref_Nr form one group only when they are adjacent, since the loop
            ' compares each row's Ref_Nr only with the previous one.
            .Open(TblInput)
        End With
        REF0 = ""
        Rib0 = ""
        Kwd0 = ""
        liv = 0

        tblinput1 = "Select * from progetti where id = " & Id_Progetto
        rrcd0.Open(tblinput1, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' MoveFirst raises an error when no project has this Id_Progetto, which jumps to
        ' ErrHandler.
        rrcd0.MoveFirst()
        projectnumber = rrcd0.Fields("number").Value
        MyXl.Application.Cells(1, 1).Value = rrcd0.Fields("titolobreve").Value
        If Not IsNt(rrcd0.Fields("projectlocation").Value) Then MyXl.Application.Cells(1, 1).Value = rrcd0.Fields("titolobreve").Value & " " & rrcd0.Fields("projectlocation").Value
        If Not IsNt(rrcd0.Fields("kindofproject").Value) Then MyXl.Application.Cells(1, 2).Value = rrcd0.Fields("kindofproject").Value
        rrcd0.Close()

        i1 = 0
        ' liv starts at 4 and is raised at the top of each pass, so the first record lands on row
        ' 5.
        liv = 4
        x = 0
        While Not RRCD.EOF

            liv = liv + 1
            ' When Ref_Nr changes after a group, t and k still hold that group's transaction and
            ' site, so its IGV sum goes in column Q of row liv-1, its last row. For example, rows
            ' 5 to 7 with Ref_Nr A and row 8 with B put A's total in Q7.
            If Not IsNt(REF0) And REF0 <> RRCD.Fields("Ref_Nr").Value Then

                i4 = liv
                sql = "select sum(importodepositi) as importodepositi from partitadoppia "
                sql = sql & vbCrLf & " where numerotransazione = " & t
                sql = sql & vbCrLf & " and idsede = " & k
                sql = sql & vbCrLf & " and description like '%IGV%' and importodepositi > 0"
                rrcd3.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If Not rrcd3.EOF Then
                    While Not rrcd3.EOF
                        MyXl.Application.Cells(liv - 1, 17).Value = rrcd3.Fields("importodepositi").Value
                        rrcd3.MoveNext()
                    End While
                End If
                rrcd3.Close()
            End If


            ' This must follow the block above because it overwrites t and k with the new group's
            ' keys, and I5 records the group's first row.
            If IsNt(REF0) Or REF0 <> RRCD.Fields("Ref_Nr").Value Then
                I5 = liv

                REF0 = RRCD.Fields("Ref_Nr").Value
                t = RRCD.Fields("numerotransazione").Value
                k = RRCD.Fields("idsede").Value

            End If

            i1 = 1
            MyXl.Application.Cells(liv, 1).Select()
            MyXl.Application.Cells(liv, 1).Value = RRCD.Fields("ContoReport").Value
            MyXl.Application.Cells(liv, 2).Value = RRCD.Fields("nomeconto").Value
            MyXl.Application.Cells(liv, 3).Value = RRCD.Fields("BudgetItem").Value
            MyXl.Application.Cells(liv, 5).Value = RRCD.Fields("Ref_Nr").Value
            MyXl.Application.Cells(liv, 6).Value = RRCD.Fields("DataReport").Value
            ' Splits the purchase invoice number at its first dash. For "12-345", InStr gives 3,
            ' so column G gets "12-" and column H gets Right with length 6-3 = 3, "345".
            If Not IsNt(Len(RRCD.Fields("NumerofatturaAcquisto").Value)) Then
                If Not IsNt(InStr(1, RRCD.Fields("NumerofatturaAcquisto").Value, "-")) Then
                    bis1 = InStr(1, RRCD.Fields("NumerofatturaAcquisto").Value, "-")
                Else
                    bis1 = Len(RRCD.Fields("NumerofatturaAcquisto").Value)
                End If
                MyXl.Application.Cells(liv, 7).Value = Left(RRCD.Fields("NumerofatturaAcquisto").Value, bis1)
                ' When bis1 equals the whole length it is reset to 0, so column H receives the
                ' entire value.
                If bis1 = Len(RRCD.Fields("NumerofatturaAcquisto").Value) Then
                    bis1 = 0
                End If
                MyXl.Application.Cells(liv, 8).Value = Right(RRCD.Fields("NumerofatturaAcquisto").Value, Len(RRCD.Fields("NumerofatturaAcquisto").Value) - bis1)
            End If
            MyXl.Application.Cells(liv, 9).Value = RRCD.Fields("DataFattura").Value
            ' Fetches the counterparty's VAT number and company name for this row's transaction
            ' and site, and only the first joined row is used.
            sql = "select partitaiva,nomesocietà from partitadoppia inner join contatti on contatti.idcontatto = partitadoppia.idcontatto"
            sql = sql & vbCrLf & " where partitadoppia.numerotransazione = " & RRCD.Fields("numerotransazione").Value
            sql = sql & vbCrLf & " and partitadoppia.idsede = " & RRCD.Fields("idsede").Value
            rrcd2.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not rrcd2.EOF Then
                If Not IsNt(rrcd2.Fields("PartitaIva").Value) Then MyXl.Application.Cells(liv, 10).Value = rrcd2.Fields("PartitaIva").Value
                MyXl.Application.Cells(liv, 11).Value = rrcd2.Fields("nomesocietà").Value
            End If
            rrcd2.Close()

            MyXl.Application.Cells(liv, 12).Value = RRCD.Fields("Description").Value
            MyXl.Application.Cells(liv, 15).Value = RRCD.Fields("importodepositi").Value

            ' Each P cell adds N and subtracts O from the P cell above. Row 5 gets =P4+N5-O5, so
            ' the chain starts from whatever P4 holds.
            Stringa = "=P" & liv - 1 & "+N" & liv & "-O" & liv
            i1 = 16
            MyXl.Application.Cells(liv, i1).Value = Stringa
            RRCD.MoveNext()
        End While
        ' The last group ends with the recordset, so its total goes into column Q of row liv.
        If liv > 4 Then
            sql = "select sum(importodepositi) as importodepositi from partitadoppia "
            sql = sql & vbCrLf & " where numerotransazione = " & t
            sql = sql & vbCrLf & " and idsede = " & k
            sql = sql & vbCrLf & " and description like '%IGV%' and importodepositi > 0"
            rrcd3.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            While Not rrcd3.EOF
                MyXl.Application.Cells(liv, 17).Value = rrcd3.Fields("importodepositi").Value
                rrcd3.MoveNext()
            End While
            rrcd3.Close()
        End If
        RRCD.Close()
        Exit Sub
' Closes any helper recordset left open by the failing step, then raises the same error number,
' source and description to the caller.
ErrHandler:
        If rrcd0.State <> ADODB.ObjectStateEnum.adStateClosed Then rrcd0.Close()
        If rrcd2.State <> ADODB.ObjectStateEnum.adStateClosed Then rrcd2.Close()
        If rrcd3.State <> ADODB.ObjectStateEnum.adStateClosed Then rrcd3.Close()
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Sub
End Module
