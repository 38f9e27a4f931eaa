' Builds the balance-sheet attachment on the Excel sheet "BilancioAllegati": company details go in
' rows 1 to 5, then each record of the query QueryBilancioCee becomes one detail row. Records are
' grouped by Natura, then gruppi, then sottogruppi, with header routines called whenever one of
' these changes. The routine shares module-level state (Riga, the RigaInizio* markers, MyXl,
' xlSheet, the recordsets and sql) with FocusSheet, the Intestazione* routines and
' PiedeAllegatoBilancio. PreparaQueryBilancioCee must run before the query recordset is opened.
Imports Microsoft.Office.Interop
Imports System.Windows.Forms
Imports Microsoft.Office.Interop.Excel
Imports System.Reflection
Partial Module Per_excel
    ''' <summary>
    ''' The two dates are not read here; they are only passed on to IntestazioneQuadro for each
    ''' section and to PiedeAllegatoBilancio at the end.
    ''' </summary>
    Public Sub Crea_Excel_AllegatiBilancio(ByRef DataInizio As Date, ByRef DataFine As Date)
        Dim MastroPrecedente As String = ""
        Dim ContoPrecedente As String = ""
        Dim NaturaPrecedente As String = ""
        Dim temp As Double = 0
        Dim tempR As Double
        Dim TotaleM As Double = 0
        Dim TotaleN As Double = 0
        tempR = 0.0#
        ' These row counters are module-level and keep their values between calls, so they are
        ' reset before each run.
        RigaInizioConto = 0
        RigaInizioQuadro = 0
        Riga = 0
        i = 0
        N = 0
        Call FocusSheet("BilancioAllegati")
        NomeTabExc = "BilancioAllegati"
        ' Selecting every cell makes the font settings below apply to the whole sheet, leaving it
        ' in Times New Roman size 8.
        MyXl.Application.Cells.Select()
        xlSheet.Range("A1").Activate()
        With MyXl.Application.Selection.Font
            .Name = "Times New Roman"
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = XlUnderlineStyle.xlUnderlineStyleNone
        End With
        With MyXl.Application.Selection.Font
            .Name = "Times New Roman"
            .Size = 8
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = XlUnderlineStyle.xlUnderlineStyleNone
        End With
        ' Any error from here on shows its description and then resumes at the next statement, so
        ' a failing record or cell write does not stop the report.
        On Error GoTo fine
        MyXl.Application.Visible = True
        sql = "select * from datiazienda"
        ' Only the first datiazienda record is used; the tax code and VAT number lines are written
        ' only when IsNt rejects the field value.
        rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rrcd0.EOF Then
            MyXl.Application.Cells(1, 1).Value = rrcd0.Fields("nome").Value
            MyXl.Application.Cells(2, 1).Value = rrcd0.Fields("Via").Value
            MyXl.Application.Cells(3, 1).Value = rrcd0.Fields("cap").Value & " " & rrcd0.Fields("Città").Value
            If Not IsNt(rrcd0.Fields("Codicefiscale").Value) Then
                MyXl.Application.Cells(4, 1).Value = "Codice Fiscale " & rrcd0.Fields("Codicefiscale").Value
            End If
            If Not IsNt(rrcd0.Fields("PartitaIva").Value) Then
                MyXl.Application.Cells(5, 1).Value = "Partita Iva " & rrcd0.Fields("PartitaIva").Value
            End If
        End If
        rrcd0.Close()
        PreparaQueryBilancioCee()
        sql = "QueryBilancioCee"

        ' Riga starts at 6, so the report content begins below the company lines in rows 1 to 5.
        Riga = 6
        rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rrcd1.EOF Then
            MastroPrecedente = ""
            ContoPrecedente = ""
            NaturaPrecedente = ""
            MastroPrecedente = ""
            Do While Not rrcd1.EOF
                With rrcd1
                    ' A change of Natura opens a new section: the section header, a caption row
                    ' for the value columns, then master and account headers. All start-row
                    ' markers then take the current Riga.
                    If Not NaturaPrecedente = .Fields("Natura").Value Or IsNt(NaturaPrecedente) Then
                        IntestazioneQuadro(DataInizio, DataFine)
                        NaturaPrecedente = .Fields("Natura").Value
                        ContoPrecedente = " "
                        MastroPrecedente = " "
                        Riga = Riga + 1
                        MyXl.Application.Cells(Riga, 3).Value = "Apertura"
                        MyXl.Application.Cells(Riga, 4).Value = "Incrementi"
                        MyXl.Application.Cells(Riga, 5).Value = "Decrementi"
                        MyXl.Application.Cells(Riga, 6).Value = "Saldo"
                        MyXl.Application.Cells(Riga, 8).Value = "Es.Prec."
                        IntestazioneMastro()
                        MastroPrecedente = .Fields("gruppi").Value
                        IntestazioneConto()
                        ContoPrecedente = .Fields("sottogruppi").Value

                        RigaInizioMastro = Riga
                        RigaInizioConto = Riga
                        RigaInizioQuadro = Riga
                    End If
                    ' A change of gruppi within a section writes an account header and then
                    ' advances Riga once. No value is written on that row here, because the detail
                    ' write further down advances again first.
                    If Not MastroPrecedente = .Fields("gruppi").Value And Not IsNt(MastroPrecedente) Then

                        If Not IsNt(ContoPrecedente) Then
                            ContoPrecedente = " "
                            IntestazioneConto()
                            MastroPrecedente = .Fields("gruppi").Value
                            ContoPrecedente = .Fields("sottogruppi").Value

                            RigaInizioMastro = Riga
                            RigaInizioConto = Riga
                        End If

                        ContoPrecedente = .Fields("sottogruppi").Value
                        MastroPrecedente = .Fields("gruppi").Value
                        Riga = Riga + 1

                        RigaInizioMastro = Riga
                        RigaInizioConto = Riga
                    End If
                    ' A change of sottogruppi within the same gruppi only adds an account header
                    ' and moves the account start marker.
                    If Not ContoPrecedente = .Fields("sottogruppi").Value And Not IsNt(ContoPrecedente) Then
                        IntestazioneConto()
                        ContoPrecedente = .Fields("sottogruppi").Value

                        RigaInizioConto = Riga
                    End If
                    ' One detail row per record, placed in the same columns as the captions.
                    ' Column 7 is never written.
                    Riga = Riga + 1
                    MyXl.Application.Cells(Riga, 1).Value = .Fields("BudgetItem").Value
                    MyXl.Application.Cells(Riga, 2).Value = .Fields("dettagli").Value
                    MyXl.Application.Cells(Riga, 3).Value = .Fields("Apertura").Value
                    MyXl.Application.Cells(Riga, 4).Value = .Fields("dare").Value
                    MyXl.Application.Cells(Riga, 5).Value = .Fields("avere").Value
                    MyXl.Application.Cells(Riga, 6).Value = .Fields("saldo").Value
                    MyXl.Application.Cells(Riga, 8).Value = .Fields("AnnoPrecedente").Value
                    MyXl.Application.Cells(Riga, 9).Value = .Fields("titolobreve").Value
                End With
                rrcd1.MoveNext()
            Loop
            ' Row heights are fitted only after all rows exist, and then the footer is added below
            ' them.
            MyXl.Application.Cells.Select()
            MyXl.Application.Cells.EntireRow.AutoFit()
            PiedeAllegatoBilancio(DataInizio, DataFine)
        End If
        Close_rrcd()
        ' Excel is hidden again after the run, since it was made visible when the sheet was
        ' filled.
        MyXl.Application.Visible = False
        Exit Sub

fine:
        MsgBox(Err.Description)
        Resume Next
    End Sub
End Module
