' Two procedures of the report form each build a SQL query over partitadoppia, joined through
' Gruppicoge to BilancioRiclETSConn, for the year typed in AnnoB. For each account group, the
' query adds up an opening amount, increments and decrements. WDDatiTipo8 runs its query on the
' form's shared connection cn and recordset rrcd2, then writes the rows into a new six-column
' table in the Word document held by MyWord. CaricaDatiTipo9 runs only when C_Tipo is 9 and hands
' its query to RidimensionaTab. Both overwrite the form-level sql string first, so the text of any
' earlier query is lost.
Imports Word = Microsoft.Office.Interop.Word
Imports ADODB


Partial Public Class RelazioneMissione
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Builds the query, counts its rows so the Word table can be sized once, writes a heading,
    ''' then fills a header row and one row per record. rrcd2 must be closed on entry, because Open
    ''' is called on it directly, and it is closed again on both the normal and the error path.
    ''' </summary>
    Private Sub WDDatiTipo8()
        ' Table row count, which is the number of records plus one for the header row.
        Dim RighePrevisione As Integer
        On Error GoTo errore


        ' Each result row carries three per-group totals, taken from correlated subqueries over a
        ' second copy P of partitadoppia. An unqualified idgruppo inside them resolves to P, so
        ' each total covers the outer row's group.
        sql = "SELECT     TOP (100) PERCENT "
        sql = sql & vbCrLf & " A.Mastro"
        sql = sql & vbCrLf & " , A.Conto"
        sql = sql & vbCrLf & " , A.IdGruppi As IdGR"
        sql = sql & vbCrLf & " , GC.BudgetItem"
        sql = sql & vbCrLf & " , GC.Dettagli"
        sql = sql & vbCrLf & " , partitadoppia.Datatransazione"
        sql = sql & vbCrLf & " , partitadoppia.Description"
        ' Apertura sums Prelievi minus Depositi over the group's rows in the year whose
        ' transaction, matched on NumeroTransazione and idsede, also posts to Id_GruppoApertura.
        ' For example, such rows with 1000 in Prelievi and 200 in Depositi give 800.
        sql = sql & vbCrLf & " , (Select sum (EuroPrelievi-EuroDepositi) as Saldo from partitadoppia P"
        sql = sql & vbCrLf & "      Where idgruppo=partitadoppia.idgruppo "
        ' Val reads only the leading digits of the text, so "12ab" gives 12 and non-numeric text
        ' gives 0, which simply matches no rows.
        sql = sql & vbCrLf & "      and (year(P.datatransazione) =" & Val(AnnoB.Text) & ")"
        sql = sql & vbCrLf & "              and ( EXISTS"
        sql = sql & vbCrLf & "                  (SELECT  numerotransazione FROM partitadoppia AS B "
        sql = sql & vbCrLf & "                   WHERE"
        sql = sql & vbCrLf & "                      B.NumeroTransazione =  P.NumeroTransazione"
        sql = sql & vbCrLf & "                      and B.idsede =  P.idsede"
        sql = sql & vbCrLf & "                       and ("
        sql = sql & vbCrLf & "                          b.idGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoApertura
        sql = sql & vbCrLf & "                   )))  "
        sql = sql & vbCrLf & ")  as Apertura"
        ' Incrementi sums only EuroPrelievi, and only from transactions that never touch
        ' Id_GruppoApertura, so an opening entry is never counted twice.
        sql = sql & vbCrLf & " , (Select sum (EuroPrelievi) as Saldo from partitadoppia P"
        sql = sql & vbCrLf & "      Where idgruppo=partitadoppia.idgruppo "
        sql = sql & vbCrLf & "      and (year(P.datatransazione) =" & Val(AnnoB.Text) & ")"
        sql = sql & vbCrLf & "              and NOT ( EXISTS"
        sql = sql & vbCrLf & "                  (SELECT  numerotransazione FROM partitadoppia AS B "
        sql = sql & vbCrLf & "                   WHERE"
        sql = sql & vbCrLf & "                      B.NumeroTransazione =  P.NumeroTransazione"
        sql = sql & vbCrLf & "                      and B.idsede =  P.idsede"
        sql = sql & vbCrLf & "                       and ("
        sql = sql & vbCrLf & "                          b.idGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoApertura
        sql = sql & vbCrLf & "                   )))  "
        sql = sql & vbCrLf & ")  as Incrementi"
        ' Decrementi is the matching sum of EuroDepositi over the same non-opening transactions.
        sql = sql & vbCrLf & " , (Select sum (EuroDepositi) as Saldo from partitadoppia P"
        sql = sql & vbCrLf & "      Where idgruppo=partitadoppia.idgruppo "
        sql = sql & vbCrLf & "      and (year(P.datatransazione) =" & Val(AnnoB.Text) & ")"
        sql = sql & vbCrLf & "              and NOT ( EXISTS"
        sql = sql & vbCrLf & "                  (SELECT  numerotransazione FROM partitadoppia AS B "
        sql = sql & vbCrLf & "                   WHERE"
        sql = sql & vbCrLf & "                      B.NumeroTransazione =  P.NumeroTransazione"
        sql = sql & vbCrLf & "                      and B.idsede =  P.idsede"
        sql = sql & vbCrLf & "                       and ("
        sql = sql & vbCrLf & "                          b.idGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoApertura
        sql = sql & vbCrLf & "                   )))  "
        sql = sql & vbCrLf & ")  as Decrementi"
        sql = sql & vbCrLf & " , partitadoppia.IDGruppi"
        sql = sql & vbCrLf & " , partitadoppia.IDGruppo"
        sql = sql & vbCrLf & " FROM         BilancioRiclETSConn AS A INNER JOIN"
        sql = sql & vbCrLf & "                       Gruppicoge AS GC ON A.Id = GC.IDBilETS INNER JOIN"
        sql = sql & vbCrLf & "                       partitadoppia ON GC.IDGruppo = partitadoppia.IDGruppo"
        ' Only lines of quadro 2 whose IdGruppi starts with A are reported.
        sql = sql & vbCrLf & " WHERE     (A.idquadro=2 and  A.IdGruppi like  'A%') "
        sql = sql & vbCrLf & " and (year(partitadoppia.datatransazione) =" & Val(AnnoB.Text) & ")"
        ' Date and description are part of the grouping, so a group yields one row per distinct
        ' date and description. The subquery totals cover the whole year, so every row of the same
        ' group shows the same three amounts.
        sql = sql & vbCrLf & " GROUP BY A.Mastro, A.Conto, partitadoppia.IDGruppi, GC.BudgetItem, GC.Dettagli, GC.IDGruppo"
        sql = sql & vbCrLf & " , A.IdGruppi"
        sql = sql & vbCrLf & " , partitadoppia.IDGruppo"
        sql = sql & vbCrLf & " , partitadoppia.Datatransazione"
        sql = sql & vbCrLf & " , partitadoppia.Description"
        sql = sql & vbCrLf & " ORDER BY "
        sql = sql & vbCrLf & "  A.IdGruppi"
        sql = sql & vbCrLf & " , partitadoppia.IDGruppi"
        sql = sql & vbCrLf & " , GC.BudgetItem"
        sql = sql & vbCrLf & " , partitadoppia.Datatransazione"

        ' A keyset cursor supports MoveLast and gives a real RecordCount, which is needed to size
        ' the table before it is filled.
        rrcd2.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not rrcd2.EOF Then
            rrcd2.MoveLast()
            ' For example, 3 records give a 4-row table, with the header in row 1 and the records
            ' in rows 2 to 4.
            RighePrevisione = rrcd2.RecordCount + 1
            rrcd2.MoveFirst()
        End If

        WdAddSpazio()
        Call WdAddText("Movimentazioni delle voci di patrimonio netto ")
        WDVaiAllaFine()
        WdAddSpazio()

        ' When the query returned nothing, RighePrevisione is still 0 at this point.
        If IsNt(RighePrevisione) Then
            RighePrevisione = 1
        End If

        NCol = 6

        With MyWord
            .Selection.HomeKey(5)

            ' The table is created at the selection with all its rows at once, so the loop below
            ' only writes cell text and never adds rows.
            .ActiveDocument.Tables.Add(.Selection.Range, RighePrevisione, NCol, 1, 1)
            With .Selection.Tables(1)
                .ApplyStyleHeadingRows = True
                .ApplyStyleLastRow = False
                .ApplyStyleFirstColumn = True
                .ApplyStyleLastColumn = False
                .ApplyStyleRowBands = True
                .ApplyStyleColumnBands = False


                Dim i As Integer
                i = 1

                sql = sql & vbCrLf & " A.Mastro"
                sql = sql & vbCrLf & " , A.Conto"
                sql = sql & vbCrLf & " , GC.BudgetItem"
                sql = sql & vbCrLf & " , GC.Dettagli"


                Dim LConto As String
                Dim deta As String
                Dim descr As String
                Dim apertura As String
                Dim depo As String
                Dim pre As String


                ' Row 1 holds the headings, and data starts at row 2.
                .Cell(i, 1).Range.Text = "Conto"
                .Cell(i, 2).Range.Text = "Sottoconto"
                .Cell(i, 3).Range.Text = "Descrizione"
                .Cell(i, 4).Range.Text = " Apertura "
                .Cell(i, 5).Range.Text = "Incrementi"
                .Cell(i, 6).Range.Text = "Decrementi"
                i = i + 1
                ' The table has exactly one row per record below the header, so the loop ends on
                ' the last row.
                Do While Not rrcd2.EOF
                    ' A null field is written as an empty cell.
                    If IsDBNull(rrcd2("IdGr").Value) Then LConto = "" Else LConto = rrcd2("IdGr").Value
                    If IsDBNull(rrcd2("Dettagli").Value) Then deta = "" Else deta = rrcd2("Dettagli").Value
                    If IsDBNull(rrcd2("Description").Value) Then descr = "" Else descr = rrcd2("Description").Value

                    If Not IsDBNull(rrcd2("Apertura").Value) Then
                        ' FormatNumber uses two decimals and the regional grouping, so 1234.5
                        ' becomes 1.234,50 under Italian settings, and a null total shows as 0,00.
                        apertura = FormatNumber(rrcd2("Apertura").Value, 2)
                    Else
                        apertura = FormatNumber(0, 2)
                    End If

                    If Not IsDBNull(rrcd2("Incrementi").Value) Then
                        pre = FormatNumber(rrcd2("Incrementi").Value, 2)
                    Else
                        pre = FormatNumber(0, 2)
                    End If

                    If Not IsDBNull(rrcd2("Decrementi").Value) Then
                        depo = FormatNumber(rrcd2("Decrementi").Value, 2)
                    Else

                        depo = FormatNumber(0, 2)


                    End If
                    ' Column 1 shows A.IdGruppi, read through its alias IdGr. Columns 5 and 6 take
                    ' Incrementi and Decrementi, in the order of the header row.
                    .Cell(i, 1).Range.Text = LConto
                    .Cell(i, 2).Range.Text = deta
                    .Cell(i, 3).Range.Text = descr
                    .Cell(i, 4).Range.Text = apertura
                    .Cell(i, 5).Range.Text = pre
                    .Cell(i, 6).Range.Text = depo


                    rrcd2.MoveNext()
                    ' i moves together with the recordset, so record n is written to row n + 1.
                    i = i + 1
                Loop
            End With
        End With

        rrcd2.Close()

        WDVaiAllaFine()
        WdAddSpazio()
        Exit Sub

errore:
        ' Every error is shown and the rest of the table is left out, so it can end up partly filled.
        MsgBox(Err.Description)
        ' rrcd2 is closed only if it is open, because a failure before or during Open would leave
        ' it closed, and closing it then would raise again inside the handler.
        If rrcd2.State <> ObjectStateEnum.adStateClosed Then rrcd2.Close()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Builds the same three per-group totals as WDDatiTipo8 for a narrower set of lines and passes
    ''' the query text to RidimensionaTab, which receives sql as its only input.
    ''' </summary>
    Private Sub CaricaDatiTipo9()
        ' Does nothing for any report type other than 9, so it can be called without checking the
        ' type first.
        If C_Tipo <> 9 Then Exit Sub
        On Error GoTo errore

        sql = "SELECT     TOP (100) PERCENT "
        sql = sql & vbCrLf & " A.Mastro"
        sql = sql & vbCrLf & " , A.Conto"
        sql = sql & vbCrLf & " , GC.BudgetItem"
        sql = sql & vbCrLf & " , GC.Dettagli"
        sql = sql & vbCrLf & " , (Select sum (EuroPrelievi-EuroDepositi) as Saldo from partitadoppia P"
        sql = sql & vbCrLf & "      Where idgruppo=partitadoppia.idgruppo "
        sql = sql & vbCrLf & "      and (year(P.datatransazione) =" & Val(AnnoB.Text) & ")"
        sql = sql & vbCrLf & "              and ( EXISTS"
        sql = sql & vbCrLf & "                  (SELECT  numerotransazione FROM partitadoppia AS B "
        sql = sql & vbCrLf & "                   WHERE"
        sql = sql & vbCrLf & "                      B.NumeroTransazione =  P.NumeroTransazione"
        sql = sql & vbCrLf & "                      and B.idsede =  P.idsede"
        sql = sql & vbCrLf & "                       and ("
        sql = sql & vbCrLf & "                          b.idGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoApertura
        sql = sql & vbCrLf & "                   )))  "
        sql = sql & vbCrLf & ")  as Apertura"
        sql = sql & vbCrLf & " , (Select sum (EuroPrelievi) as Saldo from partitadoppia P"
        sql = sql & vbCrLf & "      Where idgruppo=partitadoppia.idgruppo "
        sql = sql & vbCrLf & "      and (year(P.datatransazione) =" & Val(AnnoB.Text) & ")"
        sql = sql & vbCrLf & "              and NOT ( EXISTS"
        sql = sql & vbCrLf & "                  (SELECT  numerotransazione FROM partitadoppia AS B "
        sql = sql & vbCrLf & "                   WHERE"
        sql = sql & vbCrLf & "                      B.NumeroTransazione =  P.NumeroTransazione"
        sql = sql & vbCrLf & "                      and B.idsede =  P.idsede"
        sql = sql & vbCrLf & "                       and ("
        sql = sql & vbCrLf & "                          b.idGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoApertura
        sql = sql & vbCrLf & "                   )))  "
        sql = sql & vbCrLf & ")  as Incrementi"
        sql = sql & vbCrLf & " , (Select sum (EuroDepositi) as Saldo from partitadoppia P"
        sql = sql & vbCrLf & "      Where idgruppo=partitadoppia.idgruppo "
        sql = sql & vbCrLf & "      and (year(P.datatransazione) =" & Val(AnnoB.Text) & ")"
        sql = sql & vbCrLf & "              and NOT ( EXISTS"
        sql = sql & vbCrLf & "                  (SELECT  numerotransazione FROM partitadoppia AS B "
        sql = sql & vbCrLf & "                   WHERE"
        sql = sql & vbCrLf & "                      B.NumeroTransazione =  P.NumeroTransazione"
        sql = sql & vbCrLf & "                      and B.idsede =  P.idsede"
        sql = sql & vbCrLf & "                       and ("
        sql = sql & vbCrLf & "                          b.idGruppo = " & Funzioni_leggi_conto_fornitori.Id_GruppoApertura
        sql = sql & vbCrLf & "                   )))  "
        sql = sql & vbCrLf & ")  as Decrementi"
        sql = sql & vbCrLf & " , partitadoppia.IDGruppi"
        sql = sql & vbCrLf & " , partitadoppia.IDGruppo"
        sql = sql & vbCrLf & " FROM         BilancioRiclETSConn AS A INNER JOIN"
        sql = sql & vbCrLf & "                       Gruppicoge AS GC ON A.Id = GC.IDBilETS INNER JOIN"
        sql = sql & vbCrLf & "                       partitadoppia ON GC.IDGruppo = partitadoppia.IDGruppo"
        ' The pattern matches IdGruppi that begin with "A." and end with "II.3", such as "A.II.3".
        sql = sql & vbCrLf & " WHERE     ( A.idquadro=2 AND A.IdGruppi like  'A.%II.3') "
        sql = sql & vbCrLf & " and (year(partitadoppia.datatransazione) =" & Val(AnnoB.Text) & ")"
        ' Date and description are left out of both the select list and the grouping, so each
        ' group and budget item gives a single row with its yearly totals.
        sql = sql & vbCrLf & " GROUP BY A.Mastro, A.Conto, partitadoppia.IDGruppi, GC.BudgetItem, GC.Dettagli, GC.IDGruppo"
        sql = sql & vbCrLf & " , partitadoppia.IDGruppo"
        sql = sql & vbCrLf & " ORDER BY "
        sql = sql & vbCrLf & "  partitadoppia.IDGruppi"
        sql = sql & vbCrLf & " , GC.BudgetItem"
        RidimensionaTab(sql)
        Exit Sub

errore:
        MsgBox(Err.Description)
        ' After the message, execution continues at the statement after the one that failed. A
        ' failure in the RidimensionaTab call therefore reaches Exit Sub.
        Resume Next
    End Sub

End Class
