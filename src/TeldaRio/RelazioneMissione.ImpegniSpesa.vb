' Builds year-filtered summaries of the ledger table partitadoppia for the groups reclassified in
' quadro 2 under the 'A.%II.3' code. The summaries are either written into the Word document or
' handed to RidimensionaTab. The WD methods open the shared recordset rrcd2 on the shared
' connection cn, size a Word table to the record count plus a header row, fill it, then close the
' recordset. The Carica methods only build the query in the shared field sql, and only when C_Tipo
' equals their own number. Every query takes its year from AnnoB.Text and treats as opening any
' transaction that has a line in the group returned by Id_GruppoApertura(). The Word writers rely
' on MyWord having an active document with the selection where the section should go.
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Microsoft.Office.Interop
Imports ADODB
Imports System.Type

Partial Public Class RelazioneMissione
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes a heading and a five-column Word table with one row per ledger group in the year,
    ''' showing opening balance, increases and decreases. rrcd2 must be closed on entry, because ADO
    ''' raises an error when Open is called on an already open recordset.
    ''' </summary>
    Private Sub WDDatiTipo9()
        Dim NR As Integer
        On Error GoTo ERR1
        ' Each subquery is correlated to the outer row through idgruppo: the unqualified idgruppo
        ' resolves to the inner alias P. So each sum covers only that group's lines dated in the
        ' chosen year.
        sql = "SELECT     TOP (100) PERCENT "
        sql = sql & vbCrLf & " A.Mastro"
        sql = sql & vbCrLf & " , A.Conto"
        sql = sql & vbCrLf & " , GC.BudgetItem"
        sql = sql & vbCrLf & " , GC.Dettagli"
        ' Apertura sums prelievi minus depositi over transactions that have any line in the
        ' opening group. Lines are matched on NumeroTransazione and idsede, so a single opening
        ' line marks its whole transaction as opening.
        sql = sql & vbCrLf & " , (Select sum (EuroPrelievi-EuroDepositi) as Saldo from partitadoppia P"
        sql = sql & vbCrLf & "      Where idgruppo=partitadoppia.idgruppo "
        ' Int(Val(...)) turns the year box into a number. Text that does not start with digits
        ' gives 0, and no line matches that year.
        sql = sql & vbCrLf & "      and (year(P.datatransazione) =" & Int(Val(AnnoB.Text)) & ")"
        sql = sql & vbCrLf & "              and ( EXISTS"
        sql = sql & vbCrLf & "                  (SELECT  numerotransazione FROM partitadoppia AS B "
        sql = sql & vbCrLf & "                   WHERE"
        sql = sql & vbCrLf & "                      B.NumeroTransazione =  P.NumeroTransazione"
        sql = sql & vbCrLf & "                      and B.idsede =  P.idsede"
        sql = sql & vbCrLf & "                       and ("
        sql = sql & vbCrLf & "                          b.idGruppo = " & Id_GruppoApertura()
        sql = sql & vbCrLf & "                   )))  "
        sql = sql & vbCrLf & ")  as Apertura"
        ' Incrementi and Decrementi use the same test negated, so each line of the year counts
        ' either in Apertura or in the movement columns. For example, opening prelievi of 1000,
        ' later prelievi of 300 and later depositi of 100 give Apertura 1,000.00, Incrementi
        ' 300.00 and Decrementi 100.00.
        sql = sql & vbCrLf & " , (Select sum (EuroPrelievi) as Saldo from partitadoppia P"
        sql = sql & vbCrLf & "      Where idgruppo=partitadoppia.idgruppo "
        sql = sql & vbCrLf & "      and (year(P.datatransazione) =" & Int(Val(AnnoB.Text)) & ")"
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
        sql = sql & vbCrLf & "      and (year(P.datatransazione) =" & Int(Val(AnnoB.Text)) & ")"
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
        ' Only groups whose reclassification row is in quadro 2 with an IdGruppi matching the LIKE
        ' pattern are listed. Because of the outer year filter, a group with no lines in the year
        ' gets no row at all.
        sql = sql & vbCrLf & " WHERE     ( A.idquadro=2 AND A.IdGruppi like  'A.%II.3') "
        sql = sql & vbCrLf & " and (year(partitadoppia.datatransazione) =" & Int(Val(AnnoB.Text)) & ")"
        ' Grouping on partitadoppia.IDGruppo yields one row per ledger group, and ordering by
        ' IDGruppi then BudgetItem fixes the row order of the table.
        sql = sql & vbCrLf & " GROUP BY A.Mastro, A.Conto, partitadoppia.IDGruppi, GC.BudgetItem, GC.Dettagli, GC.IDGruppo"
        sql = sql & vbCrLf & " , partitadoppia.IDGruppo"
        sql = sql & vbCrLf & " ORDER BY "
        sql = sql & vbCrLf & "  partitadoppia.IDGruppi"
        sql = sql & vbCrLf & " , GC.BudgetItem"
        ' A keyset cursor lets RecordCount be read after MoveLast. The State check ends the
        ' section without output if the open left the recordset closed.
        rrcd2.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If rrcd2.State = ObjectStateEnum.adStateClosed Then Exit Sub

        ' NR is the record count plus one for the header row, and MoveFirst rewinds before the
        ' fill loop. On an empty result NR keeps its default of 0.
        If rrcd2.EOF = False Then
            rrcd2.MoveLast()
            NR = rrcd2.RecordCount + 1
            rrcd2.MoveFirst()
        End If

        ' The heading is written first and the selection is moved to the document end, so the
        ' table is inserted below the heading.
        WdAddSpazio()
        WdAddText("Impegni di spesa o di reinvestimento di fondi o contributi ricevuti con finalità specifiche ")
        WDVaiAllaFine()
        WdAddSpazio()


        Dim myTab As Word.Table


        ' When IsNt(NR) holds, NR is set to 1, giving a table with only the header row.
        If IsNt(NR) Then
            NR = 1
        End If
        ' NCol is a shared field, so it is set here just before Tables.Add reads it.
        NCol = 5
        With MyWord
            ' The table is added at the selection after moving to the line start, so
            ' Selection.Tables(1) returns the table just inserted.
            .Selection.HomeKey(Unit:=Word.WdUnits.wdLine)
            .ActiveDocument.Tables.Add(Range:=.Selection.Range, NumRows:=NR, NumColumns:=NCol, DefaultTableBehavior:=1, AutoFitBehavior:=1)
            myTab = .Selection.Tables(1)
            myTab.ApplyStyleHeadingRows = True
            myTab.ApplyStyleLastRow = False
            myTab.ApplyStyleFirstColumn = True
            myTab.ApplyStyleLastColumn = False
            myTab.ApplyStyleRowBands = True
            myTab.ApplyStyleColumnBands = False
            Dim i As Integer
            Dim cont As String
            Dim mast As String
            Dim budg As String

            i = 1

            sql = sql & vbCrLf & " A.Mastro"
            sql = sql & vbCrLf & " , A.Conto"
            sql = sql & vbCrLf & " , GC.BudgetItem"
            sql = sql & vbCrLf & " , GC.Dettagli"

            ' Row 1 holds the headers and data starts at row 2, which is why NR is the record
            ' count plus one. For example, three records give a four-row table with rows 2 to 4
            ' filled.
            myTab.Cell(i, 1).Range.Text = "Conto"
            myTab.Cell(i, 2).Range.Text = "Sottoconto"
            myTab.Cell(i, 3).Range.Text = " Apertura "
            myTab.Cell(i, 4).Range.Text = "Incrementi"
            myTab.Cell(i, 5).Range.Text = "Decrementi"
            i = i + 1

            Dim ProAFV As String
            Dim OnerAFV As String

            Do While Not rrcd2.EOF
                ' Null text fields become empty strings and null amounts become 0, so every cell
                ' gets a value. FormatNumber applies two decimals and the regional separators.
                cont = If(IsDBNull(rrcd2.Fields("Conto").Value), "", CStr(rrcd2.Fields("Conto").Value))
                budg = If(IsDBNull(rrcd2.Fields("Dettagli").Value), "", CStr(rrcd2.Fields("Dettagli").Value))
                If Not IsDBNull(rrcd2.Fields("Apertura").Value) Then
                    mast = FormatNumber(rrcd2.Fields("Apertura").Value, 2)
                Else
                    mast = FormatNumber(0, 2)
                End If
                If Not IsDBNull(rrcd2.Fields("Incrementi").Value) Then
                    ProAFV = FormatNumber(rrcd2.Fields("Incrementi").Value, 2)
                Else
                    ProAFV = FormatNumber(0, 2)
                End If
                If Not IsDBNull(rrcd2.Fields("Decrementi").Value) Then
                    OnerAFV = FormatNumber(rrcd2.Fields("Decrementi").Value, 2)
                Else
                    OnerAFV = FormatNumber(0, 2)
                End If

                myTab.Cell(i, 1).Range.Text = cont
                myTab.Cell(i, 2).Range.Text = budg
                myTab.Cell(i, 3).Range.Text = mast

                myTab.Cell(i, 4).Range.Text = ProAFV
                myTab.Cell(i, 5).Range.Text = OnerAFV
                rrcd2.MoveNext()
                i = i + 1
            Loop
            myTab = Nothing
        End With
        ' Closing here leaves rrcd2 ready for the next section's Open. The cursor then goes to the
        ' document end, and a spacing paragraph keeps the next section below the table.
        rrcd2.Close()
        WDVaiAllaFine()
        WdAddSpazio()

        Exit Sub
' Each error is shown, the recordset is closed and the section ends there, so a failed loop test
' can't resume inside the loop.
ERR1:
        MsgBox(Err.Description)
        If rrcd2.State <> ADODB.ObjectStateEnum.adStateClosed Then rrcd2.Close()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Builds the query for the conditional-donation debts when C_Tipo is 10 and passes it to
    ''' RidimensionaTab. This method never opens rrcd2 itself.
    ''' </summary>
    Private Sub CaricaDatiTipo10()
        If C_Tipo <> 10 Then Exit Sub
        On Error GoTo ERR1
        sql = "SELECT     TOP (100) PERCENT "
        sql = sql & vbCrLf & " A.Mastro"
        sql = sql & vbCrLf & " , A.Conto"
        sql = sql & vbCrLf & " , GC.BudgetItem"
        sql = sql & vbCrLf & " , GC.Dettagli"
        sql = sql & vbCrLf & " , (Select sum (EuroPrelievi-EuroDepositi) as Saldo from partitadoppia P"
        sql = sql & vbCrLf & "      Where idgruppo=partitadoppia.idgruppo "
        sql = sql & vbCrLf & "      and (year(P.datatransazione) =" & Int(Val(AnnoB.Text)) & ")"
        sql = sql & vbCrLf & "              and ( EXISTS"
        sql = sql & vbCrLf & "                  (SELECT  numerotransazione FROM partitadoppia AS B "
        sql = sql & vbCrLf & "                   WHERE"
        sql = sql & vbCrLf & "                      B.NumeroTransazione =  P.NumeroTransazione"
        sql = sql & vbCrLf & "                      and B.idsede =  P.idsede"
        sql = sql & vbCrLf & "                       and ("
        sql = sql & vbCrLf & "                          b.idGruppo = " & Id_GruppoApertura()
        sql = sql & vbCrLf & "                   )))  "
        sql = sql & vbCrLf & ")  as Apertura"
        ' Debito is the plain sum of prelievi minus depositi over all of the group's lines in the
        ' year, opening transactions included, cast to two decimals. With the figures above, 1000
        ' + 300 − 100 gives 1,200.00.
        sql = sql & vbCrLf & " , CAST(SUM(partitadoppia.EuroPrelievi-partitadoppia.EuroDepositi) AS Decimal(18, 2)) AS Debito"
        sql = sql & vbCrLf & " , partitadoppia.IDGruppi"
        sql = sql & vbCrLf & " , partitadoppia.IDGruppo"
        sql = sql & vbCrLf & " FROM         BilancioRiclETSConn AS A INNER JOIN"
        sql = sql & vbCrLf & "                       Gruppicoge AS GC ON A.Id = GC.IDBilETS INNER JOIN"
        sql = sql & vbCrLf & "                       partitadoppia ON GC.IDGruppo = partitadoppia.IDGruppo"
        sql = sql & vbCrLf & " WHERE     ( A.idquadro=2 AND A.IdGruppi like  'A.%II.3') "
        sql = sql & vbCrLf & " and (year(partitadoppia.datatransazione) =" & Int(Val(AnnoB.Text)) & ")"
        sql = sql & vbCrLf & " GROUP BY A.Mastro, A.Conto, partitadoppia.IDGruppi, GC.BudgetItem, GC.Dettagli, GC.IDGruppo"
        sql = sql & vbCrLf & " , partitadoppia.IDGruppo"
        sql = sql & vbCrLf & " ORDER BY "
        sql = sql & vbCrLf & "  partitadoppia.IDGruppi"
        sql = sql & vbCrLf & " , GC.BudgetItem"
        Call RidimensionaTab(sql)
        Exit Sub
' Resume Next continues with the statement after the one that failed. A failure in RidimensionaTab
' therefore reaches Exit Sub, while a failure earlier lets the remaining lines, RidimensionaTab
' included, still run.
ERR1:
        MsgBox(Err.Description)
        Resume Next
    End Sub
    ''' <summary>
    ''' Writes the debt section as a four-column Word table from rrcd2. It follows the same open,
    ''' size, fill and close steps as WDDatiTipo9, with Debito in place of the two movement columns.
    ''' </summary>
    Private Sub WDDatiTipo10()
        Dim NR As Integer
        On Error GoTo ERR1
        sql = "SELECT     TOP (100) PERCENT "
        sql = sql & vbCrLf & " A.Mastro"
        sql = sql & vbCrLf & " , A.Conto"
        sql = sql & vbCrLf & " , GC.BudgetItem"
        sql = sql & vbCrLf & " , GC.Dettagli"
        sql = sql & vbCrLf & " , (Select sum (EuroPrelievi-EuroDepositi) as Saldo from partitadoppia P"
        sql = sql & vbCrLf & "      Where idgruppo=partitadoppia.idgruppo "
        sql = sql & vbCrLf & "      and (year(P.datatransazione) =" & Int(Val(AnnoB.Text)) & ")"
        sql = sql & vbCrLf & "              and ( EXISTS"
        sql = sql & vbCrLf & "                  (SELECT  numerotransazione FROM partitadoppia AS B "
        sql = sql & vbCrLf & "                   WHERE"
        sql = sql & vbCrLf & "                      B.NumeroTransazione =  P.NumeroTransazione"
        sql = sql & vbCrLf & "                      and B.idsede =  P.idsede"
        sql = sql & vbCrLf & "                       and ("
        sql = sql & vbCrLf & "                          b.idGruppo = " & Id_GruppoApertura()
        sql = sql & vbCrLf & "                   )))  "
        sql = sql & vbCrLf & ")  as Apertura"
        sql = sql & vbCrLf & " , (Select sum (EuroPrelievi-EuroDepositi) as Saldo from partitadoppia P"
        sql = sql & vbCrLf & "      Where idgruppo=partitadoppia.idgruppo "
        sql = sql & vbCrLf & "      and (year(P.datatransazione) =" & Int(Val(AnnoB.Text)) & ")"
        sql = sql & vbCrLf & "              and NOT ( EXISTS"
        sql = sql & vbCrLf & "                  (SELECT  numerotransazione FROM partitadoppia AS B "
        sql = sql & vbCrLf & "                   WHERE"
        sql = sql & vbCrLf & "                      B.NumeroTransazione =  P.NumeroTransazione"
        sql = sql & vbCrLf & "                      and B.idsede =  P.idsede"
        sql = sql & vbCrLf & "                       and ("
        sql = sql & vbCrLf & "                          b.idGruppo = " & Id_GruppoApertura()
        sql = sql & vbCrLf & "                   )))  "
        sql = sql & vbCrLf & ")  as Movimenti"
        ' Debito is the same whole-year sum used in CaricaDatiTipo10, so the grid and the document
        ' show the same figure.
        sql = sql & vbCrLf & " , CAST(SUM(partitadoppia.EuroPrelievi-partitadoppia.EuroDepositi) AS Decimal(18, 2)) AS Debito"
        sql = sql & vbCrLf & " , partitadoppia.IDGruppi"
        sql = sql & vbCrLf & " , partitadoppia.IDGruppo"
        sql = sql & vbCrLf & " FROM         BilancioRiclETSConn AS A INNER JOIN"
        sql = sql & vbCrLf & "                       Gruppicoge AS GC ON A.Id = GC.IDBilETS INNER JOIN"
        sql = sql & vbCrLf & "                       partitadoppia ON GC.IDGruppo = partitadoppia.IDGruppo"
        sql = sql & vbCrLf & " WHERE     ( A.idquadro=2 AND A.IdGruppi like  'A.%II.3') "
        sql = sql & vbCrLf & " and (year(partitadoppia.datatransazione) =" & Int(Val(AnnoB.Text)) & ")"
        sql = sql & vbCrLf & " GROUP BY A.Mastro, A.Conto, partitadoppia.IDGruppi, GC.BudgetItem, GC.Dettagli, GC.IDGruppo"
        sql = sql & vbCrLf & " , partitadoppia.IDGruppo"
        sql = sql & vbCrLf & " ORDER BY "
        sql = sql & vbCrLf & "  partitadoppia.IDGruppi"
        sql = sql & vbCrLf & " , GC.BudgetItem"
        rrcd2.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If rrcd2.State = ObjectStateEnum.adStateClosed Then Exit Sub
        ' As in the previous section, NR is the record count plus one for the header, and the
        ' recordset is rewound before filling.
        If rrcd2.EOF = False Then
            rrcd2.MoveLast()
            NR = rrcd2.RecordCount + 1
            rrcd2.MoveFirst()
        End If

        WdAddSpazio()
        WdAddText("Debiti per erogazioni liberali condizionate")
        WDVaiAllaFine()
        WdAddSpazio()


        Dim myTab As Word.Table


        If IsNt(NR) Then
            NR = 1
        End If
        ' Four columns match the four header cells written below. Writing to a fifth column would
        ' raise an error in Word.
        NCol = 4
        With MyWord
            .Selection.HomeKey(Unit:=Word.WdUnits.wdLine)
            .ActiveDocument.Tables.Add(Range:=.Selection.Range, NumRows:=NR, NumColumns:=NCol, DefaultTableBehavior:=1, AutoFitBehavior:=1)
            myTab = .Selection.Tables(1)
            myTab.ApplyStyleHeadingRows = True
            myTab.ApplyStyleLastRow = False
            myTab.ApplyStyleFirstColumn = True
            myTab.ApplyStyleLastColumn = False
            myTab.ApplyStyleRowBands = True
            myTab.ApplyStyleColumnBands = False
            Dim i As Integer
            Dim cont As String
            Dim mast As String
            Dim budg As String


            i = 1

            sql = sql & vbCrLf & " A.Mastro"
            sql = sql & vbCrLf & " , A.Conto"
            sql = sql & vbCrLf & " , GC.BudgetItem"
            sql = sql & vbCrLf & " , GC.Dettagli"

            ' Columns 3 and 4 take Apertura and Debito. The Movimenti value from the query is not
            ' placed in any cell.
            myTab.Cell(i, 1).Range.Text = "Conto"
            myTab.Cell(i, 2).Range.Text = "Sottoconto"
            myTab.Cell(i, 3).Range.Text = " Apertura "
            myTab.Cell(i, 4).Range.Text = "Debito"
            i = i + 1

            Dim Debit As String
            Do While Not rrcd2.EOF
                cont = If(IsDBNull(rrcd2.Fields("Conto").Value), "", CStr(rrcd2.Fields("Conto").Value))
                budg = If(IsDBNull(rrcd2.Fields("Dettagli").Value), "", CStr(rrcd2.Fields("Dettagli").Value))
                If Not IsDBNull(rrcd2.Fields("Apertura").Value) Then
                    mast = FormatNumber(rrcd2.Fields("Apertura").Value, 2)
                Else
                    mast = FormatNumber(0, 2)
                End If
                ' A null Debito, which can occur when a group's amounts are all null, is shown as
                ' 0 with two decimals.
                If Not IsDBNull(rrcd2.Fields("Debito").Value) Then
                    Debit = FormatNumber(rrcd2.Fields("Debito").Value, 2)
                Else
                    Debit = FormatNumber(0, 2)
                End If
                myTab.Cell(i, 1).Range.Text = cont
                myTab.Cell(i, 2).Range.Text = budg
                myTab.Cell(i, 3).Range.Text = mast
                myTab.Cell(i, 4).Range.Text = Debit
                rrcd2.MoveNext()
                i = i + 1
            Loop
            myTab = Nothing
        End With
        rrcd2.Close()
        WDVaiAllaFine()
        WdAddSpazio()

        Exit Sub
' The handler reports the error, closes rrcd2 if it is still open, and leaves. This way the next
' section's Open on the shared recordset does not fail.
ERR1:
        MsgBox(Err.Description)
        If rrcd2.State <> ADODB.ObjectStateEnum.adStateClosed Then rrcd2.Close()
        Exit Sub
    End Sub

    ''' <summary>
    ''' When C_Tipo is 11, builds a summary query over RiepilogoBilancoContra and hands it to
    ''' RidimensionaTab for display.
    ''' </summary>
    Private Sub CaricaDatiTipo11()
        If C_Tipo <> 11 Then Exit Sub
        On Error GoTo ERR1
        sql = "SELECT     "
        sql = sql & vbCrLf & "IdAreaBil"
        sql = sql & vbCrLf & ", Capitolo"
        sql = sql & vbCrLf & ", DescrArea"
        ' The result has one row per area, chapter, description and pair of IdGruppiRD and
        ' IdGruppiRA. Proventi and Oneri are summed, while MastroD and MastroA take the largest
        ' value in each group, which is simply that value when all lines share it.
        sql = sql & vbCrLf & ", MAX(MastroD) AS MastroD"
        sql = sql & vbCrLf & ", SUM(Proventi) AS Proventi"
        sql = sql & vbCrLf & ", MAX(MastroA) AS MastroA"
        sql = sql & vbCrLf & ", SUM(Oneri) AS Oneri"
        sql = sql & vbCrLf & ", IdGruppiRD"
        sql = sql & vbCrLf & ", IdGruppiRA"
        ' No year filter is applied here, so the totals cover every row the view returns, unlike
        ' the two queries above.
        sql = sql & vbCrLf & " FROM        RiepilogoBilancoContra"
        sql = sql & vbCrLf & " GROUP BY "
        sql = sql & vbCrLf & "IdAreaBil"
        sql = sql & vbCrLf & ", Capitolo"
        sql = sql & vbCrLf & ", DescrArea"
        sql = sql & vbCrLf & ", IdGruppiRD"
        sql = sql & vbCrLf & ", IdGruppiRA"
        ' Ordering by area, then chapter, then IdGruppiRD gives the grid a stable row order.
        sql = sql & vbCrLf & "ORDER BY IdAreaBil, Capitolo, IdGruppiRD"
        Call RidimensionaTab(sql)
        Exit Sub
' As in CaricaDatiTipo10, the message is shown and execution continues with the next statement, so
' a failure in RidimensionaTab ends at Exit Sub.
ERR1:
        MsgBox(Err.Description)
        Resume Next
    End Sub


End Class
