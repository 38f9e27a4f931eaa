' Builds Excel worksheets of accounting reports from the TmpBilancioRiassunto table, using ADO
' recordsets and the shared MyXl Excel object. Every public routine first writes the company block
' from datiazienda into rows 1 to 5 of column A. It then runs its own query and, when rows come
' back, writes them from row 6 down and finishes with SUM formulas in bold total rows.
' Crea_Excel_Bilancio_BI walks one sorted result and hands section changes to IntestazioneQuadro,
' IntestazioneMastro, IntestazioneConto and PiedeBilancio. Those helpers share Riga, the
' RigaInizio row markers and the memory fields to know where each section starts and which
' subtotal is still open. The project reports write one line per project and use only Riga and N
' from that shared state.
Imports Microsoft.Office.Interop

Module Per_excel_BilancioBi

    Dim Righe_saltate As Integer

    Dim i As Int16
    ''' <summary>
    ''' Current worksheet row, shared by every routine and helper. Each helper moves it past what it
    ''' writes, so a caller must read it again after every call. As an Int16 it holds row numbers up
    ''' to 32,767.
    ''' </summary>
    Dim Riga As Int16
    ''' <summary>
    ''' Loop counter shared across the module. The helpers run their own For N loops, so none of
    ''' them may be called from inside a caller's For N loop, or the caller's count would be
    ''' overwritten.
    ''' </summary>
    Dim N As Int16
    Dim rsconti As ADODB.Recordset
    Dim C_progetto_sede As Int16

    Dim titolobreve As String

    Dim Passi As Decimal
    Dim Passo_attuale As Decimal
    ''' <summary>
    ''' Name of the sottogruppo whose subtotal is still open. IntestazioneConto stores the current
    ''' name here, and IntestazioneMastro, IntestazioneQuadro and PiedeBilancio reset it to a single
    ''' space after closing.
    ''' </summary>
    Dim MemoryConto As String
    ''' <summary>
    ''' Natura of the section being written. IntestazioneQuadro and PiedeBilancio read it to label
    ''' the section total and to pick the result rows. Crea_Excel_Bilancio_BI declares a local of
    ''' the same name that hides this field inside that routine.
    ''' </summary>
    Dim memoryQuadro As String
    Dim memoryGruppo As String
    ''' <summary>
    ''' After IntestazioneMastro has run, holds the gruppi name of the open group; the helpers use
    ''' it to label and place the group total.
    ''' </summary>
    Dim memoryMastro As String
    ''' <summary>
    ''' Rows whose column E holds the section totals for Proventi, Patrimonio Attivo, Patrimonio
    ''' Passivo and Oneri. Each result formula subtracts one of these cells from another, so the
    ''' first of a pair must be set by an earlier section close.
    ''' </summary>
    Dim RigaProventi As Double
    Dim RigaAttivo As Double
    Dim RigaPassivo As Double
    Dim RigaOneri As Double
    ''' <summary>
    ''' First rows of the open group, sottogruppo and section. Each SUM formula runs over column C
    ''' from one of these down to the current row, and the helpers move them past every total they
    ''' write.
    ''' </summary>
    Dim RigaInizioMastro As Integer
    Dim RigaInizioQuadro As Integer
    Dim RigaInizioConto As Integer


    ''' <summary>
    ''' Writes the full balance: sections by Natura, groups by bilanciomastri description and
    ''' sottogruppi by account type. Each account's amount goes in column C, subtotals go in D
    ''' (sottogruppo and group) and section totals in E, so any SUM over column C adds only detail
    ''' amounts and never an earlier subtotal.
    ''' </summary>
    Public Sub Crea_Excel_Bilancio_BI(ByRef DataInizio As Date, ByRef DataFine As Date)

        ' These locals hide the module fields of the same names, so the change checks in the loop
        ' below use these copies while the helpers read and update the module fields.
        Dim memoryQuadro As String = ""
        Dim memoryMastro As String = ""
        Dim memoryGruppo As String = ""

        ' Excel stays visible while the sheet is filled and is hidden again at the cleanup label.
        MyXl.Visible = True

        ' Company header: name, street, postcode with city, then fiscal code and VAT number only
        ' where IsNt does not flag them. Only the first datiazienda row is read.
        TblInput = "select * from datiazienda"
        rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rrcd0.EOF = False Then
            MyXl.Cells(1, 1).Value = rrcd0.Fields("nome").Value
            MyXl.Cells(2, 1).Value = rrcd0.Fields("Via").Value
            MyXl.Cells(3, 1).Value = rrcd0.Fields("cap").Value & " " & rrcd0.Fields("Città").Value
            If IsNt(rrcd0.Fields("Codicefiscale").Value) = False Then
                MyXl.Cells(4, 1).Value = "Codice Fiscale " & rrcd0.Fields("Codicefiscale").Value
            End If
            If IsNt(rrcd0.Fields("PartitaIva").Value) = False Then
                MyXl.Cells(5, 1).Value = "Partita Iva " & rrcd0.Fields("PartitaIva").Value
            End If
        End If
        rrcd0.Close()

        ' Returned columns by index: 0 IDMacro, 1 Natura, 2 idgruppi, 3 Conto, 4 budgetitem, 5
        ' Gruppi, 6 Sottogruppi, 7 Dettagli, 8 ParzialeEuroConto. The loop and the helpers read
        ' fields 1, 2 and 7 onward by position, so adding or moving a column changes what lands in
        ' the sheet.
        TblInput = " SELECT"
        TblInput += " OrdineBilancio.IDMacro, "
        TblInput += " OrdineBilancio.Natura, "
        TblInput += " conti.idgruppi, "
        TblInput += " GruppiCogeRiclCee.Conto, "
        TblInput += " conti.idchiave as budgetitem, "
        TblInput += " bilanciomastri.descrizione as Gruppi, "
        TblInput += " tipi_di_conto.TipoConto as Sottogruppi, "
        TblInput += " conti.NomeConto as Dettagli, "
        TblInput += " sum(TmpBilancioRiassunto.ParzialeEuroConto) as ParzialeEuroConto "
        TblInput += " FROM "
        TblInput += " TmpBilancioRiassunto "
        TblInput += " INNER JOIN ((OrdineBilancio "
        TblInput += " INNER JOIN conti "
        TblInput += " ON OrdineBilancio.IDMacroContiCoge = conti.IdMacro "
        TblInput += " left JOIN tipi_di_conto "
        TblInput += " ON  tipi_di_conto.IDTipoConto = conti.IDTipoConto) "
        TblInput += " left JOIN bilanciomastri "
        TblInput += " ON  tipi_di_conto.IdMacro = bilanciomastri.IDTipoConto "
        TblInput += " left JOIN GruppiCogeRiclCee "
        TblInput += " ON (conti.idgruppi = GruppiCogeRiclCee.IdCodice) "
        TblInput += " AND (OrdineBilancio.IDMacro = GruppiCogeRiclCee.IDMacro)) "
        TblInput += " ON TmpBilancioRiassunto.IDConto = conti.IdConto"
        TblInput += " group BY "
        TblInput += " OrdineBilancio.IDMacro, "
        TblInput += " OrdineBilancio.Natura, "
        TblInput += " conti.idgruppi, "
        TblInput += " GruppiCogeRiclCee.Conto, "
        TblInput += " conti.idchiave, "
        TblInput += " bilanciomastri.descrizione, "
        TblInput += " tipi_di_conto.TipoConto, "
        TblInput += " conti.NomeConto "
        TblInput += " ORDER BY "
        TblInput += " OrdineBilancio.IDMacro, "
        TblInput += " OrdineBilancio.Natura, "
        TblInput += " conti.idchiave , "
        TblInput += " conti.idgruppi, "
        TblInput += " GruppiCogeRiclCee.Conto, "
        ' The sort on IDMacro and Natura sets the order in which sections close. That order must
        ' put Patrimonio Attivo before Patrimonio Passivo and Proventi before Oneri for the result
        ' formulas. Within an account, the largest amounts come first.
        TblInput += " ParzialeEuroConto desc "

        rrcd1.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' Rows 1 to 5 hold the company header, so the body starts below row 6.
        Riga = 6


        ' With no rows, the footer is skipped and only the company header remains.
        If rrcd1.EOF Then
            GoTo vaialebligrez
        End If

        memoryGruppo = ""
        memoryMastro = ""
        memoryQuadro = ""
        RigaInizioQuadro = 0
        ' This clears the module field, not the local declared above. IntestazioneQuadro tests
        ' that field with IsNt before it writes the total of a previous section.
        Per_excel_BilancioBi.memoryQuadro = Nothing

        While rrcd1.EOF = False
            With rrcd1

                ' A new Natura opens a section. IntestazioneQuadro closes the open sottogruppo,
                ' group and section and writes the new heading. IntestazioneMastro and
                ' IntestazioneConto then open the first group and sottogruppo, and all three start
                ' rows are set to the current row.
                If ((memoryQuadro <> rrcd1.Fields(1).Value)) Or IsNt(memoryQuadro) Then
                    IntestazioneQuadro(DataInizio, DataFine)

                    memoryQuadro = rrcd1.Fields(1).Value
                    memoryGruppo = " "
                    memoryMastro = " "
                    ' IntestazioneMastro reads the module memoryMastro, not the local just set to
                    ' a space, to decide whether a group total is due.
                    IntestazioneMastro()
                    memoryGruppo = rrcd1.Fields("gruppi").Value & ""
                    IntestazioneConto()
                    memoryMastro = rrcd1.Fields("sottogruppi").Value & ""
                    RigaInizioMastro = Riga
                    RigaInizioConto = Riga
                    RigaInizioQuadro = Riga
                End If

                ' A new gruppi value within the same section goes through IntestazioneMastro,
                ' which closes the open sottogruppo and group and writes the new group heading.
                ' IntestazioneConto then opens the first sottogruppo, and one blank row is left
                ' before the details.
                If (memoryGruppo <> rrcd1.Fields("gruppi").Value & "") And IsNt(memoryGruppo) = False Then
                    If IsNt(memoryMastro) = False Then
                        IntestazioneMastro()
                        memoryMastro = " "
                        IntestazioneConto()
                        memoryGruppo = rrcd1.Fields("gruppi").Value & ""
                        memoryMastro = rrcd1.Fields("sottogruppi").Value & ""
                        RigaInizioMastro = Riga
                        RigaInizioConto = Riga
                    End If
                    memoryMastro = rrcd1.Fields("sottogruppi").Value & ""
                    memoryGruppo = rrcd1.Fields("gruppi").Value & ""

                    ' One blank row follows the new headings. The start rows move with it, so the
                    ' next SUM ranges begin here.
                    Riga = Riga + 1
                    RigaInizioMastro = Riga
                    RigaInizioConto = Riga
                End If


                ' A new sottogruppi value within the same group closes only the sottogruppo
                ' subtotal and writes the new sottogruppo heading.
                If (memoryMastro <> rrcd1.Fields("sottogruppi").Value & "") And IsNt(memoryMastro) = False Then
                    IntestazioneConto()
                    memoryMastro = rrcd1.Fields("sottogruppi").Value & ""
                    RigaInizioConto = Riga
                End If
                ' Each record takes the next row. Because the target column is N - 5, field 7
                ' Dettagli goes to column B and field 8 ParzialeEuroConto goes to column C.
                Riga = Riga + 1
                ' For IDMacro 2 or 4, the amount in the last field is written again with its sign
                ' flipped when IsNothing.IsNt does not flag it. A sum of 1,250.00 lands in column
                ' C as -1,250.00, while other IDMacro values keep the sign as summed.
                If rrcd1.Fields("IdMacro").Value = 2 Or rrcd1.Fields("IdMacro").Value = 4 Then
                    For N = 7 To rrcd1.Fields.Count - 1
                        MyXl.Cells(Riga, N - 5).Value = rrcd1.Fields(N).Value
                        If IsNothing.IsNt(rrcd1.Fields(N).Value) = False Then

                            MyXl.Cells(Riga, N - 5).Value = rrcd1.Fields(N).Value
                            If (N = rrcd1.Fields.Count - 1) Then
                                MyXl.Cells(Riga, N - 5).Value = rrcd1.Fields(N).Value * -1
                            End If
                        End If
                    Next
                Else


                    For N = 7 To rrcd1.Fields.Count - 1
                        MyXl.Cells(Riga, N - 5).Value = rrcd1.Fields(N).Value
                    Next
                End If

            End With
            rrcd1.MoveNext()

        End While

        ' Closes the last sottogruppo, group and section, which no key change in the loop has
        ' closed.
        PiedeBilancio(DataInizio, DataFine)


