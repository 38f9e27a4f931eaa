' Writes the header area of a budget worksheet and prepares the grouping state used to lay out
' account rows beneath it. Controlla_Livelli_BI reads the dotted ContoReport codes in rrcd30 and
' records in arrayLivelli how many characters come before each dot, up to three levels.
' Intestazione_A then cuts the first-level prefix from that array and writes a highlighted group
' heading row at z. Intesta_Progetto fills rows 1 to 6 with project data from the progetti table,
' and Azzera resets the module-level counters and arrays shared by these routines.
Imports Microsoft.Office.Interop
Imports ADODB

Partial Module Per_ExcelBudget


    Public Sub Controlla_Livelli_BI()


        ' Any runtime error goes to a handler that resumes at the statement after the one that
        ' failed.
        On Error GoTo FineControllaLivelli
        If rrcd30.EOF Then Exit Sub


        LivelloN = 0 : ContaLivelli = 0
        '--inizializza
        For iii = 0 To 3
            arrayLivelli(iii) = 0
        Next


        ' Each dot stores the length of the code before it. For "A.B.C" the dots are at positions
        ' 2 and 4, so arrayLivelli(1)=1 and arrayLivelli(2)=3.
        For iii = 1 To Len(rrcd30.Fields("ContoReport").Value)
            If Mid(rrcd30.Fields("ContoReport").Value, iii, 1) = "." Then
                ContaLivelli = ContaLivelli + 1
                ' The check runs before LivelloN grows, so arrayLivelli is never written past
                ' index 3.
                If ContaLivelli > 3 Then GoTo FineControllaLivelli1

                LivelloN = LivelloN + 1
                arrayLivelli(LivelloN) = (iii - 1)

            End If
        Next

        Do Until rrcd30.EOF
            rrcd30.MoveNext()
            If rrcd30.EOF Then Exit Sub


            ' The scan starts just after the deepest dot found so far, so only deeper levels are
            ' added. For a next code "A.B.C.D" after "A.B.C", it starts at 5 and finds the dot at
            ' 6, giving arrayLivelli(3)=5.
            For iii = (arrayLivelli(LivelloN) + 2) To Len(rrcd30.Fields("ContoReport").Value)
                If Mid(rrcd30.Fields("ContoReport").Value, iii, 1) = "." Then
                    ContaLivelli = ContaLivelli + 1
                    If ContaLivelli > 3 Then GoTo FineControllaLivelli1

                    LivelloN = LivelloN + 1
                    arrayLivelli(LivelloN) = (iii - 1)

                End If
            Next


            If rrcd30.EOF Then

                ' Returning here leaves rrcd30 at EOF. Only the path through FineControllaLivelli1
                ' rewinds it.
                Exit Sub
            End If
        Loop

FineControllaLivelli1:
        If ContaLivelli > 3 Then ContaLivelli = 3


        ' The cursor is rewound so that callers read the records from the first one again.
        rrcd30.MoveFirst()
        Exit Sub

