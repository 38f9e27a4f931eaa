' Fills an Excel sheet with one asset record and its depreciation entries, then saves the
' workbook. GetExcel opens the workbook at a path under NomeFolderTemp, and FocusSheet selects the
' "Cespite" sheet that every later write goes to. The record for Id_Cespite is read through rrcd1
' on the connection cn, and its values are written into fixed cells. Lookup ids are turned into
' descriptions with CaricaValore, and accounts and procedures come from form-level fields.
' ExportRsetInXls then writes the depreciation query from A20, and SalvaXls saves the result.
Partial Class CespitiCorrezione
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes one block of fields into the cells of rows 2 to 16, writes a result table starting at
    ''' row 20, then saves under a name built from the title box.
    ''' </summary>
    Private Sub EsportaInExcel()

        Dim dataInserimento As Date
        ' GetExcel must run first, because MyXl and xlSheet are used only after it.
        Dim NomeCespite As String = NomeFolderTemp & "\Cespiti.xlsx"
        Call GetExcel(NomeCespite)

        MyXl.Application.Visible = True

        Call FocusSheet("Cespite")
        ' Selecting every cell makes the two font blocks below apply to the whole sheet, not just
        ' the used range.
        MyXl.Application.Cells.Select()

        xlSheet.Range("A1").Activate()

        With MyXl.Application.Selection.Font
            .NAME = "Times New Roman"
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = Microsoft.Office.Interop.Excel.XlUnderlineStyle.xlUnderlineStyleNone
        End With

        ' Sets the same properties again on the same selection, and also sets the size to 8
        ' points.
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


        ' From here to the end of the procedure a failing statement stops the export: the error
        ' is shown to the user, the record set is closed if still open, and the workbook is not
        ' saved.
        On Error GoTo ErroreEsporta
        With rrcd1
            ' The record is only read here.
            .Open("select * from cespiti where idcespite = " & Id_Cespite, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            ' With no matching record no cells are filled here, but the depreciation table is
            ' still exported and the file is saved.
            If Not .EOF Then

                ' stampo in lista

                MyXl.Application.Cells(2, 2).Value = .Fields("idcespite").Value
                MyXl.Application.Cells(2, 6).Value = Today

                MyXl.Application.Cells(3, 2).Value = .Fields("Titolo").Value
                MyXl.Application.Cells(3, 6).Value = .Fields("Marca").Value

                MyXl.Application.Cells(4, 2).Value = .Fields("descrizione").Value

                MyXl.Application.Cells(5, 2).Value =
                    CaricaValore("Stati", "DescStato", "idStato", .Fields("idorigine").Value)

                MyXl.Application.Cells(6, 2).Value = .Fields("AreaAttivita").Value

                ' Picks the first date box that IsNt does not flag, in the order procedure date,
                ' transaction date, installation date, purchase date. If all four are flagged,
                ' dataInserimento keeps the default Date value.
                If Not IsNt(Me.DataInProcedura.Text) Then
                    dataInserimento = DateSerial(Year(Me.DataInProcedura.Text), Month(Me.DataInProcedura.Text), DateAndTime.Day(Me.DataInProcedura.Text))
                Else
                    If Not IsNt(Me.DataTransazione.Text) Then
                        dataInserimento = DateSerial(Year(Me.DataTransazione.Text), Month(Me.DataTransazione.Text), DateAndTime.Day(Me.DataTransazione.Text))
                    Else
                        If Not IsNt(Me.DataInstallazione.Text) Then
                            dataInserimento = DateSerial(Year(Me.DataInstallazione.Text), Month(Me.DataInstallazione.Text), DateAndTime.Day(Me.DataInstallazione.Text))
                        Else
                            If Not IsNt(Me.DataAcquisto.Text) Then
                                dataInserimento = DateSerial(Year(Me.DataAcquisto.Text), Month(Me.DataAcquisto.Text), DateAndTime.Day(Me.DataAcquisto.Text))
                            End If
                        End If
                    End If
                End If

                ' A procedure already held in C_Procedura takes priority; the record's IdProcedura
                ' is used only when it is empty.
                If IsNt(C_Procedura) = True Then
                    C_Procedura = .Fields("IdProcedura").Value
                End If
                If IsNt(C_Procedura) = False Then
                    ' Provvedo ad aggiornare il contenuto
                    MyXl.Application.Cells(16, 4).Value = CaricaValore("CespitiProceduraAcquisti", "Descrizione", "ID", C_Procedura)
                Else
                    ' Reached only when both the form value and the record field are empty.
                    MyXl.Application.Cells(16, 4).Value = "Parametri valore, Valuta o data errati"
                End If

                ' Unlike C_Procedura, this value is always replaced by the record's field.
                C_ProceduraO = .Fields("idproceduraO").Value
                If IsNt(C_ProceduraO) = False Then
                    ' Provvedo ad aggiornare il contenuto
                    MyXl.Application.Cells(15, 4).Value = CaricaValore("CespitiProceduraAcquisti", "Descrizione", "ID", C_ProceduraO)
                Else
                    MyXl.Application.Cells(15, 4).Value = "Parametri valore, Valuta o data errati"
                End If

                ' conto ammortamento (dare)
                MyXl.Application.Cells(7, 2).Value = CaricaValore("GruppiCoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_Conto)
                ' conto acc.fondoamm. (avere)
                MyXl.Application.Cells(8, 2).Value = CaricaValore("GruppiCoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_ContoFondo)
                ' conto quota (avere)
                MyXl.Application.Cells(9, 2).Value = CaricaValore("GruppiCoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_ContoQuota)


                MyXl.Application.Cells(10, 2).Value = .Fields("DataInizioProcedura").Value
                MyXl.Application.Cells(10, 4).Value = .Fields("DataAcquisto").Value
                MyXl.Application.Cells(10, 6).Value = .Fields("DataInstallazione").Value


                MyXl.Application.Cells(14, 2).Value = CaricaValore("contatti", "nomesocietà", "idcontatto", .Fields("idContatto").Value)
                MyXl.Application.Cells(11, 4).Value = CaricaValore("CespitiConservazione", "Descrizione", "ID", .Fields("idcondizioni").Value)

                ' seconda Tabella
                MyXl.Application.Cells(14, 7).Value = .Fields("NumeroFattura").Value
                ' Row 13 holds the price line in columns 1 to 9: currency, unit price, quantity,
                ' amount, euro, transaction date and number, yearly quota, accumulated quota.
                MyXl.Application.Cells(13, 1).Value = CaricaValore("valute", "descrizione", "id", .Fields("IdValuta").Value)

                MyXl.Application.Cells(13, 2).Value = .Fields("PrezzoUnitario").Value
                MyXl.Application.Cells(13, 3).Value = .Fields("quantità").Value
                MyXl.Application.Cells(13, 4).Value = .Fields("importo").Value
                MyXl.Application.Cells(13, 5).Value = .Fields("Euro").Value
                MyXl.Application.Cells(13, 6).Value = .Fields("dataTransazione").Value
                MyXl.Application.Cells(13, 7).Value = .Fields("numerotransazione").Value

                MyXl.Application.Cells(13, 8).Value = .Fields("QuotaAmm").Value
                MyXl.Application.Cells(13, 9).Value = .Fields("QuotaAmmAcc").Value

            End If
            ' Closing here means the error handler's state check finds rrcd1 already closed when a
            ' later step fails.
            .Close()
        End With

        ' ======================================
        ' STAMPO ELENCO LIQUDAZIONI
        ' ======================================

        Sql = "SELECT    "
        Sql += vbCrLf & " CespitiAmmortamenti.DataFine"
        Sql += vbCrLf & ", Cespiti.QuotaAmm"
        Sql += vbCrLf & ", Cespiti.QuotaAmmAcc"
        Sql += vbCrLf & ", CespitiAmmortamenti.Importo"
        Sql += vbCrLf & ", CespitiAmmortamenti.Euro"
        Sql += vbCrLf & ", CespitiAmmortamenti.DataTransazione"
        Sql += vbCrLf & ", CespitiAmmortamenti.NumeroTransazione"
        Sql += vbCrLf & ", Progetti.TitoloBreve"
        Sql += vbCrLf & "FROM         Cespiti "
        Sql += vbCrLf & "INNER JOIN CespitiAmmortamenti ON Cespiti.IdCespite = CespitiAmmortamenti.IdCespite "
        ' Because every join is INNER, a depreciation row is left out unless it has a matching
        ' Conti, Gruppicoge and Progetti row. IDCQuota is matched against Conti, while IDConto is
        ' matched against Gruppicoge.
        Sql += vbCrLf & "INNER JOIN Conti AS GCA ON CespitiAmmortamenti.IDCQuota = GCA.IdConto"
        Sql += vbCrLf & "INNER JOIN  Gruppicoge AS GCF ON CespitiAmmortamenti.IDConto = GCF.IDGruppo"
        Sql += vbCrLf & "INNER JOIN  Progetti ON CespitiAmmortamenti.IdProgetto = Progetti.ID"
        Sql += vbCrLf & "where Cespiti.idcespite = " & Id_Cespite

        ' The window, made visible at the start, is hidden for the export and save.
        MyXl.Application.Visible = False

        ' Starts at A20 so the exported rows sit below the header block, whose last filled row is
        ' 16.
        Call ExportRsetInXls("A20", Sql)

        ' The file name is "Cespite_" followed by the title text as returned by Controlla_stringa.
        Call SalvaXls("Cespite_" & Controlla_stringa(Titolo.Text))
        ' Stops the normal path from running into the error handler.
        Exit Sub
ErroreEsporta:
        MsgBox("Esportazione in Excel non riuscita: " & Err.Description, MsgBoxStyle.Exclamation)
        ' The state check means Close is called only on a record set that is still open.
        If rrcd1.State <> ADODB.ObjectStateEnum.adStateClosed Then rrcd1.Close()

    End Sub

End Class
