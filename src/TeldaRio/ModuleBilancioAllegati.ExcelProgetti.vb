' Builds an Excel annex that lists projects for the period from Datainizio to DataFine in three
' sections: projects running across the period, projects whose IdDateProroga falls inside it, and
' projects whose IdDateProroga is before the period but which still have movements dated inside
' it. Rows 1–5 hold company details from datiazienda. Each section writes a title, a header row,
' one row per project read through rrcd1, and usually a Totali row of SUM formulas. For each
' project, rrcd2 is reopened for one or two sums, and F_OneriPrima and F_SpesoSinoAnno supply
' further columns. The row counter Riga, the sql and Stringa buffers, the recordsets and the
' workbook (MyXl) are shared names not declared in this method, so the sections must run in this
' order.
Partial Module ModuleBilancioAllegati


    ''' <summary>
    ''' Both dates are only read here; Year(DataFine) is the year passed to F_OneriPrima and
    ''' F_SpesoSinoAnno, and the dates themselves bound every period filter below.
    ''' </summary>
    Public Sub Excel_Progetti(ByRef Datainizio As Date, ByRef DataFine As Date)
        Dim WDatainizio As String = ""
        Dim WDataFine As String = ""
        Dim W_IdProgetto As String = ""

        ' Exclusive upper bound for the DataReport filter, rebuilt for each project that has a
        ' DataRendiconto.
        Dim datarendiconto As Date
        Dim primaRiga As Integer
        ' Riga is shared state; starting it at 0 matters when there are no open projects, because
        ' the closed section then computes its start row from this value.
        Riga = 0
        MyXl.Application.Visible = True


        ' This query runs before On Error GoTo errore is set, so an error opening it is not
        ' handled by the errore block.
        sql = "select * from datiazienda"
        rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' Only the first row of datiazienda is used; if the table is empty, rows 1–5 stay blank
        ' and the report continues.
        If Not rrcd0.EOF Then

            MyXl.Application.Cells(1, 1).Value = rrcd0.Fields("nome").Value
            MyXl.Application.Cells(2, 1).Value = rrcd0.Fields("Via").Value
            ' Postal code and city share row 3, joined by one space.
            MyXl.Application.Cells(3, 1).Value = rrcd0.Fields("cap").Value & " " & rrcd0.Fields("città").Value
            ' Rows 4 and 5 are written only when IsNt is false for their field, so either row can
            ' be left empty while the rows below keep their positions.
            If Not IsNt(rrcd0.Fields("Codicefiscale").Value) Then
                MyXl.Application.Cells(4, 1).Value = "Codice Fiscale " & rrcd0.Fields("Codicefiscale").Value
            End If
            If Not IsNt(rrcd0.Fields("PartitaIva").Value) Then
                MyXl.Application.Cells(5, 1).Value = "Partita Iva " & rrcd0.Fields("PartitaIva").Value
            End If
        End If
        rrcd0.Close()
        ' This first pass runs before any project data exists, so AutoFit only fits the company
        ' lines. The whole-column formats still apply to cells filled later.
        MyXl.Application.Columns("A:K").EntireColumn.AutoFit()
        MyXl.Application.Columns("B:B").Select()
        MyXl.Application.Columns("B:B").NumberFormat = "#,##0.00"

        MyXl.Application.Columns("C:C").Select()
        MyXl.Application.Columns("C:C").NumberFormat = "#,##0.00"

        MyXl.Application.Columns("D:D").Select()
        MyXl.Application.Columns("D:D").NumberFormat = "#,##0.00"

        MyXl.Application.Columns("E:E").Select()
        MyXl.Application.Columns("E:E").NumberFormat = "#,##0.00"

        MyXl.Application.Columns("F:F").Select()
        ' Column F receives DataRendiconto, so it gets a date format instead of the numeric one.
        MyXl.Application.Columns("F:F").NumberFormat = "m/d/yyyy"

        MyXl.Application.Columns("G:G").Select()
        MyXl.Application.Columns("G:G").NumberFormat = "#,##0.00"

        MyXl.Application.Columns("H:H").Select()
        MyXl.Application.Columns("H:H").NumberFormat = "#,##0.00"

        MyXl.Application.Columns("I:I").Select()
        MyXl.Application.Columns("I:I").NumberFormat = "#,##0.00"
        ' progetti aperti
        sql = " SELECT  "
        sql = sql & vbCrLf & " progetti.titolobreve, "
        sql = sql & vbCrLf & " progetti.id as IdProgetto, "
        sql = sql & vbCrLf & " progettitermine.UltimoReport,"
        sql = sql & vbCrLf & " progettitermine.DataRendiconto,"
        sql = sql & vbCrLf & " progetti.quotaong,"
        sql = sql & vbCrLf & " progetti.QuotaTerzi,"
        sql = sql & vbCrLf & " progetti.IdDatestart ,"
        sql = sql & vbCrLf & " progetti.IdDateProroga "
        sql = sql & vbCrLf & " FROM "
        sql = sql & vbCrLf & " progetti "
        ' The inner join repeats a project once per partitadoppia line, and the GROUP BY on every
        ' selected column collapses these copies back to one row per project. Projects with no
        ' movement at all are left out of this section.
        sql = sql & vbCrLf & " INNER JOIN partitadoppia P  on p.idprogetto =progetti.id"
        sql = sql & vbCrLf & " left JOIN"
        sql = sql & vbCrLf & " progettitermine ON progetti.ID = progettitermine.ID"
        sql = sql & vbCrLf & " where "
        ' The same id > 101 filter appears in all three section queries.
        sql = sql & vbCrLf & " (progetti.id > 101 )"
        sql = sql & vbCrLf & " and "
        ' A project is listed when it starts before the DataFine bound and its IdDateProroga is
        ' after the Datainizio bound. The not(...) clause then removes those whose IdDateProroga
        ' is below the DataFine bound; projects whose IdDateProroga falls between the two dates
        ' are picked up by the second section.
        sql = sql & vbCrLf & " (progetti.IdDatestart < " & MinoreStringaData(DataFine)
        sql = sql & vbCrLf & "   and progetti.IdDateProroga > " & MaggioreStringaData(Datainizio) & ")"
        sql = sql & vbCrLf & " and not("
        sql = sql & vbCrLf & " progetti.IdDateProroga < " & MinoreStringaData(DataFine) & ")"

        sql = sql & vbCrLf & " group BY "
        sql = sql & vbCrLf & " progetti.titolobreve, "
        sql = sql & vbCrLf & " progetti.id , "
        sql = sql & vbCrLf & " progettitermine.UltimoReport,"
        sql = sql & vbCrLf & " progettitermine.DataRendiconto,"
        sql = sql & vbCrLf & " progetti.quotaong,"
        sql = sql & vbCrLf & " progetti.QuotaTerzi,"
        sql = sql & vbCrLf & " progetti.IdDatestart ,"
        sql = sql & vbCrLf & " progetti.IdDateProroga "
        sql = sql & vbCrLf & " ORDER BY "
        sql = sql & vbCrLf & " progetti.TitoloBreve"
        ' From here to Uscita, any runtime error jumps to errore, which shows the message and then
        ' closes everything.
        On Error GoTo errore
        rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' With no open projects, the whole section, including its title and headers, is skipped
        ' and Riga is still 0 at Prossimo.
        If rrcd1.EOF Then
            GoTo Prossimo
        End If
        ' The section title goes in row 7 and the headers in row 8, just below the five company
        ' rows.
        Riga = 7
        MyXl.Application.Cells(Riga, 1).Select()
        MyXl.Application.Cells(Riga, 2).Value = "Progetti Aperti"

        ' Bolds columns A to O of the title row, wider than the twelve columns actually used.
        For i = 1 To 15
            MyXl.Application.Cells(Riga, i).Font.Bold = True
        Next
        Riga = 8
        MyXl.Application.Cells(Riga, 1).Select()

        MyXl.Application.Cells(Riga, 2).Value = "Oneri Es. Prec."
        MyXl.Application.Cells(Riga, 3).Value = "Oneri rendicontabili Es.in Corso"
        MyXl.Application.Cells(Riga, 4).Value = "Oneri Non Rend. "
        MyXl.Application.Cells(Riga, 5).Value = "Totale prog."

        ' Columns F to J (6 to 10) are later shaded on every project row; column J has no header
        ' and no data.
        MyXl.Application.Cells(Riga, 6).Value = "Data Report"
        MyXl.Application.Cells(Riga, 7).Value = "Importo Report"
        MyXl.Application.Cells(Riga, 8).Value = "Quote Ong"
        MyXl.Application.Cells(Riga, 9).Value = "Quote Terzi"

        MyXl.Application.Cells(Riga, 11).Value = "Data Inizio"
        MyXl.Application.Cells(Riga, 12).Value = "Data Fine"


        For i = 1 To 15
            MyXl.Application.Cells(Riga, i).Font.Bold = True
        Next
        ' Riga moves from 8 to 10 and the loop adds one more before writing, so the first project
        ' goes in row 11 and rows 9 and 10 stay empty. primaRiga is set here but the open-section
        ' totals below use a fixed start of row 8.
        Riga = Riga + 1
        Riga = Riga + 1
        primaRiga = Riga + 1
        Do Until rrcd1.EOF

            ' Riga is advanced before the row is written, so it always points at the last filled
            ' project row when the loop ends.
            Riga = Riga + 1
            With rrcd1
                MyXl.Application.Cells(Riga, 1).Select()
                MyXl.Application.Cells(Riga, 1).Value = rrcd1.Fields("titolobreve").Value
                MyXl.Application.Cells(Riga, 1).Font.Bold = True
                MyXl.Application.Cells(Riga, 1).Select()
                ' Column B holds the figure F_OneriPrima returns for this project and the year of
                ' DataFine.
                MyXl.Application.Cells(Riga, 2).Value = F_OneriPrima(.Fields("IdProgetto").Value, Year(DataFine))
                ' Oneri rendicontabili Es.in Corso
                sql = "Select "
                sql = sql & vbCrLf & " sum(Eurodepositi-europrelievi) As Rendicontato"
                sql = sql & vbCrLf & " FROM "
                sql = sql & vbCrLf & " partitadoppia inner join progetti on progetti.id=partitadoppia.idprogetto"
                sql = sql & vbCrLf & " where "
                sql = sql & vbCrLf & "   (( "
                sql = sql & vbCrLf & "       ( "
                sql = sql & vbCrLf & "           partitadoppia.idGruppo=" & Id_GruppoOneriNonRendicontabili()
                sql = sql & vbCrLf & "           and"
                sql = sql & vbCrLf & "           (partitadoppia.Datatransazione between"
                sql = sql & StringaData(Datainizio)
                sql = sql & vbCrLf & "                   and"
                sql = sql & StringaData(DataFine) & ")"
                sql = sql & vbCrLf & "           and "
                sql = sql & vbCrLf & "           (IdProgetto=" & .Fields("IdProgetto").Value & ")"
                sql = sql & vbCrLf & "        )"
                sql = sql & vbCrLf & "   )"
                sql = sql & vbCrLf & " or     ("
                sql = sql & vbCrLf & "           ( "
                sql = sql & vbCrLf & "               partitadoppia.Datareport not between "
                sql = sql & vbCrLf & "               progetti.iddatestart and progetti.iddateproroga"
                sql = sql & vbCrLf & "           )"
                sql = sql & vbCrLf & "           and"
                sql = sql & vbCrLf & "           ("
                sql = sql & vbCrLf & "              partitadoppia.Datatransazione between"
                sql = sql & StringaData(Datainizio)
                sql = sql & vbCrLf & "                   and"
                sql = sql & StringaData(DataFine)
                sql = sql & vbCrLf & "           )"
                sql = sql & vbCrLf & "           and "
                sql = sql & vbCrLf & "           (IdProgetto=" & .Fields("IdProgetto").Value & ")"
                sql = sql & vbCrLf & "        )"
                sql = sql & vbCrLf & "   ) "
                ' Drops every line whose transaction, matched on numerotransazione plus idsede,
                ' has any line in the opening group or either closing group, so opening and
                ' closing entries never count toward this sum.
                sql = sql & vbCrLf & " and (NOT EXISTS"
                sql = sql & vbCrLf & " (SELECT  idtransazione FROM  partitadoppia AS B "
                sql = sql & vbCrLf & "  WHERE"
                sql = sql & vbCrLf & " (B.numerotransazione = partitadoppia.numerotransazione"
                sql = sql & vbCrLf & " and B.idsede = partitadoppia.idsede)"
                sql = sql & vbCrLf & " and ("
                sql = sql & vbCrLf & " b.IdGruppo = " & Id_GruppoApertura()
                sql = sql & vbCrLf & " or"
                sql = sql & vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraP()
                sql = sql & vbCrLf & " or"
                sql = sql & vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraE()
                sql = sql & vbCrLf & "))) "


                ' A SUM with no GROUP BY returns exactly one row under standard SQL, even when
                ' nothing matches. In that case the field is Null, so the Else branch writing 0
                ' runs only if the provider returns no row at all.
                rrcd2.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If Not rrcd2.EOF Then
                    ' The aggregate has a single row, so MoveLast stays on it.
                    rrcd2.MoveLast()
                    MyXl.Application.Cells(Riga, 4).Value = rrcd2.Fields("Rendicontato").Value

                Else
                    MyXl.Application.Cells(Riga, 4).Value = 0
                End If
                rrcd2.Close()


                Stringa = "=D" & Riga & "-B" & Riga
                ' Column C is the formula E minus B minus D for this row. For example, E=1000,
                ' B=300 and D=200 give 500. Excel recalculates it once E is written two lines
                ' later, so the write order does not matter.
                Stringa = "=E" & Riga & "-B" & Riga & "-D" & Riga
                MyXl.Application.Cells(Riga, 3).Value = (Stringa)
                ' Column E holds the figure F_SpesoSinoAnno returns for this project and the year
                ' of DataFine.
                MyXl.Application.Cells(Riga, 5).Value = F_SpesoSinoAnno(.Fields("IdProgetto").Value, Year(DataFine))

                ' DataRendiconto and UltimoReport come from the left join, so they are empty for
                ' projects with no progettitermine row.
                MyXl.Application.Cells(Riga, 6).Value = rrcd1.Fields("DataRendiconto").Value
                MyXl.Application.Cells(Riga, 7).Value = rrcd1.Fields("UltimoReport").Value
                MyXl.Application.Cells(Riga, 8).Value = rrcd1.Fields("QuotaOng").Value
                MyXl.Application.Cells(Riga, 9).Value = rrcd1.Fields("QuotaTerzi").Value
                MyXl.Application.Cells(Riga, 11).Value = rrcd1.Fields("iddatestart").Value
                MyXl.Application.Cells(Riga, 12).Value = rrcd1.Fields("IdDateProroga").Value

                ' Oggetto is late-bound; it holds the Interior of each selected cell so ColorIndex
                ' 36 can be applied to columns F–J. Setting it to Nothing drops the COM reference
                ' on every pass.
                Dim Oggetto
                For N = 6 To 10
                    MyXl.Application.Cells(Riga, N).Select()
                    Oggetto = MyXl.Application.Selection.Interior
                    Oggetto.ColorIndex = 36
                    Oggetto = Nothing
                Next

                ' When a DataRendiconto exists, column H is overwritten: the QuotaOng value
                ' written above is replaced by the project's total Eurodepositi minus europrelievi
                ' over all movements whose DataReport comes before datarendiconto.
                If Not IsNt(.Fields("DataRendiconto").Value) Then
                    ' cerco in partitadoppia dati fino a datarendiconto
                    sql = "Select "
                    sql = sql & vbCrLf & " sum(Eurodepositi-europrelievi) As Rendicontato"
                    sql = sql & vbCrLf & " FROM "
                    sql = sql & vbCrLf & " partitadoppia"
                    sql = sql & vbCrLf & " where "
                    sql = sql & vbCrLf & "  idprogetto=" & .Fields("IdProgetto").Value
                    sql = sql & vbCrLf & " and"
                    sql = sql & vbCrLf & " (partitadoppia.DataReport <"
                    ' This is the day after DataFine, so the strict < comparison includes DataFine
                    ' itself. DateSerial rolls over on overflow: a DataFine of 31 December gives
                    ' day 32, which becomes 1 January of the following year.
                    datarendiconto = (DateSerial(Year(DataFine), Month(DataFine), DateAndTime.Day(DataFine) + 1))
                    sql = sql & StringaData(datarendiconto)
                    sql = sql & vbCrLf & " )"

                    rrcd2.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                    If Not rrcd2.EOF Then
                        MyXl.Application.Cells(Riga, 8).Value = rrcd2.Fields("Rendicontato").Value
                    End If
                    rrcd2.Close()

                End If

            End With
            ' The loop ends only through EOF; no row limit applies.
            rrcd1.MoveNext()
        Loop
        ' Second formatting pass, now with data in place, so AutoFit fits the project values. K
        ' and L, which hold iddatestart and IdDateProroga, also get the date format.
        MyXl.Application.Columns("A:K").EntireColumn.AutoFit()
        MyXl.Application.Columns("B:B").Select()
        MyXl.Application.Columns("B:B").NumberFormat = "#,##0.00"

        MyXl.Application.Columns("C:C").Select()
        MyXl.Application.Columns("C:C").NumberFormat = "#,##0.00"

        MyXl.Application.Columns("D:D").Select()
        MyXl.Application.Columns("D:D").NumberFormat = "#,##0.00"

        MyXl.Application.Columns("E:E").Select()
        MyXl.Application.Columns("E:E").NumberFormat = "#,##0.00"

        MyXl.Application.Columns("F:F").Select()
        MyXl.Application.Columns("F:F").NumberFormat = "m/d/yyyy"

        MyXl.Application.Columns("K:K").NumberFormat = "m/d/yyyy"

        MyXl.Application.Columns("L:L").NumberFormat = "m/d/yyyy"

        MyXl.Application.Columns("G:G").Select()
        MyXl.Application.Columns("G:G").NumberFormat = "#,##0.00"

        MyXl.Application.Columns("H:H").Select()
        MyXl.Application.Columns("H:H").NumberFormat = "#,##0.00"

        MyXl.Application.Columns("I:I").Select()
        MyXl.Application.Columns("I:I").NumberFormat = "#,##0.00"

        ' This leaves one blank row before Totali. For example, if the last project is in row 20,
        ' Totali goes in row 22 and sums rows 8 to 21. The header text in row 8 is ignored by SUM.
        Riga = Riga + 2
        MyXl.Application.Cells(Riga, 1).Value = "Totali"
        Stringa = "=sum(B8:B" & Riga - 1 & ") "
        MyXl.Application.Cells(Riga, 2).Value = Stringa

        Stringa = "=sum(C8:C" & Riga - 1 & ") "
        MyXl.Application.Cells(Riga, 3).Value = Stringa

        Stringa = "=sum(D8:D" & Riga - 1 & ") "
        MyXl.Application.Cells(Riga, 4).Value = Stringa

        Stringa = "=sum(E8:E" & Riga - 1 & ") "
        MyXl.Application.Cells(Riga, 5).Value = Stringa

        Stringa = "=sum(G8:G" & Riga - 1 & ") "
        MyXl.Application.Cells(Riga, 7).Value = Stringa

        Stringa = "=sum(H8:H" & Riga - 1 & ") "
        MyXl.Application.Cells(Riga, 8).Value = Stringa


        For i = 1 To 12
            MyXl.Application.Cells(Riga, i).Font.Bold = True
        Next


