' Builds report sections from the RiepilogoBilancoContra view and related tables. The WD routines
' write headings and one Word table per balance area into the document behind MyWord. Each
' CaricaDatiTipo routine acts only when C_Tipo equals its number, and loads the form's preview
' through RidimensionaTab or TextBox1. Both Word routines nest two recordsets: rrcd3 walks the
' areas, and for each area rrcd2 holds that area's group rows, is measured to size a table, is
' copied into it and is closed before rrcd3 moves on. The form-level sql string, the recordsets
' and cn are shared by every routine here, and an ADO recordset must be closed before the next
' Open on it.
Imports System
Imports System.Data.OleDb
Imports Word = Microsoft.Office.Interop.Word

Partial Public Class RelazioneMissione
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes the analysis of the management statement: under one heading, a four-column table for
    ''' each balance area, with each income ledger and its total beside a charge ledger and its
    ''' total.
    ''' </summary>
    Private Sub WDDatiTipo11()
        Dim NumRigheede As Integer
        On Error GoTo Errore


        ' The outer query lists each distinct area once, with its chapter and description, in area
        ' then chapter order; each of its rows becomes one heading and one table.
        sql = "SELECT     "
        sql = sql & vbCrLf & "IdAreaBil"
        sql = sql & vbCrLf & ", Capitolo"
        sql = sql & vbCrLf & ", DescrArea"
        sql = sql & vbCrLf & " FROM        RiepilogoBilancoContra"
        sql = sql & vbCrLf & " GROUP BY "
        sql = sql & vbCrLf & "IdAreaBil"
        sql = sql & vbCrLf & ", Capitolo"
        sql = sql & vbCrLf & ", DescrArea"
        sql = sql & vbCrLf & "ORDER BY IdAreaBil, Capitolo"


        ' The keyset cursor supports the MoveLast and RecordCount used below to
        ' size the table before filling it.
        rrcd3.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' If the Open leaves rrcd3 closed, the section is skipped before anything is written to
        ' Word.
        If rrcd3.State = ADODB.ObjectStateEnum.adStateClosed Then Exit Sub


        WdAddSpazio()
        WdAddText("Analisi delle principali componenti del rendiconto gestionale")
        WDVaiAllaFine()
        WdAddSpazio()


        Do While rrcd3.EOF = False

            ' One row per pairing of income group and charge group within the current area; MAX
            ' picks a single ledger name per group and SUM totals its amounts.
            sql = "SELECT     "
            sql = sql & vbCrLf & "IdAreaBil"
            sql = sql & vbCrLf & ", Capitolo"
            sql = sql & vbCrLf & ", DescrArea"
            sql = sql & vbCrLf & ", MAX(MastroD) AS MastroD"
            sql = sql & vbCrLf & ", SUM(Proventi) AS Proventi"
            sql = sql & vbCrLf & ", MAX(MastroA) AS MastroA"
            sql = sql & vbCrLf & ", SUM(Oneri) AS Oneri"
            sql = sql & vbCrLf & ", IdGruppiRD"
            sql = sql & vbCrLf & ", IdGruppiRA"
            sql = sql & vbCrLf & " FROM        RiepilogoBilancoContra"
            ' CLng turns the area id into a number, so the filter text is a plain integer such as
            ' "WHERE IdAreaBil =2".
            sql = sql & vbCrLf & "WHERE IdAreaBil =" & CLng(rrcd3.Fields("IdAreaBil").Value)

            sql = sql & vbCrLf & " GROUP BY "
            sql = sql & vbCrLf & "IdAreaBil"
            sql = sql & vbCrLf & ", Capitolo"
            sql = sql & vbCrLf & ", DescrArea"
            sql = sql & vbCrLf & ", IdGruppiRD"
            sql = sql & vbCrLf & ", IdGruppiRA"
            sql = sql & vbCrLf & "ORDER BY IdAreaBil, Capitolo, IdGruppiRD"


            rrcd2.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            ' When the inner recordset is left closed, the outer one is closed as well before
            ' leaving, so neither is still open for the next section.
            If rrcd2.State = ADODB.ObjectStateEnum.adStateClosed Then rrcd3.Close() : Exit Sub


            Dim CC As Integer
            CC = 0

            ' CC is the number of data rows plus one for the header: an area with 3 group rows
            ' gives a 4-row table, with the header in row 1 and data in rows 2 to 4. An empty
            ' result leaves CC at 0.
            If rrcd2.EOF = False Then
                rrcd2.MoveLast()
                CC = rrcd2.RecordCount + 1
                rrcd2.MoveFirst()
            End If

            WdAddSpazio()
            WdAddText(rrcd3.Fields("Capitolo").Value & " - " & rrcd3.Fields("DescrArea").Value)
            WDVaiAllaFine()
            WdAddSpazio()


            If IsNT(CC) Then
                CC = 1
            End If

            NCol = 4



            With MyWord.Selection


                ' HomeKey with unit 5 (wdLine) moves the selection to the start of its line, where
                ' the table is then inserted.
                .HomeKey(5)

                ' Inserts a table of CC rows by NCol columns at the selection, with table behavior
                ' 1 (Word 9 style) and autofit behavior 1 (fit to contents).
                MyWord.ActiveDocument.Tables.Add(MyWord.Selection.Range, CC, NCol, 1, 1)

                ' Tables(1) is the first table in the current selection. The style flags give
                ' special formatting to the header row and first column and band the rows.
                With MyWord.Selection.Tables(1)

                    .ApplyStyleHeadingRows = True
                    .ApplyStyleLastRow = False
                    .ApplyStyleFirstColumn = True
                    .ApplyStyleLastColumn = False
                    .ApplyStyleRowBands = True
                    .ApplyStyleColumnBands = False


                    Dim capitolo As String, DESCRcapitolo As String, MastroD As String, Proventi As String, MastroA As String, Oneri As String

                    ' Row 1 is the header. NumRigheede then points at the next row to fill and
                    ' advances once per record, so the data ends exactly at row CC.
                    NumRigheede = 1
                    .Cell(NumRigheede, 1).Range.Text = "  "
                    .Cell(NumRigheede, 2).Range.Text = "Proventi"
                    .Cell(NumRigheede, 3).Range.Text = " "
                    .Cell(NumRigheede, 4).Range.Text = "Oneri"
                    NumRigheede = NumRigheede + 1

                    sql = sql & vbCrLf & ", Capitolo"
                    sql = sql & vbCrLf & ", DescrArea"
                    sql = sql & vbCrLf & ", MAX(MastroD) AS MastroD"
                    sql = sql & vbCrLf & ", SUM(Proventi) AS Proventi"
                    sql = sql & vbCrLf & ", MAX(MastroA) AS MastroA"
                    sql = sql & vbCrLf & ", SUM(Oneri) AS Oneri"

                    ' Each record fills one row in query order. A null total is printed as 0 with
                    ' two decimals, so every amount cell shows a number; for example, 1234.5
                    ' becomes 1,234.50 under a locale that groups with commas.
                    Do While rrcd2.EOF = False

                        capitolo = rrcd2.Fields("Capitolo").Value
                        DESCRcapitolo = rrcd2.Fields("DescrArea").Value

                        MastroD = rrcd2.Fields("MastroD").Value

                        MastroA = rrcd2.Fields("MastroA").Value
                        If IsDBNull(rrcd2.Fields("Proventi").Value) = False Then
                            Proventi = FormatNumber(rrcd2.Fields("Proventi").Value, 2)
                        Else
                            Proventi = FormatNumber(0, 2)
                        End If
                        If IsDBNull(rrcd2.Fields("Oneri").Value) = False Then
                            Oneri = FormatNumber(rrcd2.Fields("Oneri").Value, 2)
                        Else
                            Oneri = FormatNumber(0, 2)
                        End If

                        .Cell(NumRigheede, 1).Range.Text = MastroD
                        .Cell(NumRigheede, 2).Range.Text = Proventi
                        .Cell(NumRigheede, 3).Range.Text = MastroA
                        .Cell(NumRigheede, 4).Range.Text = Oneri

                        rrcd2.MoveNext()
                        NumRigheede = NumRigheede + 1
                    Loop
                End With

            End With
            ' rrcd2 is closed before rrcd3 advances, so the next area's Open can reuse it.
            rrcd2.Close()

            WDVaiAllaFine()
            WdAddSpazio()
            rrcd3.MoveNext()
        Loop

        rrcd3.Close()

        WDVaiAllaFine()
        WdAddSpazio()

        Exit Sub
' Any error shows its message, closes the open recordsets and ends the section there, so a
' failed loop test can't resume inside the loop.
Errore:
        MsgBox(Err.Description)
        If rrcd2.State <> ADODB.ObjectStateEnum.adStateClosed Then rrcd2.Close()
        If rrcd3.State <> ADODB.ObjectStateEnum.adStateClosed Then rrcd3.Close()
        Exit Sub
    End Sub

    ''' <summary>
    ''' The donation groups of the areas in Aree, with their income: the preview and the Word tables
    ''' of section 12 read the same rows.
    ''' </summary>
    Private Function SqlErogazioni(ByVal Aree As String) As String
        ' Declares its own sql, so building this text leaves the form's sql field untouched. Aree
        ' is placed in HAVING ahead of AND, so a condition that uses OR must come in parentheses,
        ' as CaricaDatiTipo12 passes it.
        Dim sql As String = "SELECT     "
        sql = sql & vbCrLf & "IdAreaBil"
        sql = sql & vbCrLf & ", Capitolo"
        sql = sql & vbCrLf & ", DescrArea"
        sql = sql & vbCrLf & ", MAX(MastroD) AS MastroD"
        sql = sql & vbCrLf & ", SUM(Proventi) AS Proventi"
        sql = sql & vbCrLf & ", IdGruppiRD"
        sql = sql & vbCrLf & " FROM        RiepilogoBilancoContra"
        sql = sql & vbCrLf & " GROUP BY "
        sql = sql & vbCrLf & "IdAreaBil"
        sql = sql & vbCrLf & ", Capitolo"
        sql = sql & vbCrLf & ", DescrArea"
        sql = sql & vbCrLf & ", IdGruppiRD"
        ' The area filter sits in HAVING, after grouping. Groups whose income sums to zero are
        ' dropped, and so is group A.11, so the rows are only nonzero donation groups.
        sql = sql & vbCrLf & "HAVING " & Aree
        sql = sql & vbCrLf & " AND (SUM(Proventi) <> 0) AND (NOT (IdGruppiRD = N'A.11'))"
        sql = sql & vbCrLf & "ORDER BY IdAreaBil, Capitolo, IdGruppiRD"
        Return sql
    End Function
    ''' <summary>
    ''' On error the message is shown and Resume Next continues after the failing statement, which
    ''' here reaches Exit Sub.
    ''' </summary>
    Private Sub CaricaDatiTipo12()
        If C_Tipo <> 12 Then Exit Sub

        On Error GoTo Errore

        ' The rows of WDDatiTipo12's tables: areas 1 and 3.
        Call RidimensionaTab(SqlErogazioni("(IdAreaBil = 1 OR IdAreaBil = 3)"))
        Exit Sub
Errore:
        MsgBox(Err.Description)
        Resume Next
    End Sub
    ''' <summary>
    ''' Writes the section on donations received, in the same flow as WDDatiTipo11: one two-column
    ''' table per area, holding each donation group's ledger name and its income.
    ''' </summary>
    Private Sub WDDatiTipo12()
        Dim NumRigheede As Integer
        On Error GoTo Errore


        ' The outer query gives the areas and chapters that head a table each, in area then
        ' chapter order.
        sql = "SELECT     "
        sql = sql & vbCrLf & "IdAreaBil"
        sql = sql & vbCrLf & ", Capitolo"
        sql = sql & vbCrLf & ", DescrArea"
        sql = sql & vbCrLf & " FROM        RiepilogoBilancoContra"
        sql = sql & vbCrLf & " WHERE IdAreaBil = 1 or IdAreaBil = 3 and not Proventi = 0"
        sql = sql & vbCrLf & " GROUP BY "
        sql = sql & vbCrLf & "IdAreaBil"
        sql = sql & vbCrLf & ", Capitolo"
        sql = sql & vbCrLf & ", DescrArea"
        sql = sql & vbCrLf & "ORDER BY IdAreaBil, Capitolo"


        rrcd3.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rrcd3.State = ADODB.ObjectStateEnum.adStateClosed Then Exit Sub

        WdAddSpazio()
        WdAddText("Natura delle erogazioni liberali ricevute")
        WDVaiAllaFine()
        WdAddSpazio()


        Do While rrcd3.EOF = False

            ' The shared donation query, narrowed to the current area; for area 3 the HAVING
            ' clause reads "IdAreaBil =3 AND (SUM(Proventi) <> 0) AND ...". The result is stored
            ' in the form's sql field.
            sql = SqlErogazioni("IdAreaBil =" & CLng(rrcd3.Fields("IdAreaBil").Value))

            rrcd2.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If rrcd2.State = ADODB.ObjectStateEnum.adStateClosed Then rrcd3.Close() : Exit Sub

            Dim CC As Integer
            CC = 0
            ' An area whose groups all sum to zero, or that has only group A.11, returns no rows
            ' and leaves CC at 0.
            If rrcd2.EOF = False Then
                rrcd2.MoveLast()
                CC = rrcd2.RecordCount + 1
                rrcd2.MoveFirst()
            End If

            WdAddSpazio()
            WdAddText(rrcd3.Fields("Capitolo").Value & " - " & rrcd3.Fields("DescrArea").Value)
            WDVaiAllaFine()
            WdAddSpazio()


            If IsNT(CC) Then
                CC = 1
            End If

            ' NCol is a form-level field shared with WDDatiTipo11, so it is set again before each
            ' table.
            NCol = 2


            With MyWord.Selection


                .HomeKey(5)

                MyWord.ActiveDocument.Tables.Add(MyWord.Selection.Range, CC, NCol, 1, 1)
                With MyWord.Selection.Tables(1)

                    .ApplyStyleHeadingRows = True
                    .ApplyStyleLastRow = False
                    .ApplyStyleFirstColumn = True
                    .ApplyStyleLastColumn = False
                    .ApplyStyleRowBands = True
                    .ApplyStyleColumnBands = False

                    NumRigheede = 1
                    .Cell(NumRigheede, 1).Range.Text = "  "
                    .Cell(NumRigheede, 2).Range.Text = "Proventi"
                    NumRigheede = NumRigheede + 1


                    Dim capitolo As String, DESCRcapitolo As String, MastroD As String, Proventi As String


                    ' Fills rows 2 onward with the ledger name and its income formatted to two
                    ' decimals, with 0 used when the sum is null.
                    Do While rrcd2.EOF = False

                        capitolo = rrcd2.Fields("Capitolo").Value
                        DESCRcapitolo = rrcd2.Fields("DescrArea").Value

                        MastroD = rrcd2.Fields("MastroD").Value

                        If IsDBNull(rrcd2.Fields("Proventi").Value) = False Then
                            Proventi = FormatNumber(rrcd2.Fields("Proventi").Value, 2)
                        Else
                            Proventi = FormatNumber(0, 2)
                        End If

                        .Cell(NumRigheede, 1).Range.Text = MastroD
                        .Cell(NumRigheede, 2).Range.Text = Proventi

                        rrcd2.MoveNext()
                        NumRigheede = NumRigheede + 1
                    Loop
                End With

            End With
            rrcd2.Close()

            WDVaiAllaFine()
            WdAddSpazio()
            rrcd3.MoveNext()
        Loop

        rrcd3.Close()

        WDVaiAllaFine()
        WdAddSpazio()

        Exit Sub
Errore:
        MsgBox(Err.Description)
        ' The handler closes whichever recordsets are still open, so a later section can open them
        ' again.
        If rrcd2.State <> ADODB.ObjectStateEnum.adStateClosed Then rrcd2.Close()
        If rrcd3.State <> ADODB.ObjectStateEnum.adStateClosed Then rrcd3.Close()
        Exit Sub
    End Sub


    Private Sub CaricaDatiTipo13()
        If C_Tipo <> 13 Then Exit Sub

        On Error GoTo Errore


        Exit Sub
Errore:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub CaricaDatiTipo14()
        If C_Tipo <> 14 Then Exit Sub

        On Error GoTo Errore


        Exit Sub
Errore:
        MsgBox(Err.Description)
        Resume Next
    End Sub
    Private Sub CaricaDatiTipo15()
        If C_Tipo <> 15 Then Exit Sub

        On Error GoTo Errore


        Exit Sub
Errore:
        MsgBox(Err.Description)
        Resume Next
    End Sub
    Private Sub CaricaDatiTipo16()
        If C_Tipo <> 16 Then Exit Sub

        On Error GoTo Errore


        Exit Sub
Errore:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    ''' <summary>
    ''' For type 17, loads the preview grid, then appends the surplus or deficit of each area as
    ''' text lines to TextBox1.
    ''' </summary>
    Private Sub CaricaDatiTipo17()
        Dim Avanzo As Double

        If C_Tipo <> 17 Then Exit Sub


        ' Per area, Proventi minus Oneri is summed over the rows whose IdGruppiRA does not end in
        ' .Z.1; rows with a null IdGruppiRA also fail the NOT LIKE test. For example, rows of
        ' (1,000 income, 300 charges) and (400, 0) give an Avanzo of 1,100. The inner join leaves
        ' out any area that has no match in BilancioAreeAttETS.
        sql = "SELECT     "
        sql = sql & vbCrLf & "TOP (100) PERCENT "
        sql = sql & vbCrLf & "BilancioAreeAttETS.DescrArea"
        sql = sql & vbCrLf & ", RiepilogoBilancoContra.IdAreaBil"
        sql = sql & vbCrLf & ", SUM(RiepilogoBilancoContra.Proventi-RiepilogoBilancoContra.Oneri) as Avanzo"
        sql = sql & vbCrLf & "FROM         RiepilogoBilancoContra "
        sql = sql & vbCrLf & "INNER Join BilancioAreeAttETS ON RiepilogoBilancoContra.IdAreaBil = BilancioAreeAttETS.IdArea"
        sql = sql & vbCrLf & "WHERE   NOT  (IdGruppiRA LIKE '%.Z.1')"
        sql = sql & vbCrLf & "GROUP BY BilancioAreeAttETS.DescrArea"
        sql = sql & vbCrLf & ", RiepilogoBilancoContra.IdAreaBil"
        sql = sql & vbCrLf & "ORDER BY RiepilogoBilancoContra.IdAreaBil"
        ' No error handler is active yet, so an error raised here goes to the caller.
        RidimensionaTab(sql)


        ' When Fatto is set, the user must confirm before the text is added again; answering No
        ' keeps only the preview loaded above.
        If Fatto = True Then
            If MsgBox("Vuoi ricaricari il risultato d'esercizio per aree di attività? ?", vbYesNo) = vbNo Then Exit Sub
        End If

        On Error GoTo Errore


        sql = "SELECT     "
        sql = sql & vbCrLf & "TOP (100) PERCENT "
        sql = sql & vbCrLf & "BilancioAreeAttETS.DescrArea"
        sql = sql & vbCrLf & ", RiepilogoBilancoContra.IdAreaBil"
        sql = sql & vbCrLf & ", SUM(RiepilogoBilancoContra.Proventi-RiepilogoBilancoContra.Oneri) as Avanzo"
        sql = sql & vbCrLf & "FROM         RiepilogoBilancoContra "
        sql = sql & vbCrLf & "INNER Join BilancioAreeAttETS ON RiepilogoBilancoContra.IdAreaBil = BilancioAreeAttETS.IdArea"
        sql = sql & vbCrLf & "WHERE   NOT  (IdGruppiRA LIKE '%.Z.1')"
        sql = sql & vbCrLf & "GROUP BY BilancioAreeAttETS.DescrArea"
        sql = sql & vbCrLf & ", RiepilogoBilancoContra.IdAreaBil"
        sql = sql & vbCrLf & "ORDER BY RiepilogoBilancoContra.IdAreaBil"

        ' The same query is opened again into rrcd0 for the text lines. An empty result closes it
        ' and leaves TextBox1 unchanged.
        rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rrcd0.EOF = True Then
            rrcd0.Close()
            Exit Sub
        End If

        ' Text is appended to whatever TextBox1 already holds, so each run adds another block: the
        ' heading line, two blank lines, then one line per area made of its description, three
        ' spaces and its Avanzo.
        With TextBox1

            .Text = .Text & "Avanzo/Disavanzo Esercizio (+/-)    " & vbCrLf
            .Text = .Text & vbCrLf
            .Text = .Text & vbCrLf

            Do While rrcd0.EOF = False
                .Text = .Text & rrcd0.Fields("DescrArea").Value & "   "
                ' Avanzo is a Double, so the formatted value is converted back to a number before
                ' it is appended.
                Avanzo = Format(rrcd0.Fields("Avanzo").Value, "")
                .Text = .Text & Avanzo & vbCrLf
                rrcd0.MoveNext()
            Loop

        End With
        rrcd0.Close()
        Exit Sub
Errore:
        MsgBox(Err.Description)
        If rrcd0.State <> ADODB.ObjectStateEnum.adStateClosed Then rrcd0.Close()
        Exit Sub
    End Sub

    ''' <summary>
    ''' For type 18, loads the balance extract in area order, with null NomeContoD and NomeContoA
    ''' values replaced by empty strings.
    ''' </summary>
    Private Sub CaricaDatiTipo18()
        If C_Tipo <> 18 Then Exit Sub

        On Error GoTo Errore


        sql = "SELECT     "
        sql = sql & vbCrLf & "TOP (100) PERCENT DescrArea"
        sql = sql & vbCrLf & ", IdAreaBil"
        sql = sql & vbCrLf & ", IdModello"
        sql = sql & vbCrLf & ", case when NomeContoD is null then '' else NomeContoD END as NomeContoD "
        sql = sql & vbCrLf & ", Saldo"
        sql = sql & vbCrLf & ", case when NomeContoA is null then '' else NomeContoA END as NomeContoA "
        sql = sql & vbCrLf & ", SaldoA"
        sql = sql & vbCrLf & "FROM EstrazioneBilancioSCComp"
        sql = sql & vbCrLf & "ORDER BY IdAreaBil"

        ' If this call fails, Resume Next carries on to Exit Sub, so the message box is the only
        ' sign of the error.
        RidimensionaTab(sql)

        Exit Sub
Errore:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub CaricaDatiTipo19()
        If C_Tipo <> 19 Then Exit Sub

        On Error GoTo Errore


        Exit Sub
Errore:
        MsgBox(Err.Description)
        Resume Next
    End Sub
    Private Sub CaricaDatiTipo20()
        If C_Tipo <> 20 Then Exit Sub

        On Error GoTo Errore


        Exit Sub
Errore:
        MsgBox(Err.Description)
        Resume Next
    End Sub
    Private Sub CaricaDatiTipo21()
        If C_Tipo <> 21 Then Exit Sub

        On Error GoTo Errore


        Exit Sub
Errore:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    ''' <summary>
    ''' For type 22, loads the income and charges of each group pair in area 6, joined to
    ''' BilancioAreeAttETS for the chapter and description.
    ''' </summary>
    Private Sub CaricaDatiTipo22()
        If C_Tipo <> 22 Then Exit Sub

        On Error GoTo Errore

        sql = "SELECT     "
        sql = sql & vbCrLf & "TOP (100) PERCENT"
        sql = sql & vbCrLf & "BilancioSezioniContra.IdAreaBil "
        sql = sql & vbCrLf & ", BilancioAreeAttETS.Capitolo"
        sql = sql & vbCrLf & ", BilancioAreeAttETS.DescrArea"
        sql = sql & vbCrLf & ", CASE WHEN BilancioSezioniContra.MastroD IS NULL THEN '' ELSE BilancioSezioniContra.MastroD END AS MastroD"
        ' SaldoD is negated to give Proventi, so a SaldoD of -500 is shown as 500, while SaldoA is
        ' summed unchanged as Oneri.
        sql = sql & vbCrLf & ", SUM(BilancioSezioniContra.SaldoD * - 1) AS Proventi"
        sql = sql & vbCrLf & ", CASE WHEN BilancioSezioniContra.MastroA IS NULL THEN '' ELSE BilancioSezioniContra.MastroA END AS MastroA"
        sql = sql & vbCrLf & ", SUM(BilancioSezioniContra.SaldoA) AS Oneri"
        sql = sql & vbCrLf & ", BilancioSezioniContra.IdGruppiRD"
        sql = sql & vbCrLf & ", BilancioSezioniContra.IdGruppiRA"
        sql = sql & vbCrLf & "FROM         BilancioSezioniContra "
        sql = sql & vbCrLf & "INNER JOIN BilancioAreeAttETS ON BilancioSezioniContra.IdAreaBil = BilancioAreeAttETS.IdArea"
        sql = sql & vbCrLf & "GROUP BY "
        sql = sql & vbCrLf & "BilancioAreeAttETS.Capitolo"
        sql = sql & vbCrLf & ", BilancioAreeAttETS.DescrArea"
        ' The GROUP BY repeats the CASE expressions of the select list, so a null ledger name and
        ' an empty one fall into the same group.
        sql = sql & vbCrLf & ", CASE WHEN BilancioSezioniContra.MastroD IS NULL THEN '' ELSE BilancioSezioniContra.MastroD END"
        sql = sql & vbCrLf & ", CASE WHEN BilancioSezioniContra.MastroA IS NULL THEN '' ELSE BilancioSezioniContra.MastroA END"
        sql = sql & vbCrLf & ", BilancioSezioniContra.IdGruppiRD, BilancioSezioniContra.IdGruppiRA"
        sql = sql & vbCrLf & ", BilancioSezioniContra.IdAreaBil"
        ' The area filter is applied after grouping; it is allowed in HAVING because IdAreaBil is
        ' one of the grouped columns.
        sql = sql & vbCrLf & "HAVING      (BilancioSezioniContra.IdAreaBil =6)"
        sql = sql & vbCrLf & "ORDER BY "
        sql = sql & vbCrLf & "BilancioSezioniContra.IdAreaBil"
        sql = sql & vbCrLf & ", BilancioSezioniContra.IdGruppiRD"

        RidimensionaTab(sql)


        Exit Sub
Errore:
        MsgBox(Err.Description)
        Resume Next
    End Sub
End Class
