' Builds the balance-sheet attachment on the worksheet BilancioAllegati. It sets the font of every
' cell, writes the company name, address, fiscal code and VAT number in rows 1 to 5, then walks an
' aggregated query over TmpBilancio joined to OrdineBilancio. Records are nested by Natura (the
' quadro), then gruppi (the mastro), then sottogruppi (the conto). Each change of key calls the
' matching Intestazione routine and stores that block's start row in the module-level RigaInizio
' variables. Each record becomes one row of detail and amounts, and PiedeAllegatoBilancio closes
' the report after the last record.
Imports Excel = Microsoft.Office.Interop.Excel

Partial Module Per_excel


    ''' <summary>
    ''' The dates are only handed on to IntestazioneQuadro and PiedeAllegatoBilancio; this sub does
    ''' not filter by them and reads whatever TmpBilancio already holds.
    ''' </summary>
    Public Sub Crea_Excel_AllegatiBilancioBI(ByRef DataInizio As Date, ByRef DataFine As Date)

        Dim ContoCorrente As String = ""
        Dim MastroCorrente As String = ""
        Dim quadroCorrente As String = ""

        Dim impapertura As Double = 0
        Dim dareconti As Double
        Dim divisa As Double = 0
        Dim tit As Double = 0
        dareconti = 0

        ' These row cursors live at module level, so they are reset here to keep an earlier run's
        ' positions out of this report.
        RigaInizioConto = 0
        RigaInizioQuadro = 0
        Riga = 0
        i = 0
        N = 0
        '***************************CREA EXCEL E DATI AZIENDALI**************************
        Dim NomeSheetBalance As String = "BilancioAllegati"
        ' Cells below are written through MyXl.Application.Cells, which addresses the active
        ' sheet, so the focused sheet is the one that gets filled.
        FocusSheet(NomeSheetBalance)

        NomeTabExc = "BilancioAllegati"

        ' Selecting every cell makes the font blocks below apply to the whole sheet rather than
        ' just A1.
        MyXl.Application.Cells.Select()
        xlSheet.Range("A1").Activate()

        With MyXl.Application.Selection.Font
            .NAME = "Times New Roman"
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = Excel.XlUnderlineStyle.xlUnderlineStyleNone
        End With

        With MyXl.Application.Selection.Font
            .NAME = "Times New Roman"
            .Size = 8
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = Excel.XlUnderlineStyle.xlUnderlineStyleNone
        End With

        ' Excel is shown while cells are filled and hidden again at the end, on both the normal
        ' and the empty-data path.
        MyXl.Application.Visible = True

        '************DATI AZIENDA***************************
        sql = "select * from datiazienda"
        ' Only the first datiazienda row is used; if the table is empty, rows 1 to 5 stay blank.
        rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        If rrcd0.EOF = False Then

            MyXl.Application.Cells(1, 1).Value = rrcd0.Fields("nome").Value
            MyXl.Application.Cells(2, 1).Value = rrcd0.Fields("Via").Value
            MyXl.Application.Cells(3, 1).Value = rrcd0.Fields("cap").Value & " " & rrcd0.Fields("Città").Value
            If IsNothing.IsNt(rrcd0.Fields("Codicefiscale").Value) = False Then
                MyXl.Application.Cells(4, 1).Value = "Codice Fiscale " & rrcd0.Fields("Codicefiscale").Value
            End If
            If IsNothing.IsNt(rrcd0.Fields("PartitaIva").Value) = False Then
                MyXl.Application.Cells(5, 1).Value = "Partita Iva " & rrcd0.Fields("PartitaIva").Value
            End If

        End If

        rrcd0.Close()

        '*****************LEGGE BILANCIO PER AZZERARE CONTI
        sql = " SELECT"
        sql = sql & vbCrLf & " IdMacro, "
        sql = sql & vbCrLf & " OrdineBilancio.Natura, "
        sql = sql & vbCrLf & " idcodice as idgruppi, "
        sql = sql & vbCrLf & " TmpBilancio.gruppi, "
        sql = sql & vbCrLf & " budgetitem, "
        sql = sql & vbCrLf & " conto as Gruppi, "
        sql = sql & vbCrLf & " Sottogruppi, "
        sql = sql & vbCrLf & " Dettagli, "
        sql = sql & vbCrLf & " sum(TmpBilancio.Apertura) as Apertura, "
        sql = sql & vbCrLf & " sum(TmpBilancio.MovDare) as Incrementi, "
        sql = sql & vbCrLf & " sum(TmpBilancio.MovAvere) as Decrementi, "
        sql = sql & vbCrLf & " sum(TmpBilancio.Saldo) as Saldo"
        sql = sql & vbCrLf & " FROM "
        sql = sql & vbCrLf & " TmpBilancio inner join  OrdineBilancio ON TmpBilancio.idMacro = OrdineBilancio.IDMacroContiCoge "
        sql = sql & vbCrLf & " group BY "
        sql = sql & vbCrLf & " IdMacro, "
        sql = sql & vbCrLf & " OrdineBilancio.Natura, "
        sql = sql & vbCrLf & " idcodice, "
        sql = sql & vbCrLf & " gruppi, "
        sql = sql & vbCrLf & " budgetitem, "
        sql = sql & vbCrLf & " conto, "
        sql = sql & vbCrLf & " Sottogruppi, "
        sql = sql & vbCrLf & " Dettagli "
        sql = sql & vbCrLf & " ORDER BY "
        sql = sql & vbCrLf & " IdMacro, "
        sql = sql & vbCrLf & " OrdineBilancio.Natura, "
        sql = sql & vbCrLf & " budgetitem , "
        sql = sql & vbCrLf & " idcodice, "
        ' Within the same group and account keys, rows come out by descending balance.
        sql = sql & vbCrLf & " TmpBilancio.gruppi, Sottogruppi, saldo desc "

        ' The column order of this SELECT matters: the loop reads Natura by index 1 and copies
        ' indexes 7 onward (Dettagli, Apertura, Incrementi, Decrementi, Saldo) into columns N-5,
        ' so into columns 2 to 6.
        rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        ' Rows 1 to 5 hold the company header, so report rows are counted on from 6.
        Riga = 6

        ' With no balance rows, the loop and the footer are skipped and only cleanup runs.
        If rrcd1.EOF = True Then
            GoTo uscita
        End If

        ContoCorrente = ""
        MastroCorrente = ""
        quadroCorrente = ""

