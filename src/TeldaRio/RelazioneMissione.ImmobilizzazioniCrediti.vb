' Writes balance-sheet sections for the year typed in AnnoB into the Word document held by MyWord,
' using sums over the partitadoppia journal joined to the reclassified budget groups. WDDatiTipo5
' runs an outer query on rrcd3 that lists the B.I.1 and B.I.2 groups, and for each one it opens a
' detail query on rrcd2 and copies its rows into a new five-column Word table. CaricaDatiTipo6
' builds a similar query for the C.II.…b and D.…b items and passes the SQL text to
' RidimensionaTab. Both methods use the class-level sql string, the cn connection and the
' recordset fields, so rrcd2 must be closed before it is reopened while rrcd3 is still open.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word
Imports System.Text.RegularExpressions
Imports TeldaRio.MeseLettere
Partial Public Class RelazioneMissione
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds one Word section per B.I.1 or B.I.2 group that has journal rows in the selected year:
    ''' a heading with the Mastro, then for each group a Conto heading and a table with one row per
    ''' sub-account showing opening, increase and decrease amounts.
    ''' </summary>
    Private Sub WDDatiTipo5()
        ' Table row count, which is the detail records plus one header row.
        Dim Righe As Integer

' Every error shows its message, closes the open recordsets and ends the routine there.
On Error GoTo Err_

        ' Val reads the leading number of the text and CInt turns it into an integer, so only
        ' digits reach the SQL. For example " 2023" becomes "2023" and an empty box becomes "0". A
        ' value too large for Integer raises an error and goes to Err_.
        Dim AnnoSel As String = CStr(CInt(Val(AnnoB.Text)))

        sql = "SELECT     TOP (100) PERCENT "
        sql = sql & vbCrLf & " A.Mastro"
        sql = sql & vbCrLf & " , A.Conto"
        sql = sql & vbCrLf & " , A.IdGruppi As IdGruppi"
        sql = sql & vbCrLf & " FROM         BilancioRiclETSConn AS A "
        sql = sql & vbCrLf & "              INNER JOIN   Gruppicoge AS GC ON A.Id = GC.IDBilETS "
        sql = sql & vbCrLf & "              INNER JOIN   partitadoppia ON GC.IDGruppo = partitadoppia.IDGruppo"
        ' This gives one row per group, B.I.1 or B.I.2, and that value feeds the LIKE filter of
        ' the detail query.
        sql = sql & vbCrLf & " WHERE     (A.IdGruppi = 'B.I.1' OR A.IdGruppi = 'B.I.2') "
        ' A group appears here only if it has at least one journal row dated in the selected year.
        sql = sql & vbCrLf & " and (year(partitadoppia.datatransazione) =" & AnnoSel & ")"
        sql = sql & vbCrLf & " GROUP BY A.Mastro, A.Conto, A.IdGruppi"
        sql = sql & vbCrLf & " ORDER BY "
        sql = sql & vbCrLf & " A.IdGruppi"
        ' The keyset cursor is what lets RecordCount below return a real count.
        rrcd3.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' The Mastro heading is written once, from the first group row, before the loop.
        If Not rrcd3.EOF Then
            Call WdAddSpazio()
            Call WdAddText(rrcd3("Mastro").Value)
        End If
        Do While Not rrcd3.EOF

            Dim Idgruppi As String

            Idgruppi = rrcd3("IdGruppi").Value
            
            ' Detail query for the current group. Each row is one sub-account
            ' (partitadoppia.IDGruppo), and its three amounts come from correlated subqueries. In
            ' these subqueries the bare idgruppo resolves to P, so each sum covers only the rows
            ' of that sub-account.
            sql = "SELECT     TOP (100) PERCENT "
            sql = sql & vbCrLf & " A.Mastro"
            sql = sql & vbCrLf & " , A.Conto"
            sql = sql & vbCrLf & " , GC.BudgetItem"
            sql = sql & vbCrLf & " , GC.Dettagli"
            ' Apertura is the net deposits minus withdrawals of the sub-account's rows in the year
            ' whose transaction has a line in the opening group. A transaction is identified by
            ' its NumeroTransazione and idsede pair. For example, an opening entry that deposits
            ' 1000 and withdraws 200 gives 800.
            sql = sql & vbCrLf & " , (Select sum (EuroDepositi-EuroPrelievi) as Saldo from partitadoppia P"
            sql = sql & vbCrLf & "      Where idgruppo=partitadoppia.idgruppo "
            sql = sql & vbCrLf & "      and (year(P.datatransazione) =" & AnnoSel & ")"
            sql = sql & vbCrLf & "              and ( EXISTS"
            sql = sql & vbCrLf & "                  (SELECT  numerotransazione FROM partitadoppia AS B "
            sql = sql & vbCrLf & "                   WHERE"
            sql = sql & vbCrLf & "                      B.NumeroTransazione =  P.NumeroTransazione"
            sql = sql & vbCrLf & "                      and B.idsede =  P.idsede"
            sql = sql & vbCrLf & "                       and ("
            sql = sql & vbCrLf & "                          b.idGruppo = " & Id_GruppoApertura()
            sql = sql & vbCrLf & "                   )))  "
            sql = sql & vbCrLf & ")  as Apertura"

            ' Incrementi sums only deposits and Decrementi sums only withdrawals, both over the
            ' rows whose transaction does not touch the opening group. Each row of the year is
            ' therefore counted either in Apertura or in one of these two.
            sql = sql & vbCrLf & " , (Select sum (EuroDepositi) as Saldo from partitadoppia P"
            sql = sql & vbCrLf & "      Where idgruppo=partitadoppia.idgruppo "
            sql = sql & vbCrLf & "      and (year(P.datatransazione) =" & AnnoSel & ")"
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
            sql = sql & vbCrLf & "      and (year(P.datatransazione) =" & AnnoSel & ")"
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
            ' Doubling the apostrophes keeps the group code inside the SQL literal. The trailing %
            ' matches every IdGruppi that begins with the outer code, for example 'B.I.1' and its
            ' sub-codes.
            sql = sql & vbCrLf & " WHERE     (A.IdGruppi LIKE '" & Replace(Idgruppi, "'", "''") & "%') "
            sql = sql & vbCrLf & " and (year(partitadoppia.datatransazione) =" & AnnoSel & ")"
            ' Leaves out journal rows whose transaction also posts to either closing group. A
            ' sub-account whose only rows in the year are closing transactions therefore gets no
            ' table row.
            sql = sql & vbCrLf & "  and (NOT EXISTS"
            sql = sql & vbCrLf & " (SELECT  numerotransazione FROM  PartitaDoppia AS B "
            sql = sql & vbCrLf & "  WHERE"
            sql = sql & vbCrLf & " B.NumeroTransazione = partitadoppia.NumeroTransazione"
            sql = sql & vbCrLf & " and B.idsede = partitadoppia.idsede"
            sql = sql & vbCrLf & " and ("
            sql = sql & vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraP()
            sql = sql & vbCrLf & " or  b.IdGruppo = " & Id_GruppoChiusuraE()
            sql = sql & vbCrLf & " )))  "
            ' Grouping on partitadoppia.IDGruppo gives one row per sub-account, and the correlated
            ' subqueries are evaluated per row.
            sql = sql & vbCrLf & " GROUP BY A.Mastro, A.Conto, partitadoppia.IDGruppi, GC.BudgetItem, GC.Dettagli, GC.IDGruppo"
            sql = sql & vbCrLf & " , partitadoppia.IDGruppo"
            sql = sql & vbCrLf & " ORDER BY "
            sql = sql & vbCrLf & "  partitadoppia.IDGruppi"
            sql = sql & vbCrLf & " , GC.BudgetItem"
            
            rrcd2.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            ' If the detail recordset did not open, the routine closes the outer recordset and
            ' returns. No table is written for this group or for any later one.
            If rrcd2.State = ADODB.ObjectStateEnum.adStateClosed Then rrcd3.Close() : Exit Sub
            Righe = 1
            ' MoveLast forces the keyset cursor to fill RecordCount, and MoveFirst rewinds it for
            ' the copy loop. With 3 records Righe is 4; with none it stays 1 and the table holds
            ' only the header.
            If Not rrcd2.EOF Then
                rrcd2.MoveLast()
                Righe = rrcd2.RecordCount + 1
                rrcd2.MoveFirst()
            End If
            ' The Conto heading and the spacing go in before the cursor moves to the end, where
            ' the table will be inserted.
            Call WdAddSpazio()
            Call WdAddText(rrcd3("Conto").Value)
            Call WdAddSpazio()
            Call WDVaiAllaFine()

            If IsNt(Righe) Then Righe = 1
            NCol = 5
            Dim i1 As Integer
            Dim Idgruppi1 As String, descrizione As String
            Dim apertura As String, incrementi As String, decrementi As String
            With MyWord
                ' Unit 5 is wdLine, so the selection moves to the start of its line. Tables.Add
                ' then places the new table at that range.
                .Selection.HomeKey(Unit:=5)
                .ActiveDocument.Tables.Add(Range:=MyWord.Selection.Range, _
                NumRows:=Righe, NumColumns:=NCol, DefaultTableBehavior:=1, AutoFitBehavior:=1)
                ' Selection.Tables(1) is the table that was just inserted around the selection, so
                ' all the cell writes below go into it.
                With .Selection.Tables(1)
                    .ApplyStyleHeadingRows = True
                    .ApplyStyleLastRow = False
                    .ApplyStyleFirstColumn = True
                    .ApplyStyleLastColumn = False
                    .ApplyStyleRowBands = True
                    .ApplyStyleColumnBands = False

                    i1 = 1
              
                    ' Row 1 is the header. Data starts at row 2, so after the last record i1 has
                    ' gone one past Righe and the table is filled exactly.
                    .Cell(i1, 1).Range.Text = ""
                    .Cell(i1, 2).Range.Text = "Sottoconto"

                    .Cell(i1, 3).Range.Text = " Apertura "
                    .Cell(i1, 4).Range.Text = "Incrementi"
                    .Cell(i1, 5).Range.Text = "Decrementi"

                    i1 = i1 + 1

                    ' Each record fills one row: the group code, the details text (empty when
                    ' null) and the three amounts formatted with two decimals.
                    Do While Not rrcd2.EOF
                        Idgruppi1 = rrcd2("IdGruppi").Value
                        If Not IsDBNull(rrcd2("Dettagli").Value) Then
                            descrizione = rrcd2("Dettagli").Value
                        Else
                            descrizione = ""
                        End If

                        ' A null sum means the subquery found no matching rows, so it is shown as
                        ' zero formatted the same way as the other amounts.
                        If Not IsDBNull(rrcd2("Apertura").Value) Then
                            apertura = FormatNumber(rrcd2("Apertura").Value, 2)
                        Else
                            apertura = FormatNumber(0, 2)
                        End If

                        If Not IsDBNull(rrcd2("Incrementi").Value) Then
                            incrementi = FormatNumber(rrcd2("Incrementi").Value, 2)
                        Else
                            incrementi = FormatNumber(0, 2)
                        End If

                        If Not IsDBNull(rrcd2("Decrementi").Value) Then
                            decrementi = FormatNumber(rrcd2("Decrementi").Value, 2)
                        Else
                            decrementi = FormatNumber(0, 2)
                        End If

                        .Cell(i1, 1).Range.Text = Idgruppi1
                        .Cell(i1, 2).Range.Text = descrizione
                        .Cell(i1, 3).Range.Text = apertura
                        .Cell(i1, 4).Range.Text = incrementi
                        .Cell(i1, 5).Range.Text = decrementi
                        rrcd2.MoveNext()
                        i1 = i1 + 1

                    Loop
                End With
            End With
            ' rrcd2 must be closed here because the next group reopens the same object.
            ' WDVaiAllaFine then moves past the table so the next heading follows it.
            rrcd2.Close()
            Call WDVaiAllaFine()

            Call WdAddSpazio()

            ' Advancing the outer recordset only after the inner one is closed keeps the two
            ' cursors from overlapping.
            rrcd3.MoveNext()
        Loop
        rrcd3.Close()
        ' Keeps normal completion from falling through into the error handler.
        Exit Sub
Err_:
        MsgBox(Err.Description)
        If rrcd2.State <> ADODB.ObjectStateEnum.adStateClosed Then rrcd2.Close()
        If rrcd3.State <> ADODB.ObjectStateEnum.adStateClosed Then rrcd3.Close()
        Exit Sub

    End Sub

    ''' <summary>
    ''' Builds the receivables query for type 6 reports and hands it to RidimensionaTab, which runs
    ''' it and lays out the result. Any other C_Tipo returns at once.
    ''' </summary>
    Private Sub CaricaDatiTipo6()
        If C_Tipo <> 6 Then Exit Sub

On Error GoTo Err_
        ' The same integer conversion as in WDDatiTipo5, so the year is concatenated as digits
        ' only.
        Dim AnnoSel As String = CStr(CInt(Val(AnnoB.Text)))

        sql = "SELECT     TOP (100) PERCENT "
        sql = sql & vbCrLf & " A.Mastro"
        sql = sql & vbCrLf & " , A.Conto"
        sql = sql & vbCrLf & " , GC.BudgetItem"
        sql = sql & vbCrLf & " , GC.Dettagli"
        ' The first branch reads C.II.…b items of quadro 1 with deposits as the positive side:
        ' Apertura is deposits minus withdrawals, Incrementi is deposits and Decrementi is
        ' withdrawals. Each is split by whether the transaction touches the opening group.
        sql = sql & vbCrLf & " , (Select sum (EuroDepositi-EuroPrelievi) as Saldo from partitadoppia P"
        sql = sql & vbCrLf & "      Where idgruppo=partitadoppia.idgruppo "
        sql = sql & vbCrLf & "      and (year(P.datatransazione) =" & AnnoSel & ")"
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
        sql = sql & vbCrLf & "      and (year(P.datatransazione) =" & AnnoSel & ")"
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
        sql = sql & vbCrLf & "      and (year(P.datatransazione) =" & AnnoSel & ")"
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
        ' The LIKE pattern keeps codes such as 'C.II.3.b' that start with C.II. and end in .b.
        ' Unlike WDDatiTipo5, this query does not leave out closing transactions.
        sql = sql & vbCrLf & " WHERE     ((A.idquadro = 1 and A.IdGruppi Like  'C.II.%.b') ) "
        sql = sql & vbCrLf & " and (year(partitadoppia.datatransazione) =" & AnnoSel & ")"

        sql = sql & vbCrLf & " GROUP BY A.Mastro, A.Conto, partitadoppia.IDGruppi, GC.BudgetItem, GC.Dettagli, GC.IDGruppo"
        sql = sql & vbCrLf & " , partitadoppia.IDGruppo"
        
        ' altri crediti
        sql = sql & vbCrLf & "UNION SELECT     TOP (100) PERCENT "
        sql = sql & vbCrLf & " A.Mastro"
        sql = sql & vbCrLf & " , A.Conto"
        sql = sql & vbCrLf & " , GC.BudgetItem"
        sql = sql & vbCrLf & " , GC.Dettagli"
        ' The second branch reads D.…b items of quadro 2 with the signs reversed. Apertura is
        ' withdrawals minus deposits, so an opening of 500 withdrawn and 100 deposited shows 400
        ' here, where the first branch would show -400.
        sql = sql & vbCrLf & " , (Select sum (EuroPrelievi-EuroDepositi) as Saldo from partitadoppia P"
        sql = sql & vbCrLf & "      Where idgruppo=partitadoppia.idgruppo "
        sql = sql & vbCrLf & "      and (year(P.datatransazione) =" & AnnoSel & ")"
        sql = sql & vbCrLf & "              and ( EXISTS"
        sql = sql & vbCrLf & "                  (SELECT  numerotransazione FROM partitadoppia AS B "
        sql = sql & vbCrLf & "                   WHERE"
        sql = sql & vbCrLf & "                      B.NumeroTransazione =  P.NumeroTransazione"
        sql = sql & vbCrLf & "                      and B.idsede =  P.idsede"
        sql = sql & vbCrLf & "                       and ("
        sql = sql & vbCrLf & "                          b.idGruppo = " & Id_GruppoApertura()
        sql = sql & vbCrLf & "                   )))  "
        sql = sql & vbCrLf & ")  as Apertura"

        ' The roles swap in this branch: withdrawals count as Incrementi and deposits as
        ' Decrementi.
        sql = sql & vbCrLf & " , (Select sum (EuroPrelievi) as Saldo from partitadoppia P"
        sql = sql & vbCrLf & "      Where idgruppo=partitadoppia.idgruppo "
        sql = sql & vbCrLf & "      and (year(P.datatransazione) =" & AnnoSel & ")"
        sql = sql & vbCrLf & "              and NOT ( EXISTS"
        sql = sql & vbCrLf & "                  (SELECT  numerotransazione FROM partitadoppia AS B "
        sql = sql & vbCrLf & "                   WHERE"
        sql = sql & vbCrLf & "                      B.NumeroTransazione =  P.NumeroTransazione"
        sql = sql & vbCrLf & "                      and B.idsede =  P.idsede"
        sql = sql & vbCrLf & "                       and ("
        sql = sql & vbCrLf & "                          b.idGruppo = " & Id_GruppoApertura()
        sql = sql & vbCrLf & "                   )))  "
        sql = sql & vbCrLf & ")  as Incrementi"

        sql = sql & vbCrLf & " , (Select sum (EuroDepositi) as Saldo from partitadoppia P"
        sql = sql & vbCrLf & "      Where idgruppo=partitadoppia.idgruppo "
        sql = sql & vbCrLf & "      and (year(P.datatransazione) =" & AnnoSel & ")"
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
        ' UNION, not UNION ALL, so a row that would be identical in both branches appears once.
        sql = sql & vbCrLf & " WHERE     ( (A.idquadro=2 AND A.IdGruppi like  'D.%.b')) "
        sql = sql & vbCrLf & " and (year(partitadoppia.datatransazione) =" & AnnoSel & ")"

        sql = sql & vbCrLf & " GROUP BY A.Mastro, A.Conto, partitadoppia.IDGruppi, GC.BudgetItem, GC.Dettagli, GC.IDGruppo"
        sql = sql & vbCrLf & " , partitadoppia.IDGruppo"

        ' ORDER BY applies to the whole union and uses the column names from the first SELECT, so
        ' the names are left unqualified.
        sql = sql & vbCrLf & " ORDER BY "
        sql = sql & vbCrLf & "  IDGruppi"
        sql = sql & vbCrLf & " , BudgetItem"
        RidimensionaTab(sql)

        Exit Sub
Err_:
        MsgBox(Err.Description)
        ' After the message, Resume Next continues at the statement after the one that failed
        ' instead of leaving the routine.
        Resume Next

    End Sub

End Class
