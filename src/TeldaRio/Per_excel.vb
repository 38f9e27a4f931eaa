' Builds an Excel report through Office interop. ControllaLiv measures how many dot-separated
' levels the ContoReport codes in rrcd30 use, and IntestazioneConto writes group headers and
' subtotal rows through MyXl. Sottolinea and SottolineaMarked draw top and bottom borders on a
' single cell. Module fields keep the current sheet row and the open group's start row between
' calls, so IntestazioneConto must be called in record order, with rrcd1 on the record whose group
' is being opened.
Imports Microsoft.Office.Interop

Partial Module Per_excel
    Private Righe_saltate As Integer
    Private C_Valuta As Double
    ''' <summary>
    ''' Riga is the shared current worksheet row; as a Short it limits the report to 32767 rows.
    ''' </summary>
    Private i, Riga As Short, N As Short
    Dim rsconti As ADODB.Recordset
    Dim C_progetto_sede As Short
    Private titolobreve As String
    Private Passi As Double
    Private Passo_attuale As Decimal
    Private iii As Integer
    ''' <summary>
    ''' Name of the group whose header was written last; comparing it with the next record decides
    ''' when a subtotal row is due.
    ''' </summary>
    Dim MemoryConto As String
    Dim memoryQuadro As String
    Private memoryGruppo As String
    Dim memoryMastro As String
    Dim RigaProventi, RigaAttivo, RigaPassivo, RigaOneri As Double
    Dim RigaInizioMastro, RigaInizioQuadro, RigaInizioConto As Integer
    ''' <summary>
    ''' Counts up to three dot levels: the first record sets the first dot positions, and each later
    ''' record is scanned only past the deepest dot found so far. Example: "1.2" stores 1 in
    ''' arrayLivelli(1); a later "1.2.3" is scanned from position 3, finds the dot at 4 and stores 3
    ''' in arrayLivelli(2).
    ''' </summary>
    Sub ControllaLiv()

        ' Any runtime error resumes at the next statement, so one failing record does not stop the
        ' scan.
        On Error GoTo SalvoControlloLiv
        If rrcd30.EOF Then Exit Sub
        LivelloN = 0
        ContaLivelli = 0
        For iii = 0 To 3
            arrayLivelli(iii) = 0
        Next iii
        For iii = 1 To Len(rrcd30.Fields("ContoReport").Value)
            If Mid(rrcd30.Fields("ContoReport").Value, iii, 1) = "." Then
                ContaLivelli = ContaLivelli + 1
                ' Jumping out before the increment keeps LivelloN at 3, so arrayLivelli is never
                ' indexed past 3.
                If ContaLivelli > 3 Then GoTo esci
                LivelloN = LivelloN + 1
                arrayLivelli(LivelloN) = iii - 1
            End If
        Next iii
        Do While Not rrcd30.EOF
            rrcd30.MoveNext()
            If rrcd30.EOF Then Exit Do
            For iii = arrayLivelli(LivelloN) + 2 To Len(rrcd30.Fields("ContoReport").Value)
                If Mid(rrcd30.Fields("ContoReport").Value, iii, 1) = "." Then
                    ContaLivelli = ContaLivelli + 1
                    If ContaLivelli > 3 Then GoTo esci0
                    LivelloN = LivelloN + 1
                    arrayLivelli(LivelloN) = iii - 1
                End If
            Next iii

            If rrcd30.EOF Then Exit Do
        Loop
esci:
esci0:
        If ContaLivelli > 3 Then ContaLivelli = 3
        ' Rewinds so later readers start from the first record.
        rrcd30.MoveFirst()
        Exit Sub
SalvoControlloLiv:
        Resume Next
    End Sub

    ''' <summary>
    ''' Selects cell (z, C) and gives it thin top and bottom borders, clearing the diagonals and
    ''' side edges.
    ''' </summary>
    Sub Sottolinea(ByRef z As Integer, ByRef C As Integer)
        With MyXl.Application
            .Cells(z, C).Select()
            .Selection.Borders(Excel.XlBordersIndex.xlDiagonalDown).LineStyle = Excel.Constants.xlNone
            .Selection.Borders(Excel.XlBordersIndex.xlDiagonalUp).LineStyle = Excel.Constants.xlNone
            .Selection.Borders(Excel.XlBordersIndex.xlEdgeLeft).LineStyle = Excel.Constants.xlNone
            With .Selection.Borders(Excel.XlBordersIndex.xlEdgeTop)
                .LineStyle = Excel.XlLineStyle.xlContinuous
                .Weight = Excel.XlBorderWeight.xlThin
                .ColorIndex = Excel.Constants.xlAutomatic
            End With
            With .Selection.Borders(Excel.XlBordersIndex.xlEdgeBottom)
                .LineStyle = Excel.XlLineStyle.xlContinuous
                .Weight = Excel.XlBorderWeight.xlThin
                .ColorIndex = Excel.Constants.xlAutomatic
            End With
            .Selection.Borders(Excel.XlBordersIndex.xlEdgeRight).LineStyle = Excel.Constants.xlNone
            .Selection.Borders(Excel.XlBordersIndex.xlEdgeRight).LineStyle = Excel.Constants.xlNone
        End With
SalvaSottoline:

    End Sub
    ''' <summary>
    ''' Same as Sottolinea, except that the bottom border is medium weight.
    ''' </summary>
    Sub SottolineaMarked(ByRef z As Integer, ByRef C As Integer)
        With MyXl.Application
            .Cells(z, C).Select()
            .Selection.Borders(Excel.XlBordersIndex.xlDiagonalDown).LineStyle = Excel.Constants.xlNone
            .Selection.Borders(Excel.XlBordersIndex.xlDiagonalUp).LineStyle = Excel.Constants.xlNone
            .Selection.Borders(Excel.XlBordersIndex.xlEdgeLeft).LineStyle = Excel.Constants.xlNone
            With .Selection.Borders(Excel.XlBordersIndex.xlEdgeTop)
                .LineStyle = Excel.XlLineStyle.xlContinuous
                .Weight = Excel.XlBorderWeight.xlThin
                .ColorIndex = Excel.Constants.xlAutomatic
            End With
            With .Selection.Borders(Excel.XlBordersIndex.xlEdgeBottom)
                .LineStyle = Excel.XlLineStyle.xlContinuous
                .Weight = Excel.XlBorderWeight.xlMedium
                .ColorIndex = Excel.Constants.xlAutomatic
            End With
            .Selection.Borders(Excel.XlBordersIndex.xlEdgeRight).LineStyle = Excel.Constants.xlNone
        End With
