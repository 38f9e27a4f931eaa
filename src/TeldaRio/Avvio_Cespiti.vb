' Serves as the asset menu form. On load it deletes supplier "spent" commitment rows that have no
' matching project commitment row. Its buttons print Access reports from the database at
' Percorso_db, export an asset register to Excel, or open another form and hide this one. Closing
' the form, however it happens, calls TreatForms.Back_Form.
Option Strict Off
Option Explicit On
Friend Class Avvio_Cespiti
    Inherits System.Windows.Forms.Form

    Private Sub Command7_Click_1(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Me.Close()
    End Sub


    Private Sub Avvio_Cespiti_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Any error in the cleanup below is ignored, so the form still opens if the delete fails.
        On Error Resume Next
        'cancelliamo eventuali impegni non esistenti senza righe in impegni progetti
        On Error Resume Next
        ' A spent row whose IDImpegnoDettaglio is 42 is deleted when no FornitoriImpegniProgetti
        ' row has IdNum 42. A row with a null IDImpegnoDettaglio matches nothing under SQL
        ' equality, so it is deleted too.
        sql = "delete from fornitoriimpegnispesi where not exists"
        sql = sql & vbCrLf & " (select IdNum from FornitoriImpegniProgetti where FornitoriImpegniProgetti.IdNum = FornitoriImpegniSpesi.IDImpegnoDettaglio)"
        EseguiSqlComm(sql)
    End Sub

    Private Sub Avvio_Cespiti_FormClosed(ByVal eventSender As Object, ByVal eventArgs As FormClosedEventArgs) Handles Me.FormClosed
        ' Runs on every close path, whether from the Command7 button or the window's own close
        ' box.
        TreatForms.Back_Form()
    End Sub

    Private Sub Stampa6_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Stampa6.Click
        ' Shows the busy cursor while the report is produced and restores it afterwards. The 2 is
        ' passed unchanged to AccessReport, as in the other report buttons.
        Cursor = Cursors.AppStarting
        AccessReport(Percorso_db, "CespitiRegistro", 2)
        Cursor = Cursors.Default
    End Sub


    Private Sub Stampa3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Stampa3.Click
        Cursor = Cursors.AppStarting
        AccessReport(Percorso_db, "CespitiSchedaTecnica", 2)
        Cursor = Cursors.Default
    End Sub


    Private Sub Stampa5_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Stampa5.Click
        ' A failing step stops the export and the error is shown. The save does not run.
        On Error GoTo ErroreEsportazione
        ' Excel is opened, made visible and focused on the "Cespiti" sheet with A1 active before
        ' any data is written.
        GetExcel(NomeFolderTemp & "\Cespiti.xlsx")
        MyXl.Application.Visible = True : FocusSheet("Cespiti")
        MyXl.Application.Cells.Select()
        xlSheet.Range("A1").Activate()
        ' The query returns one row per asset per depreciation record, because of the LEFT JOIN on
        ' CespitiAmmortamenti. An asset with three depreciation rows appears three times, and one
        ' with none appears once with empty depreciation columns. Each + concatenation, such as
        ' Asset or CFondo, is null when either part is null. Rows are sorted by Titolo.
        sql = "SELECT     Cespiti.IdCespite, Cespiti.Titolo, Cespiti.Marca, CespitiConservazione.Descrizione, Cespiti.Descrizione AS Expr1, CespitiProceduraAcquisti.Descrizione AS Expr2, "
        sql = sql & vbCrLf & "                      Stati.DescStato, Cespiti.AreaAttivita, Gruppicoge.BudgetItem + N' ' + Gruppicoge.Dettagli AS Asset, Cespiti.DataInizioProcedura, Cespiti.DataAcquisto, "
        sql = sql & vbCrLf & "                      Cespiti.DataInstallazione, Contatti.NomeSocietà, Cespiti.NumeroFattura, Cespiti.DataTransazione AS Expr4, Valute.Descrizione AS Expr5, Cespiti.Importo AS Expr6, "
        sql = sql & vbCrLf & "                      Cespiti.Euro AS Expr7, Cespiti.NumeroTransazione AS Expr8, Cespiti.QuotaAmm, Cespiti.QuotaAmmAcc, CespitiAmmortamenti.DataFine, CespitiAmmortamenti.Importo, "
        sql = sql & vbCrLf & "                      CespitiAmmortamenti.Euro, CespitiAmmortamenti.DataTransazione, CespitiAmmortamenti.NumeroTransazione, GCF.BudgetItem + ' ' + GCF.Dettagli AS CFondo, "
        sql = sql & vbCrLf & "                      GCA.ContoReport + N' ' + GCA.NomeConto AS Expr3"
        sql = sql & vbCrLf & "FROM         Cespiti LEFT JOIN"
        sql = sql & vbCrLf & "                      CespitiAmmortamenti ON Cespiti.IdCespite = CespitiAmmortamenti.IdCespite LEFT JOIN"
        sql = sql & vbCrLf & "                      Conti AS GCA ON CespitiAmmortamenti.IDCQuota = GCA.IdConto LEFT JOIN"
        sql = sql & vbCrLf & "                      Gruppicoge AS GCF ON CespitiAmmortamenti.IDConto = GCF.IDGruppo LEFT JOIN"
        sql = sql & vbCrLf & "                      Progetti ON CespitiAmmortamenti.IdProgetto = Progetti.ID LEFT JOIN"
        sql = sql & vbCrLf & "                      CespitiConservazione ON Cespiti.IDCondizioni = CespitiConservazione.ID LEFT JOIN"
        sql = sql & vbCrLf & "                      CespitiProceduraAcquisti ON Cespiti.IdProceduraO = CespitiProceduraAcquisti.ID LEFT JOIN"
        sql = sql & vbCrLf & "                      CespitiProceduraAcquisti AS CespitiProceduraAcquisti_1 ON Cespiti.IdProceduraO = CespitiProceduraAcquisti_1.ID LEFT JOIN"
        sql = sql & vbCrLf & "                      Stati ON Cespiti.IdOrigine = Stati.IdStato LEFT JOIN"
        sql = sql & vbCrLf & "                      Gruppicoge ON Cespiti.IDGruppo = Gruppicoge.IDGruppo LEFT JOIN"
        sql = sql & vbCrLf & "                      Contatti ON Cespiti.IDContatto = Contatti.IdContatto LEFT JOIN"
        sql = sql & vbCrLf & "                      Valute ON Cespiti.IdValuta = Valute.Id"
        sql = sql & vbCrLf & "                      LEFT JOIN CespitiTipoBene ON Cespiti.IdTipo = CespitiTipoBene.ID"
        sql = sql & vbCrLf & "ORDER BY Cespiti.Titolo"
        ' Data starts at A5, so rows 1 to 4 of the sheet keep whatever the workbook already holds.
        ExportRsetInXls("A5", sql)
        ' Reached only when the export succeeded. Any earlier error jumps past this save.
        SalvaXls("Registro_Cespiti")
        Cursor = Cursors.Default
        Exit Sub
ErroreEsportazione:
        Cursor = Cursors.Default
        MsgBox(Err.Description, MsgBoxStyle.Critical)
    End Sub

    Private Sub Command35_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command35.Click
        ' The new form is opened before this one is hidden. This form stays loaded rather than
        ' closing, so FormClosed and Back_Form do not run here.
        LoadForm("CespitiConservazione", True)
        Me.Hide()
    End Sub

    Private Sub Command36_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command36.Click
        LoadForm("CespitiTender", True)
        Me.Hide()
    End Sub

    Private Sub Command10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command10.Click
        LoadForm("Ric_Cespiti", True)
        Me.Hide()
    End Sub

    Private Sub Command7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command7.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Cursor = Cursors.AppStarting
        ' Same pattern as Stampa3, but it prints the CespitiSchedaTecnicaComp report.
        AccessReport(Percorso_db, "CespitiSchedaTecnicaComp", 2)
        Cursor = Cursors.Default
    End Sub
End Class
