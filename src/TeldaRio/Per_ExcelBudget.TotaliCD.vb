' Builds the subtotal rows of an Excel budget sheet as R1C1 formulas, using module-level row
' counters and arrays that the three routines share. Intestazione_C writes a bold group heading on
' the next row and resets the group start rows. Totali_D closes each inner group with a SUM over
' its rows and remembers that row in arrayRigheD. Totali_C closes the outer group by adding those
' remembered rows, or by summing its own rows when none were recorded, and then clears the list.
' Each routine moves z forward one row before writing.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Math
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word
Imports Microsoft.Office.Interop.Excel
Imports System.Globalization.CultureInfo
Imports System.Data
Partial Module Per_ExcelBudget



    Private Sub Totali_C(ByRef N_revisione As Integer, ByRef N_Interim As Integer, ByRef DateArray() As Date)

        ' z becomes the row of this total; all the offsets below are measured back from it.
        z = z + 1

        ' When Totali_D has recorded inner totals, only those rows are added, so detail rows are
        ' not counted twice. For example, z=20 with recorded rows 15 and 19 gives
        ' =(R[-5]C)+(R[-1]C).
        If Not Microsoft.VisualBasic.IsNothing(arrayRigheD(0)) Then

            ff = z - arrayRigheD(0)

            Stringa = "=(R[-" & ff & "]C)"
            arrayRigheD(0) = Nothing

        Else

            ' With no inner totals, the formula sums from the group's first row to the row above.
            ' For example, Riga_InizioC=12 and z=20 give =SUM(R[-8]C:R[-1]C).
            ff = z - Riga_InizioC

            Stringa = "=SUM(R[-" & ff & "]C:R[-1]C)"

        End If

        If rrD > 0 Then

            ' rrD counts the recorded entries, so indexes 1 to rrD-1 cover every entry after the
            ' first.
            For i = 1 To rrD - 1

                If Not Microsoft.VisualBasic.IsNothing(z - arrayRigheD(i)) Then

                    ff = z - arrayRigheD(i)
                    arrayRigheD(i) = Nothing
                    Stringa = Stringa & "+(R[-" & ff & "]C)"
                End If
            Next
        End If


        ' Clearing the counters makes the next outer group start with an empty list.
        rrD = 0
        rrc = 0
        arrayRigheB(rrB) = z ' Eq. Riga_Inizio TOTALI

        ' The cap keeps rrB within the array, but past 100 the last slot is overwritten.
        If rrB < 100 Then rrB = rrB + 1


        Col = Colonne1


        MyXl.Application.Cells(z, 3).Value = "Total " & memoria_b

        MyXl.Application.Cells(z, 3).Font.Bold = True
        MyXl.Application.Cells(z, Col).Value = Stringa
        MyXl.Application.Cells(z, Col).Font.Bold = True


        If Not Microsoft.VisualBasic.IsNothing(N_revisione) Then
            Col = Col + 1
            MyXl.Application.Cells(z, Col).Value = Stringa
            MyXl.Application.Cells(z, Col).Font.Bold = True

            Col = Col + 1
            MyXl.Application.Cells(z, Col).Value = Stringa
            MyXl.Application.Cells(z, Col).Font.Bold = True
        End If

        F = Col
        ' Each interim period uses four columns, and the formula goes in the first and third of
        ' them. With Colonne1=5, revisions and two interims, formulas land in 5, 6, 7, 8, 10, 12,
        ' 14 and finally 16.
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

        Next N

        Col = Col + 1
        MyXl.Application.Cells(z, Col).Value = Stringa
        MyXl.Application.Cells(z, Col).Font.Bold = True

        ' Colours every cell from column 1 to the last formula column, so the fill grows with the
        ' number of interims.
        For F = 1 To Col
            MyXl.Application.Cells(z, F).Interior.ColorIndex = 44
            MyXl.Application.Cells(z, F).Font.ColorIndex = 2
        Next F

    End Sub

    Private Sub Totali_D(ByRef N_revisione As Integer, ByRef N_Interim As Integer, ByRef DateArray() As Date)
        'Inserr i TOTALI

        z = z + 1

        ' The sum runs from the first row after the previous inner total or heading to the row
        ' above this one.
        ff = z - Riga_InizioD

        Stringa = "=SUM(R[-" & ff & "]C:R[-1]C)"

        ' Records this total's row so that Totali_C can reference it.
        arrayRigheD(rrD) = z

        If rrD < 100 Then rrD = rrD + 1


        Col = Colonne1


        MyXl.Application.Cells(z, 3).Value = "Total " & memoria_c

        MyXl.Application.Cells(z, 3).Font.Bold = True
        MyXl.Application.Cells(z, Col).Value = Stringa
        MyXl.Application.Cells(z, Col).Font.Bold = True


        If Not Microsoft.VisualBasic.IsNothing(N_revisione) Then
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

            F = F + 1
            Col = Col + 1
            F = F + 1
            Col = Col + 1
            MyXl.Application.Cells(z, Col).Value = Stringa
            MyXl.Application.Cells(z, Col).Font.Bold = True

            Col = Col + 1

        Next N

        Col = Col + 1
        MyXl.Application.Cells(z, Col).Value = Stringa
        MyXl.Application.Cells(z, Col).Font.Bold = True

        ' The next inner group begins right after this total.
        Riga_InizioD = z + 1

    End Sub

    Private Sub Intestazione_C(ByRef N_revisione As Integer, ByRef N_Interim As Integer, ByRef DateArray() As Date)


        z = z + 1
        ' CREO INTESTAZIONE VOCE C
        memoria_c = Mid(rrcd30.Fields("ContoReport").Value, 1, arrayLivelli(3))

        TblInput2 = " select idchiave, NomeConto from conti"
        TblInput2 &= " where "
        ' Doubling single quotes keeps the prefix usable in the LIKE pattern, and the trailing %
        ' matches every category that starts with it.
        TblInput2 &= " Category like '" & Replace(memoria_c, "'", "''") & "%'"

        TblInput2 &= " and idprogetto = " & Id_Progetto
        TblInput2 &= " order by idchiave "

        rrcd2.Open(TblInput2, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockBatchOptimistic)


        For N = 1 To rrcd30.Fields.Count

            MyXl.Application.Cells(z, N).Select()
            MyXl.Application.Cells(z, N).Font.Bold = True
            With MyXl.Application.Selection.Font
                .Name = "Times New Roman"

                .Size = 10

            End With

            With MyXl.Application.Selection.Interior


                .ColorIndex = 34
            End With

        Next N

        ' Only the first matching account, in idchiave order, supplies the name in column 3. If
        ' nothing matches, the row shows just the code.
        If Not rrcd2.EOF Then

            MyXl.Application.Cells(z, 1).Font.Bold = True
            MyXl.Application.Cells(z, 1).Value = memoria_c
            MyXl.Application.Cells(z, 3).Font.Bold = True
            MyXl.Application.Cells(z, 3).Value = rrcd2.Fields("nomeconto").Value
        Else
            MyXl.Application.Cells(z, 1).Font.Bold = True
            MyXl.Application.Cells(z, 1).Value = memoria_c
        End If

        rrcd2.Close()

        ' Both group starts move to the row after the heading, so the next totals sum only the
        ' rows that follow it.
        Riga_InizioC = z + 1
        Riga_InizioD = z + 1


        VeroC = True

        Riga_InizioC = z + 1
        Riga_InizioD = z + 1

    End Sub
End Module
