' Builds two Excel report sheets for the period Datainizio to DataFine from the tmpbilancio,
' progetti, gruppicoge and partitadoppia tables, using the shared connection cn, the recordsets
' rrcd0, rrcd1 and rrcd2, and the module-level cursors Riga, sql and Stringa. On the active sheet,
' each project's Idmacro 4 amounts go in columns A to E. When the project changes, the block just
' finished is closed: its A.1 group amounts go in columns G to K beside it, then SUM and
' difference rows are written, followed by the project's Introiti rows and the next project's
' title. After the loop the same closing steps run for the last project. The sheet is then
' switched to RecuperoQuoteStruttura, which gets a second list built from tmpbilancio rows of the
' recovery group. Each rrcd2 query is opened and closed before the next one reuses it, and rrcd1
' stays open across the whole project loop.
Partial Module ModuleBilancioAllegati

    ''' <summary>
    ''' Datainizio and DataFine only feed the date literals in the SQL and are never assigned, so
    ''' passing them ByRef does not change the caller's variables.
    ''' </summary>
    Public Sub ExcelOneriMSC(ByRef Datainizio As Date, ByRef DataFine As Date)
        Dim Progetto As Integer
        Dim A As Integer
        Dim P1, P2, P3 As String
        Dim Primo As Integer
        Dim Incremento As Integer


        P1 = ""
        P2 = ""
        P3 = ""
        ' Riga is the module-level row cursor shared by both sheets and is reset at the start of
        ' each one.
        Riga = 0

        ' Excel stays visible while the sheet is filled and is hidden again only when the normal
        ' path ends.
        MyXl.Application.Visible = True
        sql = "select * from datiazienda"
        ' MyXl.Application.Cells addresses the active worksheet, so rows 1 to 5 of whichever sheet
        ' is active when the sub starts get the company header.
        rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rrcd0.EOF Then
            MyXl.Application.Cells(1, 1).Value = rrcd0.Fields("nome").Value
            MyXl.Application.Cells(2, 1).Value = rrcd0.Fields("Via").Value
            MyXl.Application.Cells(3, 1).Value = rrcd0.Fields("cap").Value & " " & rrcd0.Fields("città").Value
            ' The tax code and VAT lines are written only when IsNt does not flag the field, so
            ' rows 4 and 5 can stay blank.
            If Not IsNt(rrcd0.Fields("Codicefiscale").Value) Then
                MyXl.Application.Cells(4, 1).Value = "Codice Fiscale " & rrcd0.Fields("Codicefiscale").Value
            End If
            If Not IsNt(rrcd0.Fields("PartitaIva").Value) Then
                MyXl.Application.Cells(5, 1).Value = "Partita Iva " & rrcd0.Fields("PartitaIva").Value
            End If
        End If
        rrcd0.Close()

        ' Project blocks rely on each project's rows arriving together. The order is by title
        ' and then by id, and the change check compares ids. The WHERE tests on tmpbilancio and
        ' gruppicoge drop unmatched rows, so projects with no Idmacro 4 items are not listed.
        sql = " SELECT  " _
              & vbCrLf & " gruppicoge.BudgetItem," _
              & vbCrLf & " gruppicoge.Gruppi, " _
              & vbCrLf & " gruppicoge.Sottogruppi," _
              & vbCrLf & " gruppicoge.dettagli, " _
              & vbCrLf & " progetti.titolobreve, " _
              & vbCrLf & " sum(tmpbilancio.ParzialeEuroConto) as ParzialeEuroConto, " _
              & vbCrLf & " tmpbilancio.IdProgetto, " _
              & vbCrLf & " gruppicoge.idgruppi" _
              & vbCrLf & " FROM " _
              & vbCrLf & " progetti  " _
              & vbCrLf & " left JOIN  tmpbilancio" _
              & vbCrLf & " ON tmpbilancio.IdProgetto = progetti.Id " _
              & vbCrLf & " left JOIN gruppicoge " _
              & vbCrLf & " ON tmpbilancio.idGruppo = gruppicoge.Idgruppo " _
              & vbCrLf & " left JOIN OrdineBilancio " _
              & vbCrLf & " ON GruppiCoGe.IDMacro = OrdineBilancio.IDMacroContiCoge" _
              & vbCrLf & " where " _
              & vbCrLf & " (gruppicoge.Idmacro=4)" _
              & vbCrLf & " and " _
              & vbCrLf & " tmpbilancio.IdProgetto > 101 " _
              & vbCrLf & " And           " _
              & vbCrLf & "   ( " _
              & vbCrLf & "    (progetti.IdDateStart < " & MinoreStringaData(DataFine) & ")" _
              & vbCrLf & "   and " _
              & vbCrLf & "   (progetti.IdDateProroga > " & MaggioreStringaData(Datainizio) & " )" _
              & vbCrLf & "    )"
        ' Grouping on every selected column except the amount gives one summed row per project and
        ' account group, in the order the block loop expects.
        sql = sql & vbCrLf & " group BY " _
              & vbCrLf & " gruppicoge.BudgetItem," _
              & vbCrLf & " gruppicoge.Gruppi, " _
              & vbCrLf & " gruppicoge.Sottogruppi," _
              & vbCrLf & " gruppicoge.dettagli, " _
              & vbCrLf & " progetti.titolobreve, " _
              & vbCrLf & " tmpbilancio.IdProgetto, " _
              & vbCrLf & " gruppicoge.idgruppi" _
              & vbCrLf & " ORDER BY " _
              & vbCrLf & " progetti.TitoloBreve," _
              & vbCrLf & " tmpbilancio.IdProgetto," _
              & vbCrLf & " gruppicoge.idgruppi," _
              & vbCrLf & " gruppicoge.Gruppi, " _
              & vbCrLf & " gruppicoge.Sottogruppi," _
              & vbCrLf & " gruppicoge.dettagli "
        ' From here on, any runtime error jumps to L0, which stops the export and passes the
        ' error to the caller.
        On Error GoTo L0
        ' rrcd1 must stay open for the whole loop, because the closing steps read the current
        ' row's titolobreve after the previous project's queries have run.
        rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        ' With no matching rows only the header is written and both closing passes are skipped,
        ' including the one after the loop.
        If rrcd1.EOF Then
        Else
            ' Rows 6 to 8 are left free below the header. Primo is 10, which is where the first
            ' project's data rows begin if its title goes on row 9.
            Riga = 8
            Primo = Riga + 2
            Do Until rrcd1.EOF
                Riga = Riga + 1
                With rrcd1
                    ' If IsNt treats the starting value of Progetto as unset, the first record's
                    ' title goes on row 9 and Riga moves to row 10, matching Primo. Progetto is
                    ' then set so the change test below does not fire for the first row.
                    If IsNt(Progetto) Then
                        MyXl.Application.Cells(Riga, 1).Value = rrcd1.Fields("titolobreve").Value
                        MyXl.Application.Cells(Riga, 1).Font.Bold = True

                        Riga = Riga + 1
                        Progetto = rrcd1.Fields("IdProgetto").Value
                    End If
                    If Not IsNt(Progetto) And Not Progetto = rrcd1.Fields("IdProgetto").Value Then

                        Riga = Riga + 1
                        ' The query sums Europrelievi minus eurodepositi per A.1 group of Idmacro
                        ' 1 for the previous project, limited to transactions dated between
                        ' Datainizio and DataFine and leaving out the group from
                        ' Id_GruppoProventi. The NOT EXISTS clause drops every line of any
                        ' transaction (same numerotransazione and idsede) that has a line on the
                        ' Id_GruppoApertura, Id_GruppoChiusuraP or Id_GruppoChiusuraE group.
                        sql = " SELECT" _
                              & vbCrLf & " gruppicoge.idgruppi," _
                              & vbCrLf & " gruppicoge.Gruppi, " _
                              & vbCrLf & " gruppicoge.Sottogruppi," _
                              & vbCrLf & " gruppicoge.dettagli as Nomeconto, " _
                              & vbCrLf & " sum(Europrelievi-eurodepositi) as ParzialeEuroConto " _
                              & vbCrLf & " FROM " _
                              & vbCrLf & " partitadoppia " _
                              & vbCrLf & " INNER JOIN gruppicoge " _
                              & vbCrLf & " ON partitadoppia.idgruppo = gruppicoge.Idgruppo " _
                              & vbCrLf & " where " _
                              & vbCrLf & " ( gruppicoge.idgruppi like 'A.1%' )" _
                              & vbCrLf & " and " _
                              & vbCrLf & " (gruppicoge.Idmacro=1)" _
                              & vbCrLf & " and not (partitadoppia.idGruppo=" & Id_GruppoProventi() & " )" _
                                & vbCrLf & " and " _
                              & vbCrLf & " partitadoppia.IdProgetto = " & Progetto _
                              & vbCrLf & " and " _
                              & vbCrLf & " partitadoppia.datatransazione between  " & StringaData(Datainizio) _
                              & " and " & StringaData(DataFine) _
                              & vbCrLf & " and (NOT EXISTS" _
                              & vbCrLf & " (SELECT  * FROM  partitadoppia AS B " _
                              & vbCrLf & "  WHERE" _
                              & vbCrLf & " (B.numerotransazione = partitadoppia.numerotransazione" _
                              & vbCrLf & " and B.idsede = partitadoppia.idsede)" _
                              & vbCrLf & " and (" _
                              & vbCrLf & " b.IdGruppo = " & Id_GruppoApertura() _
                              & vbCrLf & " or" _
                              & vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraP() _
                              & vbCrLf & " or" _
                              & vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraE() _
                              & vbCrLf & "))) " _
                              & vbCrLf & " group BY " _
                              & vbCrLf & " gruppicoge.idgruppi," _
                              & vbCrLf & " gruppicoge.Gruppi, " _
                              & vbCrLf & " gruppicoge.Sottogruppi," _
                              & vbCrLf & " gruppicoge.dettagli" _
                              & vbCrLf & " ORDER BY " _
                              & vbCrLf & " gruppicoge.idgruppi," _
                              & vbCrLf & " gruppicoge.Gruppi, " _
                              & vbCrLf & " gruppicoge.Sottogruppi," _
                              & vbCrLf & " gruppicoge.dettagli," _
                              & vbCrLf & " sum(europrelievi-eurodepositi) desc "
                        ' Incremento starts at Primo, so the right-hand list in columns G to K
                        ' begins on the same row as the project's first left-hand row.
                        Incremento = Primo
                        rrcd2.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                        Do Until rrcd2.EOF
                            MyXl.Application.Cells(Incremento, 7).Value = rrcd2.Fields("IdGruppi").Value
                            MyXl.Application.Cells(Incremento, 8).Value = rrcd2.Fields("gruppi").Value
                            MyXl.Application.Cells(Incremento, 9).Value = rrcd2.Fields("sottogruppi").Value
                            MyXl.Application.Cells(Incremento, 10).Value = rrcd2.Fields("nomeconto").Value
                            MyXl.Application.Cells(Incremento, 11).Value = rrcd2.Fields("parzialeeuroConto").Value
                            Incremento = Incremento + 1
                            rrcd2.MoveNext()
                        Loop
                        rrcd2.Close()

                        ' Riga takes the lower end of the two lists. For example, if the left rows
                        ' end at 16 and eight right rows start at 10, Incremento is 18 and the
                        ' totals go below row 18.
                        If Incremento > Riga Then
                            Riga = Incremento
                        End If
                        ' Continuing that example, row 19 gets =sum(E10:E18) and =sum(K10:K18),
                        ' and row 20 column K gets =E19-K19. The ranges reach row Riga even when
                        ' that row holds no data.
                        Stringa = "=sum(E" & Primo & ":E" & Riga & ") "
                        MyXl.Application.Cells(Riga + 1, 5).Value = Stringa
                        Stringa = "=sum(K" & Primo & ":K" & Riga & ") "
                        MyXl.Application.Cells(Riga + 1, 11).Value = Stringa
                        ' The totals label shows the numeric project id, not its title.
                        MyXl.Application.Cells(Riga + 1, 2).Value = "Totale  " & Progetto
                        Stringa = "=E" & Riga + 1 & "-K" & Riga + 1 & " "
                        MyXl.Application.Cells(Riga + 2, 11).Value = Stringa
                        For Colonna = 1 To 12
                            MyXl.Application.Cells(Riga + 1, Colonna).Font.Bold = True
                        Next
                        For Colonna = 1 To 12
                            MyXl.Application.Cells(Riga + 2, Colonna).Font.Bold = True
                        Next

                        ' Rows Riga to Riga+2 are bolded across columns 1 to 12 and shaded with
                        ' palette index 36. Because Select works only on the active sheet, the
                        ' shading relies on the target sheet still being active.
                        For Colonna = 1 To 12
                            MyXl.Application.Cells(Riga, Colonna).Font.Bold = True
                            MyXl.Application.Cells(Riga, Colonna).Select()
                            MyXl.Application.Selection.Interior.ColorIndex = 36
                        Next

                        For Colonna = 1 To 12
                            MyXl.Application.Cells(Riga + 1, Colonna).Font.Bold = True
                            MyXl.Application.Cells(Riga + 1, Colonna).Select()
                            MyXl.Application.Selection.Interior.ColorIndex = 36
                        Next
                        For Colonna = 1 To 12
                            MyXl.Application.Cells(Riga + 2, Colonna).Font.Bold = True
                            MyXl.Application.Cells(Riga + 2, Colonna).Select()
                            MyXl.Application.Selection.Interior.ColorIndex = 36
                        Next

                        ' The Introiti query returns income lines of the previous project, matched
                        ' by the Id_GruppoIntroiti group or the F_AvereIntroitiDonor account,
                        ' grouped by account name. Unlike the A.1 query, it has only an upper date
                        ' bound, so it sums everything before DataFine. It applies the same
                        ' exclusion of opening and closing transactions.
                        sql = " SELECT" _
                              & vbCrLf & " partitadoppia.IdProgetto, " _
                              & vbCrLf & " progetti.titolobreve as Dettagli, " _
                              & vbCrLf & " gruppicoge.dettagli as Nomeconto, " _
                              & vbCrLf & " sum(europrelievi-eurodepositi) as ParzialeEuroConto " _
                              & vbCrLf & " FROM " _
                              & vbCrLf & " partitadoppia " _
                              & vbCrLf & " INNER JOIN progetti " _
                              & vbCrLf & " ON partitadoppia.IdProgetto = progetti.Id " _
                              & vbCrLf & " INNER JOIN gruppicoge " _
                              & vbCrLf & " ON partitadoppia.idgruppo = gruppicoge.Idgruppo " _
                              & vbCrLf & " where " _
                              & vbCrLf & "( partitadoppia.idGruppo=" & Id_GruppoIntroiti() & " or partitadoppia.idconto=" & F_AvereIntroitiDonor() & ")" _
                              & vbCrLf & " and " _
                              & vbCrLf & " IdProgetto = " & Progetto _
                              & vbCrLf & " and " _
                              & vbCrLf & " datatransazione < " & MinoreStringaData(DataFine) _
                              & vbCrLf & " and (NOT EXISTS" _
                              & vbCrLf & " (SELECT  * FROM  Partitadoppia AS B " _
                              & vbCrLf & "  WHERE" _
                              & vbCrLf & " (B.NumeroTransazione = Partitadoppia.NumeroTransazione" _
                              & vbCrLf & " and B.idsede = Partitadoppia.idsede)" _
                              & vbCrLf & " and (" _
                              & vbCrLf & " b.IdGruppo = " & Id_GruppoApertura() _
                              & vbCrLf & " or" _
                              & vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraP() _
                              & vbCrLf & " or" _
                              & vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraE() _
                              & vbCrLf & ")))  " _
                              & vbCrLf & " group BY " _
                              & vbCrLf & " partitadoppia.IdProgetto, " _
                              & vbCrLf & " gruppicoge.dettagli," _
                              & vbCrLf & " progetti.titolobreve " _
                              & vbCrLf & " ORDER BY " _
                              & vbCrLf & " progetti.titolobreve, " _
                              & vbCrLf & " ParzialeEuroConto desc "


                        rrcd2.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                        ' Riga is advanced only when income rows exist. They start at Riga+2,
                        ' which is the row holding the difference in column K, and they use
                        ' columns 2 to 5, so they sit below the SUM row and outside the E range it
                        ' totals.
                        If Not rrcd2.EOF Then
                            Riga = Riga + 2
                            Do Until rrcd2.EOF
                                MyXl.Application.Cells(Riga, 1).Select()
                                ' ADO field indexes are zero-based, so fields 1 and 2 are the
                                ' project title (Dettagli) and the account name (Nomeconto), which
                                ' go in columns B and C.
                                For N = 1 To 2
                                    MyXl.Application.Cells(Riga, N + 1).Value = rrcd2.Fields(N).Value
                                Next N
                                MyXl.Application.Cells(Riga, 4).Value = "Introiti"
                                MyXl.Application.Cells(Riga, 5).Value = rrcd2.Fields("parzialeeuroConto").Value
                                Riga = Riga + 1
                                rrcd2.MoveNext()
                            Loop
                        End If
                        rrcd2.Close()
                        ' The jump of four rows leaves a gap before the next project's title. With
                        ' two income rows written on 20 and 21, Riga is 22 and the title lands on
                        ' row 26.
                        Riga = Riga + 4

                        MyXl.Application.Cells(Riga, 1).Select()
                        ' The title comes from the current rrcd1 row, which belongs to the new
                        ' project that triggered the close.
                        MyXl.Application.Cells(Riga, 1).Value = rrcd1.Fields("titolobreve").Value
                        MyXl.Application.Cells(Riga, 1).Font.Bold = True
                        For A = 1 To 12
                            MyXl.Application.Cells(Riga, A).Font.Bold = True
                        Next

                        For Colonna = 1 To 12
                            MyXl.Application.Cells(Riga, Colonna).Font.Bold = True
                            MyXl.Application.Cells(Riga, Colonna).Select()
                            MyXl.Application.Selection.Interior.ColorIndex = 36
                        Next

                        For Colonna = 1 To 12
                            MyXl.Application.Cells(Riga, Colonna).Font.Bold = True
                            MyXl.Application.Cells(Riga, Colonna).Select()
                            MyXl.Application.Selection.Interior.ColorIndex = 36
                        Next
                        Riga = Riga + 2
                        ' Primo moves to the first data row of the new project so its SUM ranges
                        ' and right-hand list start there. In the example that is row 28.
                        Primo = Riga
                    End If
                End With
                ' Each record's account group and amount go in columns A to E on the current row,
                ' after any block closing has moved Riga down.
                MyXl.Application.Cells(Riga, 1).Select()
                MyXl.Application.Cells(Riga, 1).Value = rrcd1.Fields("IdGruppi").Value
                MyXl.Application.Cells(Riga, 2).Value = rrcd1.Fields("gruppi").Value
                MyXl.Application.Cells(Riga, 3).Value = rrcd1.Fields("sottogruppi").Value
                MyXl.Application.Cells(Riga, 4).Value = rrcd1.Fields("Dettagli").Value
                MyXl.Application.Cells(Riga, 5).Value = rrcd1.Fields("parzialeeuroConto").Value
                ' Storing this record's project here is what lets the next iteration detect a
                ' change, and after the loop it identifies the last project for the final close.
                Progetto = rrcd1.Fields("IdProgetto").Value
                rrcd1.MoveNext()

            Loop
            ' The loop never closes the last project, because no later row triggers the change
            ' test. The same closing steps therefore run once more here for Progetto, with the
            ' same layout except that no next title is written.
            Riga = Riga + 1
            sql = " SELECT" _
                  & vbCrLf & " gruppicoge.idgruppi," _
                  & vbCrLf & " gruppicoge.Gruppi, " _
                  & vbCrLf & " gruppicoge.Sottogruppi," _
                  & vbCrLf & " gruppicoge.dettagli as Nomeconto, " _
                  & vbCrLf & " sum(Europrelievi-eurodepositi) as ParzialeEuroConto " _
                  & vbCrLf & " FROM " _
                  & vbCrLf & " partitadoppia " _
                  & vbCrLf & " INNER JOIN gruppicoge " _
                  & vbCrLf & " ON partitadoppia.idgruppo = gruppicoge.Idgruppo " _
                  & vbCrLf & " where " _
                  & vbCrLf & " ( gruppicoge.idgruppi like 'A.1%' )" _
                  & vbCrLf & " and " _
                  & vbCrLf & " (gruppicoge.Idmacro=1)" _
                  & vbCrLf & " and not (partitadoppia.idGruppo=" & Id_GruppoProventi() & " )" _
                  & vbCrLf & " and " _
                  & vbCrLf & " partitadoppia.IdProgetto = " & Progetto _
                  & vbCrLf & " and " _
                  & vbCrLf & " partitadoppia.datatransazione between  " & StringaData(Datainizio) _
                  & " and " & StringaData(DataFine) _
                  & vbCrLf & " and (NOT EXISTS" _
                  & vbCrLf & " (SELECT  * FROM  partitadoppia AS B " _
                  & vbCrLf & "  WHERE" _
                  & vbCrLf & " (B.numerotransazione = partitadoppia.numerotransazione" _
                  & vbCrLf & " and B.idsede = partitadoppia.idsede)" _
                  & vbCrLf & " and (" _
                  & vbCrLf & " b.IdGruppo = " & Id_GruppoApertura() _
                  & vbCrLf & " or" _
                  & vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraP() _
                  & vbCrLf & " or" _
                  & vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraE() _
                  & vbCrLf & "))) " _
                  & vbCrLf & " group BY " _
                  & vbCrLf & " gruppicoge.idgruppi," _
                  & vbCrLf & " gruppicoge.Gruppi, " _
                  & vbCrLf & " gruppicoge.Sottogruppi," _
                  & vbCrLf & " gruppicoge.dettagli" _
                  & vbCrLf & " ORDER BY " _
                  & vbCrLf & " gruppicoge.idgruppi," _
                  & vbCrLf & " gruppicoge.Gruppi, " _
                  & vbCrLf & " gruppicoge.Sottogruppi," _
                  & vbCrLf & " gruppicoge.dettagli," _
                  & vbCrLf & " sum(europrelievi-eurodepositi) desc "
            ' As in the loop, the right-hand list is aligned to Primo, the last project's first
            ' data row.
            Incremento = Primo
            rrcd2.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            Do Until rrcd2.EOF
                MyXl.Application.Cells(Incremento, 7).Value = rrcd2.Fields("IdGruppi").Value
                MyXl.Application.Cells(Incremento, 8).Value = rrcd2.Fields("gruppi").Value
                MyXl.Application.Cells(Incremento, 9).Value = rrcd2.Fields("sottogruppi").Value
                MyXl.Application.Cells(Incremento, 10).Value = rrcd2.Fields("nomeconto").Value
                MyXl.Application.Cells(Incremento, 11).Value = rrcd2.Fields("parzialeeuroConto").Value
                Incremento = Incremento + 1
                rrcd2.MoveNext()
            Loop
            rrcd2.Close()

            If Incremento > Riga Then
                Riga = Incremento
            End If
            ' Totals and difference follow the same row arithmetic as inside the loop, using the
            ' final Riga and Primo.
            Stringa = "=sum(E" & Primo & ":E" & Riga & ") "
            MyXl.Application.Cells(Riga + 1, 5).Value = Stringa
            Stringa = "=sum(K" & Primo & ":K" & Riga & ") "
            MyXl.Application.Cells(Riga + 1, 11).Value = Stringa
            MyXl.Application.Cells(Riga + 1, 2).Value = "Totale  " & Progetto
            Stringa = "=E" & Riga + 1 & "-K" & Riga + 1 & " "
            MyXl.Application.Cells(Riga + 2, 11).Value = Stringa
            For Colonna = 1 To 12
                MyXl.Application.Cells(Riga + 1, Colonna).Font.Bold = True
            Next
            For Colonna = 1 To 12
                MyXl.Application.Cells(Riga + 2, Colonna).Font.Bold = True
            Next

            For Colonna = 1 To 12
                MyXl.Application.Cells(Riga + 1, Colonna).Font.Bold = True
                MyXl.Application.Cells(Riga + 1, Colonna).Select()
                MyXl.Application.Selection.Interior.ColorIndex = 36
            Next
            For Colonna = 1 To 12
                MyXl.Application.Cells(Riga + 2, Colonna).Font.Bold = True
                MyXl.Application.Cells(Riga + 2, Colonna).Select()
                MyXl.Application.Selection.Interior.ColorIndex = 36
            Next

            sql = " SELECT" _
                  & vbCrLf & " partitadoppia.IdProgetto, " _
                  & vbCrLf & " progetti.titolobreve as Dettagli, " _
                  & vbCrLf & " gruppicoge.dettagli as Nomeconto, " _
                  & vbCrLf & " sum(europrelievi-eurodepositi) as ParzialeEuroConto " _
                  & vbCrLf & " FROM " _
                  & vbCrLf & " partitadoppia " _
                  & vbCrLf & " INNER JOIN progetti " _
                  & vbCrLf & " ON partitadoppia.IdProgetto = progetti.Id " _
                  & vbCrLf & " INNER JOIN gruppicoge " _
                  & vbCrLf & " ON partitadoppia.idgruppo = gruppicoge.Idgruppo " _
                  & vbCrLf & " where " _
                  & vbCrLf & "( partitadoppia.idGruppo=" & Id_GruppoIntroiti() & " or partitadoppia.idconto=" & F_AvereIntroitiDonor() & ")" _
                  & vbCrLf & " and " _
                  & vbCrLf & " IdProgetto = " & Progetto _
                  & vbCrLf & " and " _
                  & vbCrLf & " datatransazione < " & MinoreStringaData(DataFine) _
                  & vbCrLf & " and (NOT EXISTS" _
                  & vbCrLf & " (SELECT  * FROM  Partitadoppia AS B " _
                  & vbCrLf & "  WHERE" _
                  & vbCrLf & " (B.NumeroTransazione = Partitadoppia.NumeroTransazione" _
                  & vbCrLf & " and B.idsede = Partitadoppia.idsede)" _
                  & vbCrLf & " and (" _
                  & vbCrLf & " b.IdGruppo = " & Id_GruppoApertura() _
                  & vbCrLf & " or" _
                  & vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraP() _
                  & vbCrLf & " or" _
                  & vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraE() _
                  & vbCrLf & ")))  " _
                  & vbCrLf & " group BY " _
                  & vbCrLf & " partitadoppia.IdProgetto, " _
                  & vbCrLf & " gruppicoge.dettagli," _
                  & vbCrLf & " progetti.titolobreve " _
                  & vbCrLf & " ORDER BY " _
                  & vbCrLf & " progetti.titolobreve, " _
                  & vbCrLf & " ParzialeEuroConto desc "

            rrcd2.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not rrcd2.EOF Then
                Riga = Riga + 2
                Do Until rrcd2.EOF
                    MyXl.Application.Cells(Riga, 1).Select()
                    For N = 1 To 2
                        MyXl.Application.Cells(Riga, N + 1).Value = rrcd2.Fields(N).Value
                    Next N
                    MyXl.Application.Cells(Riga, 4).Value = "Introiti"
                    MyXl.Application.Cells(Riga, 5).Value = rrcd2.Fields("parzialeeuroConto").Value
                    Riga = Riga + 1
                    rrcd2.MoveNext()
                Loop
            End If
            rrcd2.Close()

            ' A single shaded band two rows below the last income row (or below the difference row
            ' if there is no income) marks the end of the report.
            Riga = Riga + 2
            For Colonna = 1 To 12
                MyXl.Application.Cells(Riga, Colonna).Font.Bold = True
                MyXl.Application.Cells(Riga, Colonna).Select()
                MyXl.Application.Selection.Interior.ColorIndex = 36
            Next
        End If

        ' Column settings run in sequence, so the last one wins. C ends autofitted, D ends at
        ' 40.43, and E ends at 20.43.
        MyXl.Application.Columns("B:B").ColumnWidth = 27.14
        MyXl.Application.Columns("C:C").ColumnWidth = 23.29
        MyXl.Application.Columns("C:C").EntireColumn.AutoFit()

        MyXl.Application.Columns("D:D").EntireColumn.AutoFit()
        MyXl.Application.Columns("D:D").ColumnWidth = 40.43
        MyXl.Application.Columns("E:E").ColumnWidth = 23.14
        MyXl.Application.Columns("E:E").ColumnWidth = 20.43
        ' Column F is squeezed to width 1 so it acts as a thin gap between the A to E block and
        ' the G to K block.
        MyXl.Application.Columns("F:F").ColumnWidth = 1

        MyXl.Application.Columns("G:G").EntireColumn.AutoFit()
        MyXl.Application.Columns("H:H").EntireColumn.AutoFit()
        MyXl.Application.Columns("I:I").EntireColumn.AutoFit()
        MyXl.Application.Columns("J:J").EntireColumn.AutoFit()
        MyXl.Application.Columns("K:K").EntireColumn.AutoFit()

        '*******************************************************
        '*************Recupero Quote Struttura******************
        '*******************************************************
        On Error Resume Next
        ' From the preceding On Error Resume Next onward, errors are ignored and no longer reach
        ' L0, so failures while building the second sheet are passed over silently. rrcd1 is
        ' closed here so it can be reopened for the recovery query.
        rrcd1.Close()

        ' Every later Cells call goes through Application and so targets the active sheet. The
        ' second report lands on whichever sheet is active after this call.
        FocusSheet("RecuperoQuoteStruttura")
        ' All cells are selected so the two font blocks below restyle the whole sheet. The second
        ' block repeats the first and also sets size 8.
        MyXl.Application.Cells.Select()

        GestisciExcel.xlSheet.Range("A1").Activate()
        With MyXl.Application.Selection.Font
            .NAME = "Times New Roman"
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = Microsoft.Office.Interop.Excel.XlUnderlineStyle.xlUnderlineStyleNone
        End With
        With MyXl.Application.Selection.Font
            .NAME = "Times New Roman"
            .Size = 8
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = Microsoft.Office.Interop.Excel.XlUnderlineStyle.xlUnderlineStyleNone
        End With
        ' The company header is written again in rows 1 to 5 of the newly active sheet.
        sql = "select * from datiazienda"
        rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rrcd0.EOF Then
            MyXl.Application.Cells(1, 1).Value = rrcd0.Fields("nome").Value
            MyXl.Application.Cells(2, 1).Value = rrcd0.Fields("Via").Value
            MyXl.Application.Cells(3, 1).Value = rrcd0.Fields("cap").Value & " " & rrcd0.Fields("città").Value
            If Not IsNt(rrcd0.Fields("Codicefiscale").Value) Then
                MyXl.Application.Cells(4, 1).Value = "Codice Fiscale " & rrcd0.Fields("Codicefiscale").Value
            End If
            If Not IsNt(rrcd0.Fields("PartitaIva").Value) Then
                MyXl.Application.Cells(5, 1).Value = "Partita Iva " & rrcd0.Fields("PartitaIva").Value
            End If
        End If
        rrcd0.Close()
        ' The query sums tmpbilancio amounts per project and account name for the group returned
        ' by IdGruppoLeggiRecupero, ordered by title and then by largest amount first.
        sql = " SELECT" _
              & vbCrLf & " tmpbilancio.IdProgetto, " _
              & vbCrLf & " progetti.titolobreve as Dettagli, " _
              & vbCrLf & " Nomeconto, " _
              & vbCrLf & " sum(tmpbilancio.ParzialeEuroConto) as ParzialeEuroConto " _
              & vbCrLf & " FROM " _
              & vbCrLf & " tmpbilancio " _
              & vbCrLf & " INNER JOIN progetti " _
              & vbCrLf & " ON tmpbilancio.IdProgetto = progetti.Id " _
              & vbCrLf & " where tmpbilancio.idGruppo=" & IdGruppoLeggiRecupero() _
              & vbCrLf & " group BY " _
              & vbCrLf & " tmpbilancio.IdProgetto, " _
              & vbCrLf & " tmpbilancio.nomeconto, " _
              & vbCrLf & " progetti.titolobreve " _
              & vbCrLf & " ORDER BY " _
              & vbCrLf & " progetti.titolobreve, " _
              & vbCrLf & " ParzialeEuroConto desc "

        On Error Resume Next
        ' rrcd1 was already closed above. Closing a closed ADO recordset raises an error, which
        ' Resume Next lets pass.
        rrcd1.Close()

        rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        ' Data rows start at row 7, because Riga is incremented before each write.
        Riga = 6

        If rrcd1.EOF Then
        Else
            P1 = " "
            P2 = " "
            P3 = " "


            Do Until rrcd1.EOF
                With rrcd1
                    Riga = Riga + 1

                    ' Fields 1, 2 and 3 are Dettagli (project title), Nomeconto and
                    ' ParzialeEuroConto, written to columns B to D.
                    MyXl.Application.Cells(Riga, 2).Value = rrcd1.Fields(1).Value
                    MyXl.Application.Cells(Riga, 3).Value = rrcd1.Fields(2).Value
                    ' The amount's sign is reversed, so -1500 in tmpbilancio shows as 1500.
                    MyXl.Application.Cells(Riga, 4).Value = rrcd1.Fields(3).Value * (-1)

                    rrcd1.MoveNext()
                End With

            Loop
            Riga = Riga + 2
            ' The total sits two rows below the last data row. With three rows on 7 to 9, Riga
            ' becomes 11 and D11 gets =sum(D6:D10), a range that also covers the empty rows 6 and
            ' 10.
            Stringa = "=sum(D6:D" & Riga - 1 & ") "
            MyXl.Application.Cells(Riga, 4).Value = Stringa
            MyXl.Application.Cells(Riga, 2).Value = "Totale  " & "Recupero Quote struttura"
            ' Only the total row is bolded, across columns 1 to 9.
            For A = 1 To 9
                MyXl.Application.Cells(Riga, A).Font.Bold = True
            Next
            rrcd1.Close()

        End If

        ' Close_rrcd runs only on the normal path. When an error goes to L0, it and the hiding of
        ' Excel below are skipped.
        Close_rrcd()

        ' Excel is hidden once both sheets are written.
        MyXl.Application.Visible = False
        ' Without this, normal flow would reach the handler below with no active error.
        Exit Sub
L0:
        ' The error is raised again so that the caller sees the failure.
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Sub

End Module
