' Writes the header and total rows of a budget sheet in Excel through automation, using
' module-level state: the current row z, the start rows of each group, and arrays of recorded
' total rows with their counters. Intestazione_B opens a second-level group by writing its code
' and name and resetting the start rows. Totali_B closes that group with a green total row and
' records the row in arrayRigheA. Totali_A writes the blue grand-total row, which either sums from
' Riga_InizioA or adds up the rows that Totali_B recorded. Each total row repeats one relative
' formula across the amount column, the optional revision columns and four columns per interim.
Partial Module Per_ExcelBudget
    Private Sub Intestazione_B(ByRef N_revisione As Integer, ByRef N_Interim As Integer, ByRef DateArray() As Date)
        Dim N_Colonne As Integer
        Dim Colonna As Integer
        Dim Colonna1 As Integer
        ' The row advances before the EOF check, so a finished recordset still leaves a blank row.
        z = z + 1
        If rrcd30.EOF = True Then
            Exit Sub
        End If
        ' The group code is the leading arrayLivelli(2) characters of ContoReport; for example,
        ' with a length of 3, "1020405" gives "102".
        memoria_b = Mid(rrcd30.Fields("ContoReport").Value, 1, arrayLivelli(2))
        TblInput2 = " select idchiave, NomeConto from conti"
        TblInput2 = TblInput2 & " where "
        ' Quotes are doubled so the code can sit inside the SQL literal, and the trailing %
        ' matches every category that begins with the code.
        TblInput2 = TblInput2 & " Category like '" & Replace(memoria_b, "'", "''") & "%'"
        TblInput2 = TblInput2 & " and idprogetto = " & Id_Progetto
        TblInput2 = TblInput2 & " order by idchiave "
        rrcd2.Open(TblInput2, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockBatchOptimistic, -1)
        N_Colonne = rrcd30.Fields.Count
        ' Formats as many columns as rrcd30 has fields, not as many as the sheet will fill.
        For N = 1 To N_Colonne
            MyXl.Application.Cells(z, N).Select()
            MyXl.Application.Cells(z, N).Font.Bold = True
            With MyXl.Application.Selection.Font
                .Name = "Times New Roman"
                .Size = 10
            End With
            With MyXl.Application.Selection.Interior
                .ColorIndex = 34 '3 'Grigio N40
            End With
        Next
        ' The name is taken from the first matching conti row in idchiave order; when nothing
        ' matches, the current report row's own nomeconto is used instead.
        If rrcd2.EOF = False Then
            MyXl.Application.Cells(z, 1).Font.Bold = True
            MyXl.Application.Cells(z, 1).Value = memoria_b
            MyXl.Application.Cells(z, 3).Font.Bold = True
            MyXl.Application.Cells(z, 3).Value = rrcd2.Fields("nomeconto").Value
        Else
            MyXl.Application.Cells(z, 1).Font.Bold = True
            MyXl.Application.Cells(z, 1).Value = memoria_b
            MyXl.Application.Cells(z, 3).Font.Bold = True
            MyXl.Application.Cells(z, 3).Value = rrcd30.Fields("nomeconto").Value
        End If
        rrcd2.Close()
        ' Detail rows of the new group start on the next row, which is where the B, C and D sums
        ' later begin.
        Riga_InizioB = z + 1
        Riga_InizioC = z + 1
        Riga_InizioD = z + 1
    End Sub
    Private Sub Totali_A(ByRef N_revisione As Integer, ByRef N_Interim As Integer, ByRef DateArray() As Date)
        Dim N_Colonne As Integer
        Dim Colonna As Integer
        Dim Colonna1 As Integer
        ' With a single level, the total is a plain SUM over the detail rows; for example,
        ' Riga_InizioA=5 and z=10 give ff=5, so the range covers rows 5 to 9.
        If IsNt(ContaLivelli) Or ContaLivelli = 1 Then
            z = z + 1
            Col = Colonne1
            ff = CShort(z - Riga_InizioA)
            Stringa = "=SUM(R[-" & ff & "]C:R[-1]C)"
            arrayRighe(rr) = z
            ' The counter stops at 100, so after that each later row overwrites slot 100.
            If rr < 100 Then
                rr = rr + 1
            End If
        Else
            ' Leaves a blank row and then lets Totali_D write its rows before this total row's
            ' position is measured.
            z = z + 1
            z = z + 1
            Totali_D(N_revisione, N_Interim, DateArray)
            ' The formula starts from the first total row recorded by Totali_B, and each entry is
            ' zeroed once it has been used.
            ff = CShort(z - arrayRigheA(0))
            arrayRigheA(0) = 0
            Stringa = "=(R[-" & ff & "]C)"
            If rrA > 0 Then
                For i = 1 To rrA - 1
                    If IsNt(z - arrayRigheA(i)) = False Then
                        ff = CShort(z - arrayRigheA(i))
                        arrayRigheA(i) = 0
                        Stringa = Stringa & "+(R[-" & ff & "]C)"
                    End If
                Next
            End If
            ' All level counters are reset, so the next group records its totals from scratch.
            rrA = 0
            rrB = 0
            rrC = 0
            rrD = 0
            arrayRighe(rr) = z
            If rr < 100 Then
                rr = rr + 1
            End If
        End If
        MyXl.Application.Cells(z, 3).Value = "Grand Total  " & memoria_a
        MyXl.Application.Cells(z, 3).Font.Bold = True
        Col = Colonne1
        MyXl.Application.Cells(z, Col).Value = Stringa
        MyXl.Application.Cells(z, Col).Font.Bold = True
        ' With a revision, the first column after the amount is only bolded, and the formula goes
        ' in the second.
        If IsNt(N_revisione) = False Then
            Col = Col + 1
            'con questo fo in modo che il font della prima o due colonne
            'dopo la colonna dei totali sia in bold
            MyXl.Application.Cells(z, Col).Font.Bold = True
            Col = Col + 1
            MyXl.Application.Cells(z, Col).Value = Stringa
            MyXl.Application.Cells(z, Col).Font.Bold = True
        End If
        F = Col
        ' Each interim takes four columns, with the formula in its first and third; for example,
        ' starting at Col=12 with one interim, it writes 13 and 15 and then 17 after the loop.
        For N = 0 To N_Interim - 1
            F = F + 1
            Col = Col + 1
            MyXl.Application.Cells(z, Col).Value = Stringa
            MyXl.Application.Cells(z, Col).Font.Bold = True
            F = F + 1
            Col = Col + 1
            F = F + 1
            Col = Col + 1
            MyXl.Application.Cells(z, Col).Value = Stringa
            MyXl.Application.Cells(z, Col).Font.Bold = True
            Col = Col + 1
        Next
        Col = Col + 1
        MyXl.Application.Cells(z, Col).Value = Stringa
        MyXl.Application.Cells(z, Col).Font.Bold = True
        ' Colours every column from 1 to the last one written.
        For F = 1 To Col
            MyXl.Application.Cells(z, F).Interior.ColorIndex = 41 '3 Blue N41
            MyXl.Application.Cells(z, F).Font.ColorIndex = 2  '2
        Next
    End Sub
    Private Sub Totali_B(ByRef N_revisione As Integer, ByRef N_Interim As Integer, ByRef DateArray() As Date)
        VeroC = False
        z = z + 1
        ' If a lower-level total row was recorded in slot 0, the formula references it; otherwise
        ' it sums the group's detail rows, from Riga_InizioB down to the row above.
        If IsNt(arrayRigheB(0)) = False Then
            ff = CShort(z - arrayRigheB(0))
            Stringa = "=(R[-" & ff & "]C)"
            arrayRigheB(0) = 0
        Else
            ff = CShort(z - Riga_InizioB)
            Stringa = "=SUM(R[-" & ff & "]C:R[-1]C)"
        End If
        ' Adds a reference to each further recorded row, from slot 1 up to rrB-1.
        If rrB > 0 Then
            For i = 1 To rrB - 1
                If IsNt(z - arrayRigheB(i)) = False Then
                    ff = CShort(z - arrayRigheB(i))
                    arrayRigheB(i) = 0
                    Stringa = Stringa & "+(R[-" & ff & "]C)"
                End If
            Next
        End If

        ' Records this row so that the multi-level branch of Totali_A can add it to the grand
        ' total.
        arrayRigheA(rrA) = z
        If rrA < 100 Then
            rrA = rrA + 1
        End If
        rrB = 0
        rrC = 0
        rrD = 0
        Col = Colonne1
        MyXl.Application.Cells(z, 3).Value = "Grand Total  " & memoria_b
        MyXl.Application.Cells(z, 3).Font.Bold = True
        MyXl.Application.Cells(z, Col).Value = Stringa
        MyXl.Application.Cells(z, Col).Font.Bold = True
        ' Unlike Totali_A, both revision columns receive the formula here.
        If IsNt(N_revisione) = False Then
            Col = Col + 1
            MyXl.Application.Cells(z, Col).Value = Stringa
            MyXl.Application.Cells(z, Col).Font.Bold = True
            Col = Col + 1
            MyXl.Application.Cells(z, Col).Value = Stringa
            MyXl.Application.Cells(z, Col).Font.Bold = True
        End If
        F = Col
        For N = 0 To N_Interim - 1
            F = F + 1
            Col = Col + 1
            MyXl.Application.Cells(z, Col).Value = Stringa
            MyXl.Application.Cells(z, Col).Font.Bold = True
            ' Only the first of each interim's two formula cells gets the SottolineaMarked
            ' treatment.
            SottolineaMarked(z, Col)
            F = F + 1
            Col = Col + 1
            F = F + 1
            Col = Col + 1
            MyXl.Application.Cells(z, Col).Value = Stringa
            MyXl.Application.Cells(z, Col).Font.Bold = True
            Col = Col + 1
        Next
        Col = Col + 1
        MyXl.Application.Cells(z, Col).Value = Stringa
        MyXl.Application.Cells(z, Col).Font.Bold = True
        ' Green fill marks group totals, as opposed to the blue used for grand totals.
        For F = 1 To Col
            MyXl.Application.Cells(z, F).Interior.ColorIndex = 40 ' 35 'Verde N40
        Next
    End Sub
End Module
