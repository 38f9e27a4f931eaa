' Fills an Excel template with one asset's data and its depreciation entries, then saves it under
' a name built from the asset title. The template is opened from the temporary folder and its
' whole sheet is restyled before any data goes in. The asset's header block comes from a single
' record read into rrcd1, plus descriptions looked up by id through CaricaValoriControlli. A
' second query supplies the depreciation rows, which are written from A20 down. Both queries and
' the saved file name use the form's Id_Cespite and Titolo, so these must be set before the call.
Imports Excel = Microsoft.Office.Interop.Excel
Imports VB = Microsoft.VisualBasic

Partial Friend Class CespitiInserimento
	Inherits System.Windows.Forms.Form
    Private Sub EsportaInExcel()
        Dim Datafine As Date
        ' The template is read from the temporary folder, and the "Cespite" sheet is focused
        ' before the selection below.
        GestisciExcel.GetExcel(NomeFolderTemp & "\Cespiti.xlsx")
        GestisciExcel.MyXl.Application.Visible = True
        GestisciExcel.FocusSheet("Cespite")
        ' Selecting every cell lets the two font blocks restyle the whole sheet; activating A1
        ' leaves the cursor at the top.
        GestisciExcel.MyXl.Application.Cells.Select()
        GestisciExcel.xlSheet.Range("A1").Activate()
        With GestisciExcel.MyXl.Application.Selection.Font
            .Name = "Times New Roman"
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = Excel.XlUnderlineStyle.xlUnderlineStyleNone
        End With
        ' This second block repeats the first and also sets the size, so the whole sheet ends up
        ' in Times New Roman at 8 points.
        With GestisciExcel.MyXl.Application.Selection.Font
            .Name = "Times New Roman"
            .Size = 8
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = Excel.XlUnderlineStyle.xlUnderlineStyleNone
        End With
        ' From here on, a failing statement stops the export: the error is shown to the user,
        ' the record set is closed if still open, and the workbook is not saved.
        On Error GoTo ErroreEsporta
        With rrcd1
            ' With no matching row,
            ' EOF is true and every header cell keeps its template value.
            .Open("select * from cespiti where idcespite = " & Id_Cespite, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                ' Cells takes (row, column), so (2, 2) is B2 and (2, 6) is F2; the header block
                ' fills rows 2 to 16.
                GestisciExcel.MyXl.Application.Cells(2, 2).Value = .Fields("idcespite").Value
                GestisciExcel.MyXl.Application.Cells(2, 6).Value = Today
                GestisciExcel.MyXl.Application.Cells(3, 2).Value = .Fields("Titolo").Value
                GestisciExcel.MyXl.Application.Cells(3, 6).Value = .Fields("Marca").Value
                GestisciExcel.MyXl.Application.Cells(4, 2).Value = .Fields("descrizione").Value
                GestisciExcel.MyXl.Application.Cells(5, 2).Value = CaricaValoriControlli.CaricaValore("Stati", "DescStato", "idStato", .Fields("idorigine").Value)
                GestisciExcel.MyXl.Application.Cells(6, 2).Value = .Fields("AreaAttivita").Value
                If IsNothing.IsNt(DataInProcedura.Text) = False Then
                    Datafine = DateSerial(Year(DataInProcedura.Text), Month(DataInProcedura.Text), VB.Day(DataInProcedura.Text))
                ElseIf IsNothing.IsNt(DataTransazione.Text) = False Then
                    Datafine = DateSerial(Year(DataTransazione.Text), Month(DataTransazione.Text), VB.Day(DataTransazione.Text))
                ElseIf IsNothing.IsNt(DataInstallazione.Text) = False Then
                    Datafine = DateSerial(Year(DataInstallazione.Text), Month(DataInstallazione.Text), VB.Day(DataInstallazione.Text))
                ElseIf IsNothing.IsNt(DataAcquisto.Text) = False Then
                    Datafine = DateSerial(Year(DataAcquisto.Text), Month(DataAcquisto.Text), VB.Day(DataAcquisto.Text))
                End If
                ' An empty C_Procedura is replaced by the record's IdProcedura; only if both are
                ' empty does D16 get the error text.
                If IsNothing.IsNt(C_Procedura) = True Then C_Procedura = .Fields("IdProcedura").Value
                If IsNothing.IsNt(C_Procedura) = False Then
                    GestisciExcel.MyXl.Application.Cells(16, 4).Value = CaricaValoriControlli.CaricaValore("CespitiProceduraAcquisti", "Descrizione", "ID", C_Procedura)
                Else
                    GestisciExcel.MyXl.Application.Cells(16, 4).Value = "Parametri valore, Valuta o data errati"
                End If
                ' Unlike C_Procedura, C_ProceduraO is always overwritten from the record, with no
                ' fallback to an earlier value.
                C_ProceduraO = .Fields("idproceduraO").Value
                If IsNothing.IsNt(C_ProceduraO) = False Then
                    GestisciExcel.MyXl.Application.Cells(15, 4).Value = CaricaValoriControlli.CaricaValore("CespitiProceduraAcquisti", "Descrizione", "ID", C_ProceduraO)
                Else
                    GestisciExcel.MyXl.Application.Cells(15, 4).Value = "Parametri valore, Valuta o data errati"
                End If
                '--------------------------------------------------------------------------valore cespite
                GestisciExcel.MyXl.Application.Cells(7, 2).Value = CaricaValoriControlli.CaricaValore("GruppiCoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_Conto)
                GestisciExcel.MyXl.Application.Cells(8, 2).Value = CaricaValoriControlli.CaricaValore("GruppiCoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_ContoFondo)
                GestisciExcel.MyXl.Application.Cells(9, 2).Value = CaricaValoriControlli.CaricaValore("GruppiCoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_ContoQuota)
                GestisciExcel.MyXl.Application.Cells(10, 2).Value = .Fields("DataInizioProcedura").Value
                GestisciExcel.MyXl.Application.Cells(10, 4).Value = .Fields("DataAcquisto").Value
                GestisciExcel.MyXl.Application.Cells(10, 6).Value = .Fields("DataInstallazione").Value
                ' The supplier name, condition and currency are stored as ids, so each is turned
                ' into its description before being written.
                GestisciExcel.MyXl.Application.Cells(14, 2).Value = CaricaValoriControlli.CaricaValore("contatti", "nomesocietà", "idcontatto", .Fields("idContatto").Value)
                GestisciExcel.MyXl.Application.Cells(11, 4).Value = CaricaValoriControlli.CaricaValore("CespitiConservazione", "Descrizione", "ID", .Fields("idcondizioni").Value)
                GestisciExcel.MyXl.Application.Cells(14, 7).Value = .Fields("NumeroFattura").Value
                GestisciExcel.MyXl.Application.Cells(13, 1).Value = CaricaValoriControlli.CaricaValore("valute", "descrizione", "id", .Fields("IdValuta").Value)
                GestisciExcel.MyXl.Application.Cells(13, 2).Value = .Fields("PrezzoUnitario").Value
                GestisciExcel.MyXl.Application.Cells(13, 3).Value = .Fields("quantità").Value
                GestisciExcel.MyXl.Application.Cells(13, 4).Value = .Fields("importo").Value
                GestisciExcel.MyXl.Application.Cells(13, 5).Value = .Fields("Euro").Value
                GestisciExcel.MyXl.Application.Cells(13, 6).Value = .Fields("dataTransazione").Value
                GestisciExcel.MyXl.Application.Cells(13, 7).Value = .Fields("numerotransazione").Value
                GestisciExcel.MyXl.Application.Cells(13, 8).Value = .Fields("QuotaAmm").Value
                GestisciExcel.MyXl.Application.Cells(13, 9).Value = .Fields("QuotaAmmAcc").Value
            End If
            ' The record set is closed here so rrcd1 is free before the export; if an earlier line
            ' fails, the handler closes it instead.
            .Close()
        End With
        '--------------------------------------------------------------------------------------------------------------------
        sql = "SELECT    "
        sql = sql & vbCrLf & " CespitiAmmortamenti.DataFine"
        sql = sql & vbCrLf & ", Cespiti.QuotaAmm"                           ' 1
        sql = sql & vbCrLf & ", Cespiti.QuotaAmmAcc"                        ' 2
        sql = sql & vbCrLf & ", CespitiAmmortamenti.Importo"                ' 3
        sql = sql & vbCrLf & ", CespitiAmmortamenti.Euro"
        sql = sql & vbCrLf & ", CespitiAmmortamenti.DataTransazione"
        sql = sql & vbCrLf & ", CespitiAmmortamenti.NumeroTransazione"
        sql = sql & vbCrLf & ", Progetti.TitoloBreve"

        sql = sql & vbCrLf & "FROM         Cespiti "
        ' All joins are inner, so a depreciation row with no matching Conti, Gruppicoge or
        ' Progetti row is left out of the export.
        sql = sql & vbCrLf & "INNER JOIN CespitiAmmortamenti ON Cespiti.IdCespite = CespitiAmmortamenti.IdCespite "
        sql = sql & vbCrLf & "INNER JOIN Conti AS GCA ON CespitiAmmortamenti.IDCQuota = GCA.IdConto"
        sql = sql & vbCrLf & "INNER JOIN  Gruppicoge AS GCF ON CespitiAmmortamenti.IDConto = GCF.IDGruppo"
        sql = sql & vbCrLf & "INNER JOIN  Progetti ON CespitiAmmortamenti.IdProgetto = Progetti.ID"
        ' The filter uses the same Id_Cespite as the header query, so the rows below belong to the
        ' asset shown above them.
        sql = sql & vbCrLf & "where Cespiti.idcespite = " & Id_Cespite
        ' Excel is hidden while the rows are being written.
        GestisciExcel.MyXl.Application.Visible = False
		' Rows start at A20, below the header block, so the export does not overwrite it.
		GestisciExcel.ExportRsetInXls("A20", sql)
		' The asset title is passed through Controlla_stringa before it becomes part of the file
		' name.
		GestisciExcel.SalvaXls("Cespite_" & Controlla_stringa(Titolo.Text))
		' Leaving here keeps a successful export from reaching the error handler.
		Exit Sub
ErroreEsporta:
		MsgBox("Esportazione in Excel non riuscita: " & Err.Description, MsgBoxStyle.Exclamation)
		' The record set is closed only when still open: an error can come before Open or after
		' Close, and closing a closed record set would raise a second error.
		If rrcd1.State <> ADODB.ObjectStateEnum.adStateClosed Then rrcd1.Close()
	End Sub
End Class