' Reached after the footer and, through the GoTo above, directly when the query is empty; it calls
' Close_rrcd and hides Excel.
vaialebligrez:
        Close_rrcd()
        MyXl.Visible = False
        Exit Sub
        Resume vaialebligrez

    End Sub

    ''' <summary>
    ''' Lists each project with entries in the group returned by Id_GruppoAperturaMagazzinoIniziale:
    ''' title, account name and amount in columns B to D. Below that come the project's charges from
    ''' keys beginning RGO.1 or RGO.2 in columns F and G, their sum in H and the amount less charges
    ''' in I.
    ''' </summary>
    Public Sub Crea_Excel_ApertureProgetti(ByRef DataInizio As Date, ByRef DataFine As Date)

        Dim i As Integer

        Dim memoryGruppo As String = ""
        Dim memoryMastro As String = ""
        Dim memoryQuadro As String = ""

        Dim RigaTemp As Integer

        Riga = 0

        MyXl.Visible = True

        TblInput = "select * from datiazienda"
        rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rrcd0.EOF = False Then
            MyXl.Cells(1, 1).Value = rrcd0.Fields("nome").Value
            MyXl.Cells(2, 1).Value = rrcd0.Fields("Via").Value
            MyXl.Cells(3, 1).Value = rrcd0.Fields("cap").Value & " " & rrcd0.Fields("Città").Value
            If IsNt(rrcd0.Fields("Codicefiscale").Value) = False Then
                MyXl.Cells(4, 1).Value = "Codice Fiscale " & rrcd0.Fields("Codicefiscale").Value
            End If
            If IsNt(rrcd0.Fields("PartitaIva").Value) = False Then
                MyXl.Cells(5, 1).Value = "Partita Iva " & rrcd0.Fields("PartitaIva").Value
            End If
        End If
        rrcd0.Close()


        ' Columns: 0 Id, 1 Dettagli (titolobreve), 2 Nomeconto, 3 ParzialeEuroConto, one row per
        ' project and account name. The WHERE on TmpBilancioRiassunto columns drops projects
        ' without matching entries despite the LEFT JOIN, and only project ids above 101 are kept.
        sql = " SELECT"
        sql += vbCrLf & " progetti.Id, "
        sql += vbCrLf & " progetti.titolobreve as Dettagli, "
        sql += vbCrLf & " TmpBilancioRiassunto.Nomeconto, "
        sql += vbCrLf & " sum(TmpBilancioRiassunto.ParzialeEuroConto) as ParzialeEuroConto "
        sql += vbCrLf & " FROM "
        sql += vbCrLf & " progetti  "
        sql += vbCrLf & " left JOIN  TmpBilancioRiassunto"
        sql += vbCrLf & " ON TmpBilancioRiassunto.IdProgetto = progetti.Id "
        sql += vbCrLf & " where "
        sql += vbCrLf & "  TmpBilancioRiassunto.idGruppo=" & Id_GruppoAperturaMagazzinoIniziale()
        sql += vbCrLf & " and "
        sql += vbCrLf & "  TmpBilancioRiassunto.IdProgetto >101"
        sql += vbCrLf & " group BY "
        sql += vbCrLf & " progetti.Id, "
        sql += vbCrLf & " TmpBilancioRiassunto.nomeconto, "
        sql += vbCrLf & " progetti.titolobreve "
        sql += vbCrLf & " ORDER BY "
        sql += vbCrLf & " progetti.titolobreve, "
        sql += vbCrLf & " ParzialeEuroConto desc "

        rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Riga = 6

        If rrcd1.EOF Then
            GoTo vaialebligrez
        End If

        memoryGruppo = " "
        memoryMastro = " "
        memoryQuadro = " "


        While rrcd1.EOF = False

            ' Two increments leave a blank row between projects. RigaTemp marks the project's
            ' first row, which holds its amount in column D and also its first charge.
            Riga = Riga + 1
            With rrcd1

                Riga = Riga + 1
                RigaTemp = Riga
                For N = 1 To 2
                    ' Field 1, the title, goes to column B and field 2, the account name, to
                    ' column C.
                    MyXl.Cells(Riga, N + 1).Value = rrcd1.Fields(N).Value
                Next

                'Conto di copertura
                MyXl.Cells(Riga, 4).Value = rrcd1.Fields(3).Value
                'come sommare il progetto
                sql = " SELECT"
                ' Per project, the charges are the sums of ParzialeEuroConto by account name for
                ' keys beginning RGO.1 or RGO.2, largest first, and the project id is put into the
                ' text through CLng. A project that appears on several outer rows runs this query
                ' again for each of them.
                sql += vbCrLf & " TmpBilancioRiassunto.nomeconto as Nomeconto, "
                sql += vbCrLf & " sum(TmpBilancioRiassunto.ParzialeEuroConto) as ParzialeEuroConto "
                sql += vbCrLf & " FROM "
                sql += vbCrLf & " TmpBilancioRiassunto "
                sql += vbCrLf & " where "

                sql += vbCrLf & " (IdProgetto = " & CLng(rrcd1.Fields("id").Value)
                sql += vbCrLf & " and "
                sql += vbCrLf & " (idchiave like 'RGO.1%' or idchiave like 'RGO.2%')"
                sql += vbCrLf & "  )"
                sql += vbCrLf & " group BY "
                sql += vbCrLf & " TmpBilancioRiassunto.nomeconto "
                sql += vbCrLf & " ORDER BY "
                sql += vbCrLf & " ParzialeEuroConto desc "
                rrcd2.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

                If rrcd2.EOF = False Then

                    ' Each charge goes on its own row from RigaTemp down. Riga ends one row past
                    ' the last charge, which is where the project total is written.
                    While rrcd2.EOF = False
                        ' Column F labels each charge with its account name.
                        MyXl.Cells(Riga, 6).Value = "Oneri " & rrcd2.Fields(0).Value
                        MyXl.Cells(Riga, 7).Value = rrcd2.Fields(1).Value

                        Riga = Riga + 1

                        rrcd2.MoveNext()
                    End While

                    ' Example: amount 10,000 in D8 and charges of 3,000 in G8 and 2,000 in G9
                    ' leave Riga at 10. H10 is then =sum(G8:G10) = 5,000 and I10 is =D8-H10 =
                    ' 5,000, and the empty G10 adds nothing.
                    ApriSql.Stringa = "=sum(G" & RigaTemp & ":G" & Riga & ") "
                    MyXl.Cells(Riga, 8).Value = ApriSql.Stringa

                    MyXl.Cells(Riga, 2).Value = "Totale  " & rrcd1.Fields("dettagli").Value
                    ApriSql.Stringa = "=D" & RigaTemp & "-H" & Riga & " "
                    MyXl.Cells(Riga, 9).Value = ApriSql.Stringa

                    For i = 1 To 9
                        MyXl.Cells(Riga, i).Font.Bold = True
                    Next

                End If
                ' A project without charges gets no total row, and the next project starts two
                ' rows below its line.
                RigaTemp = Riga
                rrcd2.Close()
            End With
            rrcd1.MoveNext()
        End While

        Riga = Riga + 2
        ApriSql.Stringa = "=sum(D6:D" & Riga - 1 & ") "
        MyXl.Cells(Riga, 4).Value = ApriSql.Stringa
        MyXl.Cells(Riga, 2).Value = "Totale  "
        ApriSql.Stringa = "=sum(G6:G" & Riga - 1 & ") "
        MyXl.Cells(Riga, 7).Value = ApriSql.Stringa
        ApriSql.Stringa = "=sum(H6:H" & Riga - 1 & ") "
        MyXl.Cells(Riga, 8).Value = ApriSql.Stringa
        ApriSql.Stringa = "=sum(I6:I" & Riga - 1 & ") "
        MyXl.Cells(Riga, 9).Value = ApriSql.Stringa
        For i = 1 To 9
            MyXl.Cells(Riga, i).Font.Bold = True
        Next



        rrcd1.Close()

