' Builds two year-based summaries of the double-entry table partitadoppia for the mission report,
' one row per account group and description, with an opening balance and the increases and
' decreases made during the year. WDDatiTipo7 runs its query on the class's shared recordset rrcd2
' and writes a heading and a five-column table into the Word document held in MyWord.
' CaricaDatiTipo8 only builds its query and hands it to RidimensionaTab. Both methods keep their
' query in the class field sql, take the year from AnnoB.Text and filter opening entries with
' Id_GruppoApertura(). WDDatiTipo7 closes rrcd2 and replaces it with a new Recordset when it
' finishes, so later readers find it closed.
Imports System.Data.OleDb

Imports System.Management

Imports System.Text.RegularExpressions

Partial Public Class RelazioneMissione
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes the "Ratei e Risconti Attivi e Passivi" section at the current end of the Word
    ''' document: the title, then a table with a header row and one row per query row, then a blank
    ''' spacer.
    ''' </summary>
    Private Sub WDDatiTipo7()


        On Error GoTo Errore

        ' Stays 0 when the query returns no rows, because the count is only taken inside the EOF
        ' check below.
        Dim NumeroRighe As Integer


        sql = "SELECT     TOP (100) PERCENT "
        sql = sql & vbCrLf & " A.Mastro"
        sql = sql & vbCrLf & " , A.Conto"
        sql = sql & vbCrLf & " , GC.BudgetItem"
        sql = sql & vbCrLf & " , GC.Dettagli"
        sql = sql & vbCrLf & " , partitadoppia.Description"
        ' Opening balance: deposits minus withdrawals for this group in the chosen year, counting
        ' only transactions that share a NumeroTransazione and idsede with a line in the opening
        ' group. For example, opening lines of +500 and -200 give 300.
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
        ' Increases: deposits for this group in the year, from transactions with no line in the
        ' opening group, so opening entries are never counted twice.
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
        ' Decreases: withdrawals under the same rule as the increases. A subquery with no matching
        ' rows yields NULL, which the loop shows as zero.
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
        ' A Like pattern with no wildcard matches only the exact code, so this keeps quadro 1 rows
        ' with group 'D' and quadro 2 rows with group 'E'.
        sql = sql & vbCrLf & " WHERE     ((A.idquadro = 1 and A.IdGruppi Like  'D') OR (A.idquadro=2 AND A.IdGruppi like  'E')) "
        ' The outer rows use the same year as the subqueries, so a group with no movements in that
        ' year gets no row.
        sql = sql & vbCrLf & " and (year(partitadoppia.datatransazione) =" & Val(AnnoB.Text) & ")"
        ' Each distinct description within a group becomes its own table row, and each row repeats
        ' the whole group's sums.
        sql = sql & vbCrLf & " GROUP BY A.Mastro, A.Conto, partitadoppia.IDGruppi, GC.BudgetItem, GC.Dettagli, GC.IDGruppo"
        sql = sql & vbCrLf & " , partitadoppia.IDGruppo"
        sql = sql & vbCrLf & " , partitadoppia.Description"
        sql = sql & vbCrLf & " ORDER BY "
        sql = sql & vbCrLf & "  partitadoppia.IDGruppi"
        sql = sql & vbCrLf & " , GC.BudgetItem"

        ' The static cursor makes RecordCount valid after MoveLast.
        rrcd2.Open(sql, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockPessimistic)
        ' One extra row is added for the header. For example, 12 records give a 13-row table.
        If rrcd2.EOF = False Then
            rrcd2.MoveLast()
            NumeroRighe = rrcd2.RecordCount + 1
            rrcd2.MoveFirst()
        End If

        WdAddSpazio()
        WdAddText("Ratei e Risconti Attivi e Passivi")
        WDVaiAllaFine()
        WdAddSpazio()

        ' When IsNt holds for the count, the table gets a single row, which holds only the header.
        If IsNt(NumeroRighe) Then
            NumeroRighe = 1
        End If

        ' Five columns, matching the five header cells written below.
        NCol = 5

        Dim Riga As Integer

        With MyWord

            .Selection.HomeKey(Unit:=5)
            ' The table is created at the selection after the title, with every row it needs,
            ' before any cell is filled.
            .ActiveDocument.Tables.Add(.Selection.Range, NumeroRighe, NCol, 1, 1)
            With .Selection.Tables(1)
                .ApplyStyleHeadingRows = True
                .ApplyStyleLastRow = False
                .ApplyStyleFirstColumn = True
                .ApplyStyleLastColumn = False
                .ApplyStyleRowBands = True
                .ApplyStyleColumnBands = False

                Riga = 1

                Dim Dettagli As String
                Dim Descrizioin As String
                Dim Saldo As String
                Dim Incrementi As String
                Dim Decrementi As String

                sql = sql & vbCrLf & " A.Mastro"
                sql = sql & vbCrLf & " , A.Conto"
                sql = sql & vbCrLf & " , GC.BudgetItem"
                sql = sql & vbCrLf & " , GC.Dettagli"

                .Cell(Riga, 1).Range.Text = "Sottoconto"
                .Cell(Riga, 2).Range.Text = "Descrizione"
                .Cell(Riga, 3).Range.Text = " Apertura "
                .Cell(Riga, 4).Range.Text = "Incrementi"
                .Cell(Riga, 5).Range.Text = "Decrementi"


                Riga = Riga + 1

                ' The loop also checks that rrcd2 exists and is open, so an empty or unopened
                ' recordset writes only the header.
                While rrcd2 IsNot Nothing AndAlso (rrcd2.State And ADODB.ObjectStateEnum.adStateOpen) = ADODB.ObjectStateEnum.adStateOpen AndAlso rrcd2.EOF() = False

                    ' A row with no details or no description gets an empty cell.
                    Dettagli = If(IsDBNull(rrcd2.Fields("Dettagli").Value), "", rrcd2.Fields("Dettagli").Value)

                    Descrizioin = If(IsDBNull(rrcd2.Fields("Description").Value), "", rrcd2.Fields("Description").Value)

                    ' Amounts have two decimals, and a NULL sum is shown as 0 with two decimals
                    ' rather than as an empty cell.
                    If IsDBNull(rrcd2.Fields("Apertura").Value) = False Then
                        Saldo = FormatNumber(rrcd2.Fields("Apertura").Value, 2)
                    Else
                        Saldo = FormatNumber(0, 2)
                    End If

                    If IsDBNull(rrcd2.Fields("Incrementi").Value) = False Then
                        Incrementi = FormatNumber(rrcd2.Fields("Incrementi").Value, 2)
                    Else
                        Incrementi = FormatNumber(0, 2)
                    End If
                    If IsDBNull(rrcd2.Fields("Decrementi").Value) = False Then
                        Decrementi = FormatNumber(rrcd2.Fields("Decrementi").Value, 2)
                    Else
                        Decrementi = FormatNumber(0, 2)
                    End If


                    ' Sottoconto shows the group's Dettagli, and Descrizione shows the transaction
                    ' description.
                    .Cell(Riga, 1).Range.Text = Dettagli
                    .Cell(Riga, 2).Range.Text = Descrizioin
                    .Cell(Riga, 3).Range.Text = Saldo
                    .Cell(Riga, 4).Range.Text = Incrementi
                    .Cell(Riga, 5).Range.Text = Decrementi

                    rrcd2.MoveNext()
                    ' Riga moves with the recordset, and the row count above guarantees the table
                    ' has a row for each record.
                    Riga = Riga + 1
                End While
            End With


        End With

        ' Closing and replacing rrcd2 leaves later code a new, closed Recordset on which to open
        ' its own query.
        rrcd2.Close()
        rrcd2 = New ADODB.Recordset

        ' The selection returns to the end of the document, so the spacer and any later section
        ' come after the table.
        WDVaiAllaFine()
        WdAddSpazio()

        Exit Sub
' Any error shows its message, closes the recordset and ends the section there, so a failed loop
' test can't resume inside the loop.
Errore:
        MsgBox(Err.Description)
        If rrcd2.State <> ADODB.ObjectStateEnum.adStateClosed Then rrcd2.Close()
        Exit Sub

    End Sub



    ''' <summary>
    ''' Builds the query for report type 8 and passes it to RidimensionaTab. The signs are reversed
    ''' from WDDatiTipo7, and the transaction date is added.
    ''' </summary>
    Private Sub CaricaDatiTipo8()


        ' Does nothing unless the current report type C_Tipo is 8.
        If C_Tipo <> 8 Then Exit Sub

        On Error GoTo Errore

        sql = "SELECT     TOP (100) PERCENT "
        sql = sql & vbCrLf & " A.Mastro"
        sql = sql & vbCrLf & " , A.Conto"
        sql = sql & vbCrLf & " , GC.BudgetItem"
        sql = sql & vbCrLf & " , GC.Dettagli"
        sql = sql & vbCrLf & " , partitadoppia.Datatransazione"
        sql = sql & vbCrLf & " , partitadoppia.Description"
        ' The opening balance here is withdrawals minus deposits, so opening lines of -500 and
        ' +200 give 300.
        sql = sql & vbCrLf & " , (Select sum (EuroPrelievi-EuroDepositi) as Saldo from partitadoppia P"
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
        ' Increases are withdrawals and decreases are deposits, the reverse of WDDatiTipo7, with
        ' opening-group transactions left out in the same way.
        sql = sql & vbCrLf & " , (Select sum (EuroPrelievi) as Saldo from partitadoppia P"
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
        sql = sql & vbCrLf & ")  as Decrementi"
        sql = sql & vbCrLf & " , partitadoppia.IDGruppi"
        sql = sql & vbCrLf & " , partitadoppia.IDGruppo"
        sql = sql & vbCrLf & " FROM         BilancioRiclETSConn AS A INNER JOIN"
        sql = sql & vbCrLf & "                       Gruppicoge AS GC ON A.Id = GC.IDBilETS INNER JOIN"
        sql = sql & vbCrLf & "                       partitadoppia ON GC.IDGruppo = partitadoppia.IDGruppo"
        ' The trailing % matches every quadro 2 group whose code starts with 'A'.
        sql = sql & vbCrLf & " WHERE     (A.idquadro=2 and  A.IdGruppi like  'A%') "
        sql = sql & vbCrLf & " and (year(partitadoppia.datatransazione) =" & Val(AnnoB.Text) & ")"
        ' The transaction date is part of the grouping, so a group and description get one row per
        ' date, ordered by date within each group and budget item.
        sql = sql & vbCrLf & " GROUP BY A.Mastro, A.Conto, partitadoppia.IDGruppi, GC.BudgetItem, GC.Dettagli, GC.IDGruppo"
        sql = sql & vbCrLf & " , partitadoppia.IDGruppo"
        sql = sql & vbCrLf & " , partitadoppia.Datatransazione"
        sql = sql & vbCrLf & " , partitadoppia.Description"
        sql = sql & vbCrLf & " ORDER BY "
        sql = sql & vbCrLf & "  partitadoppia.IDGruppi"
        sql = sql & vbCrLf & " , GC.BudgetItem"
        sql = sql & vbCrLf & " , partitadoppia.Datatransazione"

        ' The finished query in sql is the only input this method passes on to RidimensionaTab.
        RidimensionaTab(sql)
        Exit Sub
Errore:
        MsgBox(Err.Description)
        ' Resume Next shows the message and goes on with the statement after the failing one. A
        ' failure inside RidimensionaTab therefore continues at Exit Sub.
        Resume Next

    End Sub


End Class