Inizio:

        Do While rrcd1.EOF = False

            With rrcd1

                '************QUADRO DEI CONTI****************************************
                If Not quadroCorrente = rrcd1.Fields(1).Value Or IsNothing.IsNt(quadroCorrente) Then

                    IntestazioneQuadro(DataInizio, DataFine)

                    quadroCorrente = rrcd1.Fields(1).Value

                    ' The keys are blanked before the header calls and then set to this record's
                    ' values, so the mastro and conto checks below do not fire again for the same
                    ' record.
                    MastroCorrente = " "
                    ContoCorrente = " "

                    Riga = Riga + 1

                    MyXl.Application.Cells(Riga, 3).Value = "Apertura"
                    MyXl.Application.Cells(Riga, 4).Value = "Incrementi"
                    MyXl.Application.Cells(Riga, 5).Value = "Decrementi"
                    MyXl.Application.Cells(Riga, 6).Value = "Saldo"

                    IntestazioneMastro()

                    MastroCorrente = rrcd1.Fields("gruppi").Value

                    IntestazioneConto()

                    ContoCorrente = rrcd1.Fields("sottogruppi").Value
                    ' All three start markers point at the same row because the section, group and
                    ' account begin together.
                    RigaInizioMastro = Riga
                    RigaInizioConto = Riga
                    RigaInizioQuadro = Riga

                End If

                '***************************MASTRO
                If Not MastroCorrente = rrcd1.Fields("gruppi").Value And Not IsNothing.IsNt(MastroCorrente) Then
                    If Not IsNothing.IsNt(ContoCorrente) Then
                        IntestazioneMastro()
                        ContoCorrente = " "
                        IntestazioneConto()

                        MastroCorrente = rrcd1.Fields("gruppi").Value
                        ContoCorrente = rrcd1.Fields("sottogruppi").Value

                        RigaInizioMastro = Riga
                        RigaInizioConto = Riga
                    End If
                    ContoCorrente = rrcd1.Fields("sottogruppi").Value
                    MastroCorrente = rrcd1.Fields("gruppi").Value

                    Riga = Riga + 1
                    RigaInizioMastro = Riga
                    RigaInizioConto = Riga
                End If

                '***************************CONTO
                If Not ContoCorrente = rrcd1.Fields("sottogruppi").Value And Not IsNothing.IsNt(ContoCorrente) Then
                    IntestazioneConto()
                    ContoCorrente = rrcd1.Fields("sottogruppi").Value
                    RigaInizioConto = Riga
                End If
                Riga = Riga + 1
                ' For IdMacro 2 or 4 the last column, Saldo, is written with its sign flipped, so
                ' a Saldo of -1200 appears as 1200. The other columns are copied unchanged.
                If rrcd1.Fields("IdMacro").Value = 2 Or rrcd1.Fields("IdMacro").Value = 4 Then
                    For N = 7 To rrcd1.Fields.Count - 1
                        MyXl.Application.Cells(Riga, N - 5).Value = rrcd1.Fields(N).Value
                        ' The last field is first written as-is by the line above and then
                        ' overwritten with the negated value.
                        If N = rrcd1.Fields.Count - 1 Then
                            MyXl.Application.Cells(Riga, N - 5).Value = rrcd1.Fields(N).Value * -1
                        End If
                    Next
                Else

                    For N = 7 To rrcd1.Fields.Count - 1
                        MyXl.Application.Cells(Riga, N - 5).Value = rrcd1.Fields(N).Value
                    Next
                End If

            End With
Avanti:
            rrcd1.MoveNext()

        Loop

        ' The footer is written only when at least one record has been processed.
        PiedeAllegatoBilancio(DataInizio, DataFine)
uscita:
        ' This point is reached both at the end of the loop and from the empty-result jump, so
        ' cleanup runs in both cases.
        Close_rrcd()

        MyXl.Application.Visible = False

        Exit Sub
        Resume uscita

    End Sub
End Module