vaialebligrez:
        Close_rrcd()

        MyXl.Visible = False
        Exit Sub
        Resume vaialebligrez
    End Sub

    Public Sub Crea_Excel_OneriNonRendicontabili(ByRef DataInizio As Date, ByRef DataFine As Date)

        Dim i As Integer

        Dim memoryGruppo As String = ""
        Dim memoryMastro As String = ""
        Dim memoryQuadro As String = ""

        Dim RigaTemp As Integer

        Riga = 0

        MyXl.Visible = True

        TblInput = "select * from datiazienda"
        rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rrcd0.EOF = False Then
            MyXl.Cells(1, 1).Value = rrcd0.Fields("nome").Value
            MyXl.Cells(2, 1).Value = rrcd0.Fields("Via").Value
            MyXl.Cells(3, 1).Value = rrcd0.Fields("cap").Value & " " & rrcd0.Fields("Città").Value
            If IsNt(rrcd0.Fields("Codicefiscale").Value) = False Then
                MyXl.Cells(4, 1).Value = "Codice Fiscale " & rrcd0.Fields("Codicefiscale").Value
            End If
            If IsNt(rrcd0.Fields("PartitaIva").Value) = False Then
                MyXl.Cells(5, 1).Value = "Partita Iva " & rrcd0.Fields("PartitaIva").Value
            End If
        End If
        rrcd0.Close()


        sql = " SELECT"
        sql += vbCrLf & " progetti.Id, "
        sql += vbCrLf & " progetti.titolobreve as Dettagli, "
        sql += vbCrLf & " TmpBilancioRiassunto.Nomeconto, "
        sql += vbCrLf & " sum(TmpBilancioRiassunto.ParzialeEuroConto) as ParzialeEuroConto "
        sql += vbCrLf & " FROM "
        sql += vbCrLf & " progetti  "
        ' The INNER JOIN keeps only projects with entries in the group, and the id filter above
        ' 101 matches the previous report.
        sql += vbCrLf & " INNER JOIN  TmpBilancioRiassunto"
        sql += vbCrLf & " ON TmpBilancioRiassunto.IdProgetto = progetti.Id "
        sql += vbCrLf & " where "
        sql += vbCrLf & "  TmpBilancioRiassunto.idGruppo=" & Id_GruppoOneriNonRendicontabili()
        sql += vbCrLf & " and "
        sql += vbCrLf & "  TmpBilancioRiassunto.IdProgetto >101"
        sql += vbCrLf & " group BY "
        sql += vbCrLf & " progetti.Id, "
        sql += vbCrLf & " TmpBilancioRiassunto.nomeconto, "
        sql += vbCrLf & " progetti.titolobreve "
        sql += vbCrLf & " ORDER BY "
        sql += vbCrLf & " progetti.titolobreve, "
        sql += vbCrLf & " ParzialeEuroConto desc "

        rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Riga = 6

        If rrcd1.EOF Then
            GoTo vaialebligrez
        End If

        memoryGruppo = " "
        memoryMastro = " "
        memoryQuadro = " "


        While rrcd1.EOF = False

            Riga = Riga + 1
            With rrcd1

                Riga = Riga + 1
                RigaTemp = Riga
                For N = 1 To 2
                    MyXl.Cells(Riga, N + 1).Value = rrcd1.Fields(N).Value
                Next

                'Conto di copertura
                MyXl.Cells(Riga, 4).Value = rrcd1.Fields(3).Value
                'come sommare il progetto
                sql = " SELECT"
                sql += vbCrLf & " TmpBilancioRiassunto.nomeconto as Nomeconto, "
                sql += vbCrLf & " sum(TmpBilancioRiassunto.ParzialeEuroConto) as ParzialeEuroConto "
                sql += vbCrLf & " FROM "
                sql += vbCrLf & " TmpBilancioRiassunto "
                sql += vbCrLf & " where "

                sql += vbCrLf & " (IdProgetto = " & CLng(rrcd1.Fields("id").Value)
                sql += vbCrLf & " and "
                sql += vbCrLf & " (idchiave like 'RGO.1%' or idchiave like 'RGO.2%')"
                sql += vbCrLf & "  )"
                sql += vbCrLf & " group BY "
                sql += vbCrLf & " TmpBilancioRiassunto.nomeconto "
                sql += vbCrLf & " ORDER BY "
                sql += vbCrLf & " ParzialeEuroConto desc "
                rrcd2.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

                If rrcd2.EOF = False Then

                    While rrcd2.EOF = False
                        MyXl.Cells(Riga, 6).Value = "Oneri " & rrcd2.Fields(0).Value
                        MyXl.Cells(Riga, 7).Value = rrcd2.Fields(1).Value

                        Riga = Riga + 1

                        rrcd2.MoveNext()
                    End While

                    ApriSql.Stringa = "=sum(G" & RigaTemp & ":G" & Riga & ") "
                    MyXl.Cells(Riga, 8).Value = ApriSql.Stringa

                    MyXl.Cells(Riga, 2).Value = "Totale  " & rrcd1.Fields("dettagli").Value
                    ' Example: D8 = 1,500 and H10 = 6,000 give =D8/H10*100 = 25. A project whose
                    ' charges sum to zero shows Excel's division error in this cell.
                    ApriSql.Stringa = "=D" & RigaTemp & "/H" & Riga & "*100 "
                    MyXl.Cells(Riga, 9).Value = ApriSql.Stringa

                    For i = 1 To 9
                        MyXl.Cells(Riga, i).Font.Bold = True
                    Next

                End If
                RigaTemp = Riga
                rrcd2.Close()
            End With
            rrcd1.MoveNext()
        End While

        Riga = Riga + 2
        ApriSql.Stringa = "=sum(D6:D" & Riga - 1 & ") "
        MyXl.Cells(Riga, 4).Value = ApriSql.Stringa
        MyXl.Cells(Riga, 2).Value = "Totale  "
        ApriSql.Stringa = "=sum(G6:G" & Riga - 1 & ") "
        MyXl.Cells(Riga, 7).Value = ApriSql.Stringa
        ApriSql.Stringa = "=sum(H6:H" & Riga - 1 & ") "
        MyXl.Cells(Riga, 8).Value = ApriSql.Stringa
        ' The overall percentage comes from the two grand totals, not from adding the project
        ' percentages: 3,000 in D over 12,000 in H gives 25.
        ApriSql.Stringa = "=D" & Riga & "/H" & Riga & "*100 "
        MyXl.Cells(Riga, 9).Value = ApriSql.Stringa
        For i = 1 To 9
            MyXl.Cells(Riga, i).Font.Bold = True
        Next



        rrcd1.Close()

