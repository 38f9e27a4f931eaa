' Builds year-by-year summaries of ledger movements from partitadoppia for the year typed in
' AnnoB, with accounts grouped through BilancioRiclETSConn and Gruppicoge. WDDatiTipo4 first reads
' the distinct group prefixes, then runs a per-account query for each prefix and writes a heading
' and a five-column table into the Word document held by MyWord. CaricaDatiTipo5 builds the same
' per-account query for two fixed group codes and passes it to RidimensionaTab. Both methods share
' the form fields sql, cn, rrcd2, rrcd3 and AnnoB. rrcd3 drives the outer loop, and rrcd2 is
' opened and closed again for each of its rows.
Partial Public Class RelazioneMissione
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes one heading and one table for each prefix of the form Par1.Par2. found among the B.I
    ''' groups that have ledger lines in the chosen year.
    ''' </summary>
    Private Sub WDDatiTipo4()
        ' On any error the message is shown, the open recordsets are closed and the report
        ' stops at the failed step.
        On Error GoTo ErrTrack

        Dim i As Integer

        ' Returns one row per distinct prefix. Val turns non-numeric year text into 0, and then no
        ' ledger line matches, so nothing is written.
        sql = "SELECT     TOP (100) PERCENT "
        sql = sql & vbCrLf & " A.Mastro"
        sql = sql & vbCrLf & " , A.Conto"
        sql = sql & vbCrLf & " , A.Par1 + '.' + A.Par2 + '.' As IdGruppi"
        sql = sql & vbCrLf & " FROM         BilancioRiclETSConn AS A "
        sql = sql & vbCrLf & "              INNER JOIN   Gruppicoge AS GC ON A.Id = GC.IDBilETS "
        sql = sql & vbCrLf & "              INNER JOIN   partitadoppia ON GC.IDGruppo = partitadoppia.IDGruppo"
        sql = sql & vbCrLf & " WHERE     (A.IdGruppi LIKE 'B.I%.%') "
        sql = sql & vbCrLf & " and (year(partitadoppia.datatransazione) =" & Val(AnnoB.Text) & ")"
        sql = sql & vbCrLf & " GROUP BY A.Mastro, A.Conto, A.Par1 + '.' + A.Par2 + '.'"
        sql = sql & vbCrLf & " ORDER BY "
        sql = sql & vbCrLf & " A.Par1 + '.' + A.Par2 + '.'"

        rrcd3.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' Mastro is written once, from the first prefix row only, and only when at least one
        ' prefix exists.
        If rrcd3.EOF = False Then
            Call WdAddSpazio()
            Call WdAddText(rrcd3.Fields("Mastro").Value)
        End If
        Do While rrcd3.EOF = False
            ' The prefix, for example "X.2.", becomes the LIKE pattern 'X.2.%' for the inner query
            ' below, so it selects every account whose group code starts with it.
            Dim GruppoPadre As String = rrcd3.Fields("IdGruppi").Value
            sql = "SELECT     TOP (100) PERCENT "
            sql = sql & vbCrLf & " A.Mastro"
            sql = sql & vbCrLf & " , A.Conto"
            sql = sql & vbCrLf & " , GC.BudgetItem"
            sql = sql & vbCrLf & " , GC.Dettagli"
            ' A line counts as Apertura when its transaction (same NumeroTransazione and idsede)
            ' also has a line in the opening group. Apertura nets deposits minus withdrawals. The
            ' unqualified idgruppo resolves to P, which correlates the subquery with the outer
            ' row's group.
            sql = sql & vbCrLf & " , (Select sum (EuroDepositi-EuroPrelievi) as Saldo from partitadoppia P"
            sql = sql & vbCrLf & "      Where idgruppo=partitadoppia.idgruppo "
            sql = sql & vbCrLf & "      and (year(P.datatransazione) =" & Val(AnnoB.Text) & ")"
            sql = sql & vbCrLf & "              and ( EXISTS"
            sql = sql & vbCrLf & "                  (SELECT  numerotransazione FROM partitadoppia AS B "
            sql = sql & vbCrLf & "                   WHERE"
            sql = sql & vbCrLf & "                      B.NumeroTransazione =  P.NumeroTransazione"
            sql = sql & vbCrLf & "                      and B.idsede =  P.idsede"
            sql = sql & vbCrLf & "                       and ("
            sql = sql & vbCrLf & "                          b.idGruppo = " & Id_GruppoApertura()
            sql = sql & vbCrLf & "                   )))  "
            sql = sql & vbCrLf & ")  as Apertura"

            ' Incrementi adds only deposits, and Decrementi below adds only withdrawals, both from
            ' transactions without an opening line. For example, an opening deposit of 1000, a
            ' later deposit of 200 and a withdrawal of 50 give 1000, 200 and 50.
            sql = sql & vbCrLf & " , (Select sum (EuroDepositi) as Saldo from partitadoppia P"
            sql = sql & vbCrLf & "      Where idgruppo=partitadoppia.idgruppo "
            sql = sql & vbCrLf & "      and (year(P.datatransazione) =" & Val(AnnoB.Text) & ")"
            sql = sql & vbCrLf & "              and NOT ( EXISTS"
            sql = sql & vbCrLf & "                  (SELECT  numerotransazione FROM partitadoppia AS B "
            sql = sql & vbCrLf & "                   WHERE"
            sql = sql & vbCrLf & "                      B.NumeroTransazione =  P.NumeroTransazione"
            sql = sql & vbCrLf & "                      and B.idsede =  P.idsede"
            sql = sql & vbCrLf & "                       and ("
            sql = sql & vbCrLf & "                          b.idGruppo = " & Id_GruppoApertura()
            sql = sql & vbCrLf & "                   )))  "
            sql = sql & vbCrLf & ")  as Incrementi"

            sql = sql & vbCrLf & " , (Select sum ( EuroPrelievi) as Saldo from partitadoppia P"
            sql = sql & vbCrLf & "      Where idgruppo=partitadoppia.idgruppo "
            sql = sql & vbCrLf & "      and (year(P.datatransazione) =" & Val(AnnoB.Text) & ")"
            sql = sql & vbCrLf & "              and NOT ( EXISTS"
            sql = sql & vbCrLf & "                  (SELECT  numerotransazione FROM partitadoppia AS B "
            sql = sql & vbCrLf & "                   WHERE"
            sql = sql & vbCrLf & "                      B.NumeroTransazione =  P.NumeroTransazione"
            sql = sql & vbCrLf & "                      and B.idsede =  P.idsede"
            sql = sql & vbCrLf & "                       and ("
            sql = sql & vbCrLf & "                          b.idGruppo = " & Id_GruppoApertura()
            sql = sql & vbCrLf & "                   )))  "
            sql = sql & vbCrLf & ")  as Decrementi"
            sql = sql & vbCrLf & " , partitadoppia.IDGruppi"
            sql = sql & vbCrLf & " , partitadoppia.IDGruppo"


            sql = sql & vbCrLf & " FROM         BilancioRiclETSConn AS A INNER JOIN"
            sql = sql & vbCrLf & "                       Gruppicoge AS GC ON A.Id = GC.IDBilETS INNER JOIN"
            sql = sql & vbCrLf & "                       partitadoppia ON GC.IDGruppo = partitadoppia.IDGruppo"
            ' Doubling single quotes keeps a prefix that contains an apostrophe from ending the
            ' SQL literal early.
            sql = sql & vbCrLf & " WHERE     (A.IdGruppi LIKE '" & Replace(GruppoPadre, "'", "''") & "%') "
            sql = sql & vbCrLf & " and (year(partitadoppia.datatransazione) =" & Val(AnnoB.Text) & ")"

            'pareggio di chiusura
            sql = sql & vbCrLf & "  and (NOT EXISTS"
            sql = sql & vbCrLf & " (SELECT  numerotransazione FROM  PartitaDoppia AS B "
            sql = sql & vbCrLf & "  WHERE"
            sql = sql & vbCrLf & " B.NumeroTransazione = partitadoppia.NumeroTransazione"
            sql = sql & vbCrLf & " and B.idsede = partitadoppia.idsede"
            sql = sql & vbCrLf & " and ("
            ' An outer row is dropped when its transaction touches either closing group. The three
            ' correlated totals do not apply this test, so the test only decides whether an
            ' account appears at all.
            sql = sql & vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraP()
            sql = sql & vbCrLf & " or  b.IdGruppo = " & Id_GruppoChiusuraE()
            sql = sql & vbCrLf & " )))  "

            ' Grouping collapses each account's lines into one row, because the totals come from
            ' the subqueries and not from the grouped rows.
            sql = sql & vbCrLf & " GROUP BY A.Mastro, A.Conto, partitadoppia.IDGruppi, GC.BudgetItem, GC.Dettagli, GC.IDGruppo"
            sql = sql & vbCrLf & " , partitadoppia.IDGruppo"
            sql = sql & vbCrLf & " ORDER BY "
            sql = sql & vbCrLf & "  partitadoppia.IDGruppi"
            sql = sql & vbCrLf & " , GC.BudgetItem"

            ' rrcd2 must be closed at the end of each pass, because ADO raises an error when Open
            ' is called on a recordset that is already open.
            rrcd2.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            Dim NumRec As Integer = 0
            If rrcd2.EOF = False Then
                ' Moving to the last record makes RecordCount cover all rows, and MoveFirst then
                ' rewinds for the fill loop. The extra 1 is the header row: 3 accounts give 4
                ' table rows.
                rrcd2.MoveLast()
                NumRec = rrcd2.RecordCount + 1
                rrcd2.MoveFirst()
            End If

            Call WdAddSpazio()

            Call WdAddText(rrcd3.Fields("Conto").Value)
            Call WdAddSpazio()


            ' The table is inserted at the end of the document, after the heading text written
            ' just above.
            Call WDVaiAllaFine()

            ' NumRec is still 0 here when the query returned no rows.
            If IsNt(NumRec) Then NumRec = 1

            NCol = 5

            With MyWord

                .Selection.HomeKey(Unit:=5)
                ' Tables(1) below is the table that contains the selection, which is the one just
                ' added.
                .ActiveDocument.Tables.Add(.Selection.Range, NumRec, NCol, 1, 1)

                With .Selection.Tables(1)

                    .ApplyStyleHeadingRows = True
                    .ApplyStyleLastRow = False
                    .ApplyStyleFirstColumn = True
                    .ApplyStyleLastColumn = False
                    .ApplyStyleRowBands = True
                    .ApplyStyleColumnBands = False


                    Dim riga As Integer
                    Dim Part1, Part2, Col1, Col2, Col3 As String

                    ' Row 1 holds the headers, and data starts at row 2.
                    riga = 1

                    .Cell(riga, 1).Range.Text = ""
                    .Cell(riga, 2).Range.Text = "Sottoconto"
                    .Cell(riga, 3).Range.Text = " Apertura "
                    .Cell(riga, 4).Range.Text = "Incrementi"
                    .Cell(riga, 5).Range.Text = "Decrementi"


                    riga = riga + 1


                    Do While rrcd2.EOF = False
                        Part1 = rrcd2.Fields("IdGruppi").Value
                        If IsDBNull(rrcd2.Fields("Dettagli").Value) = False Then
                            Part2 = rrcd2.Fields("Dettagli").Value
                        Else
                            Part2 = ""
                        End If

                        ' A null total, which means no matching lines, is shown as zero.
                        ' FormatNumber uses two decimals and the regional separators, so 1234.5
                        ' becomes 1,234.50 with United States settings.
                        If IsDBNull(rrcd2.Fields("Apertura").Value) = False Then
                            Col1 = FormatNumber(rrcd2.Fields("Apertura").Value, 2)
                        Else
                            Col1 = FormatNumber(0, 2)
                        End If


                        ' Col3 holds Incrementi and Col2 holds Decrementi, so columns 4 and 5
                        ' below match their headers.
                        If IsDBNull(rrcd2.Fields("Incrementi").Value) = False Then
                            Col3 = FormatNumber(rrcd2.Fields("Incrementi").Value, 2)
                        Else
                            Col3 = FormatNumber(0, 2)
                        End If

                        If IsDBNull(rrcd2.Fields("Decrementi").Value) = False Then
                            Col2 = FormatNumber(rrcd2.Fields("Decrementi").Value, 2)
                        Else
                            Col2 = FormatNumber(0, 2)
                        End If

                        .Cell(riga, 1).Range.Text = Part1
                        .Cell(riga, 2).Range.Text = Part2
                        .Cell(riga, 3).Range.Text = Col1
                        .Cell(riga, 4).Range.Text = Col3
                        .Cell(riga, 5).Range.Text = Col2


                        ' riga moves in step with the recordset. With NumRec rows allocated, the
                        ' last record fills row NumRec.
                        rrcd2.MoveNext()
                        riga = riga + 1
                    Loop

                End With
            End With


            rrcd2.Close()

            ' Moves past the filled table so the spacing and the next heading do not land inside
            ' it.
            Call WDVaiAllaFine()

            Call WdAddSpazio()

            rrcd3.MoveNext()
        Loop
        rrcd3.Close()

        Exit Sub