FineControllaLivelli:
        Resume Next
    End Sub
    Public Sub Intesta_Progetto(ByRef DateArray() As Date, Optional ByRef N_Interim As Integer = Nothing)

        tblinput1 = "Select * from progetti where id = " & Id_Progetto

        rrcd0.Open(tblinput1, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        rrcd0.MoveFirst()
        numero = rrcd0.Fields("Number").Value


        MyXl.Application.Cells(1, 2).Value = "Project :"
        MyXl.Application.Cells(1, 3).Value = rrcd0.Fields("Titolobreve").Value

        If Not IsNt(rrcd0.Fields("projectlocation").Value) Then MyXl.Application.Cells(2, 2).Value = "Project Location :"
        If Not IsNt(rrcd0.Fields("projectlocation").Value) Then MyXl.Application.Cells(2, 3).Value = rrcd0.Fields("projectlocation").Value
        If Not IsNt(rrcd0.Fields("kindofproject").Value) Then MyXl.Application.Cells(3, 2).Value = "Kind of Project"
        If Not IsNt(rrcd0.Fields("kindofproject").Value) Then MyXl.Application.Cells(3, 3).Value = rrcd0.Fields("kindofproject").Value

        If Not IsNt(rrcd0.Fields("Number").Value) Then MyXl.Application.Cells(4, 2).Value = "Project Number:"
        ' In the displayed project number, underscores become spaces.
        If Not IsNt(rrcd0.Fields("Number").Value) Then MyXl.Application.Cells(4, 3).Value = Replace(rrcd0.Fields("Number").Value, "_", " ")


        MyXl.Application.Cells(5, 2).Value = "Project Duration: "
        MyXl.Application.Cells(5, 3).Value = "From " & rrcd0.Fields("IdDateStart").Value & " to " & rrcd0.Fields("IdDateEnd").Value

        ' The extension date is added only when it is present and differs from the end date.
        If Not IsNt(rrcd0.Fields("IdDateProroga").Value) Then If Not rrcd0.Fields("IdDateProroga").Value = rrcd0.Fields("IdDateEnd").Value Then MyXl.Application.Cells(5, 3).Value = MyXl.Application.Cells(5, 3).Value & " Extention until " & rrcd0.Fields("IdDateProroga").Value


        ' The reporting period starts at DateArray(17) and ends at the element just before index
        ' N_Interim. N_revisione on the next line is module-level, not a parameter of this
        ' routine.
        If Not IsNt(N_Interim) Then MyXl.Application.Cells(3, 5).Value = "Reporting period: From " & DateArray(17) & " to " & DateArray(N_Interim - 1)
        If Not IsNt(N_revisione) Then MyXl.Application.Cells(6, 4).Value = "Revision of Budget Nr. " & CInt(N_revisione)
        ' The record is closed before the currency lookup, which does not use rrcd0.
        rrcd0.Close()

        MyXl.Application.Cells(6, 2).Font.Bold = True
        MyXl.Application.Cells(6, 2).Value = "Currency : " & CaricaValore("valute", "descrizione", "id", Id_Valuta)


    End Sub
    Private Sub Azzera()
        txtFile = "" : Colonne1 = 0 : Riga_InizioA = 0 : Riga_InizioB = 0 : Riga_InizioC = 0 : memoria_a = "" : memoria_b = "" : memoria_c = ""
        ContaLivelli = 0 : LivelloN = 0 : Residuo = 0
        i = 0 : ii = 0 : iii = 0 : ff = 0 : numero = ""
        ' These indexed resets repeat work that the loops below also do over the full 0–20 and
        ' 0–100 ranges.
        arrayLivelli(3) = 0 : arrayColonne(20) = 0 : arrayRigheA(100) = 0 : arrayRigheB(100) = 0
        For rrD = 0 To 20
            arrayColonne(rrD) = 0
        Next
        For rrD = 0 To 100
            arrayRighe(rrD) = 0 : arrayRigheA(rrD) = 0 : arrayRigheB(rrD) = 0 : arrayRigheC(rrD) = 0 : arrayRigheD(rrD) = 0
        Next
        rrD = 0 : rr = 0 : rrB = 0 : z = 0 : N = 0 : ColBudget = 0 : Rig = 0 : Col = 0 : F = 0 : titolobreve = "" : Passi = 0 : Passo_attuale = 0
    End Sub


    Private Sub Intestazione_A(ByRef N_revisione As Integer, ByRef N_Interim As Integer, ByRef DateArray() As Date)


        ' z moves down two rows, which leaves one empty row above each group heading.
        z = z + 1
        z = z + 1

        If rrcd30.EOF Then
            Exit Sub
        End If

        ' This takes the first-level prefix. With arrayLivelli(1)=1, the code "A.B.C" gives "A".
        memoria_a = Mid(rrcd30.Fields("ContoReport").Value, 1, arrayLivelli(1))

        tblinput2 = " select category,idchiave, NomeConto from conti" : tblinput2 = tblinput2 & " where "
        ' Single quotes are doubled so the prefix stays inside the SQL literal for the LIKE match.
        tblinput2 = tblinput2 & " Category like '" & Replace(memoria_a, "'", "''") & "%'"
        tblinput2 = tblinput2 & " and idprogetto = " & Id_Progetto & ""
        tblinput2 = tblinput2 & " order by idchiave "

        rrcd2.Open(tblinput2, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockBatchOptimistic)


        ' The heading colour spans one column per rrcd30 field plus N_Interim extra columns.
        For N = 1 To rrcd30.Fields.Count + N_Interim
            MyXl.Application.Cells(z, N).Select()


            MyXl.Application.Cells(z, N).Font.Bold = True
            With MyXl.Application.Selection.Font
                .Name = "Times New Roman"
                .Size = 12

            End With
            With MyXl.Application.Selection.Interior

                .ColorIndex = 33

            End With

        Next
        On Error Resume Next
        If Not rrcd2.EOF Then
            MyXl.Application.Cells(z, 1).Font.Bold = True
            MyXl.Application.Cells(z, 1).Value = memoria_a
            MyXl.Application.Cells(z, 3).Font.Bold = True
            ' The name comes from the first conti row, ordered by idchiave, whose category starts
            ' with the prefix. If there is no such row, the name from rrcd30 is used.
            MyXl.Application.Cells(z, 3).Value = rrcd2.Fields("nomeconto").Value

        Else

            MyXl.Application.Cells(z, 1).Font.Bold = True
            MyXl.Application.Cells(z, 1).Value = memoria_a
            MyXl.Application.Cells(z, 3).Font.Bold = True
            MyXl.Application.Cells(z, 3).Value = (rrcd30.Fields("nomeconto").Value)
        End If
        rrcd2.Close()

        ' The start rows of all four blocks point to the row under the heading. Clearing memoria_b
        ' and memoria_c below makes the lower-level groups start fresh within this heading.
        Riga_InizioA = z + 1
        Riga_InizioB = z + 1
        Riga_InizioC = z + 1
        Riga_InizioD = z + 1

        VeroC = False

        memoria_b = ""
        memoria_c = ""

    End Sub

End Module