' Reached either after the open-section totals or directly when the open query returned nothing.
Prossimo:
        ' Runs between sections, before rrcd1 is opened again for the next query.
        Call Close_rrcd()
        ' PROGETTI CHIUSI
        Riga = Riga + 3
        ' If the open section was skipped, Riga is 0+3=3 here; raising it to 6 keeps this section
        ' below the company rows 1–5.
        If Riga < 6 Then Riga = 6
        MyXl.Application.Cells(Riga, 1).Select()
        MyXl.Application.Cells(Riga, 2).Value = "Progetti chiusi nell'anno"
        For i = 1 To 15
            MyXl.Application.Cells(Riga, i).Font.Bold = True
        Next
        ' Unlike the open section, this leaves one empty row between the title and the header row.
        Riga = Riga + 2
        MyXl.Application.Cells(Riga, 1).Select()

        MyXl.Application.Cells(Riga, 2).Value = "Oneri Es. Prec."
        MyXl.Application.Cells(Riga, 3).Value = "Oneri rendicontabili Es.in Corso"
        MyXl.Application.Cells(Riga, 4).Value = "Oneri Non Rend. "
        MyXl.Application.Cells(Riga, 5).Value = "Totale prog."

        MyXl.Application.Cells(Riga, 6).Value = "Data Report"
        MyXl.Application.Cells(Riga, 7).Value = "Importo Report"
        MyXl.Application.Cells(Riga, 8).Value = "Quote Ong"
        MyXl.Application.Cells(Riga, 9).Value = "Quote Terzi"

        MyXl.Application.Cells(Riga, 11).Value = "Data Inizio"
        MyXl.Application.Cells(Riga, 12).Value = "Data Fine"


        For i = 1 To 15
            MyXl.Application.Cells(Riga, i).Font.Bold = True
        Next
        ' The loop increments Riga before writing, so primaRiga is exactly the first project row
        ' of this section.
        primaRiga = Riga + 1
        sql = " SELECT  "
        sql = sql & vbCrLf & " progetti.titolobreve, "
        sql = sql & vbCrLf & " progetti.id as IdProgetto, "
        sql = sql & vbCrLf & " progettitermine.UltimoReport,"
        sql = sql & vbCrLf & " progettitermine.DataRendiconto,"
        sql = sql & vbCrLf & " progetti.quotaong,"
        sql = sql & vbCrLf & " progetti.QuotaTerzi,"
        sql = sql & vbCrLf & " progetti.IdDatestart ,"
        sql = sql & vbCrLf & " progetti.IdDateProroga "
        sql = sql & vbCrLf & " FROM "
        sql = sql & vbCrLf & " progetti "
        ' There is no join with partitadoppia here, so projects with no movements are listed too.
        ' The GROUP BY, which has no aggregates, only makes the rows distinct.
        sql = sql & vbCrLf & " left JOIN"
        sql = sql & vbCrLf & " progettitermine ON progetti.ID = progettitermine.ID"
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " progetti.ID > 101 "
        sql = sql & vbCrLf & " and "
        ' A project belongs here when its IdDateProroga lies between the two period dates.
        sql = sql & vbCrLf & " progetti.IdDateProroga between " & StringaData(Datainizio) & " and "
        sql = sql & StringaData(DataFine)

        sql = sql & vbCrLf & " group BY "
        sql = sql & vbCrLf & " progetti.titolobreve, "
        sql = sql & vbCrLf & " progetti.id , "
        sql = sql & vbCrLf & " progettitermine.UltimoReport,"
        sql = sql & vbCrLf & " progettitermine.DataRendiconto,"
        sql = sql & vbCrLf & " progetti.quotaong,"
        sql = sql & vbCrLf & " progetti.QuotaTerzi,"
        sql = sql & vbCrLf & " progetti.IdDatestart ,"
        sql = sql & vbCrLf & " progetti.IdDateProroga "
        sql = sql & vbCrLf & " ORDER BY "
        sql = sql & vbCrLf & " progetti.TitoloBreve"
        On Error GoTo errore

        rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' With no rows, the header stays on the sheet with no data and no Totali row, and control
        ' goes straight to the next section.
        If rrcd1.EOF Then
            GoTo ProssimoChiusi
        End If

        Do Until rrcd1.EOF

            Riga = Riga + 1
            With rrcd1
                MyXl.Application.Cells(Riga, 1).Select()
                MyXl.Application.Cells(Riga, 1).Value = rrcd1.Fields("titolobreve").Value
                MyXl.Application.Cells(Riga, 1).Font.Bold = True
                MyXl.Application.Cells(Riga, 1).Select()
                MyXl.Application.Cells(Riga, 2).Value = F_OneriPrima(.Fields("IdProgetto").Value, Year(DataFine))
                sql = "Select "
                sql = sql & vbCrLf & " sum(Eurodepositi-europrelievi) As Rendicontato"
                sql = sql & vbCrLf & " FROM "
                sql = sql & vbCrLf & " partitadoppia inner join progetti on progetti.id=partitadoppia.idprogetto"
                sql = sql & vbCrLf & " where "
                sql = sql & vbCrLf & "   (( "
                sql = sql & vbCrLf & "       ( "
                sql = sql & vbCrLf & "           partitadoppia.idGruppo=" & Id_GruppoOneriNonRendicontabili()
                sql = sql & vbCrLf & "           and"
                sql = sql & vbCrLf & "           (partitadoppia.Datatransazione between"
                sql = sql & StringaData(Datainizio)
                sql = sql & vbCrLf & "                   and"
                sql = sql & StringaData(DataFine) & ")"
                sql = sql & vbCrLf & "           and "
                sql = sql & vbCrLf & "           (IdProgetto=" & .Fields("IdProgetto").Value & ")"
                sql = sql & vbCrLf & "        )"
                sql = sql & vbCrLf & "   )"
                sql = sql & vbCrLf & " or     ("
                sql = sql & vbCrLf & "           ( "
                sql = sql & vbCrLf & "               partitadoppia.Datareport not between "
                sql = sql & vbCrLf & "               progetti.iddatestart and progetti.iddateproroga"
                sql = sql & vbCrLf & "           )"
                sql = sql & vbCrLf & "           and"
                sql = sql & vbCrLf & "           ("
                sql = sql & vbCrLf & "              partitadoppia.Datatransazione between"
                sql = sql & StringaData(Datainizio)
                sql = sql & vbCrLf & "                   and"
                sql = sql & StringaData(DataFine)
                sql = sql & vbCrLf & "           )"
                sql = sql & vbCrLf & "           and "
                sql = sql & vbCrLf & "           (IdProgetto=" & .Fields("IdProgetto").Value & ")"
                sql = sql & vbCrLf & "        )"
                sql = sql & vbCrLf & "   ) "
                sql = sql & vbCrLf & " and (NOT EXISTS"
                sql = sql & vbCrLf & " (SELECT  idtransazione FROM  partitadoppia AS B "
                sql = sql & vbCrLf & "  WHERE"
                sql = sql & vbCrLf & " (B.numerotransazione = partitadoppia.numerotransazione"
                sql = sql & vbCrLf & " and B.idsede = partitadoppia.idsede)"
                sql = sql & vbCrLf & " and ("
                sql = sql & vbCrLf & " b.IdGruppo = " & Id_GruppoApertura()
                sql = sql & vbCrLf & " or"
                sql = sql & vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraP()
                sql = sql & vbCrLf & " or"
                sql = sql & vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraE()
                sql = sql & vbCrLf & "))) "


                ' Same non-rendicontabile sum as in the open section, read without MoveLast
                ' because the aggregate has one row.
                rrcd2.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If Not rrcd2.EOF Then
                    MyXl.Application.Cells(Riga, 4).Value = rrcd2.Fields("Rendicontato").Value

                Else
                    MyXl.Application.Cells(Riga, 4).Value = 0
                End If
                rrcd2.Close()


                Stringa = "=D" & Riga & "-B" & Riga
                Stringa = "=E" & Riga & "-B" & Riga & "-D" & Riga
                MyXl.Application.Cells(Riga, 3).Value = (Stringa)

                MyXl.Application.Cells(Riga, 5).Value = F_SpesoSinoAnno(.Fields("IdProgetto").Value, Year(DataFine))

                MyXl.Application.Cells(Riga, 6).Value = rrcd1.Fields("DataRendiconto").Value
                MyXl.Application.Cells(Riga, 7).Value = rrcd1.Fields("UltimoReport").Value
                MyXl.Application.Cells(Riga, 8).Value = rrcd1.Fields("QuotaOng").Value
                MyXl.Application.Cells(Riga, 9).Value = rrcd1.Fields("QuotaTerzi").Value
                MyXl.Application.Cells(Riga, 11).Value = rrcd1.Fields("iddatestart").Value
                MyXl.Application.Cells(Riga, 12).Value = rrcd1.Fields("IdDateProroga").Value

                Dim Oggetto
                For N = 6 To 10
                    MyXl.Application.Cells(Riga, N).Select()
                    Oggetto = MyXl.Application.Selection.Interior
                    Oggetto.ColorIndex = 36
                    Oggetto = Nothing
                Next

                ' Same column-H replacement as in the open section, but the cut-off is derived
                ' from the project's own DataRendiconto instead of from DataFine.
                If Not IsNt(.Fields("DataRendiconto").Value) Then
                    ' cerco in partitadoppia dati fino a datarendiconto
                    sql = "Select "
                    sql = sql & vbCrLf & " sum(Eurodepositi-europrelievi) As Rendicontato"
                    sql = sql & vbCrLf & " FROM "
                    sql = sql & vbCrLf & " partitadoppia"
                    sql = sql & vbCrLf & " where "
                    sql = sql & vbCrLf & "  idprogetto=" & .Fields("IdProgetto").Value
                    sql = sql & vbCrLf & " and"
                    sql = sql & vbCrLf & " (partitadoppia.Datareport <"
                    ' This is the day after DataRendiconto, so the strict < comparison on
                    ' Datareport includes the report date itself.
                    datarendiconto = (DateSerial(Year(.Fields("DataRendiconto").Value), Month(.Fields("DataRendiconto").Value), DateAndTime.Day(.Fields("DataRendiconto").Value) + 1))
                    sql = sql & StringaData(datarendiconto)
                    sql = sql & vbCrLf & " )"

                    rrcd2.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                    If Not rrcd2.EOF Then
                        MyXl.Application.Cells(Riga, 8).Value = rrcd2.Fields("Rendicontato").Value
                    End If
                    rrcd2.Close()

                End If

            End With
            rrcd1.MoveNext()
        Loop


        ' primaRiga is the first project row and Riga the last. They are equal after exactly one
        ' project, in which case no Totali row is written for this section.
        If primaRiga <> Riga Then

            Riga = Riga + 2

            MyXl.Application.Cells(Riga, 1).Value = "Totali"
            ' Unlike the open section, these sums start at primaRiga, so they cover only this
            ' section's project rows.
            Stringa = "=sum(B" & primaRiga & ":B" & Riga - 1 & ")"
            MyXl.Application.Cells(Riga, 2).Value = Stringa

            Stringa = "=sum(C" & primaRiga & ":C" & Riga - 1 & ") "
            MyXl.Application.Cells(Riga, 3).Value = Stringa

            Stringa = "=sum(D" & primaRiga & ":D" & Riga - 1 & ") "
            MyXl.Application.Cells(Riga, 4).Value = Stringa

            Stringa = "=sum(E" & primaRiga & ":E" & Riga - 1 & ") "
            MyXl.Application.Cells(Riga, 5).Value = Stringa

            Stringa = "=sum(G" & primaRiga & ":G" & Riga - 1 & ") "
            MyXl.Application.Cells(Riga, 7).Value = Stringa

            Stringa = "=sum(H" & primaRiga & ":H" & Riga - 1 & ") "
            MyXl.Application.Cells(Riga, 8).Value = Stringa


            For i = 1 To 12
                MyXl.Application.Cells(Riga, i).Font.Bold = True
            Next
        End If