SalvaSottoline:

    End Sub
    ''' <summary>
    ''' Closes the previous group with a subtotal row when the group changes, then writes a
    ''' highlighted header for rrcd1's group and leaves Riga on the first data row below it.
    ''' </summary>
    Private Sub IntestazioneConto()
        Riga = Riga + 1
        MyXl.Application.Cells(Riga, 3).Select()
        If Not IsNt(MemoryConto) And Not MemoryConto = rrcd1.Fields("sottogruppi").Value Then
            Riga = Riga + 1
            ' Example: the group started at row 14 and Riga is now 20, giving =sum(C14:C19); the
            ' range includes the header row, whose columns C to F stay empty.
            Stringa = "=sum(C" & RigaInizioConto & ":C" & Riga - 1 & ")"
            MyXl.Application.Cells(Riga, 3).Value = Stringa
            Stringa = "=sum(D" & RigaInizioConto & ":D" & Riga - 1 & ")"
            MyXl.Application.Cells(Riga, 4).Value = Stringa
            Stringa = "=sum(E" & RigaInizioConto & ":E" & Riga - 1 & ")"
            MyXl.Application.Cells(Riga, 5).Value = Stringa
            Stringa = "=sum(F" & RigaInizioConto & ":F" & Riga - 1 & ")"
            MyXl.Application.Cells(Riga, 6).Value = Stringa
            MyXl.Application.Cells(Riga, 2).Value = "Totale  " & MemoryConto
            For N = 1 To rrcd1.Fields.Count - 1
                MyXl.Application.Cells(Riga, N).Font.Bold = True
            Next
        Else
            ' Only the first group reaches this branch; the value is overwritten a few lines
            ' below.
            RigaInizioConto = Riga
        End If
        MemoryConto = rrcd1.Fields("sottogruppi").Value
        ' Two steps leave a blank row between the subtotal and the new header.
        Riga = Riga + 1
        Riga = Riga + 1
        RigaInizioConto = Riga
        For N = 1 To 6
            MyXl.Application.Cells(Riga, N).Select()
            MyXl.Application.Cells(Riga, N).Font.Bold = True
            With MyXl.Application.Selection.Font
                .NAME = "Times New Roman"
                .Size = 13.5
            End With
            With MyXl.Application.Selection.Interior
                .ColorIndex = 36
            End With
        Next N
        MyXl.Application.Cells(Riga, 1).Value = rrcd1.Fields("IdGruppi").Value
        MyXl.Application.Cells(Riga, 2).Value = rrcd1.Fields("sottogruppi").Value
        MyXl.Application.Cells(Riga, 1).Font.Bold = True
        MyXl.Application.Cells(Riga, 2).Font.Bold = True
        Riga = Riga + 1
    End Sub
End Module
