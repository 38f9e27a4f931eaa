' Builds a yearly depreciation worksheet for fixed assets in a work table named TempCespiti
' followed by NomePc, shows it in DataGrid1, and posts the ticked rows to the accounts. A date or
' project change runs CaricaAmmortamenti to rebuild the table, and Ridimensiona rebinds the grid,
' refreshes the totals and restores the scroll position. Ticks live in the table's Seleziona
' column, so they survive every rebind. Posting walks the grid with the shared index C_rig inside
' one connection transaction. For each row it calls Registra_PN, which writes two PartitaDoppia
' lines, and then Salvataggio, which writes a CespitiAmmortamenti record under the same
' transaction number iii. Ridimensiona and Salvataggio share the rrcd1 recordset, and each opens
' and closes it within one call.
Imports System.Data.SqlClient


Friend Class CespitiAmmRegistra
    ''' <summary>
    ''' Reused by Ridimensiona: it is recreated from cs on each load and disposed after the reader
    ''' has been consumed.
    ''' </summary>
    Private Command01 As SqlClient.SqlCommand = New SqlClient.SqlCommand()
    ''' <summary>
    ''' Saved scroll top (PosStart1) and current row (PosDgv1), which Ridimensiona uses to put the
    ''' view back after a rebind replaces the data source.
    ''' </summary>
    Dim PosDgv1 As Integer, PosStart1 As Integer
    ''' <summary>
    ''' Holds the last grid query text set by Ridimensiona.
    ''' </summary>
    Dim StringaExportDataGrid1 As String
    '
    Dim Data_due As String
    Dim Save_dato As String
    Dim DateArray(20) As Date
    Private Passo_attuale As Double
    Private Passi As Double
    ''' <summary>
    ''' Set from the ResiduoAnno€ cell of each row during posting; a row is posted only when IsNt
    ''' does not hold for it.
    ''' </summary>
    Dim Differenza As Decimal
    ''' <summary>
    ''' C_Progetto filters CaricaAmmortamenti and the Ctrl+Z selection and also feeds F_IdAreaBil;
    ''' C_Valuta is used only by the Ctrl+Z selection and is reset to 0 when the form closes.
    ''' </summary>
    Dim C_Progetto As Double, C_Valuta As Double
    Dim P_Revisone As Integer
    Dim valida As Boolean
    ''' <summary>
    ''' Inizio and Fine hold the first and last transaction numbers posted in a run and are shown in
    ''' the message after the loop.
    ''' </summary>
    Dim Inizio As Integer
    Dim Fine As Integer
    ''' <summary>
    ''' Transaction number shared by both journal lines and the depreciation record of one asset,
    ''' which ties the three writes together.
    ''' </summary>
    Dim iii As Double
    Dim DataComodo As Date
    Dim TempNum As Integer
    Dim P As Double
    Dim PP As Double


    Dim P1 As Double
    Dim PP1 As Double
    Dim Rig As Integer
    Dim Col As Integer
    Dim N As Integer
    Dim z As Integer
    Dim rr As Integer
    Dim nome As String
    Dim NomeFile As String
    Private StatusStrip1 As StatusStrip = New StatusStrip()
    Private FilterStatusLabel As ToolStripStatusLabel = New ToolStripStatusLabel()
    Private WithEvents ShowAllLabel As ToolStripStatusLabel = New ToolStripStatusLabel("Show &All")


    ''' <summary>
    ''' Writes the two balancing journal lines for grid row C_rig, both with transaction number iii:
    ''' the first on the fund group (idfondo), the second on the account in idcquota. The same
    ''' yearly residual is booked as a withdrawal on the first line and a deposit on the second. It
    ''' must run before Salvataggio, which stores the iii set here.
    ''' </summary>
    Private Sub Registra_PN()

        ' Opened only to add rows.
        sql = "select * from PartitaDoppia where idtransazione =0"
        rrcd4.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        ' iii is handed to this routine before being stored, so the numbering comes from it; it
        ' runs once per posted asset.
        ErrorHandling.AggiornaProgressivoPrimaNotaserie(iii)
        '*********************** aggiorno prima nota

        '
        '********************* registro prima nota
        '
        If IsNt(Inizio) Then Inizio = iii
        ' Inizio keeps the first number of the run, while Fine moves to each new number, so after
        ' the loop the range spans every posted asset.
        Fine = iii
        rrcd4.AddNew()
        ' First line: the group comes from the asset's fund column, and the account and contact
        ' stay 0.
        rrcd4.Fields("idGruppo").Value = DataGrid1.Rows(C_rig).Cells("idfondo").Value
        rrcd4.Fields("idContatto").Value = 0
        rrcd4.Fields("IdConto").Value = 0
        rrcd4.Fields("idprogetto").Value = 0
        rrcd4.Fields("IdValuta").Value = DataGrid1.Rows(C_rig).Cells("IdValuta").Value
        rrcd4.Fields("Spunta").Value = 0
        rrcd4.Fields("definito").Value = -1
        rrcd4.Fields("Correzione").Value = 0
        ' ADO field names ignore case, so this later assignment replaces the 0 written to
        ' idprogetto above.
        rrcd4.Fields("IdProgetto").Value = DataGrid1.Rows(C_rig).Cells("idprogetto").Value
        rrcd4.Fields("dataTransazione").Value = DataTransazione.Text
        rrcd4.Fields("dataFattura").Value = DataTransazione.Text
        rrcd4.Fields("idsede").Value = Id_sedeglobale
        rrcd4.Fields("numerotransazione").Value = iii
        ' Reference and description carry at most 40 characters of the asset title.
        rrcd4.Fields("Ref_Nr").Value = Strings.Left(DataGrid1.Rows(C_rig).Cells("Cespite").Value, 40)
        rrcd4.Fields("Description").Value = "Amm. Esercizio " + Strings.Left(DataGrid1.Rows(C_rig).Cells("Cespite").Value, 40)
        rrcd4.Fields("importodepositi").Value = 0
        rrcd4.Fields("importoprelievi").Value = 0
        ' Only currencies above 1001 get an amount in the transaction currency; for any IdValuta
        ' below 1001 both importo columns stay 0, and 1001 is handled further down.
        If DataGrid1.Rows(C_rig).Cells("IdValuta").Value > 1001 Then
            rrcd4.Fields("importodepositi").Value = 0
            rrcd4.Fields("importoprelievi").Value = DataGrid1.Rows(C_rig).Cells("residuoanno").Value
        End If
        rrcd4.Fields("eurodepositi").Value = 0
        ' The euro residual goes on the withdrawal side of this first line.
        rrcd4.Fields("europrelievi").Value = DataGrid1.Rows(C_rig).Cells("ResiduoAnno€").Value
        ' A negative amount moves to the opposite column as a positive one. For example,
        ' ResiduoAnno€ = -80 leaves europrelievi 0 and eurodepositi 80 on this line; the second
        ' line then mirrors it with europrelievi 80.
        If rrcd4.Fields("europrelievi").Value < 0 Then
            rrcd4.Fields("eurodepositi").Value = rrcd4.Fields("europrelievi").Value * -1
            rrcd4.Fields("europrelievi").Value = 0
        End If
        If rrcd4.Fields("eurodepositi").Value < 0 Then
            rrcd4.Fields("europrelievi").Value = rrcd4.Fields("eurodepositi").Value * -1
            rrcd4.Fields("eurodepositi").Value = 0
        End If

        '
        If rrcd4.Fields("importoprelievi").Value < 0 Then
            rrcd4.Fields("importodepositi").Value = rrcd4.Fields("importoprelievi").Value * -1
            rrcd4.Fields("importoprelievi").Value = 0
        End If
        If rrcd4.Fields("importodepositi").Value < 0 Then
            rrcd4.Fields("importoprelievi").Value = rrcd4.Fields("importodepositi").Value * -1
            rrcd4.Fields("importodepositi").Value = 0
        End If
        '
        If rrcd4.Fields("IdValuta").Value = 1001 Then
            rrcd4.Fields("importodepositi").Value = rrcd4.Fields("eurodepositi").Value
            rrcd4.Fields("importoprelievi").Value = rrcd4.Fields("europrelievi").Value
        End If
        rrcd4.Fields("idModulo").Value = F_IdModulo(rrcd4.Fields("IdGruppo").Value)
        rrcd4.Fields("idQuadro").Value = F_IdQuadro(rrcd4.Fields("IdGruppo").Value)
        ' Quadro 3 and 5 take their classification from the account (IdConto) and from the area of
        ' C_Progetto; every other quadro takes it from the group, with idAreaBil 0. On this first
        ' line IdConto is 0.
        If Not rrcd4.Fields("idQuadro").Value = 3 And Not rrcd4.Fields("idQuadro").Value = 5 Then
            rrcd4.Fields("idMacro").Value = F_IdMacroP(rrcd4.Fields("IdGruppo").Value)
            rrcd4.Fields("idAreaBil").Value = 0
            rrcd4.Fields("idGruppi").Value = F_IdGruppiP(rrcd4.Fields("IdGruppo").Value)
        Else
            rrcd4.Fields("idMacro").Value = F_IdMacroC(rrcd4.Fields("IdConto").Value)
            rrcd4.Fields("idAreaBil").Value = F_IdAreaBil(C_Progetto)
            rrcd4.Fields("idGruppi").Value = F_IdGruppiC(rrcd4.Fields("IdConto").Value)
        End If
        '
        rrcd4.Update()
        ' Second line: the same recordset is reused for a new row, now keyed on the account chosen
        ' for the yearly quota.
        rrcd4.AddNew()
        rrcd4.Fields("idconto").Value = DataGrid1.Rows(C_rig).Cells("idcquota").Value
        rrcd4.Fields("idContatto").Value = 0
        ' The group and project are derived from the account through Conto_Collegato and
        ' Progetto_Collegato, before the grid's project replaces the latter below.
        rrcd4.Fields("IdGruppo").Value = Conto_Collegato(rrcd4.Fields("idconto").Value)
        rrcd4.Fields("idprogetto").Value = Progetto_Collegato(rrcd4.Fields("idconto").Value)
        rrcd4.Fields("IdValuta").Value = DataGrid1.Rows(C_rig).Cells("IdValuta").Value
        rrcd4.Fields("Spunta").Value = 0
        rrcd4.Fields("definito").Value = -1
        rrcd4.Fields("Correzione").Value = 0
        ' As on the first line, this assignment replaces the project taken from
        ' Progetto_Collegato.
        rrcd4.Fields("IdProgetto").Value = DataGrid1.Rows(C_rig).Cells("idprogetto").Value
        rrcd4.Fields("dataTransazione").Value = DataTransazione.Text
        rrcd4.Fields("dataFattura").Value = DataTransazione.Text
        rrcd4.Fields("idsede").Value = Id_sedeglobale
        rrcd4.Fields("numerotransazione").Value = iii
        rrcd4.Fields("Ref_Nr").Value = Strings.Left(DataGrid1.Rows(C_rig).Cells("Cespite").Value, 40)
        rrcd4.Fields("Description").Value = "Amm. Esercizio " + Strings.Left(DataGrid1.Rows(C_rig).Cells("Cespite").Value, 40)
        rrcd4.Fields("importodepositi").Value = 0
        rrcd4.Fields("importoprelievi").Value = 0
        ' The amounts go on the deposit side here, opposite to the first line, so the two lines
        ' balance.
        If DataGrid1.Rows(C_rig).Cells("IdValuta").Value > 1001 Then
            rrcd4.Fields("importodepositi").Value = DataGrid1.Rows(C_rig).Cells("residuoanno").Value
            rrcd4.Fields("importoprelievi").Value = 0
        End If
        rrcd4.Fields("eurodepositi").Value = DataGrid1.Rows(C_rig).Cells("ResiduoAnno€").Value
        rrcd4.Fields("europrelievi").Value = 0
        ' europrelievi was just set to 0, so only the next check can move a negative residual to
        ' the withdrawal side.
        If rrcd4.Fields("europrelievi").Value < 0 Then
            rrcd4.Fields("eurodepositi").Value = rrcd4.Fields("europrelievi").Value * -1
            rrcd4.Fields("europrelievi").Value = 0
        End If
        If rrcd4.Fields("eurodepositi").Value < 0 Then
            rrcd4.Fields("europrelievi").Value = rrcd4.Fields("eurodepositi").Value * -1
            rrcd4.Fields("eurodepositi").Value = 0
        End If
        '
        If rrcd4.Fields("importoprelievi").Value < 0 Then
            rrcd4.Fields("importodepositi").Value = rrcd4.Fields("importoprelievi").Value * -1
            rrcd4.Fields("importoprelievi").Value = 0
        End If
        If rrcd4.Fields("importodepositi").Value < 0 Then
            rrcd4.Fields("importoprelievi").Value = rrcd4.Fields("importodepositi").Value * -1
            rrcd4.Fields("importodepositi").Value = 0
        End If
        '
        If rrcd4.Fields("IdValuta").Value = 1001 Then
            rrcd4.Fields("importodepositi").Value = rrcd4.Fields("eurodepositi").Value
            rrcd4.Fields("importoprelievi").Value = rrcd4.Fields("europrelievi").Value
        End If
        '
        rrcd4.Fields("idModulo").Value = F_IdModulo(rrcd4.Fields("IdGruppo").Value)
        rrcd4.Fields("idQuadro").Value = F_IdQuadro(rrcd4.Fields("IdGruppo").Value)
        '
        If Not rrcd4.Fields("idQuadro").Value = 3 And Not rrcd4.Fields("idQuadro").Value = 5 Then
            rrcd4.Fields("idMacro").Value = F_IdMacroP(rrcd4.Fields("IdGruppo").Value)
            rrcd4.Fields("idAreaBil").Value = 0
            rrcd4.Fields("idGruppi").Value = F_IdGruppiP(rrcd4.Fields("IdGruppo").Value)
        Else
            rrcd4.Fields("idMacro").Value = F_IdMacroC(rrcd4.Fields("IdConto").Value)
            rrcd4.Fields("idAreaBil").Value = F_IdAreaBil(C_Progetto)
            rrcd4.Fields("idGruppi").Value = F_IdGruppiC(rrcd4.Fields("IdConto").Value)
        End If
        '
        rrcd4.Update()
        ' The recordset is closed once both lines are saved; Registra_PN reopens it on every call.
        rrcd4.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds the work table for the year of DataTransazione. It copies every asset installed up
    ''' to that year, adds its depreciation already booked before the year and within the year, and
    ''' computes the residual still to post. Each step is a separate SQL statement run in sequence,
    ''' so the order of the UPDATEs below matters.
    ''' </summary>
    Private Sub CaricaAmmortamenti()
        Inizio = 0
        Fine = 0

        NomeTabella = "TempCespiti" & NomePc
        ' From here on errors do not stop the routine. For example, the drop fails harmlessly when
        ' the table does not exist yet.
        On Error Resume Next
        If IsNt(DataTransazione.Text) Then Exit Sub
        ' The posting year drives every year filter below.
        Dim NumAnno As Integer = Year(DataTransazione.Text)
        If Not IsNumeric(NumAnno) And Not IsNt(NumAnno) Then Exit Sub
        If IsNt(NumAnno) Then Exit Sub
        ' ******************************************* drop della tabella
        sql = " drop TABLE  TempCespiti" & NomePc
        EseguiSqlComm(sql)
        '
        sql = " CREATE TABLE  TempCespiti" & NomePc & " ("
        sql &= vbCrLf & " IdNum int IDENTITY(1,1) NOT NULL,"
        sql &= vbCrLf & " IdCespite int NULL,"

        sql &= vbCrLf & " DataAcquisto smallDateTime NULL,"
        sql &= vbCrLf & " IDCondizioni int NULL,"
        sql &= vbCrLf & " IdProgetto int NULL,"
        sql &= vbCrLf & " IDConto int NULL,"
        sql &= vbCrLf & " IDFondo int NULL,"
        sql &= vbCrLf & " IDCQuota int NULL,"
        sql &= vbCrLf & " IDContatto int NULL,"
        sql &= vbCrLf & " IdValuta int NULL,"
        sql &= vbCrLf & " QuotaAmm numeric(19,2) NULL,"
        sql &= vbCrLf & " QuotaAmmAcc numeric(19,2) NULL,"
        sql &= vbCrLf & " Valore numeric(19,2) NULL,"
        sql &= vbCrLf & " ValoreEuro numeric(19,2) NULL,"
        sql &= vbCrLf & " ValoreAmmto numeric(19,2) NULL,"
        sql &= vbCrLf & " ValoreEuroAmmto numeric(19,2) NULL,"
        sql &= vbCrLf & " QuotaAmmAnno numeric(19,2) NULL,"
        sql &= vbCrLf & " QuotaAmmEuroAnno numeric(19,2) NULL,"
        sql &= vbCrLf & " QuotaRAmmAnno numeric(19,2) NULL,"
        sql &= vbCrLf & " QuotaRAmmEuroAnno numeric(19,2) NULL,"
        '
        sql &= vbCrLf & " [Seleziona] [bit] NOT NULL DEFAULT (0)"

        '
        sql &= vbCrLf & " )"
        '
        EseguiSqlComm(sql)
        ' The INSERT fills columns by position. Importo and Euro go to Valore and ValoreEuro, the
        ' two sums before the year go to ValoreAmmto and ValoreEuroAmmto, and the two sums within
        ' the year go to QuotaAmmAnno and QuotaAmmEuroAnno.
        sql = " Insert INTO  TempCespiti" & NomePc & " ("
        sql &= vbCrLf & " IdCespite,"
        sql &= vbCrLf & " DataAcquisto,"
        sql &= vbCrLf & " IDCondizioni,"
        sql &= vbCrLf & " IdProgetto,"
        sql &= vbCrLf & " IDConto,"
        sql &= vbCrLf & " IDFondo,"
        sql &= vbCrLf & " IDCQuota,"
        sql &= vbCrLf & " IDContatto,"
        sql &= vbCrLf & " IdValuta,"
        sql &= vbCrLf & " QuotaAmm,"
        sql &= vbCrLf & " QuotaAmmAcc,"
        sql &= vbCrLf & " Valore,"
        sql &= vbCrLf & " ValoreEuro,"
        sql &= vbCrLf & " ValoreAmmto,"
        sql &= vbCrLf & " ValoreEuroAmmto,"
        sql &= vbCrLf & " QuotaAmmAnno,"
        sql &= vbCrLf & " QuotaAmmEuroAnno,"
        sql &= vbCrLf & " QuotaRAmmAnno,"
        sql &= vbCrLf & " QuotaRAmmEuroAnno,"
        sql &= vbCrLf & " Seleziona "
        sql &= vbCrLf & " )"
        sql &= vbCrLf & " SELECT     "
        sql &= vbCrLf & " Cespiti.IdCespite, "
        sql &= vbCrLf & " Cespiti.DataInstallazione, "
        sql &= vbCrLf & " Cespiti.IDCondizioni,"
        sql &= vbCrLf & " Cespiti.IdProgetto,"
        sql &= vbCrLf & " Cespiti.IDConto,"
        sql &= vbCrLf & " Cespiti.IDFondo,"
        sql &= vbCrLf & " Cespiti.IDCQuota,"
        sql &= vbCrLf & " IDContatto,"
        sql &= vbCrLf & " Cespiti.IdValuta,"
        sql &= vbCrLf & " Cespiti.QuotaAmm,"
        sql &= vbCrLf & " Cespiti.QuotaAmmAcc,"
        sql &= vbCrLf & " Cespiti.Importo,"
        sql &= vbCrLf & " Cespiti.Euro,"
        '
        sql &= vbCrLf & " (SELECT     SUM(c.Importo) AS Euro"
        sql &= vbCrLf & " FROM          CespitiAmmortamenti AS C"
        sql &= vbCrLf & " WHERE      (IdCespite = Cespiti.IdCespite) "
        ' Depreciation records whose start year is before the posting year count as already
        ' depreciated; Salvataggio stamps each record with 1 January of its posting year.
        sql &= vbCrLf & " AND YEAR(DataInizio)  < " & NumAnno & ")"
        sql &= vbCrLf & "   AS Ammortizzato, "
        '
        sql &= vbCrLf & " (SELECT     SUM(c.Euro) AS Euro"
        sql &= vbCrLf & " FROM          CespitiAmmortamenti AS C"
        sql &= vbCrLf & " WHERE      (IdCespite = Cespiti.IdCespite) "
        sql &= vbCrLf & " AND YEAR(DataInizio)  < " & NumAnno & ")"
        sql &= vbCrLf & "   AS AmmortizzatoEuro, "
        '
        sql &= vbCrLf & " (SELECT     SUM(c.Importo) AS Euro"
        sql &= vbCrLf & " FROM          CespitiAmmortamenti AS C"
        sql &= vbCrLf & " WHERE      (IdCespite = Cespiti.IdCespite) "
        ' Records starting in the posting year count as this year's depreciation already posted,
        ' so a second run in the same year only proposes what is left.
        sql &= vbCrLf & " AND YEAR(DataInizio)  = " & NumAnno & ")"
        sql &= vbCrLf & "   AS Ammortizzato, "
        '
        sql &= vbCrLf & " (SELECT     SUM(c.Euro) AS Euro"
        sql &= vbCrLf & " FROM          CespitiAmmortamenti AS C"
        sql &= vbCrLf & " WHERE      (IdCespite = Cespiti.IdCespite) "
        sql &= vbCrLf & " AND YEAR(DataInizio)  = " & NumAnno & ")"
        sql &= vbCrLf & "   AS AmmortizzatoEuro, "
        '
        sql &= vbCrLf & " 0,"
        sql &= vbCrLf & " 0,"
        sql &= vbCrLf & " 1"
        sql &= vbCrLf & " FROM         Cespiti "
        ' The "< year + 1" test keeps assets installed during the posting year itself; with year N
        ' the filter reads "< N+1".
        sql &= vbCrLf & " where YEAR(Cespiti.DataInstallazione) < " & NumAnno + 1
        ' The base query already contains "where", so the project filter is always appended with
        ' "and".
        If Not IsNt(C_Progetto) Then
            Select Case InStr(1, sql, "where")
                Case 0
                    sql &= vbCrLf & " where "
                Case Else
                    sql &= vbCrLf & " and "
            End Select
            sql &= vbCrLf & " Cespiti.idprogetto=  " & C_Progetto
        End If
        sql &= vbCrLf & " GROUP BY "
        sql &= vbCrLf & " Cespiti.IdCespite, "
        sql &= vbCrLf & " Cespiti.DataInstallazione, "
        sql &= vbCrLf & " Cespiti.IDCondizioni,"
        sql &= vbCrLf & " Cespiti.IdProgetto,"
        sql &= vbCrLf & " Cespiti.IDConto,"
        sql &= vbCrLf & " Cespiti.IDFondo,"
        sql &= vbCrLf & " Cespiti.IDCQuota,"
        sql &= vbCrLf & " Cespiti.IDContatto,"
        sql &= vbCrLf & " Cespiti.IdValuta,"
        sql &= vbCrLf & " Cespiti.QuotaAmm,"
        sql &= vbCrLf & " Cespiti.QuotaAmmAcc,"
        sql &= vbCrLf & " Cespiti.Importo,"
        sql &= vbCrLf & " Cespiti.Euro"
        '
        EseguiSqlComm(" delete from  TempCespiti" & NomePc)
        EseguiSqlComm(sql)
        ' Every NULL is turned into 0 before the arithmetic, because any NULL operand would make
        ' the computed residual NULL.
        sql = " UPDATE  TempCespiti" & NomePc & " SET "
        sql &= vbCrLf & " QuotaAmm= 0 where QuotaAmm is null"
        EseguiSqlComm(sql)
        '
        sql = " UPDATE  TempCespiti" & NomePc & " SET "
        sql &= vbCrLf & " QuotaAmmAcc = 0 where QuotaAmmAcc is null"
        EseguiSqlComm(sql)
        '
        sql = " UPDATE  TempCespiti" & NomePc & " SET "
        sql &= vbCrLf & " Valore= 0 where Valore is null"
        EseguiSqlComm(sql)
        '
        sql = " UPDATE  TempCespiti" & NomePc & " SET "
        sql &= vbCrLf & " ValoreEuro = 0 where ValoreEuro is null"
        EseguiSqlComm(sql)
        '
        sql = " UPDATE  TempCespiti" & NomePc & " SET "
        sql &= vbCrLf & " ValoreAmmto = 0 where ValoreAmmto is null"
        EseguiSqlComm(sql)
        '
        sql = " UPDATE  TempCespiti" & NomePc & " SET "
        sql &= vbCrLf & " ValoreEuroAmmto = 0 where ValoreEuroAmmto  is null"
        EseguiSqlComm(sql)
        '
        sql = " UPDATE  TempCespiti" & NomePc & " SET "
        sql &= vbCrLf & " QuotaAmmAnno = 0 where QuotaAmmAnno is null"
        EseguiSqlComm(sql)
        '
        sql = " UPDATE  TempCespiti" & NomePc & " SET "
        sql &= vbCrLf & " QuotaAmmEuroAnno = 0 where QuotaAmmEuroAnno is null"
        EseguiSqlComm(sql)
        '
        sql = " UPDATE  TempCespiti" & NomePc & " SET "
        sql &= vbCrLf & " QuotaRAmmAnno = 0 where QuotaRAmmAnno is null"
        EseguiSqlComm(sql)
        '
        sql = " UPDATE  TempCespiti" & NomePc & " SET "
        sql &= vbCrLf & " QuotaRAmmEuroAnno = 0 where QuotaRAmmEuroAnno is null"
        EseguiSqlComm(sql)
        '
        '
        sql = " UPDATE  TempCespiti" & NomePc & " SET "
        ' The yearly charge is the value times the ordinary plus the accelerated rate, each
        ' rounded to cents. For example, Valore 10000 with QuotaAmm 20 and QuotaAmmAcc 0 gives
        ' 2000.
        sql &= vbCrLf & " QuotaRAmmAnno = round(Valore * QuotaAmm / 100, 2)  "
        EseguiSqlComm(sql)
        sql = " UPDATE  TempCespiti" & NomePc & " SET "
        sql &= vbCrLf & " QuotaRAmmAnno =  QuotaRAmmAnno + round(Valore * QuotaAmmAcc / 100, 2)  "
        EseguiSqlComm(sql)
        sql = " UPDATE  TempCespiti" & NomePc & " SET "
        sql &= vbCrLf & " QuotaRAmmEuroAnno = round(ValoreEuro * QuotaAmm / 100, 2)  "
        EseguiSqlComm(sql)
        sql = " UPDATE  TempCespiti" & NomePc & " SET "
        sql &= vbCrLf & " QuotaRAmmEuroAnno = QuotaRAmmEuroAnno + round(ValoreEuro * QuotaAmmAcc / 100, 2)  "
        EseguiSqlComm(sql)
        sql = " UPDATE  TempCespiti" & NomePc & " SET "
        ' Subtracts what was already posted this year. With 500 posted, the 2000 above becomes
        ' 1500.
        sql &= vbCrLf & " QuotaRAmmAnno = QuotaRAmmAnno -QuotaAmmAnno  "
        EseguiSqlComm(sql)
        sql = " UPDATE  TempCespiti" & NomePc & " SET "
        sql &= vbCrLf & " QuotaRAmmEuroAnno = QuotaRAmmEuroAnno -QuotaAmmEuroAnno  "
        EseguiSqlComm(sql)
        sql = " UPDATE  TempCespiti" & NomePc & " SET "
        ' Caps the residual at the value not yet depreciated. For example, Valore 10000,
        ' ValoreAmmto 9000 and QuotaAmmAnno 0 give a cap of 1000, so a computed 2000 drops to
        ' 1000, while 1500 with a cap of 9500 stays as it is.
        sql &= vbCrLf & " QuotaRAmmAnno = (Valore - ValoreAmmto-QuotaAmmAnno) where QuotaRAmmAnno > (Valore - ValoreAmmto-QuotaAmmAnno) "
        EseguiSqlComm(sql)
        sql = " UPDATE  TempCespiti" & NomePc & " SET "
        sql &= vbCrLf & " QuotaRAmmEuroAnno = (ValoreEuro - ValoreEuroAmmto-QuotaAmmEuroAnno) where QuotaRAmmEuroAnno > (ValoreEuro - ValoreEuroAmmto-QuotaAmmEuroAnno) "
        EseguiSqlComm(sql)
        ' IDCQuota holds a group id when copied from Cespiti. Here it becomes the IdConto in Conti
        ' for that group, project and posting year, or NULL when none matches. Registra_PN posts
        ' its second line on this account, and Ridimensiona shows its name.
        sql = " UPDATE  TempCespiti" & NomePc & " SET "
        sql &= vbCrLf & " IDCQuota = "
        sql &= vbCrLf & " (Select IdConto from Conti "
        sql &= vbCrLf & " WHERE idgruppo =  TempCespiti" & NomePc & ".IDCQuota "
        sql &= vbCrLf & " AND idProgetto =  TempCespiti" & NomePc & ".IDProgetto "
        sql &= vbCrLf & " AND Anno = " & Year(DataTransazione.Text)
        sql &= vbCrLf & " )"
        EseguiSqlComm(sql)


    End Sub
    ''' <summary>
    ''' Recomputes the residuals on the existing table without reloading it. Unlike
    ''' CaricaAmmortamenti, it does not subtract QuotaAmmAnno before the cap, so the result is the
    ''' full yearly rate limited by the value not yet depreciated.
    ''' </summary>
    Private Sub RiCaricaAmmortamenti()

        NomeTabella = "TempCespiti" & NomePc
        sql = " UPDATE  TempCespiti" & NomePc & " SET "
        sql &= vbCrLf & " QuotaRAmmAnno = round(Valore * QuotaAmm / 100, 2)  "
        EseguiSqlComm(sql)
        sql = " UPDATE  TempCespiti" & NomePc & " SET "
        sql &= vbCrLf & " QuotaRAmmAnno =  QuotaRAmmAnno + round(Valore * QuotaAmmAcc / 100, 2)  "
        EseguiSqlComm(sql)
        sql = " UPDATE  TempCespiti" & NomePc & " SET "
        sql &= vbCrLf & " QuotaRAmmEuroAnno = round(ValoreEuro * QuotaAmm / 100, 2)  "
        EseguiSqlComm(sql)
        sql = " UPDATE  TempCespiti" & NomePc & " SET "
        sql &= vbCrLf & " QuotaRAmmEuroAnno = QuotaRAmmEuroAnno + round(ValoreEuro * QuotaAmmAcc / 100, 2)  "
        EseguiSqlComm(sql)
        sql = " UPDATE  TempCespiti" & NomePc & " SET "
        sql &= vbCrLf & " QuotaRAmmAnno = (Valore - ValoreAmmto-QuotaAmmAnno) where QuotaRAmmAnno > (Valore - ValoreAmmto-QuotaAmmAnno) "
        EseguiSqlComm(sql)
        sql = " UPDATE  TempCespiti" & NomePc & " SET "
        sql &= vbCrLf & " QuotaRAmmEuroAnno = (ValoreEuro - ValoreEuroAmmto-QuotaAmmEuroAnno) where QuotaRAmmEuroAnno > (ValoreEuro - ValoreEuroAmmto-QuotaAmmEuroAnno) "
        EseguiSqlComm(sql)

    End Sub
    ''' <summary>
    ''' Closes the shared recordsets before the form closes; FormClosed calls Close_rrcd again.
    ''' </summary>
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        Close_rrcd()

        Me.Close()
    End Sub

    '
    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        ' Posting needs a valid date in DataTransazione, since every written record takes it.
        If IsNt(DataTransazione) Then Exit Sub
        If Not IsDate(DataTransazione.Text) Then Exit Sub
        Inizio = 0
        Fine = 0
        Ridimensiona()
        If MsgBox(S_SalvoPn, MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ' A date on or before LaDataDef() is refused before the transaction starts, so nothing
            ' is written.
            If LaDataDef() >= CDate(DataTransazione.Text) Then
                MsgBox(S_WrongDate)
                DataTransazione.Focus()
                Exit Sub
            End If
            '
            cn.BeginTrans()
            On Error GoTo ErrRegistra


            C_rig = 0
            ' Each ticked row with a residual posts two journal lines, then one depreciation
            ' record. The run is one transaction: a failure in any write stops the loop at
            ' ErrRegistra, which rolls back every row of the run and shows the error.
            Do Until C_rig = DataGrid1.Rows.Count
                DataGrid1.Rows(C_rig).Selected = True
                If Not IsNt(DataGrid1.Rows(C_rig).Cells("Seleziona").Value) Then
                    ' The grid value is read through the alias ResiduoAnno€ built in Ridimensiona;
                    ' renaming that alias would break posting.
                    Differenza = DataGrid1.Rows(C_rig).Cells("ResiduoAnno€").Value
                    If Not IsNt(Differenza) Then
                        Registra_PN()
                        Salvataggio()
                    End If
                End If
                '
                DataGrid1.Rows(C_rig).Selected = True

                '
                C_rig += 1
            Loop
            ' Reached only when every row was written without error.
            cn.CommitTrans()
        End If
        ' Also runs when the user answers No, and then reports the 0 range set above.
        MsgBox(S_InfoRegTra() & Inizio & S_InfoAnd() & Fine)
Ricarica:
        Close_rrcd()
        CaricaAmmortamenti()
        Ridimensiona()
        Exit Sub
' Resume clears the error and jumps to Ricarica, so the table and grid are rebuilt after the
' rollback and show no partial postings.
ErrRegistra:
        MsgBox(Err.Description)
        cn.RollbackTrans()
        Resume Ricarica
    End Sub
    ''' <summary>
    ''' Writes the depreciation record for grid row C_rig, linked to the journal lines through iii.
    ''' Its start and end dates let CaricaAmmortamenti count it as posted this year on a reload, and
    ''' as already depreciated in later years.
    ''' </summary>
    Private Sub Salvataggio()
        Dim rr As ADODB.Recordset
        ' rr points to the shared rrcd1 object, which is closed at the end so Ridimensiona can
        ' open it again; setting rr to Nothing leaves rrcd1 itself in place.
        rr = rrcd1
        rr.Open("select * from cespitiammortamenti where idcespite = 0", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        rr.AddNew()
        rr.Fields("idcespite").Value = DataGrid1.Rows(C_rig).Cells("idcespite").Value
        rr.Fields("numerotransazione").Value = iii
        rr.Fields("idsede").Value = Id_sedeglobale
        ' DataInizio is always 1 January of the posting year, which is the field
        ' CaricaAmmortamenti filters with YEAR().
        rr.Fields("Datainizio").Value = DateSerial(Year(DataTransazione.Text), 1, 1)
        rr.Fields("DataFine").Value = DataTransazione.Text
        rr.Fields("idprogetto").Value = DataGrid1.Rows(C_rig).Cells("idprogetto").Value
        rr.Fields("idconto").Value = DataGrid1.Rows(C_rig).Cells("idfondo").Value
        rr.Fields("idcondizioni").Value = DataGrid1.Rows(C_rig).Cells("idcondizioni").Value
        rr.Fields("descrizione").Value = "Ammortamento esercizio chiuso al " & DataTransazione.Text
        rr.Fields("IdValuta").Value = DataGrid1.Rows(C_rig).Cells("IdValuta").Value
        ' Amounts are the residuals shown in the grid, the same values Registra_PN posted.
        rr.Fields("importo").Value = DataGrid1.Rows(C_rig).Cells("residuoanno").Value
        rr.Fields("Euro").Value = DataGrid1.Rows(C_rig).Cells("ResiduoAnno€").Value
        rr.Fields("idcquota").Value = DataGrid1.Rows(C_rig).Cells("idcquota").Value
        rr.Fields("dataTransazione").Value = DataTransazione.Text
        rr.Update()
        rr.Close()
        rr = Nothing

    End Sub

    ''' <summary>
    ''' Export needs a date, as the grid is built for one.
    ''' </summary>
    Private Sub Command39_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command39.Click
        If IsNt(DataTransazione) Then MsgBox(S_NonCompleto) : DataTransazione.Focus() : Exit Sub
        If IsNt(DataTransazione) Then MsgBox(S_NonCompleto) : DataTransazione.Focus() : Exit Sub
        EsportaInExcel()


    End Sub

    ''' <summary>
    ''' Copies the whole grid to the ExpForm sheet through the clipboard, so any clipboard content
    ''' is replaced, then sizes the rows and columns and saves the workbook.
    ''' </summary>
    Private Sub EsportaInExcel()

        If DataGrid1 Is Nothing Then Exit Sub
        GetExcel(NomeFolderTemp & "\ExpForm.xlsx")
        MyXl.Application.Visible = True
        FocusSheet("ExpForm")

        DataGrid1.SelectAll()
        ' Nothing is pasted when the grid has no content to copy.
        Dim contenuto As DataObject = DataGrid1.GetClipboardContent()
        If contenuto Is Nothing Then Exit Sub
        Clipboard.SetDataObject(contenuto)
        xlSheet.Range("A1").Activate()
        xlSheet.Paste()

        xlSheet.Cells.Select()
        xlSheet.Cells.RowHeight = 14.4
        xlSheet.Cells.EntireColumn.AutoFit()
        xlSheet.Cells.EntireRow.AutoFit()
        ' Deletes the first pasted column and shifts the rest left before saving.
        xlSheet.Columns("A:A").Select()
        MyXl.Selection.Delete(Shift:=Microsoft.Office.Interop.Excel.XlDirection.xlToLeft)
        SalvaXls("CespitiAmmortamenti")
    End Sub
    ''' <summary>
    ''' Selects the whole date so that typing replaces it.
    ''' </summary>
    Private Sub Datatransazione_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataTransazione.Enter
        With DataTransazione
            .Select(0, Len(.Text))
        End With
    End Sub
    ''' <summary>
    ''' Enter validates the typed date, writes back the formatted value and offers a rebuild of the
    ''' worksheet for the new year.
    ''' </summary>
    Private Sub Datatransazione_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DataTransazione.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            If IsNt(DataTransazione.Text) Then Exit Sub
            Val_Data = DataTransazione.Text

            ' Formatta_data reformats Val_Data and sets valida; an invalid entry leaves the box
            ' unchanged.
            Call Formatta_data(Val_Data, valida)
            If valida = False Then Exit Sub
            DataTransazione.Text = Val_Data
            If LaDataDef() >= CDate(DataTransazione.Text) Then
                MsgBox(S_WrongDate)
            Else
                ' No is the default button, so pressing Enter again keeps the current table and
                ' only refreshes the grid.
                If MsgBox(S_Ricalcolo, MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    CaricaAmmortamenti()
                End If
                Ridimensiona()
            End If
        End If
        ' KeyAscii is never changed, so the key always passes through.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    '
    Private Sub DataGrid1_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGrid1.CellMouseClick

        ' Only clicks on the Seleziona column matter; the tick is stored in the work table by
        ' IdNum, then the grid is rebuilt.
        On Error Resume Next
        If DataGrid1 Is Nothing Then Exit Sub
        If IsNt(DataGrid1.Rows.Count) Then Exit Sub
        If e.RowIndex < 0 Then Exit Sub
        If LCase(DataGrid1.Columns(e.ColumnIndex).Name) <> "seleziona" Then Exit Sub

        Dim SavCheck As Integer
        ' ControllaCheckCell returns the value to store for the clicked check cell.
        SavCheck = ControllaCheckCell(DataGrid1, e.ColumnIndex)
        ' The position is saved before the rebind so Ridimensiona can scroll back to the same row.
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid1.CurrentRow.Index
        '
        sql = "Update " & NomeTabella & "  set Seleziona = " & SavCheck & "  where IdNum=" & DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IdNum").Value
        ' Persisting the tick is what posting relies on, since the rebind reloads Seleziona from
        ' the table.
        EseguiSqlComm(sql)
        On Error Resume Next
        Ridimensiona()

        Exit Sub


    End Sub
    ''' <summary>
    ''' Saves the grid position and handles the shortcut keys; every selection change is written to
    ''' the work table and then reloaded.
    ''' </summary>
    Private Sub DataGrid1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp
        ' lo scopo è quello di memorizzare la posizione raggiunta, perché la Select Case chiude la riga
        On Error Resume Next
        If DataGrid1 Is Nothing Then Exit Sub
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid1.CurrentRow.Index


        ' se premo f12
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F12 Then
            ' F12 only resets the row template height.
            DataGrid1.RowTemplate.Height = 19
            Exit Sub
        End If
        On Error Resume Next
        If IsNt(DataGrid1.Rows.Count) Then Exit Sub
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid1.CurrentRow.Index

        ' And binds tighter than Or, so F3 alone also shows the help, as does Ctrl together with
        ' the open-bracket key.
        If eventArgs.Control And eventArgs.KeyCode = System.Windows.Forms.Keys.OemOpenBrackets Or eventArgs.KeyCode = System.Windows.Forms.Keys.F3 Then
            MsgBox(S_Info_DblClick & vbCrLf & S_InfoCtrlZ_SelectAll & vbCrLf & S_InfoCtrlX_UnSelectAll)
            Exit Sub
        End If
        '*****************************************************  (CTRL+X) unselect all
        If eventArgs.Control And eventArgs.KeyCode = System.Windows.Forms.Keys.X Then
            On Error Resume Next
            ' Ctrl+X clears every tick in the table, not just the visible rows.
            sql = "Update " & NomeTabella & "  set Seleziona = 0"
            EseguiSqlComm(sql)
            Ridimensiona()
            Exit Sub
        End If
        '*****************************************************  (CTRL+Z) unselect all/select aderenti filtro
        If eventArgs.Control And eventArgs.KeyCode = System.Windows.Forms.Keys.Z Then
            On Error Resume Next
            ' Ctrl+Z first clears every tick, then ticks the rows matching the project and
            ' currency filters; with neither filter set, every row is ticked.
            sql = "Update " & NomeTabella & "  set Seleziona = 0 "
            EseguiSqlComm(sql)
            '
            sql = "Update " & NomeTabella & "  set Seleziona = 1 "
            If Not IsNt(C_Progetto) Then
                sql &= vbCrLf & " where IdProgetto=  " & C_Progetto
            End If
            ' The "where" check picks "and" only when the project filter was added.
            If Not IsNt(C_Valuta) Then
                '
                Select Case InStr(1, sql, "where")
                    Case 0
                        sql &= vbCrLf & " where "
                    Case Else
                        sql &= vbCrLf & " and "
                End Select
                '
                sql &= vbCrLf & " idValuta=  " & C_Valuta
            End If
            '
            EseguiSqlComm(sql)
            Ridimensiona()
            Exit Sub
        End If
    End Sub
    '
    Private Sub DataGrid1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGrid1.DoubleClick
        ' Double-click toggles the tick of the current row through its IdNum, then rebuilds the
        ' grid.
        On Error Resume Next
        Id_Progetto = 0
        Id_Progetto = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("id").Value
        NomeTabella = "TempCespiti" & NomePc
        If IsNt(DataGrid1.Rows.Count) Then Exit Sub
        On Error Resume Next
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = 0
        PosDgv1 = DataGrid1.CurrentRow.Index
        On Error Resume Next
        N_riga = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IdNum").Value
        ' A row for which IsNt holds becomes ticked (1); any other becomes unticked (0).
        If IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Seleziona").Value) Then
            sql = "update " & NomeTabella & " set Seleziona = 1 where IdNum = " & N_riga
            EseguiSqlComm(sql)
            Ridimensiona()
        Else
            sql = "update " & NomeTabella & " set Seleziona = 0 where IdNum = " & N_riga
            EseguiSqlComm(sql)
            Ridimensiona()
        End If
    End Sub
    ''' <summary>
    ''' Fills the project combo with every project by short title and shows the title of C_Progetto.
    ''' </summary>
    Private Sub CaricaDcProgettiL()
        If IsNt(C_Progetto) Then C_Progetto = 0


        sql = "Select id,titolobreve from progetti order by titolobreve"
        CaricaCB(DcProgettoL, sql, "TitoloBreve", "id")
        On Error Resume Next

        DcProgettoL.Text = CaricaValore("progetti", "titolobreve", "id", C_Progetto)

    End Sub
    ''' <summary>
    ''' Choosing a project makes it the filter and rebuilds the worksheet for that project only.
    ''' </summary>
    Private Sub DcProgettoL_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles DcProgettoL.SelectionChangeCommitted
        If DcProgettoL.SelectedValue Is Nothing Then Exit Sub
        C_Progetto = DcProgettoL.SelectedValue
        DcProgettoL.Text = DcProgettoL.GetItemText(DcProgettoL.SelectedItem)

        CaricaAmmortamenti()
        Ridimensiona()
        '
        If Not IsNt(C_Progetto) Then
            DcProgettoL.Text = CaricaValore("progetti", "titolobreve", "id", C_Progetto)
            Ridimensiona()
        End If
    End Sub

    ''' <summary>
    ''' Shows the current project's title and selects it for overtyping.
    ''' </summary>
    Private Sub DcProgettoL_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DcProgettoL.Enter
        If IsNt(C_Progetto) Then C_Progetto = 0
        DcProgettoL.Text = CaricaValore("progetti", "titolobreve", "id", C_Progetto)

        With DcProgettoL
            DcProgettoL.Select(0, Len(DcProgettoL.Text))
        End With
    End Sub
    ''' <summary>
    ''' Enter only refreshes the grid; it does not rebuild the table.
    ''' </summary>
    Private Sub DcProgettoL_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DcProgettoL.KeyPress
        If Asc(e.KeyChar) = 13 Then
            If Not IsNt(C_Progetto) Then
                Ridimensiona()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Delete without Shift clears the project filter and rebuilds the worksheet for all projects.
    ''' </summary>
    Private Sub DcProgettoL_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DcProgettoL.KeyUp
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Delete And eventArgs.Shift = 0 Then
            C_Progetto = 0
            CaricaAmmortamenti()
            Ridimensiona()
        End If
        ' F8 narrows the combo list to projects whose short title contains the typed text.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F8 And eventArgs.Shift = 0 Then
            sql = "Select id,titolobreve from progetti"
            Select Case InStr(1, sql, "where")
                Case 0
                    sql &= vbCrLf & " where "
                Case Else
                    sql &= vbCrLf & " and "
            End Select
            ' The base query has no "where", so the filter always begins with "where"; the typed
            ' text passes through Controlla_Likestringa first.
            sql &= vbCrLf & " titolobreve like '%" & Controlla_Likestringa(DcProgettoL.Text) & "%' "
            sql &= vbCrLf & "  order by titolobreve"
            CaricaCB(DcProgettoL, sql, "TitoloBreve", "id")
            On Error Resume Next
            DcProgettoL.Text = CaricaValore("progetti", "titolobreve", "id", C_Progetto)
            With DcProgettoL
                .Select(0, Len(.Text))
            End With
        End If
    End Sub
    '
    Private Sub CespitiAmmRegistra_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Loading only fills the project list; nothing here fills the grid.
        On Error Resume Next
        CaricaDcProgettiL()
    End Sub
    ''' <summary>
    ''' Reads the work table with its lookups into DataGrid1, then sets the column styles, refreshes
    ''' the eight totals and restores the saved position. Column settings go by index, so the SELECT
    ''' order fixes them: 0 Cespite, 2 Seleziona, 5 currency, 6 to 15 amounts, and from 16 the id
    ''' columns.
    ''' </summary>
    Private Sub Ridimensiona()


        On Error Resume Next
        sql = " Select"
        sql &= vbCrLf & "   c.Titolo AS Cespite," & vbCrLf
        sql &= vbCrLf & "   T.DataAcquisto ,"
        sql &= vbCrLf & "   T.Seleziona," & vbCrLf
        sql &= vbCrLf & "   p.TitoloBreve AS Progetto," & vbCrLf
        ' Account label is the four-digit year, the report code and the account name; it stays
        ' NULL when IDCQuota found no account.
        sql &= vbCrLf & "   CONVERT(nchar(4),CC.ANNO, 112)+ ' ' + ContoReport + ' ' + NomeConto as NomeConto, "
        sql &= vbCrLf & "   V.Descrizione AS [Valuta Ac.]," & vbCrLf
        sql &= vbCrLf & "   T.QuotaAmm ,"
        sql &= vbCrLf & "   T.QuotaAmmAcc ,"
        sql &= vbCrLf & "   T.Valore ,"
        sql &= vbCrLf & "   T.ValoreEuro ,"
        sql &= vbCrLf & "   T.ValoreAmmto ,"
        sql &= vbCrLf & "   T.ValoreEuroAmmto ,"
        sql &= vbCrLf & "   QuotaAmmAnno as [Ammto Anno],"
        sql &= vbCrLf & "   QuotaAmmEuroAnno as [Ammto Anno €],"
        sql &= vbCrLf & "   QuotaRAmmAnno as [ResiduoAnno] ,"
        sql &= vbCrLf & "   QuotaRAmmEuroAnno as [ResiduoAnno€] ,"
        '
        sql &= vbCrLf & "   T.IdNum ,"
        sql &= vbCrLf & "   T.idprogetto,"
        sql &= vbCrLf & "   T.IdCespite ,"
        sql &= vbCrLf & "   T.IDContatto ,"
        sql &= vbCrLf & "   T.IdValuta ,"
        '
        sql &= vbCrLf & "   T.IDConto ,"
        sql &= vbCrLf & "   T.IDCondizioni ,"
        sql &= vbCrLf & "   T.IDFondo ,"
        sql &= vbCrLf & "   T.IDCQuota "
        '
        sql &= vbCrLf & " FROM      TempCespiti" & NomePc & " T"
        ' Left joins keep every work row even when its asset, project, currency or account is
        ' missing.
        sql &= vbCrLf & " left JOIN Cespiti C ON c.idcespite = t.idcespite "
        sql &= vbCrLf & " left JOIN progetti P ON P.id = t.idprogetto "
        sql &= vbCrLf & " left JOIN valute AS V ON T.IdValuta = V.Id "
        sql &= vbCrLf & " left JOIN Conti CC ON CC.idconto = t.IDCQuota "

        sql &= vbCrLf & " order by "
        sql &= vbCrLf & " cespite,"
        sql &= vbCrLf & " T.dataAcquisto"
        Apri_Cs()
        Dim dtable As New DataTable

        ' Reads through the SqlClient connection cs, while the totals use the ADO connection cn.
        Command01 = cs.CreateCommand()
        Command01.CommandText = sql
        StringaExportDataGrid1 = Command01.CommandText
        dtable.Clear()
        dtable.Load(Command01.ExecuteReader)
        Command01.Dispose()
        DataGrid1.InitializeLifetimeService()
        ' A new BindingSource replaces the old data source on each rebuild, which resets the
        ' scroll position saved beforehand.
        Dim bs As New BindingSource(dtable, Nothing)
        DataGrid1.ReadOnly = False
        DataGrid1.DataSource = bs
        ' qui agisco
        If Not DataGrid1.DataSource Is Nothing Then
            ' Every header gets a filter cell, so the user can filter the bound rows from the
            ' headers.
            For Each objCol As DataGridViewColumn In DataGrid1.Columns
                objCol.HeaderCell = _
                    New DataGridViewAutoFilterColumnHeaderCell(objCol.HeaderCell)
                objCol.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)
            Next objCol
        End If
        ' *************************************************************
        '
        DataGrid1.RowTemplate.Height = 19
        cs.Close()
        '
        DataGrid1.ReadOnly = True
        On Error Resume Next
        '
        For i = 0 To DataGrid1.Columns.Count - 1
            ' Every column is made read-only before the exceptions below.
            DataGrid1.Columns(i).ReadOnly = True
        Next
        DataGrid1.Columns(5).ReadOnly = False
        DataGrid1.Columns(6).ReadOnly = False
        DataGrid1.Columns(13).ReadOnly = False
        DataGrid1.Columns(14).ReadOnly = False
        DataGrid1.Columns(0).Width = 250
        DataGrid1.Columns(1).Width = 100
        DataGrid1.Columns(2).Width = 45
        DataGrid1.Columns(3).Width = 200
        DataGrid1.Columns(5).Width = 60
        ' Columns 6 to 15, including the two rate columns, are right aligned with two decimals.
        For i = 6 To 15
            DataGrid1.Columns(i).Width = 80
            DataGrid1.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            DataGrid1.Columns(i).DefaultCellStyle.Format = "#,##0.00"
        Next
        DataGrid1.Columns(15).HeaderText = "Residuo" & vbCrLf & " Amm.to €" & vbCrLf & "nell'Anno"
        ' Columns from 16 on are the id fields the posting code reads by name; they stay bound but
        ' hidden.
        For i = 16 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(i).Visible = False
        Next
        '*********************************************************************** Totalizzo
        sql = " Select"
        ' Totals are summed over the whole work table, so header filters on the grid do not change
        ' them.
        sql &= vbCrLf & "     sum(Valore) as expr1," & vbCrLf
        sql &= vbCrLf & "     sum(ValoreEuro) as expr2 ," & vbCrLf
        sql &= vbCrLf & "     sum(ValoreAmmto) as expr3 ," & vbCrLf
        sql &= vbCrLf & "     sum(ValoreEuroAmmto) as expr4 ," & vbCrLf
        '
        sql &= vbCrLf & "     sum(QuotaAmmAnno) as expr5 ," & vbCrLf
        sql &= vbCrLf & "     sum(QuotaAmmEuroAnno) as expr6 ," & vbCrLf
        sql &= vbCrLf & "     sum(QuotaRAmmAnno ) as expr7 ,"
        sql &= vbCrLf & "     sum(QuotaRAmmEuroAnno) as expr8 "
        sql &= vbCrLf & " FROM      TempCespiti" & NomePc & " T"
        With rrcd1
            ' Opens the shared rrcd1, which Salvataggio also uses, and closes it once the totals
            ' are read.
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                Totale0.Text = FormatNumber(.Fields(0).Value, 2)
                Totale1.Text = FormatNumber(.Fields(1).Value, 2)
                Totale2.Text = FormatNumber(.Fields(2).Value, 2)
                Totale3.Text = FormatNumber(.Fields(3).Value, 2)
                Totale4.Text = FormatNumber(.Fields(4).Value, 2)
                Totale5.Text = FormatNumber(.Fields(5).Value, 2)
                Totale6.Text = FormatNumber(.Fields(6).Value, 2)
                Totale7.Text = FormatNumber(.Fields(7).Value, 2)
            End If
            .Close()
        End With
        On Error Resume Next
        DataGrid1.Rows(0).Selected = False

        ' Errors are ignored here, so a saved position past the end of the new rows does not stop
        ' the refresh.
        If Not IsNt(PosDgv1) Then
            DataGrid1.FirstDisplayedScrollingRowIndex = PosStart1
            DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid1.Rows(0).Selected = False
            DataGrid1.Rows(PosDgv1).Selected = True
        End If
    End Sub

    ''' <summary>
    ''' Keeps the grid and the bottom frame sized to the form.
    ''' </summary>
    Private Sub CespitiAmmRegistra_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize

        Dim myheight As Double
        Dim TopFondoChiuso As Double

        If IsNt(TopFondoChiuso) Then
            TopFondoChiuso = Frame1.Top
            myheight = Me.Height - TopFondoChiuso
        End If
        On Error Resume Next ' se la finestra è minimizzata lui prende la dimensione - 29 ma è negativa
        ' For example, an 800-wide form gives a 771-wide grid.
        DataGrid1.Width = Me.Width - 29
        Label25.Width = Me.Width
        Label25.SetBounds(0, 0, Me.Width, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y Or System.Windows.Forms.BoundsSpecified.Width)
        ' The grid fills the height left after its top, the frame and a 42 margin, and the frame
        ' then sits 2 below the grid.
        DataGrid1.Height = Me.Height - DataGrid1.Top - Frame1.Height - 42
        Frame1.SetBounds(DataGrid1.Left, DataGrid1.Top + DataGrid1.Height + 2, 0, 0, System.Windows.Forms.BoundsSpecified.Location)
    End Sub
    ''' <summary>
    ''' Restores NomeContabilità to Partitadoppia and resets the currency filter before returning to
    ''' the previous form through Back_Form.
    ''' </summary>
    Private Sub CespitiAmmRegistra_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        NomeContabilità = "Partitadoppia"
        C_Valuta = 0
        Close_rrcd()
        Back_Form()

    End Sub
End Class