ErrTrack:
        MsgBox(Err.Description)
        ' The state checks are needed because the error may come before either Open or after a
        ' Close, and closing a closed recordset would fail inside the handler.
        If rrcd2.State <> ADODB.ObjectStateEnum.adStateClosed Then rrcd2.Close()
        If rrcd3.State <> ADODB.ObjectStateEnum.adStateClosed Then rrcd3.Close()
        Exit Sub
    End Sub
    ''' <summary>
    ''' Runs only for report type 5. It selects accounts whose group code is exactly B.I.1 or B.I.2,
    ''' using the same three totals as the tables above.
    ''' </summary>
    Private Sub CaricaDatiTipo5()
        If C_Tipo <> 5 Then
            Exit Sub
        End If

        On Error GoTo ErrTrack

        Dim i As Integer
        sql = "SELECT     TOP (100) PERCENT "
        sql = sql & vbCrLf & " A.Mastro"
        sql = sql & vbCrLf & " , A.Conto"
        sql = sql & vbCrLf & " , GC.BudgetItem"
        sql = sql & vbCrLf & " , GC.Dettagli"
        sql = sql & vbCrLf & " , (Select sum (EuroDepositi-EuroPrelievi) as Saldo from partitadoppia P"
        sql = sql & vbCrLf & "      Where idgruppo=partitadoppia.idgruppo "
        sql = sql & vbCrLf & "      and (year(P.datatransazione) =" & Val(AnnoB.Text) & ")"
        sql = sql & vbCrLf & "              and ( EXISTS"
        sql = sql & vbCrLf & "                  (SELECT  numerotransazione FROM partitadoppia AS B "
        sql = sql & vbCrLf & "                   WHERE"
        sql = sql & vbCrLf & "                      B.NumeroTransazione =  P.NumeroTransazione"
        sql = sql & vbCrLf & "                      and B.idsede =  P.idsede"
        sql = sql & vbCrLf & "                       and ("
        sql = sql & vbCrLf & "                          b.idGruppo = " & Id_GruppoApertura()
        sql = sql & vbCrLf & "                   )))  "
        sql = sql & vbCrLf & ")  as Apertura"

        sql = sql & vbCrLf & " , (Select sum (EuroDepositi) as Saldo from partitadoppia P"
        sql = sql & vbCrLf & "      Where idgruppo=partitadoppia.idgruppo "
        sql = sql & vbCrLf & "      and (year(P.datatransazione) =" & Val(AnnoB.Text) & ")"
        sql = sql & vbCrLf & "              and NOT ( EXISTS"
        sql = sql & vbCrLf & "                  (SELECT  numerotransazione FROM partitadoppia AS B "
        sql = sql & vbCrLf & "                   WHERE"
        sql = sql & vbCrLf & "                      B.NumeroTransazione =  P.NumeroTransazione"
        sql = sql & vbCrLf & "                      and B.idsede =  P.idsede"
        sql = sql & vbCrLf & "                       and ("
        sql = sql & vbCrLf & "                          b.idGruppo = " & Id_GruppoApertura()
        sql = sql & vbCrLf & "                   )))  "
        sql = sql & vbCrLf & ")  as Incrementi"

        sql = sql & vbCrLf & " , (Select sum ( EuroPrelievi) as Saldo from partitadoppia P"
        sql = sql & vbCrLf & "      Where idgruppo=partitadoppia.idgruppo "
        sql = sql & vbCrLf & "      and (year(P.datatransazione) =" & Val(AnnoB.Text) & ")"
        sql = sql & vbCrLf & "              and NOT ( EXISTS"
        sql = sql & vbCrLf & "                  (SELECT  numerotransazione FROM partitadoppia AS B "
        sql = sql & vbCrLf & "                   WHERE"
        sql = sql & vbCrLf & "                      B.NumeroTransazione =  P.NumeroTransazione"
        sql = sql & vbCrLf & "                      and B.idsede =  P.idsede"
        sql = sql & vbCrLf & "                       and ("
        sql = sql & vbCrLf & "                          b.idGruppo = " & Id_GruppoApertura()
        sql = sql & vbCrLf & "                   )))  "
        sql = sql & vbCrLf & ")  as Decrementi"
        sql = sql & vbCrLf & " , partitadoppia.IDGruppi"
        sql = sql & vbCrLf & " , partitadoppia.IDGruppo"


        sql = sql & vbCrLf & " FROM         BilancioRiclETSConn AS A INNER JOIN"
        sql = sql & vbCrLf & "                       Gruppicoge AS GC ON A.Id = GC.IDBilETS INNER JOIN"
        sql = sql & vbCrLf & "                       partitadoppia ON GC.IDGruppo = partitadoppia.IDGruppo"
        ' Unlike the prefix match used in WDDatiTipo4, this is an exact match, and no
        ' closing-transaction filter is applied.
        sql = sql & vbCrLf & " WHERE     (A.IdGruppi = 'B.I.1' OR A.IdGruppi = 'B.I.2') "
        sql = sql & vbCrLf & " and (year(partitadoppia.datatransazione) =" & Val(AnnoB.Text) & ")"

        sql = sql & vbCrLf & " GROUP BY A.Mastro, A.Conto, partitadoppia.IDGruppi, GC.BudgetItem, GC.Dettagli, GC.IDGruppo"
        sql = sql & vbCrLf & " , partitadoppia.IDGruppo"
        sql = sql & vbCrLf & " ORDER BY "
        sql = sql & vbCrLf & "  partitadoppia.IDGruppi"
        sql = sql & vbCrLf & " , GC.BudgetItem"

        ' The finished query text is the only input given to the call.
        Call RidimensionaTab(sql)
        Exit Sub
ErrTrack:
        MsgBox(Err.Description)
        ' Resume Next continues after the failed statement, so a failure while building the query
        ' still reaches the call, and a failure in the call reaches Exit Sub.
        Resume Next
    End Sub

End Class