' Reached when there are no closed-in-period projects or after their block ends; both paths close
' the recordsets before the next query.
ProssimoChiusi:
        Call Close_rrcd()

        ' PROGETTI CHIUSI Es. Prec.
        Riga = Riga + 3
        ' If Riga is below 6 here, it is raised to 6 so this section never overwrites the company
        ' rows.
        If Riga < 6 Then Riga = 6
        MyXl.Application.Cells(Riga, 1).Select()
        MyXl.Application.Cells(Riga, 2).Value = "Progetti chiusi Es. Precedenti"
        For i = 1 To 15
            MyXl.Application.Cells(Riga, i).Font.Bold = True
        Next
        Riga = Riga + 2
        MyXl.Application.Cells(Riga, 1).Select()

        MyXl.Application.Cells(Riga, 2).Value = "Oneri Es. Prec."
        MyXl.Application.Cells(Riga, 3).Value = "Oneri rendicontabili Es.in Corso"
        MyXl.Application.Cells(Riga, 4).Value = "Oneri Non Rend. "
        MyXl.Application.Cells(Riga, 5).Value = "Totale prog."

        MyXl.Application.Cells(Riga, 6).Value = "Data Report"
        MyXl.Application.Cells(Riga, 7).Value = "Importo Report"
        MyXl.Application.Cells(Riga, 8).Value = "Quote Ong"
        MyXl.Application.Cells(Riga, 9).Value = "Quote Terzi"

        MyXl.Application.Cells(Riga, 11).Value = "Data Inizio"
        MyXl.Application.Cells(Riga, 12).Value = "Data Fine"


        For i = 1 To 15
            MyXl.Application.Cells(Riga, i).Font.Bold = True
        Next
        sql = " SELECT  "
        sql = sql & vbCrLf & " progetti.titolobreve, "
        sql = sql & vbCrLf & " progetti.id as IdProgetto, "
        sql = sql & vbCrLf & " progettitermine.UltimoReport,"
        sql = sql & vbCrLf & " progettitermine.DataRendiconto,"
        sql = sql & vbCrLf & " progetti.quotaong,"
        sql = sql & vbCrLf & " progetti.QuotaTerzi,"
        sql = sql & vbCrLf & " progetti.IdDatestart ,"
        sql = sql & vbCrLf & " progetti.IdDateProroga "
        sql = sql & vbCrLf & " FROM "
        sql = sql & vbCrLf & " progetti "
        ' As in the open section, the inner join restricts the list to projects with movements,
        ' and the GROUP BY removes the per-movement duplicates.
        sql = sql & vbCrLf & " INNER JOIN partitadoppia P  on p.idprogetto =progetti.id"
        sql = sql & vbCrLf & " left JOIN"
        sql = sql & vbCrLf & " progettitermine ON progetti.ID = progettitermine.ID"
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " progetti.id > 101 "
        sql = sql & vbCrLf & " and "
        ' A project belongs here when its IdDateProroga is before the Datainizio bound and at
        ' least one of its movements has a datatransazione inside the period.
        sql = sql & vbCrLf & " progetti.IdDateProroga < " & MinoreStringaData(Datainizio)
        sql = sql & vbCrLf & " and "
        sql = sql & vbCrLf & " p.datatransazione between " & StringaData(Datainizio) & " and " & StringaData(DataFine)
        sql = sql & vbCrLf & " group BY "
        sql = sql & vbCrLf & " progetti.titolobreve, "
        sql = sql & vbCrLf & " progetti.id , "
        sql = sql & vbCrLf & " progettitermine.UltimoReport,"
        sql = sql & vbCrLf & " progettitermine.DataRendiconto,"
        sql = sql & vbCrLf & " progetti.quotaong,"
        sql = sql & vbCrLf & " progetti.QuotaTerzi,"
        sql = sql & vbCrLf & " progetti.IdDatestart ,"
        sql = sql & vbCrLf & " progetti.IdDateProroga "
        sql = sql & vbCrLf & " ORDER BY "
        sql = sql & vbCrLf & " progetti.TitoloBreve"
        On Error GoTo errore

        rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' With no rows, control jumps straight to Uscita, so neither this section's totals nor the
        ' final formatting pass below are written.
        If rrcd1.EOF Then
            GoTo Uscita
        End If

        ' primaRiga points at the row right after the headers, and Riga then moves past it. The
        ' first project therefore lands one row lower, leaving an empty row that the totals range
        ' still includes.
        primaRiga = Riga + 1

        Riga = Riga + 1
        Do Until rrcd1.EOF

            Riga = Riga + 1
            With rrcd1
                MyXl.Application.Cells(Riga, 1).Select()
                MyXl.Application.Cells(Riga, 1).Value = rrcd1.Fields("titolobreve").Value
                MyXl.Application.Cells(Riga, 1).Font.Bold = True
                MyXl.Application.Cells(Riga, 1).Select()
                ' Column B here gets the fixed text "0,00" instead of a value from F_OneriPrima.
                MyXl.Application.Cells(Riga, 2).Value = "0,00"

                ' Oneri rendicontabili Es.in Corso
                sql = "Select "
                sql = sql & vbCrLf & " sum(Eurodepositi-europrelievi) As Rendicontato"
                sql = sql & vbCrLf & " FROM "
                sql = sql & vbCrLf & " partitadoppia inner join progetti on progetti.id=partitadoppia.idprogetto"
                sql = sql & vbCrLf & " where "
                sql = sql & vbCrLf & "   (( "
                sql = sql & vbCrLf & "       ( "
                sql = sql & vbCrLf & "           partitadoppia.idGruppo=" & Id_GruppoOneriNonRendicontabili()
                sql = sql & vbCrLf & "           and"
                sql = sql & vbCrLf & "           (partitadoppia.Datatransazione between"
                sql = sql & StringaData(Datainizio)
                sql = sql & vbCrLf & "                   and"
                sql = sql & StringaData(DataFine) & ")"
                sql = sql & vbCrLf & "           and "
                sql = sql & vbCrLf & "           (IdProgetto=" & .Fields("IdProgetto").Value & ")"
                sql = sql & vbCrLf & "        )"
                sql = sql & vbCrLf & "   )"
                sql = sql & vbCrLf & " or     ("
                sql = sql & vbCrLf & "           ( "
                sql = sql & vbCrLf & "               partitadoppia.Datareport not between "
                sql = sql & vbCrLf & "               progetti.iddatestart and progetti.iddateproroga"
                sql = sql & vbCrLf & "           )"
                sql = sql & vbCrLf & "           and"
                sql = sql & vbCrLf & "           ("
                sql = sql & vbCrLf & "              partitadoppia.Datatransazione between"
                sql = sql & StringaData(Datainizio)
                sql = sql & vbCrLf & "                   and"
                sql = sql & StringaData(DataFine)
                sql = sql & vbCrLf & "           )"
                sql = sql & vbCrLf & "           and "
                sql = sql & vbCrLf & "           (IdProgetto=" & .Fields("IdProgetto").Value & ")"
                sql = sql & vbCrLf & "        )"
                sql = sql & vbCrLf & "   ) "
                sql = sql & vbCrLf & " and (NOT EXISTS"
                sql = sql & vbCrLf & " (SELECT  idtransazione FROM  partitadoppia AS B "
                sql = sql & vbCrLf & "  WHERE"
                sql = sql & vbCrLf & " (B.numerotransazione = partitadoppia.numerotransazione"
                sql = sql & vbCrLf & " and B.idsede = partitadoppia.idsede)"
                sql = sql & vbCrLf & " and ("
                sql = sql & vbCrLf & " b.IdGruppo = " & Id_GruppoApertura()
                sql = sql & vbCrLf & " or"
                sql = sql & vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraP()
                sql = sql & vbCrLf & " or"
                sql = sql & vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraE()
                sql = sql & vbCrLf & "))) "


                rrcd2.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If Not rrcd2.EOF Then
                    MyXl.Application.Cells(Riga, 4).Value = rrcd2.Fields("Rendicontato").Value

                Else
                    MyXl.Application.Cells(Riga, 4).Value = 0
                End If
                rrcd2.Close()


                Stringa = "=D" & Riga & "-B" & Riga
                Stringa = "=E" & Riga & "-B" & Riga & "-D" & Riga
                MyXl.Application.Cells(Riga, 3).Value = (Stringa)

                ' Column E again comes from F_SpesoSinoAnno for the year of DataFine, even though
                ' these projects' IdDateProroga is before the period.
                MyXl.Application.Cells(Riga, 5).Value = F_SpesoSinoAnno(.Fields("IdProgetto").Value, Year(DataFine))

                MyXl.Application.Cells(Riga, 6).Value = rrcd1.Fields("DataRendiconto").Value
                MyXl.Application.Cells(Riga, 7).Value = rrcd1.Fields("UltimoReport").Value
                MyXl.Application.Cells(Riga, 8).Value = rrcd1.Fields("QuotaOng").Value
                MyXl.Application.Cells(Riga, 9).Value = rrcd1.Fields("QuotaTerzi").Value
                MyXl.Application.Cells(Riga, 11).Value = rrcd1.Fields("iddatestart").Value
                MyXl.Application.Cells(Riga, 12).Value = rrcd1.Fields("IdDateProroga").Value

                Dim Oggetto
                For N = 6 To 10
                    MyXl.Application.Cells(Riga, N).Select()
                    Oggetto = MyXl.Application.Selection.Interior
                    Oggetto.ColorIndex = 36
                    Oggetto = Nothing
                Next

                ' The cut-off for column H follows DataFine, as in the open section, not the
                ' project's own DataRendiconto.
                If Not IsNt(.Fields("DataRendiconto").Value) Then
                    ' cerco in partitadoppia dati fino a datarendiconto
                    sql = "Select "
                    sql = sql & vbCrLf & " sum(Eurodepositi-europrelievi) As Rendicontato"
                    sql = sql & vbCrLf & " FROM "
                    sql = sql & vbCrLf & " partitadoppia"
                    sql = sql & vbCrLf & " where "
                    sql = sql & vbCrLf & "  idprogetto=" & .Fields("IdProgetto").Value
                    sql = sql & vbCrLf & " and"
                    sql = sql & vbCrLf & " (partitadoppia.DataReport <"
                    ' This is the day after DataFine, so movements reported on DataFine are still
                    ' included by the strict comparison.
                    datarendiconto = (DateSerial(Year(DataFine), Month(DataFine), DateAndTime.Day(DataFine) + 1))
                    sql = sql & StringaData(datarendiconto)
                    sql = sql & vbCrLf & " )"

                    rrcd2.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                    If Not rrcd2.EOF Then
                        MyXl.Application.Cells(Riga, 8).Value = rrcd2.Fields("Rendicontato").Value
                    End If
                    rrcd2.Close()

                End If

            End With
            rrcd1.MoveNext()
        Loop


        ' The Totali row is written with no row-count check, because the empty case already left
        ' through Uscita. Example: with headers in row 30, primaRiga is 31, the first project goes
        ' in row 32, and a single project puts Totali in row 34, summing rows 31 to 33.
        Riga = Riga + 2

        MyXl.Application.Cells(Riga, 1).Value = "Totali"
        Stringa = "=sum(B" & primaRiga & ":B" & Riga - 1 & ")"
        MyXl.Application.Cells(Riga, 2).Value = Stringa

        Stringa = "=sum(C" & primaRiga & ":C" & Riga - 1 & ") "
        MyXl.Application.Cells(Riga, 3).Value = Stringa

        Stringa = "=sum(D" & primaRiga & ":D" & Riga - 1 & ") "
        MyXl.Application.Cells(Riga, 4).Value = Stringa

        Stringa = "=sum(E" & primaRiga & ":E" & Riga - 1 & ") "
        MyXl.Application.Cells(Riga, 5).Value = Stringa

        Stringa = "=sum(G" & primaRiga & ":G" & Riga - 1 & ") "
        MyXl.Application.Cells(Riga, 7).Value = Stringa

        Stringa = "=sum(H" & primaRiga & ":H" & Riga - 1 & ") "
        MyXl.Application.Cells(Riga, 8).Value = Stringa


        For i = 1 To 12
            MyXl.Application.Cells(Riga, i).Font.Bold = True
        Next

        'Applico alle celle le dimensioni adeguate
        MyXl.Application.Columns("A:K").EntireColumn.AutoFit()
        ' This is the third formatting pass, so AutoFit now covers all three sections' rows.
        ' Columns K and L are not reformatted here and keep the date format set in the second
        ' pass.
        MyXl.Application.Columns("B:B").Select()
        MyXl.Application.Columns("B:B").NumberFormat = "#,##0.00"

        MyXl.Application.Columns("C:C").Select()
        MyXl.Application.Columns("C:C").NumberFormat = "#,##0.00"

        MyXl.Application.Columns("D:D").Select()
        MyXl.Application.Columns("D:D").NumberFormat = "#,##0.00"

        MyXl.Application.Columns("E:E").Select()
        MyXl.Application.Columns("E:E").NumberFormat = "#,##0.00"

        MyXl.Application.Columns("F:F").Select()
        MyXl.Application.Columns("F:F").NumberFormat = "m/d/yyyy"


        MyXl.Application.Columns("G:G").Select()
        MyXl.Application.Columns("G:G").NumberFormat = "#,##0.00"

        MyXl.Application.Columns("H:H").Select()
        MyXl.Application.Columns("H:H").NumberFormat = "#,##0.00"

        MyXl.Application.Columns("I:I").Select()
        MyXl.Application.Columns("I:I").NumberFormat = "#,##0.00"
        ' Errors are ignored from this point, so closing rrcd1 when it is already closed does not
        ' trigger the errore block.
        On Error Resume Next
        rrcd1.Close()

' Both the normal path and the error path end here: the recordsets are closed and Excel is hidden
' again.
Uscita:
        On Error Resume Next
        Call Close_rrcd()
        ' This undoes the Visible = True set at the start, so the workbook is hidden once it is
        ' complete or abandoned.
        MyXl.Application.Visible = False
        Exit Sub
' The error is shown to the user and the build stops at Uscita, so an incomplete annex is
' not passed off as complete.
errore:
        ' Only the description is shown; the error number and the section that failed are not
        ' reported.
        MsgBox("Errore: " & Err.Description)
        ' Resume, unlike GoTo, ends the active error handler, so the On Error Resume Next at
        ' Uscita takes effect and errors while closing the recordsets do not escape this Sub.
        Resume Uscita

    End Sub


End Module