vaialebligrez:
        Close_rrcd()

        MyXl.Visible = False
        Exit Sub
        Resume vaialebligrez
    End Sub

    ''' <summary>
    ''' Writes one line per row of progetti with the account name and amount of the group returned
    ''' by Id_GruppoRimanenze in columns B to D, with no charge rows.
    ''' </summary>
    Public Sub Crea_Excel_Rimanenze(ByRef DataInizio As Date, ByRef DataFine As Date)

        Dim i As Integer

        Dim memoryGruppo As String = ""
        Dim memoryMastro As String = ""
        Dim memoryQuadro As String = ""

        Riga = 0



        MyXl.Visible = True
        TblInput = "select * from datiazienda"
        rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rrcd0.EOF = False Then
            MyXl.Cells(1, 1).Value = rrcd0.Fields("nome").Value
            MyXl.Cells(2, 1).Value = rrcd0.Fields("Via").Value
            MyXl.Cells(3, 1).Value = rrcd0.Fields("cap").Value & " " & rrcd0.Fields("Città").Value
            If IsNt(rrcd0.Fields("Codicefiscale").Value) = False Then
                MyXl.Cells(4, 1).Value = "Codice Fiscale " & rrcd0.Fields("Codicefiscale").Value
            End If
            If IsNt(rrcd0.Fields("PartitaIva").Value) = False Then
                MyXl.Cells(5, 1).Value = "Partita Iva " & rrcd0.Fields("PartitaIva").Value
            End If
        End If
        rrcd0.Close()


        sql = " SELECT"
        sql += vbCrLf & " progetti.Id, "
        sql += vbCrLf & " progetti.titolobreve as Dettagli, "
        ' This scalar subquery gives the group's account name, the same on every line. It needs at
        ' most one distinct Nomeconto in the group, or the database rejects the whole query.
        sql += vbCrLf & " (select Nomeconto "
        sql += vbCrLf & " from TmpBilancioRiassunto "
        sql += vbCrLf & " where "
        sql += vbCrLf & " TmpBilancioRiassunto.idGruppo=" & Id_GruppoRimanenze
        sql += vbCrLf & " group by Nomeconto "
        sql += vbCrLf & " ) as Nomeconto,"

        ' Per-project total of the group, cast to two decimals. A project with no entries in the
        ' group gets NULL, which the loop below replaces.
        sql += vbCrLf & " cast((select sum(ParzialeEuroConto) as expr1 "
        sql += vbCrLf & " from TmpBilancioRiassunto "
        sql += vbCrLf & " where "
        sql += vbCrLf & " TmpBilancioRiassunto.idGruppo=" & Id_GruppoRimanenze
        sql += vbCrLf & " and TmpBilancioRiassunto.IdProgetto = progetti.Id "
        sql += vbCrLf & ")  AS decimal(18, 2)) "
        sql += vbCrLf & " as ParzialeEuroConto "
        sql += vbCrLf & " FROM "
        sql += vbCrLf & " progetti "
        sql += vbCrLf & " group BY "
        sql += vbCrLf & " progetti.Id, "
        sql += vbCrLf & " progetti.titolobreve "
        sql += vbCrLf & " ORDER BY "
        sql += vbCrLf & " progetti.titolobreve, "
        sql += vbCrLf & " ParzialeEuroConto desc "

        rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Riga = 6

        If rrcd1.EOF Then
            GoTo vaialebligrez
        End If

        memoryGruppo = " "
        memoryMastro = " "
        memoryQuadro = " "


        While rrcd1.EOF = False

            With rrcd1

                Riga = Riga + 1
                For N = 1 To 2
                    MyXl.Cells(Riga, N + 1).Value = rrcd1.Fields(N).Value
                Next

                'Conto di copertura
                If IsNt(rrcd1.Fields(3).Value) = False Then
                    MyXl.Cells(Riga, 4).Value = rrcd1.Fields(3).Value
                Else
                    ' A project with no entries in the group gets the text 0,00 in column D.
                    MyXl.Cells(Riga, 4).Value = "0,00"
                End If


            End With
            rrcd1.MoveNext()
        End While

        ' Grand total two rows below the last project, summing column D from row 6. SUM skips text
        ' cells, so the 0,00 lines add nothing.
        Riga = Riga + 2
        ApriSql.Stringa = "=sum(D6:D" & Riga - 1 & ") "
        MyXl.Cells(Riga, 4).Value = ApriSql.Stringa
        ApriSql.Stringa = "=sum(E6:E" & Riga - 1 & ") "
        MyXl.Cells(Riga, 5).Value = ApriSql.Stringa

        MyXl.Cells(Riga, 2).Value = "Totale  "

        For i = 1 To 9
            MyXl.Cells(Riga, i).Font.Bold = True
        Next

        rrcd1.Close()

