' Builds the part of a Word report that covers receivables and payables due beyond twelve months.
' It reads yearly totals from the partitadoppia ledger through ADO and writes them into Word
' tables through Office automation. WDDatiTipo6 runs two similar aggregate queries in turn on the
' form-level recordset rrcd2 over connection cn. Each time it sizes a five-column table from the
' record count and fills one row per ledger group. CaricaDatiTipo7 builds a related query for
' other balance-sheet groups and passes it to RidimensionaTab, but only when C_Tipo is 7. The sql
' string, rrcd2, NCol and MyWord are shared form state, so rrcd2 must be closed before it is
' reopened.
Imports System.Data.OleDb
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop.Access
Imports Microsoft.Office.Interop.Word.WdFieldType
Imports Microsoft.Office.Interop.Word.WdReplace
Imports Microsoft.Office.Interop.Word.WdUnits
Imports Microsoft.Office.Interop.Word.WdBorderType

Partial Public Class RelazioneMissione
    Inherits System.Windows.Forms.Form
#Region "Designer"

#End Region
#Region "Private"

    ''' <summary>
    ''' Writes two titled tables, one for rows with idquadro 1 and one for rows with idquadro 2,
    ''' each with the columns Conto, Sottoconto, Apertura, Incrementi and Decrementi, for the year
    ''' typed in AnnoB.
    ''' </summary>
    Private Sub WDDatiTipo6()
        ' Table row count: data rows plus one header row; it stays at its Integer default of 0
        ' while the first recordset is empty.
        Dim Riga As Integer
        ' Each error is shown, the recordset is closed and the method ends there, so a failed loop
        ' test can't resume inside the loop.
        On Error GoTo errori
        ' The three subqueries split a group's movements for the year. Apertura sums deposits
        ' minus withdrawals over transactions that also have a line in the opening group.
        ' Incrementi sums deposits and Decrementi sums withdrawals over all other transactions.
        ' For example, an opening deposit of 1000, a later deposit of 200 and a withdrawal of 50
        ' give 1000, 200 and 50.
        sql = "SELECT     TOP (100) PERCENT "
        sql = sql & vbCrLf & " A.Mastro"
        sql = sql & vbCrLf & " , A.Conto"
        sql = sql & vbCrLf & " , GC.BudgetItem"
        sql = sql & vbCrLf & " , GC.Dettagli"


        ' The subquery is correlated on the outer partitadoppia.idgruppo, so its sum covers the
        ' whole group for the year however many joined rows the outer GROUP BY collapses.
        sql = sql & vbCrLf & " , (Select sum (EuroDepositi-EuroPrelievi) as Saldo from partitadoppia P"
        sql = sql & vbCrLf & "      Where idgruppo=partitadoppia.idgruppo "
        ' Val returns 0 for text that does not start with a number, so a non-numeric AnnoB filters
        ' on year 0 and the query finds no ledger lines.
        sql = sql & vbCrLf & "      and (year(P.datatransazione) =" & CLng(Val(AnnoB.Text)) & ")"
        sql = sql & vbCrLf & "              and ( EXISTS"
        ' A transaction counts as opening when any line with the same NumeroTransazione and the
        ' same idsede is posted to the opening group; matching on idsede too keeps equal
        ' transaction numbers from different sites apart.
        sql = sql & vbCrLf & "                  (SELECT  numerotransazione FROM partitadoppia AS B "
        sql = sql & vbCrLf & "                   WHERE"
        sql = sql & vbCrLf & "                      B.NumeroTransazione =  P.NumeroTransazione"
        sql = sql & vbCrLf & "                      and B.idsede =  P.idsede"
        sql = sql & vbCrLf & "                       and ("
        ' Id_GruppoApertura is called once per subquery, and its result is pasted straight into
        ' the SQL text.
        sql = sql & vbCrLf & "                          b.idGruppo = " & Id_GruppoApertura()
        sql = sql & vbCrLf & "                   )))  "
        sql = sql & vbCrLf & ")  as Apertura"

        sql = sql & vbCrLf & " , (Select sum (EuroDepositi) as Saldo from partitadoppia P"
        sql = sql & vbCrLf & "      Where idgruppo=partitadoppia.idgruppo "
        sql = sql & vbCrLf & "      and (year(P.datatransazione) =" & CLng(Val(AnnoB.Text)) & ")"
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
        sql = sql & vbCrLf & "      and (year(P.datatransazione) =" & CLng(Val(AnnoB.Text)) & ")"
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


        ' Inner joins link each reclassification row to its Gruppicoge groups and then to their
        ' ledger lines, so a group with no line in the chosen year yields no output row.
        sql = sql & vbCrLf & " FROM         BilancioRiclETSConn AS A INNER JOIN"
        sql = sql & vbCrLf & "                       Gruppicoge AS GC ON A.Id = GC.IDBilETS INNER JOIN"
        sql = sql & vbCrLf & "                       partitadoppia ON GC.IDGruppo = partitadoppia.IDGruppo"

        ' The % wildcard matches any middle segment: 'C.II.1.b' is selected, 'C.II.1.a' is not.
        sql = sql & vbCrLf & " WHERE     ((A.idquadro = 1 and A.IdGruppi Like  'C.II.%.b') ) "
        sql = sql & vbCrLf & " and (year(partitadoppia.datatransazione) =" & CLng(Val(AnnoB.Text)) & ")"

        ' This first query has no ORDER BY, so the table rows come out in whatever order the
        ' database returns the groups.
        sql = sql & vbCrLf & " GROUP BY A.Mastro, A.Conto, partitadoppia.IDGruppi, GC.BudgetItem, GC.Dettagli, GC.IDGruppo"
        sql = sql & vbCrLf & " , partitadoppia.IDGruppo"
        ' A keyset cursor is used because it reports a real RecordCount once MoveLast has reached
        ' the end; the count is read before the cursor is moved back for the fill loop.
        rrcd2.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rrcd2.EOF Then
            rrcd2.MoveLast()
            ' For example, 4 groups give a 5-row table, with row 1 kept for the headers.
            Riga = rrcd2.RecordCount + 1
            rrcd2.MoveFirst()
        End If
        WdAddSpazio()
        WdAddText("Debiti e Crediti Oltre 12 mesi")
        WdAddSpazio()
        WDVaiAllaFine()
        WdAddText("Crediti Oltre 12 mesi")
        WDVaiAllaFine()
        WdAddSpazio()
        If IsNothing.IsNt(Riga) Then
            Riga = 1
        End If
        ' Five columns, matching the five header cells written below.
        NCol = 5
        With MyWord
            ' The table is inserted at the current Selection, so the text helpers above decide
            ' where it lands; HomeKey moves the insertion point to the start of that line first.
            .Selection.HomeKey(wdLine)
            .ActiveDocument.Tables.Add(.Selection.Range, Riga, NCol, WdDefaultTableBehavior.wdWord9TableBehavior, WdAutoFitBehavior.wdAutoFitContent)
            ' Tables(1) of the Selection is taken to be the table just added, and all the styling
            ' and cell writes below go to it.
            With .Selection.Tables(1)
                .ApplyStyleHeadingRows = True
                .ApplyStyleLastRow = False
                .ApplyStyleFirstColumn = True
                .ApplyStyleLastColumn = False
                .ApplyStyleRowBands = True
                .ApplyStyleColumnBands = False
                Dim NumCella As Integer
                Dim Conto As String
                Dim C_Sottoconto As String
                Dim A_Saldo As String

                Dim C_Incrementi As String
                Dim C_Decrementi As String

                ' Row index into the table: row 1 holds the headers, and data starts at row 2.
                NumCella = 1

                sql = sql & vbCrLf & " A.Mastro"
                sql = sql & vbCrLf & " , A.Conto"
                sql = sql & vbCrLf & " , GC.BudgetItem"
                sql = sql & vbCrLf & " , GC.Dettagli"



                .Cell(NumCella, 1).Range.Text = "Conto"
                .Cell(NumCella, 2).Range.Text = "Sottoconto"
                .Cell(NumCella, 3).Range.Text = " Apertura "
                .Cell(NumCella, 4).Range.Text = "Incrementi"
                .Cell(NumCella, 5).Range.Text = "Decrementi"

                NumCella = NumCella + 1

                ' One table row is filled per record, so the rows written match the Riga - 1 data
                ' rows the table was created with.
                Do While Not rrcd2.EOF

                    ' Conto is read without a DBNull check, unlike Dettagli below, so a null Conto
                    ' sends control to the error handler.
                    Conto = rrcd2.Fields("Conto").Value
                    C_Sottoconto = If(IsDBNull(rrcd2.Fields("Dettagli").Value), "", rrcd2.Fields("Dettagli").Value)


                    ' SUM over no matching lines returns NULL, for example a group with no opening
                    ' transaction, so null totals are shown as a formatted zero.
                    If Not IsDBNull(rrcd2.Fields("Apertura").Value) Then
                        ' FormatNumber follows the regional settings with two decimals; in en-US,
                        ' 1234.5 becomes "1,234.50".
                        A_Saldo = FormatNumber(rrcd2.Fields("Apertura").Value, 2)
                    Else
                        A_Saldo = FormatNumber(0, 2)
                    End If
                    If Not IsDBNull(rrcd2.Fields("Incrementi").Value) Then
                        C_Incrementi = FormatNumber(rrcd2.Fields("Incrementi").Value, 2)
                    Else
                        C_Incrementi = FormatNumber(0, 2)
                    End If
                    If Not IsDBNull(rrcd2.Fields("Decrementi").Value) Then
                        C_Decrementi = FormatNumber(rrcd2.Fields("Decrementi").Value, 2)
                    Else
                        C_Decrementi = FormatNumber(0, 2)
                    End If

                    .Cell(NumCella, 1).Range.Text = Conto
                    .Cell(NumCella, 2).Range.Text = C_Sottoconto
                    .Cell(NumCella, 3).Range.Text = A_Saldo
                    .Cell(NumCella, 4).Range.Text = C_Incrementi
                    .Cell(NumCella, 5).Range.Text = C_Decrementi
                    rrcd2.MoveNext()
                    NumCella = NumCella + 1
                Loop
            End With
        End With
        ' The recordset must be closed here because it is reopened for the second query.
        rrcd2.Close()
        WDVaiAllaFine()
        WdAddSpazio()

        ' This query mirrors the first with deposits and withdrawals swapped. An opening
        ' withdrawal of 500, a later withdrawal of 80 and a deposit of 100 give Apertura 500,
        ' Incrementi 80 and Decrementi 100.
        sql = " SELECT     TOP (100) PERCENT "
        sql = sql & vbCrLf & " A.Mastro"
        sql = sql & vbCrLf & " , A.Conto"
        sql = sql & vbCrLf & " , GC.BudgetItem"
        sql = sql & vbCrLf & " , GC.Dettagli"

        sql = sql & vbCrLf & " , (Select sum (EuroPrelievi-EuroDepositi) as Saldo from partitadoppia P"
        sql = sql & vbCrLf & "      Where idgruppo=partitadoppia.idgruppo "
        sql = sql & vbCrLf & "      and (year(P.datatransazione) =" & CLng(Val(AnnoB.Text)) & ")"
        sql = sql & vbCrLf & "              and ( EXISTS"
        sql = sql & vbCrLf & "                  (SELECT  numerotransazione FROM partitadoppia AS B "
        sql = sql & vbCrLf & "                   WHERE"
        sql = sql & vbCrLf & "                      B.NumeroTransazione =  P.NumeroTransazione"
        sql = sql & vbCrLf & "                      and B.idsede =  P.idsede"
        sql = sql & vbCrLf & "                       and ("
        sql = sql & vbCrLf & "                          b.idGruppo = " & Id_GruppoApertura()
        sql = sql & vbCrLf & "                   )))  "
        sql = sql & vbCrLf & ")  as Apertura"

        sql = sql & vbCrLf & " , (Select sum (EuroPrelievi) as Saldo from partitadoppia P"
        sql = sql & vbCrLf & "      Where idgruppo=partitadoppia.idgruppo "
        sql = sql & vbCrLf & "      and (year(P.datatransazione) =" & CLng(Val(AnnoB.Text)) & ")"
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
        sql = sql & vbCrLf & "      and (year(P.datatransazione) =" & CLng(Val(AnnoB.Text)) & ")"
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

        ' This selects idquadro 2 rows whose IdGruppi starts with "D." and ends with ".b", for
        ' example 'D.3.b'.
        sql = sql & vbCrLf & " WHERE     ( (A.idquadro=2 AND A.IdGruppi like  'D.%.b')) "
        sql = sql & vbCrLf & " and (year(partitadoppia.datatransazione) =" & CLng(Val(AnnoB.Text)) & ")"


        sql = sql & vbCrLf & " GROUP BY A.Mastro, A.Conto, partitadoppia.IDGruppi, GC.BudgetItem, GC.Dettagli, GC.IDGruppo"
        sql = sql & vbCrLf & " , partitadoppia.IDGruppo"
        ' Unlike the first table, the rows here are ordered by group code and then by budget item.
        sql = sql & vbCrLf & " ORDER BY "
        sql = sql & vbCrLf & "  IDGruppi"
        sql = sql & vbCrLf & " , BudgetItem"
        rrcd2.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' The reset keeps the first table's count from carrying over when this recordset is empty.
        Riga = 0
        If Not rrcd2.EOF Then
            rrcd2.MoveLast()
            Riga = rrcd2.RecordCount + 1
            rrcd2.MoveFirst()
        End If
        WDVaiAllaFine()
        WdAddSpazio()
        WdAddText("Debiti Oltre 12 mesi")
        WDVaiAllaFine()

        WdAddSpazio()
        If IsNothing.IsNt(Riga) Then
            Riga = 1
        End If

        NCol = 5
        With MyWord
            .Selection.HomeKey(wdLine)
            ' This second table is built the same way as the first, at the Selection left after
            ' the "Debiti Oltre 12 mesi" title.
            .ActiveDocument.Tables.Add(.Selection.Range, Riga, NCol, WdDefaultTableBehavior.wdWord9TableBehavior, WdAutoFitBehavior.wdAutoFitContent)
            With .Selection.Tables(1)
                .ApplyStyleHeadingRows = True
                .ApplyStyleLastRow = False
                .ApplyStyleFirstColumn = True
                .ApplyStyleLastColumn = False
                .ApplyStyleRowBands = True
                .ApplyStyleColumnBands = False
                Dim NumCella As Integer
                Dim Conto As String
                Dim C_Sottoconto As String
                Dim A_Saldo As String

                Dim C_Incrementi As String
                Dim C_Decrementi As String

                NumCella = 1

                sql = sql & vbCrLf & " A.Mastro"
                sql = sql & vbCrLf & " , A.Conto"
                sql = sql & vbCrLf & " , GC.BudgetItem"
                sql = sql & vbCrLf & " , GC.Dettagli"



                .Cell(NumCella, 1).Range.Text = "Conto"
                .Cell(NumCella, 2).Range.Text = "Sottoconto"
                .Cell(NumCella, 3).Range.Text = " Apertura "
                .Cell(NumCella, 4).Range.Text = "Incrementi"
                .Cell(NumCella, 5).Range.Text = "Decrementi"

                NumCella = NumCella + 1

                Do While Not rrcd2.EOF

                    Conto = rrcd2.Fields("Conto").Value
                    C_Sottoconto = If(IsDBNull(rrcd2.Fields("Dettagli").Value), "", rrcd2.Fields("Dettagli").Value)


                    If Not IsDBNull(rrcd2.Fields("Apertura").Value) Then
                        A_Saldo = FormatNumber(rrcd2.Fields("Apertura").Value, 2)
                    Else
                        A_Saldo = FormatNumber(0, 2)
                    End If
                    If Not IsDBNull(rrcd2.Fields("Incrementi").Value) Then
                        C_Incrementi = FormatNumber(rrcd2.Fields("Incrementi").Value, 2)
                    Else
                        C_Incrementi = FormatNumber(0, 2)
                    End If
                    If Not IsDBNull(rrcd2.Fields("Decrementi").Value) Then
                        C_Decrementi = FormatNumber(rrcd2.Fields("Decrementi").Value, 2)
                    Else
                        C_Decrementi = FormatNumber(0, 2)
                    End If

                    .Cell(NumCella, 1).Range.Text = Conto
                    .Cell(NumCella, 2).Range.Text = C_Sottoconto
                    .Cell(NumCella, 3).Range.Text = A_Saldo
                    .Cell(NumCella, 4).Range.Text = C_Incrementi
                    .Cell(NumCella, 5).Range.Text = C_Decrementi
                    rrcd2.MoveNext()
                    NumCella = NumCella + 1
                Loop
            End With
        End With
        rrcd2.Close()
        WDVaiAllaFine()
        WdAddSpazio()

        ' This exit keeps the normal path from falling through into the error handler.
        Exit Sub
errori:
        MsgBox(Err.Description)
        ' The recordset is closed only when it is open, because the error may come before Open
        ' succeeded or after a Close; closing a recordset that is already closed raises a new
        ' error.
        If rrcd2.State <> ADODB.ObjectStateEnum.adStateClosed Then rrcd2.Close()
        Exit Sub
    End Sub
#End Region

    ''' <summary>
    ''' Does nothing unless C_Tipo is 7. Otherwise it builds the same Apertura/Incrementi/Decrementi
    ''' aggregation as WDDatiTipo6 for other groups and hands the SQL to RidimensionaTab instead of
    ''' writing tables itself.
    ''' </summary>
    Private Sub CaricaDatiTipo7()
        If C_Tipo <> 7 Then Exit Sub
        On Error GoTo errori
        sql = "SELECT     TOP (100) PERCENT "
        sql = sql & vbCrLf & " A.Mastro"
        sql = sql & vbCrLf & " , A.Conto"
        sql = sql & vbCrLf & " , GC.BudgetItem"
        sql = sql & vbCrLf & " , GC.Dettagli"


        sql = sql & vbCrLf & " , (Select sum (EuroDepositi-EuroPrelievi) as Saldo from partitadoppia P"
        sql = sql & vbCrLf & "      Where idgruppo=partitadoppia.idgruppo "
        sql = sql & vbCrLf & "      and (year(P.datatransazione) =" & CLng(Val(AnnoB.Text)) & ")"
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
        sql = sql & vbCrLf & "      and (year(P.datatransazione) =" & CLng(Val(AnnoB.Text)) & ")"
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
        sql = sql & vbCrLf & "      and (year(P.datatransazione) =" & CLng(Val(AnnoB.Text)) & ")"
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

        ' Without a wildcard, LIKE matches only the exact codes 'D' under idquadro 1 and 'E' under
        ' idquadro 2.
        sql = sql & vbCrLf & " WHERE     ((A.idquadro = 1 and A.IdGruppi Like  'D') OR (A.idquadro=2 AND A.IdGruppi like  'E')) "
        sql = sql & vbCrLf & " and (year(partitadoppia.datatransazione) =" & CLng(Val(AnnoB.Text)) & ")"

        sql = sql & vbCrLf & " GROUP BY A.Mastro, A.Conto, partitadoppia.IDGruppi, GC.BudgetItem, GC.Dettagli, GC.IDGruppo"
        sql = sql & vbCrLf & " , partitadoppia.IDGruppo"
        ' Rows are ordered by ledger group code and then by budget item.
        sql = sql & vbCrLf & " ORDER BY "
        sql = sql & vbCrLf & "  partitadoppia.IDGruppi"
        sql = sql & vbCrLf & " , GC.BudgetItem"
        ' Only the SQL text is passed; the recordset and Word state are not used in this method.
        RidimensionaTab(sql)
        Exit Sub
errori:
        MsgBox(Err.Description)
        ' Resume Next continues with the statement after the one that failed, so each error is
        ' shown and the method goes on rather than stopping.
        Resume Next
    End Sub


End Class
