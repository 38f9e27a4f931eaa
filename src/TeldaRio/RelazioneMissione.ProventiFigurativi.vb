' Builds parts of a mission report in Word and in the form: two methods write a four-column Word
' table of grouped proventi and oneri amounts for one balance area, and two methods load data for
' report types 23 and 24. The Word methods go through the GestisciWord helpers: add spacing and a
' title, move to the end of the document, then insert a table at the selection. They share the
' form-level sql, cn, rrcd0 and rrcd2 fields. Each Word method closes rrcd2 before leaving,
' including in its error handler, so the next query can reopen it. The CaricaDati methods return
' at once unless C_Tipo matches their type.
Imports Microsoft.Office.Interop

Partial Public Class RelazioneMissione
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Appends a titled table for area 6: a header row, then one row per grouped pair of debit and
    ''' credit ledger names with their amounts formatted to two decimals.
    ''' </summary>
    Private Sub WDDatiTipo22()
        On Error GoTo errorHandler

        GestisciWord.WdAddSpazio()
        GestisciWord.WdAddText("Prospetto illustrativo dei costi e dei proventi figurativi")

        GestisciWord.WDVaiAllaFine()
        GestisciWord.WdAddSpazio()


        ' NULL ledger names become '' in both SELECT and GROUP BY, so they group together and are
        ' never DBNull when read. Proventi flips the sign of SaldoD: a summed SaldoD of -150.5
        ' shows as 150.5 before formatting.
        sql = "SELECT     "
        sql = sql + vbCrLf & "TOP (100) PERCENT"
        sql = sql + vbCrLf & "BilancioSezioniContra.IdAreaBil "
        sql = sql + vbCrLf & ", BilancioAreeAttETS.Capitolo"
        sql = sql + vbCrLf & ", BilancioAreeAttETS.DescrArea"
        sql = sql + vbCrLf & ", CASE WHEN BilancioSezioniContra.MastroD IS NULL THEN '' ELSE BilancioSezioniContra.MastroD END AS MastroD"
        sql = sql + vbCrLf & ", SUM(BilancioSezioniContra.SaldoD * - 1) AS Proventi"
        sql = sql + vbCrLf & ", CASE WHEN BilancioSezioniContra.MastroA IS NULL THEN '' ELSE BilancioSezioniContra.MastroA END AS MastroA"
        sql = sql + vbCrLf & ", SUM(BilancioSezioniContra.SaldoA) AS Oneri"
        sql = sql + vbCrLf & ", BilancioSezioniContra.IdGruppiRD"
        sql = sql + vbCrLf & ", BilancioSezioniContra.IdGruppiRA"

        sql = sql + vbCrLf & "FROM         BilancioSezioniContra "
        sql = sql + vbCrLf & "INNER JOIN BilancioAreeAttETS ON BilancioSezioniContra.IdAreaBil = BilancioAreeAttETS.IdArea"
        sql = sql + vbCrLf & "GROUP BY "
        sql = sql + vbCrLf & "BilancioAreeAttETS.Capitolo"
        sql = sql + vbCrLf & ", BilancioAreeAttETS.DescrArea"
        sql = sql + vbCrLf & ", CASE WHEN BilancioSezioniContra.MastroD IS NULL THEN '' ELSE BilancioSezioniContra.MastroD END"
        sql = sql + vbCrLf & ", CASE WHEN BilancioSezioniContra.MastroA IS NULL THEN '' ELSE BilancioSezioniContra.MastroA END"
        sql = sql + vbCrLf & ", BilancioSezioniContra.IdGruppiRD, BilancioSezioniContra.IdGruppiRA"
        sql = sql + vbCrLf & ", BilancioSezioniContra.IdAreaBil"
        ' IdAreaBil is in GROUP BY, so filtering it in HAVING keeps the same rows a WHERE filter
        ' would, but applies the filter after grouping.
        sql = sql + vbCrLf & "HAVING      (BilancioSezioniContra.IdAreaBil =6)"
        sql = sql + vbCrLf & "ORDER BY "
        sql = sql + vbCrLf & "BilancioSezioniContra.IdAreaBil"
        sql = sql + vbCrLf & ", BilancioSezioniContra.IdGruppiRD"

        ' The dynamic cursor allows MoveLast, so RecordCount can size the table before any row is
        ' read.
        rrcd2.Open(sql, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        Dim Npagine As Integer
        ' One extra row is added for the header, so 5 grouped records give a 6-row table. With no
        ' records, Npagine keeps its default of 0.
        If Not rrcd2.EOF Then
            ' MoveFirst puts the cursor back so the loop below starts at the first record.
            rrcd2.MoveLast()
            Npagine = rrcd2.RecordCount + 1
            rrcd2.MoveFirst()
        End If

        GestisciWord.WDVaiAllaFine()
        GestisciWord.WdAddSpazio()

        If IsNt(Npagine) Then Npagine = 1


        ' NCol is a shared field. It is set to 4 and used as the table width, matching the four
        ' Cell columns filled below.
        FunzioniXlsBudget.NCol = 4

        Dim Mywa As Word.Application
        Mywa = GestisciWord.MyWord
        ' The table is added at Selection.Range. Selection.Tables(1) then picks up the table at
        ' that selection, which is the one just added.
        Mywa.Selection.HomeKey(Unit:=Word.WdUnits.wdLine)

        Mywa.ActiveDocument.Tables.Add(Range:=Mywa.Selection.Range, NumRows:=Npagine, NumColumns:=FunzioniXlsBudget.NCol, DefaultTableBehavior:=Word.WdDefaultTableBehavior.wdWord9TableBehavior, AutoFitBehavior:=Word.WdAutoFitBehavior.wdAutoFitContent)
        Dim t As Word.Table
        t = Mywa.Selection.Tables(1)

        ' The heading row gets header styling, the first column is emphasised and rows are banded.
        ' The last row, last column and column bands are left plain.
        t.ApplyStyleHeadingRows = True
        t.ApplyStyleLastRow = False
        t.ApplyStyleFirstColumn = True
        t.ApplyStyleLastColumn = False
        t.ApplyStyleRowBands = True
        t.ApplyStyleColumnBands = False

        Dim riga As Integer
        riga = 1
        ' Columns 1 and 3 hold ledger names, so their headers are blank. Columns 2 and 4 carry the
        ' amount labels.
        t.Cell(riga, 1).Range.Text = "  "
        t.Cell(riga, 2).Range.Text = "Proventi"
        t.Cell(riga, 3).Range.Text = " "
        t.Cell(riga, 4).Range.Text = "Oneri"

        Dim aux As String
        Dim descr As String
        Dim MastroDare As String
        Dim MastroAvere As String
        Dim DareNew As String
        Dim AvereNew As String

        riga = riga + 1

        sql = sql + vbCrLf & ", Capitolo"
        sql = sql + vbCrLf & ", DescrArea"
        sql = sql + vbCrLf & ", MAX(MastroD) AS MastroD"
        sql = sql + vbCrLf & ", SUM(Proventi) AS Proventi"
        sql = sql + vbCrLf & ", MAX(MastroA) AS MastroA"
        sql = sql + vbCrLf & ", SUM(Oneri) AS Oneri"


        ' Rows are filled from row 2 onward, one per record. N records fill rows 2 to N+1, which
        ' exactly matches the N+1 rows created.
        Do While Not rrcd2.EOF

            aux = rrcd2("Capitolo").Value
            descr = rrcd2("DescrArea").Value
            ' These are assigned without a DBNull check because the query already replaces NULL
            ' ledger names with ''.
            MastroDare = rrcd2("MastroD").Value
            MastroAvere = rrcd2("MastroA").Value

            ' A group whose values are all NULL sums to NULL, and such amounts print as 0 with two
            ' decimals. FormatNumber uses the regional decimal and grouping separators.
            If Not IsDBNull(rrcd2("Proventi").Value) Then
                DareNew = FormatNumber(rrcd2("Proventi").Value, 2)
            Else
                DareNew = FormatNumber(0, 2)
            End If
            If Not IsDBNull(rrcd2("Oneri").Value) Then
                AvereNew = FormatNumber(rrcd2("Oneri").Value, 2)
            Else
                AvereNew = FormatNumber(0, 2)
            End If


            t.Cell(riga, 1).Range.Text = MastroDare
            t.Cell(riga, 2).Range.Text = DareNew
            t.Cell(riga, 3).Range.Text = MastroAvere
            t.Cell(riga, 4).Range.Text = AvereNew

            rrcd2.MoveNext()
            riga = riga + 1
        Loop
        ' Closing rrcd2 here frees the shared recordset for the next query. Moving to the end and
        ' adding spacing places later content after the table.
        t = Nothing
        Mywa = Nothing
        rrcd2.Close()
        GestisciWord.WDVaiAllaFine()
        GestisciWord.WdAddSpazio()

        Exit Sub
' After showing the message, the recordset is closed and the sub ends, so a failed loop test can't
' resume inside the loop.
errorHandler:
        MsgBox(Err.Description)
        ' Close is called only on an open recordset, because closing one that is already closed
        ' raises its own error.
        If rrcd2.State <> ADODB.ObjectStateEnum.adStateClosed Then rrcd2.Close()
        Exit Sub
    End Sub


    ''' <summary>
    ''' Type 23 only. Lists the annual salary for each name for the year in AnnoB, then appends to
    ''' TextBox1 the lowest and highest salary, each with its name, and a ratio between them.
    ''' </summary>
    Private Sub CaricaDatiTipo23()
        If C_Tipo <> 23 Then
            Exit Sub
        End If

        On Error GoTo errorHandler
        Dim Dare As Double
        Dim Avere As Double

        sql = "SELECT     "
        sql = sql + vbCrLf & " NomeSocietà"
        sql = sql + vbCrLf & ", SalariAnno"

        sql = sql + vbCrLf & "FROM AnalizzaSalariAnnoGroup"
        ' Val turns the year text into a number, so empty or non-numeric text gives 0.
        ' InvariantCulture keeps locale separators out of the SQL literal.
        sql = sql + vbCrLf & "WHERE Anno=" & Val(AnnoB.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
        sql = sql + vbCrLf & " ORDER BY"
        sql = sql + vbCrLf & " NomeSocietà"

        RidimensionaTab(sql)

        ' When Fatto is set, the user is asked before reloading. Answering No leaves without
        ' touching TextBox1.
        If Fatto Then
            If MsgBox("Vuoi ricaricari i dati  ?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        End If



        With TextBox1
            .Text = .Text & "Dalla contabilità emerge quanto segue :" & vbCrLf & vbCrLf

            ' The query groups by name and orders by Minimo ascending, so the first record, the
            ' only one read, carries the smallest salary and its name.
            sql = "SELECT     "
            sql = sql + vbCrLf & " NomeSocietà"
            sql = sql + vbCrLf & ", Min(SalariAnno) As Minimo"

            sql = sql + vbCrLf & "FROM AnalizzaSalariAnnoGroup"
            sql = sql + vbCrLf & "WHERE Anno=" & Val(AnnoB.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)

            sql = sql + vbCrLf & " GROUP BY"
            sql = sql + vbCrLf & " NomeSocietà"

            sql = sql + vbCrLf & " ORDER BY"
            sql = sql + vbCrLf & " Minimo"

            ' From here on, a failing statement is skipped and execution continues with the next
            ' one instead of jumping to errorHandler.
            On Error Resume Next
            rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            .Text = .Text & "Salario Minimo "
            .Text = .Text & "Nome Percipiente : "
            .Text = .Text & rrcd0("NomeSocietà").Value
            .Text = .Text & " Salario Annuo "

            ' Avere holds the minimum. A NULL minimum leaves it at 0.
            Avere = 0
            If Not IsDBNull(rrcd0("Minimo").Value) Then
                Avere = rrcd0("Minimo").Value
            End If
            .Text = .Text & rrcd0("Minimo").Value & vbCrLf & vbCrLf
            rrcd0.Close()

            ' The maximum is aliased Minimo as well, so the same field name reads it. DESC order
            ' puts the highest salary on the first record.
            sql = "SELECT     "
            sql = sql + vbCrLf & " NomeSocietà"
            sql = sql + vbCrLf & ", Max(SalariAnno) As Minimo"

            sql = sql + vbCrLf & "FROM AnalizzaSalariAnnoGroup"
            sql = sql + vbCrLf & "WHERE Anno=" & Val(AnnoB.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)

            sql = sql + vbCrLf & " GROUP BY"
            sql = sql + vbCrLf & " NomeSocietà"

            sql = sql + vbCrLf & " ORDER BY"
            sql = sql + vbCrLf & " Minimo DESC"

            rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            .Text = .Text & "Salario Massimo "
            .Text = .Text & "Nome Percipiente : "
            .Text = .Text & rrcd0("NomeSocietà").Value
            .Text = .Text & " Salario Annuo "

            ' Dare holds the maximum, with the same NULL default of 0.
            Dare = 0
            If Not IsDBNull(rrcd0("Minimo").Value) Then
                Dare = rrcd0("Minimo").Value
            End If

            .Text = .Text & rrcd0("Minimo").Value
            rrcd0.Close()
            .Text = .Text & vbCrLf
            .Text = .Text & vbCrLf

            Dim rapporto As Double
            rapporto = 1
            ' rapporto is Dare divided by Avere, the maximum over the minimum: a minimum of 20000
            ' and a maximum of 50000 give 2.5. A zero or missing minimum leaves it at 1, which
            ' avoids dividing by zero.
            If Avere <> 0 Then
                rapporto = CDbl(Dare) / CDbl(Avere)
            End If
            ' CStr formats the ratio with the current culture's decimal separator.
            .Text = .Text & "Il Rapporto tra il salario minimo ed il salario massimo è " & CStr(rapporto)

            .Text = .Text & vbCrLf
            .Text = .Text & vbCrLf

        End With


        Exit Sub
errorHandler:
        MsgBox(Err.Description)
        ' After the message, execution continues with the statement after the one that failed.
        Resume Next

    End Sub

    ''' <summary>
    ''' Type 24 only. Builds the same grouped proventi and oneri query as WDDatiTipo22, filtered on
    ''' area 3, and passes it to RidimensionaTab.
    ''' </summary>
    Private Sub CaricaDatiTipo24()
        If C_Tipo <> 24 Then
            Exit Sub
        End If

        On Error GoTo errorHandler


        sql = "SELECT     "
        sql = sql + vbCrLf & "TOP (100) PERCENT"
        sql = sql + vbCrLf & "BilancioSezioniContra.IdAreaBil "
        sql = sql + vbCrLf & ", BilancioAreeAttETS.Capitolo"
        sql = sql + vbCrLf & ", BilancioAreeAttETS.DescrArea"
        sql = sql + vbCrLf & ", CASE WHEN BilancioSezioniContra.MastroD IS NULL THEN '' ELSE BilancioSezioniContra.MastroD END AS MastroD"
        sql = sql + vbCrLf & ", SUM(BilancioSezioniContra.SaldoD * - 1) AS Proventi"
        sql = sql + vbCrLf & ", CASE WHEN BilancioSezioniContra.MastroA IS NULL THEN '' ELSE BilancioSezioniContra.MastroA END AS MastroA"
        sql = sql + vbCrLf & ", SUM(BilancioSezioniContra.SaldoA) AS Oneri"
        sql = sql + vbCrLf & ", BilancioSezioniContra.IdGruppiRD"
        sql = sql + vbCrLf & ", BilancioSezioniContra.IdGruppiRA"

        sql = sql + vbCrLf & "FROM         BilancioSezioniContra "
        sql = sql + vbCrLf & "INNER JOIN BilancioAreeAttETS ON BilancioSezioniContra.IdAreaBil = BilancioAreeAttETS.IdArea"
        sql = sql + vbCrLf & "GROUP BY "
        sql = sql + vbCrLf & "BilancioAreeAttETS.Capitolo"
        sql = sql + vbCrLf & ", BilancioAreeAttETS.DescrArea"
        sql = sql + vbCrLf & ", CASE WHEN BilancioSezioniContra.MastroD IS NULL THEN '' ELSE BilancioSezioniContra.MastroD END"
        sql = sql + vbCrLf & ", CASE WHEN BilancioSezioniContra.MastroA IS NULL THEN '' ELSE BilancioSezioniContra.MastroA END"
        sql = sql + vbCrLf & ", BilancioSezioniContra.IdGruppiRD, BilancioSezioniContra.IdGruppiRA"
        sql = sql + vbCrLf & ", BilancioSezioniContra.IdAreaBil"
        sql = sql + vbCrLf & "HAVING      (BilancioSezioniContra.IdAreaBil =3)"
        sql = sql + vbCrLf & "ORDER BY "
        sql = sql + vbCrLf & "BilancioSezioniContra.IdAreaBil"
        sql = sql + vbCrLf & ", BilancioSezioniContra.IdGruppiRD"

        RidimensionaTab(sql)

        Exit Sub
errorHandler:
        MsgBox(Err.Description)
        ' After the message, execution continues with the statement after the one that failed.
        Resume Next

    End Sub


    ''' <summary>
    ''' Writes the fund-raising table for area 3 in the same layout as WDDatiTipo22. It reads
    ''' RiepilogoBilancoContra and groups again, taking MAX of the ledger names and SUM of the
    ''' amounts for each area, chapter, description and pair of group ids.
    ''' </summary>
    Private Sub WDDatiTipo24()
        On Error GoTo errorHandler

        GestisciWord.WdAddSpazio()
        GestisciWord.WdAddText("Analisi attività di raccolta fondi ")

        GestisciWord.WDVaiAllaFine()
        GestisciWord.WdAddSpazio()

        sql = "SELECT     "

        sql = sql + vbCrLf & "IdAreaBil"
        sql = sql + vbCrLf & ", Capitolo"
        sql = sql + vbCrLf & ", DescrArea"
        sql = sql + vbCrLf & ", MAX(MastroD) AS MastroD"
        sql = sql + vbCrLf & ", SUM(Proventi) AS Proventi"
        sql = sql + vbCrLf & ", MAX(MastroA) AS MastroA"
        sql = sql + vbCrLf & ", SUM(Oneri) AS Oneri"
        sql = sql + vbCrLf & ", IdGruppiRD"
        sql = sql + vbCrLf & ", IdGruppiRA"

        sql = sql + vbCrLf & " FROM        RiepilogoBilancoContra"
        ' This filter applies before grouping, so rows from other areas never reach the sums.
        sql = sql + vbCrLf & "WHERE IdAreaBil =3"
        sql = sql + vbCrLf & " GROUP BY "
        sql = sql + vbCrLf & "IdAreaBil"
        sql = sql + vbCrLf & ", Capitolo"
        sql = sql + vbCrLf & ", DescrArea"
        sql = sql + vbCrLf & ", IdGruppiRD"
        sql = sql + vbCrLf & ", IdGruppiRA"
        ' Ordering by chapter, then by debit group id, fixes the order of rows in the Word table.
        sql = sql + vbCrLf & "ORDER BY IdAreaBil, Capitolo, IdGruppiRD"

        rrcd2.Open(sql, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)

        Dim Npagine As Integer
        ' As in WDDatiTipo22, the record count plus one header row sizes the table, and the cursor
        ' goes back to the first record.
        If Not rrcd2.EOF Then
            rrcd2.MoveLast()
            Npagine = rrcd2.RecordCount + 1
            rrcd2.MoveFirst()
        End If

        GestisciWord.WDVaiAllaFine()
        GestisciWord.WdAddSpazio()

        If IsNt(Npagine) Then Npagine = 1


        FunzioniXlsBudget.NCol = 4

        Dim Mywa As Word.Application
        Mywa = GestisciWord.MyWord
        Mywa.Selection.HomeKey(Unit:=Word.WdUnits.wdLine)

        Mywa.ActiveDocument.Tables.Add(Range:=Mywa.Selection.Range, NumRows:=Npagine, NumColumns:=FunzioniXlsBudget.NCol, DefaultTableBehavior:=Word.WdDefaultTableBehavior.wdWord9TableBehavior, AutoFitBehavior:=Word.WdAutoFitBehavior.wdAutoFitContent)
        Dim t As Word.Table
        t = Mywa.Selection.Tables(1)

        t.ApplyStyleHeadingRows = True
        t.ApplyStyleLastRow = False
        t.ApplyStyleFirstColumn = True
        t.ApplyStyleLastColumn = False
        t.ApplyStyleRowBands = True
        t.ApplyStyleColumnBands = False

        Dim riga As Integer
        riga = 1
        t.Cell(riga, 1).Range.Text = "  "
        t.Cell(riga, 2).Range.Text = "Proventi"
        t.Cell(riga, 3).Range.Text = " "
        t.Cell(riga, 4).Range.Text = "Oneri"

        Dim aux As String
        Dim descr As String
        Dim MastroDare As String
        Dim MastroAvere As String
        Dim DareNew As String
        Dim AvereNew As String

        riga = riga + 1

        sql = sql + vbCrLf & ", Capitolo"
        sql = sql + vbCrLf & ", DescrArea"
        sql = sql + vbCrLf & ", MAX(MastroD) AS MastroD"
        sql = sql + vbCrLf & ", SUM(Proventi) AS Proventi"
        sql = sql + vbCrLf & ", MAX(MastroA) AS MastroA"
        sql = sql + vbCrLf & ", SUM(Oneri) AS Oneri"


        ' Each grouped record fills the next row from row 2 onward: ledger names go in columns 1
        ' and 3, and the formatted amounts in columns 2 and 4.
        Do While Not rrcd2.EOF

            aux = rrcd2("Capitolo").Value
            descr = rrcd2("DescrArea").Value
            MastroDare = rrcd2("MastroD").Value
            MastroAvere = rrcd2("MastroA").Value

            ' A NULL sum prints as 0 with two decimals, using the regional separators.
            If Not IsDBNull(rrcd2("Proventi").Value) Then
                DareNew = FormatNumber(rrcd2("Proventi").Value, 2)
            Else
                DareNew = FormatNumber(0, 2)
            End If
            If Not IsDBNull(rrcd2("Oneri").Value) Then
                AvereNew = FormatNumber(rrcd2("Oneri").Value, 2)
            Else
                AvereNew = FormatNumber(0, 2)
            End If


            t.Cell(riga, 1).Range.Text = MastroDare
            t.Cell(riga, 2).Range.Text = DareNew
            t.Cell(riga, 3).Range.Text = MastroAvere
            t.Cell(riga, 4).Range.Text = AvereNew

            rrcd2.MoveNext()
            riga = riga + 1
        Loop
        t = Nothing
        Mywa = Nothing
        ' Closing the shared recordset here lets the next caller reopen it.
        rrcd2.Close()
        GestisciWord.WDVaiAllaFine()
        GestisciWord.WdAddSpazio()

        Exit Sub
errorHandler:
        MsgBox(Err.Description)
        ' Close is called only on an open recordset, so the handler does not raise a second error.
        If rrcd2.State <> ADODB.ObjectStateEnum.adStateClosed Then rrcd2.Close()
        Exit Sub
    End Sub
End Class