vaialebligrez:
        Close_rrcd()

        MyXl.Visible = False
        Exit Sub
        Resume vaialebligrez
    End Sub

    ''' <summary>
    ''' Lists projects with entries in the group returned by Id_GruppoAnticipazioni, one line per
    ''' project and account name, with the amount in column D. There is no id filter and there are
    ''' no charge rows.
    ''' </summary>
    Public Sub Crea_Excel_Anticipazioni(ByRef DataInizio As Date, ByRef DataFine As Date)

        Dim i As Integer
        Dim memoryGruppo As String = ""
        Dim memoryMastro As String = ""
        Dim memoryQuadro As String = ""

        Riga = 0
        MyXl.Visible = True


        TblInput = "select * from datiazienda"
        rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rrcd0.EOF = False Then
            MyXl.Cells(1, 1).Value = rrcd0.Fields("nome").Value
            MyXl.Cells(2, 1).Value = rrcd0.Fields("Via").Value
            MyXl.Cells(3, 1).Value = rrcd0.Fields("cap").Value & " " & rrcd0.Fields("Città").Value
            If IsNt(rrcd0.Fields("Codicefiscale").Value) = False Then
                MyXl.Cells(4, 1).Value = "Codice Fiscale " & rrcd0.Fields("Codicefiscale").Value
            End If
            If IsNt(rrcd0.Fields("PartitaIva").Value) = False Then
                MyXl.Cells(5, 1).Value = "Partita Iva " & rrcd0.Fields("PartitaIva").Value
            End If
        End If
        rrcd0.Close()


        sql = " SELECT"
        sql += vbCrLf & " progetti.Id, "
        sql += vbCrLf & " progetti.titolobreve as Dettagli, "
        sql += vbCrLf & " TmpBilancioRiassunto.Nomeconto, "
        sql += vbCrLf & " sum(TmpBilancioRiassunto.ParzialeEuroConto) as ParzialeEuroConto "
        sql += vbCrLf & " FROM "
        sql += vbCrLf & " progetti "
        sql += vbCrLf & " LEFT JOIN TmpBilancioRiassunto "
        sql += vbCrLf & " ON TmpBilancioRiassunto.IdProgetto = progetti.Id "
        sql += vbCrLf & " where "
        ' Filtering on a TmpBilancioRiassunto column drops projects without entries despite the
        ' LEFT JOIN.
        sql += vbCrLf & "  TmpBilancioRiassunto.idGruppo=" & Id_GruppoAnticipazioni()
        sql += vbCrLf & " group BY "
        sql += vbCrLf & " progetti.Id, "
        sql += vbCrLf & " TmpBilancioRiassunto.nomeconto, "
        sql += vbCrLf & " progetti.titolobreve "
        sql += vbCrLf & " ORDER BY "
        sql += vbCrLf & " progetti.titolobreve, "
        sql += vbCrLf & " ParzialeEuroConto desc "

        rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Riga = 6

        If rrcd1.EOF Then
            GoTo vaialebligrez
        End If

        memoryGruppo = " "
        memoryMastro = " "
        memoryQuadro = " "

        While rrcd1.EOF = False
            With rrcd1

                ' One row per record, with no blank row between projects, unlike the charge-based
                ' reports.
                Riga = Riga + 1
                For N = 1 To 2
                    MyXl.Cells(Riga, N + 1).Value = rrcd1.Fields(N).Value
                Next

                'Conto di copertura
                MyXl.Cells(Riga, 4).Value = rrcd1.Fields(3).Value

            End With
            rrcd1.MoveNext()

        End While

        ' Grand total two rows below the last line, summing column D from row 6.
        Riga = Riga + 2
        ApriSql.Stringa = "=sum(D6:D" & Riga - 1 & ") "
        MyXl.Cells(Riga, 4).Value = ApriSql.Stringa
        MyXl.Cells(Riga, 2).Value = "Totale  "
        For i = 1 To 9
            MyXl.Cells(Riga, i).Font.Bold = True
        Next

        rrcd1.Close()

vaialebligrez:

        Close_rrcd()
        MyXl.Visible = False
        Exit Sub
        Resume vaialebligrez

    End Sub

    ''' <summary>
    ''' Closes the open sottogruppo and opens the one of the current rrcd1 record. Trace: with the
    ''' last detail in row 14 and RigaInizioConto at 12, row 15 stays blank, row 16 gets
    ''' =sum(C12:C16) and its label, the heading goes in row 18, and Riga is 19 on return.
    ''' </summary>
    Private Sub IntestazioneConto()

        Riga = Riga + 1

        ' A subtotal is written only when the sottogruppo name changes. If the same name follows,
        ' only the start row moves.
        If IsNt(MemoryConto) = False And MemoryConto <> rrcd1.Fields("sottogruppi").Value & "" Then

            Riga = Riga + 1
            ApriSql.Stringa = "=sum(C" & RigaInizioConto & ":C" & Riga & ")"

            MyXl.Cells(Riga, 4).Value = ApriSql.Stringa
            MyXl.Cells(Riga, 2).Value = "Totale  " & MemoryConto
            ' Bolds columns 1 to Fields.Count - 1, which is 1 to 8 with the nine columns of the
            ' balance query.
            For N = 1 To rrcd1.Fields.Count - 1
                MyXl.Cells(Riga, N).Font.Bold = True

            Next N
        Else

            RigaInizioConto = Riga
        End If

        MemoryConto = rrcd1.Fields("sottogruppi").Value & ""


        Riga = Riga + 1
        Riga = Riga + 1
        RigaInizioConto = Riga
        For N = 1 To 2
            ' Each cell is selected first because the font name, size and fill are set through
            ' Selection, which must point at that cell.
            MyXl.Cells(Riga, N).Select()
            MyXl.Cells(Riga, N).Font.Bold = True
            With MyXl.Selection.Font
                .NAME = "Times New Roman"
                .Size = 13.5
            End With
            With MyXl.Selection.Interior
                .ColorIndex = 36
            End With
        Next N
        ' The heading shows idgruppi in column A and the account type name in column B.
        MyXl.Cells(Riga, 1).Value = rrcd1.Fields("IdGruppi").Value
        MyXl.Cells(Riga, 2).Value = rrcd1.Fields("sottogruppi").Value
        MyXl.Cells(Riga, 1).Font.Bold = True
        MyXl.Cells(Riga, 2).Font.Bold = True
        Riga = Riga + 1

    End Sub

    ''' <summary>
    ''' Closes the open sottogruppo and the open group, then writes the heading of the current
    ''' record's group. Unlike IntestazioneConto, it writes the sottogruppo subtotal whenever IsNt
    ''' does not flag MemoryConto, without comparing names.
    ''' </summary>
    Private Sub IntestazioneMastro()

        Riga = Riga + 1

        If IsNt(MemoryConto) = False Then


            Riga = Riga + 1
            ApriSql.Stringa = "=sum(C" & RigaInizioConto & ":C" & Riga & ")"

            MyXl.Cells(Riga, 4).Value = ApriSql.Stringa
            MyXl.Cells(Riga, 2).Value = "Totale  " & MemoryConto
            For N = 1 To rrcd1.Fields.Count - 1
                MyXl.Cells(Riga, N).Font.Bold = True
            Next N

            RigaInizioConto = Riga + 1
            Riga = Riga + 1

        Else

            RigaInizioConto = 3

        End If

        For N = 1 To rrcd1.Fields.Count - 1
            MyXl.Cells(Riga, N).Font.Bold = True
        Next N


        Riga = Riga + 1
        If IsNt(memoryMastro) = False Then

            For N = 1 To 4
                MyXl.Cells(Riga, N).Select()
                MyXl.Cells(Riga, N).Font.Bold = True
                With MyXl.Selection.Font
                    .NAME = "Times New Roman"
                    .Size = 13.5
                End With
                With MyXl.Selection.Interior
                    .ColorIndex = 36
                End With

            Next N

            ' The group total goes in column D of a highlighted row. It sums column C from the
            ' group's first row, so sottogruppo subtotals already in column D are not counted
            ' twice.
            ApriSql.Stringa = "=sum(C" & RigaInizioMastro & ":C" & Riga & ")"

            MyXl.Cells(Riga, 4).Value = ApriSql.Stringa
            MyXl.Cells(Riga, 2).Value = "Totale  " & memoryMastro

            RigaInizioMastro = Riga + 2
            RigaInizioConto = Riga + 1
            Riga = Riga + 1
        Else
            RigaInizioMastro = 3

        End If

        ' From here memoryMastro holds the new gruppi name, which labels the total when this group
        ' closes.
        memoryMastro = rrcd1.Fields("gruppi").Value & ""
        For N = 1 To rrcd1.Fields.Count - 1
            MyXl.Cells(Riga, N).Font.Bold = True
        Next N

        Riga = Riga + 1
        Riga = Riga + 1
        For N = 1 To 2
            MyXl.Cells(Riga, N).Select()
            MyXl.Cells(Riga, N).Font.Bold = True
            With MyXl.Selection.Font
                .NAME = "Times New Roman"
                .Size = 13.5
            End With
            With MyXl.Selection.Interior
                .ColorIndex = 36
            End With

        Next N
        ' Column A gets the first character of field 2, idgruppi.
        MyXl.Cells(Riga, 1).Value = Left(rrcd1.Fields(2).Value, 1)
        MyXl.Cells(Riga, 1).Font.Bold = True

        MyXl.Cells(Riga, 2).Value = rrcd1.Fields("gruppi").Value
        MyXl.Cells(Riga, 2).Font.Bold = True
        Riga = Riga + 1
        ' The start rows are reset so that the next subtotal ranges begin below this heading.
        MemoryConto = " "
        RigaInizioMastro = Riga
        RigaInizioConto = Riga
    End Sub

    ''' <summary>
    ''' Closes the open sottogruppo, group and section and writes the section total in column E. If
    ''' the closing section is Patrimonio Passivo or Oneri, it also writes a result row. It then
    ''' writes the heading of the new Natura with the period dates.
    ''' </summary>
    Private Sub IntestazioneQuadro(ByRef DataInizio As Date, ByRef DataFine As Date)

        If IsNt(MemoryConto) = False Then

            Riga = Riga + 1
            ApriSql.Stringa = "=sum(C" & RigaInizioConto & ":C" & Riga & ")"

            MyXl.Cells(Riga, 4).Value = ApriSql.Stringa
            MyXl.Cells(Riga, 2).Value = "Totale  " & MemoryConto
            For N = 1 To 4
                MyXl.Cells(Riga, N).Font.Bold = True
            Next N
            Riga = Riga + 1
            RigaInizioConto = Riga

        End If

        If IsNt(memoryMastro) = False Then

            Riga = Riga + 1
            For N = 1 To 4
                MyXl.Cells(Riga, N).Select()

                MyXl.Cells(Riga, N).Font.Bold = True


                With MyXl.Selection.Font
                    .NAME = "Times New Roman"
                    .Size = 13.5
                End With
                With MyXl.Selection.Interior
                    .ColorIndex = 36
                End With

            Next N

            ApriSql.Stringa = "=sum(C" & RigaInizioMastro & ":C" & Riga & ")"

            MyXl.Cells(Riga, 4).Value = ApriSql.Stringa
            MyXl.Cells(Riga, 2).Value = "Totale  " & memoryMastro

        End If
        'variazione di quadro
        If IsNt(memoryQuadro) = False Then

            ' Two blank rows separate the section total from the rows above.
            Riga = Riga + 1
            Riga = Riga + 1
            Riga = Riga + 1

            For N = 1 To 5
                MyXl.Cells(Riga, N).Select()
                MyXl.Cells(Riga, N).Font.Bold = True
                With MyXl.Selection.Font
                    .NAME = "Times New Roman"
                    .Size = 18
                End With
                With MyXl.Selection.Interior
                    .ColorIndex = 44
                End With
            Next N
            If IsNt(RigaInizioQuadro) = False Then
                ' The section total sums column C, which holds only detail amounts, from
                ' RigaInizioQuadro down to here. It goes in column E, the column the result
                ' formulas read.
                ApriSql.Stringa = "=sum(C" & RigaInizioQuadro & ":C" & Riga & ")"

                MyXl.Cells(Riga, 5).Value = ApriSql.Stringa
                MyXl.Cells(Riga, 2).Value = "Totale  " & memoryQuadro

            End If
            ' Section names are compared exactly with the Natura text. A section with any other
            ' name gets its total but no result row.
            If memoryQuadro = "Patrimonio Attivo" Then

                RigaAttivo = Riga
                Riga = Riga + 1

            End If
            ' When the Passivo section closes, its total row is restyled and its row is kept, and
            ' the next row gets the difference.
            If memoryQuadro = "Patrimonio Passivo" Then

                For N = 1 To 4
                    MyXl.Cells(Riga, N).Select()
                    MyXl.Cells(Riga, N).Font.Bold = True
                    With MyXl.Selection.Font
                        .NAME = "Times New Roman"
                        .Size = 18

                    End With

                    With MyXl.Selection.Interior
                        .ColorIndex = 44
                    End With

                Next N

                RigaPassivo = Riga
                Riga = Riga + 1
                For N = 1 To 5
                    MyXl.Cells(Riga, N).Select()
                    MyXl.Cells(Riga, N).Font.Bold = True
                    With MyXl.Selection.Font
                        .NAME = "Times New Roman"
                        .Size = 18

                    End With

                    With MyXl.Selection.Interior
                        .ColorIndex = 44
                    End With

                Next N

                ' Example: a Patrimonio Attivo total of 500,000 in E40 and a Patrimonio Passivo
                ' total of 420,000 in E90 give =E40-E90 = 80,000 in E91.
                ApriSql.Stringa = "=E" & RigaAttivo & "-E" & RigaPassivo
                MyXl.Cells(Riga, 5).Value = ApriSql.Stringa
                MyXl.Cells(Riga, 2).Value = "Utile (Perdita) Esercizio  "
            End If


            If memoryQuadro = "Proventi" Then
                RigaProventi = Riga
            End If
            If memoryQuadro = "Oneri" Then
                RigaOneri = Riga
                For N = 1 To 4
                    MyXl.Cells(Riga, N).Select()
                    MyXl.Cells(Riga, N).Font.Bold = True
                    With MyXl.Selection.Font
                        .NAME = "Times New Roman"
                        .Size = 18

                    End With

                    With MyXl.Selection.Interior
                        .ColorIndex = 44
                    End With

                Next N

                Riga = Riga + 1
                For N = 1 To 5
                    MyXl.Cells(Riga, N).Select()
                    MyXl.Cells(Riga, N).Font.Bold = True
                    With MyXl.Selection.Font
                        .NAME = "Times New Roman"
                        .Size = 18

                    End With

                    With MyXl.Selection.Interior
                        .ColorIndex = 44
                    End With
                Next N
                ' Here the result is the Proventi total minus the Oneri total: Oneri 80,000 and
                ' Proventi 95,000 give 15,000. RigaProventi is set only when a Proventi section
                ' closes, so that section must come before Oneri.
                ApriSql.Stringa = "=E" & RigaProventi & "-E" & RigaOneri
                MyXl.Cells(Riga, 5).Value = ApriSql.Stringa
                MyXl.Cells(Riga, 2).Value = "Utile (Perdita) Esercizio  "
            End If
            ' The next section's SUM range starts from this row, so it covers no detail of the
            ' closed section.
            RigaInizioQuadro = Riga
            Riga = Riga + 1

        End If

        ' The new Natura is stored in the module field, which is what the next close reads.
        memoryQuadro = rrcd1.Fields(1).Value

        Riga = Riga + 1

        Riga = Riga + 1
        For N = 1 To 5
            MyXl.Cells(Riga, N).Select()
            MyXl.Cells(Riga, N).Font.Bold = True

            With MyXl.Selection.Font
                .NAME = "Times New Roman"
                .Size = 18
            End With

            With MyXl.Selection.Interior
                .ColorIndex = 44
            End With

        Next N
        ' The dates are joined as text, so they follow the current culture's date format.
        MyXl.Cells(Riga, 1).Value = rrcd1.Fields(1).Value & " dal " & DataInizio & " al " & DataFine
        MyXl.Cells(Riga, 1).Font.Bold = True
        Riga = Riga + 1
        memoryMastro = " "
        MemoryConto = " "

    End Sub

    ''' <summary>
    ''' Footer for the balance. It repeats IntestazioneQuadro's closing steps for the last
    ''' sottogruppo, group and section, including any Attivo/Passivo or Proventi/Oneri result row,
    ''' but opens no new section.
    ''' </summary>
    Private Sub PiedeBilancio(ByRef DataInizio As Date, ByRef DataFine As Date)
        'ripete le variazioni di quadro
        If IsNt(MemoryConto) = False Then

            Riga = Riga + 1
            ApriSql.Stringa = "=sum(C" & RigaInizioConto & ":C" & Riga & ")"

            MyXl.Cells(Riga, 4).Value = ApriSql.Stringa
            MyXl.Cells(Riga, 2).Value = "Totale  " & MemoryConto
            For N = 1 To 4
                MyXl.Cells(Riga, N).Font.Bold = True
            Next N
            Riga = Riga + 1
            RigaInizioConto = Riga

        End If

        If IsNt(memoryMastro) = False Then

            Riga = Riga + 1
            For N = 1 To 4
                MyXl.Cells(Riga, N).Select()

                MyXl.Cells(Riga, N).Font.Bold = True


                With MyXl.Selection.Font
                    .NAME = "Times New Roman"
                    .Size = 13.5
                End With
                With MyXl.Selection.Interior
                    .ColorIndex = 36
                End With

            Next N

            ApriSql.Stringa = "=sum(C" & RigaInizioMastro & ":C" & Riga & ")"

            MyXl.Cells(Riga, 4).Value = ApriSql.Stringa
            MyXl.Cells(Riga, 2).Value = "Totale  " & memoryMastro

        End If
        'variazione di quadro
        If IsNt(memoryQuadro) = False Then

            Riga = Riga + 1
            Riga = Riga + 1
            Riga = Riga + 1

            For N = 1 To 5
                MyXl.Cells(Riga, N).Select()
                MyXl.Cells(Riga, N).Font.Bold = True
                With MyXl.Selection.Font
                    .NAME = "Times New Roman"
                    .Size = 18
                End With
                With MyXl.Selection.Interior
                    .ColorIndex = 44
                End With
            Next N
            ' Unlike in IntestazioneQuadro, the section total is written here without testing
            ' RigaInizioQuadro.
            ApriSql.Stringa = "=sum(C" & RigaInizioQuadro & ":C" & Riga & ")"

            MyXl.Cells(Riga, 5).Value = ApriSql.Stringa
            MyXl.Cells(Riga, 2).Value = "Totale  " & memoryQuadro

            If memoryQuadro = "Patrimonio Attivo" Then

                RigaAttivo = Riga
                Riga = Riga + 1

            End If
            If memoryQuadro = "Patrimonio Passivo" Then

                For N = 1 To 4
                    MyXl.Cells(Riga, N).Select()
                    MyXl.Cells(Riga, N).Font.Bold = True
                    With MyXl.Selection.Font
                        .NAME = "Times New Roman"
                        .Size = 18

                    End With

                    With MyXl.Selection.Interior
                        .ColorIndex = 44
                    End With

                Next N

                RigaPassivo = Riga
                Riga = Riga + 1
                For N = 1 To 5
                    MyXl.Cells(Riga, N).Select()
                    MyXl.Cells(Riga, N).Font.Bold = True
                    With MyXl.Selection.Font
                        .NAME = "Times New Roman"
                        .Size = 18

                    End With

                    With MyXl.Selection.Interior
                        .ColorIndex = 44
                    End With

                Next N

                ' As in IntestazioneQuadro, this reads the RigaAttivo row stored when the
                ' Patrimonio Attivo section closed earlier in the run.
                ApriSql.Stringa = "=E" & RigaAttivo & "-E" & RigaPassivo
                MyXl.Cells(Riga, 5).Value = ApriSql.Stringa
                MyXl.Cells(Riga, 2).Value = "Utile (Perdita) Esercizio  "

            End If
            If memoryQuadro = "Proventi" Then
                RigaProventi = Riga
            End If
            If memoryQuadro = "Oneri" Then
                RigaOneri = Riga
                For N = 1 To 4
                    MyXl.Cells(Riga, N).Select()
                    MyXl.Cells(Riga, N).Font.Bold = True
                    With MyXl.Selection.Font
                        .NAME = "Times New Roman"
                        .Size = 18
                    End With
                    With MyXl.Selection.Interior
                        .ColorIndex = 44
                    End With
                Next N

                Riga = Riga + 1
                For N = 1 To 5
                    MyXl.Cells(Riga, N).Select()
                    MyXl.Cells(Riga, N).Font.Bold = True
                    With MyXl.Selection.Font
                        .NAME = "Times New Roman"
                        .Size = 18
                    End With
                    With MyXl.Selection.Interior
                        .ColorIndex = 44
                    End With
                Next N
                ApriSql.Stringa = "=E" & RigaProventi & "-E" & RigaOneri
                MyXl.Cells(Riga, 5).Value = ApriSql.Stringa
                MyXl.Cells(Riga, 2).Value = "Utile (Perdita) Esercizio  "
            End If
            RigaInizioQuadro = Riga
            Riga = Riga + 1

        End If

        ' Resets the open names once the last section is closed.
        memoryMastro = " "
        MemoryConto = " "

    End Sub

End Module
