''' <summary>
''' Builds the database objects the program relies on by assembling DDL text and sending it through
''' cn.Execute or EseguiSqlComm. These objects are per-machine work tables suffixed with NomePc,
''' plus reporting views over assets (Cespiti), salary postings, budgets and balance-sheet extracts.
''' Each routine builds one statement in the sql variable (or Ssql), executes it, and then
''' overwrites the same variable for the next statement, so statements run strictly one after
''' another. Errors are absorbed by On Error Resume Next or by an L0 handler that resumes at the
''' following statement, so a failed DROP or CREATE never halts the sequence. Views that read other
''' views are created after the views they read.
''' </summary>
Module CreaViewes
    Dim DataComodo As Date
    ''' <summary>
    ''' Module-level string that keeps its text between calls. CreaTutte builds the TempLgg CREATE
    ''' TABLE statement in it instead of in sql.
    ''' </summary>
    Dim Ssql As String
    ''' <summary>
    ''' Recreates two per-machine work tables whose names end with NomePc, so each workstation gets
    ''' its own copy: TempLgg, shaped like a journal row, and the TotaliIva totals table. Both are
    ''' dropped first, so any rows already in them are lost on every call.
    ''' </summary>
    Public Sub CreaTempLgg()
        ' The DROP fails when the table does not exist yet, for example on a machine's first run.
        ' Resume Next swallows that error so the CREATE below still runs.
        On Error Resume Next
        sql = "DROP TABLE TempLgg" & NomePc
        cn.Execute(sql)
        ' From here on, a failure jumps to L0. The handler shows the error text and then continues
        ' with the statement after the one that failed.
        On Error GoTo L0
        sql = "CREATE TABLE TempLgg" & NomePc & " ("
        sql += vbCrLf & " IDTransazione int  NULL  "
        sql += vbCrLf & " ,NumeroTransazione int NULL"
        sql += vbCrLf & " ,DataTransazione datetime NULL"
        sql += vbCrLf & " ,DataFattura datetime NULL"
        sql += vbCrLf & " ,IDGruppo int NULL"
        sql += vbCrLf & " ,IDConto int NULL"
        sql += vbCrLf & " ,IDMacro int NULL"
        sql += vbCrLf & " ,IDModulo int NULL"
        sql += vbCrLf & " ,IDAreaBil int NULL"
        sql += vbCrLf & " ,IDQuadro int NULL"
        sql += vbCrLf & " ,IDGruppi nvarchar (25) NULL"
        sql += vbCrLf & " ,IDContatto int NULL"
        sql += vbCrLf & " ,Description nvarchar (60)  NULL"
        sql += vbCrLf & " ,Ref_Nr nvarchar (50)  NULL"
        ' An insert that omits IdValuta stores 1001 here, and one that omits IdProgetto stores 1
        ' (defined further down). The three flag columns below default to 0 for the same reason:
        ' they are NOT NULL.
        sql += vbCrLf & " ,IdValuta int NOT  NULL Default 1001"
        sql += vbCrLf & " ,ImportoDepositi Decimal(18,2) NULL"
        sql += vbCrLf & " ,ImportoPrelievi Decimal(18,2) NULL"
        sql += vbCrLf & " ,EuroDepositi Decimal(18,2) NULL"
        sql += vbCrLf & " ,EuroPrelievi Decimal(18,2) NULL"
        sql += vbCrLf & " ,TassoCambio numeric (19, 6)  NULL"
        sql += vbCrLf & " ,Spunta bit NOT NULL  DEFAULT (0)"
        sql += vbCrLf & " ,Correzione bit NOT NULL  DEFAULT (0)"
        sql += vbCrLf & " ,Definito bit NOT NULL  DEFAULT (0)"
        sql += vbCrLf & " ,SezIva int NULL"
        sql += vbCrLf & " ,TipoIva nvarchar (2)  NULL"
        sql += vbCrLf & " ,NumeroFattura int NULL"
        sql += vbCrLf & " ,NumeroFatturaAcquisto nvarchar (25)  NULL"
        sql += vbCrLf & " ,TraIva int NULL"
        sql += vbCrLf & " ,Aliquota Decimal(18,2)   NULL"
        sql += vbCrLf & " ,QuotaDeduzione Decimal(18,2)   NULL"
        sql += vbCrLf & " ,IdProgetto int NOT NULL Default (1)"
        sql += vbCrLf & " ,IdImpegnoDettaglio int NULL"
        sql += vbCrLf & " ,DiffCambioInforEuro DECIMAL (18,2)  NULL"
        sql += vbCrLf & " ,IdPagamento int NULL"
        sql += vbCrLf & " ,Loco bit NOT NULL  DEFAULT (0)"
        sql += vbCrLf & " ,ReportLocked bit NOT NULL  DEFAULT (0)"
        sql += vbCrLf & " ,NumeroTransazioneTemp nvarchar (50)  NULL"
        sql += vbCrLf & " ,Seleziona bit NOT NULL  DEFAULT (0)"
        sql += vbCrLf & " ,IDSede int NULL"
        sql += vbCrLf & " ,IDOrigine int NULL"
        ' Identity column numbered 1, 2, 3, and so on, in insert order. Because the table is
        ' dropped and recreated each time, numbering restarts at 1 after every call.
        sql += vbCrLf & " ,IdNum int NOT NULL  IDENTITY(1,1) "
        sql += vbCrLf & " )"
        EseguiSqlComm(sql)
        ' The per-machine totals table name is stored in NomeTempTotali and used for both the drop
        ' and the create below, so the two statements always refer to the same table.
        NomeTempTotali = "TotaliIva" & NomePc
        ' Error handling switches back to silent skipping. The DROP of a table that is not there,
        ' and any failure in the CREATE that follows, produce no message.
        On Error Resume Next
        sql = " drop TABLE " & NomeTempTotali
        EseguiSqlComm(sql)
        sql = " CREATE TABLE " & NomeTempTotali & "("
        sql += vbCrLf & "[Sigla] nvarchar (255) NULL, "
        sql += vbCrLf & "[Descrizione] nvarchar (255) NULL, "
        ' Aliquota and QuotaDeduzione are float here but Decimal(18,2) in TempLgg. Values moved
        ' between the two tables are converted by SQL Server on the way.
        sql += vbCrLf & "[Aliquota] float NULL, "
        sql += vbCrLf & "[QuotaDeduzione] float NULL, "
        sql += vbCrLf & "[IvaEuro] money NULL, "
        sql += vbCrLf & "[Imponibile] money NULL, "

        sql += vbCrLf & "[IDConto] int NULL, "
        sql += vbCrLf & "[idGruppo] int NULL, "
        sql += vbCrLf & "[TipoIva] nvarchar (2) NULL, "
        sql += vbCrLf & "[TraIva] int NULL, "
        ' Identity key for the totals rows. It restarts at 1 each time the table is recreated.
        sql += vbCrLf & "[id] int NOT NULL identity(1,1)"
        sql += vbCrLf & ")"
        EseguiSqlComm(sql)

        ' Exit Sub keeps normal execution from falling into the L0 handler below.
        Exit Sub
L0:


        ' Shows the database error text to the user. Resume Next then continues after the failed
        ' statement, so a failed TempLgg creation still lets the TotaliIva part run.
        MsgBox(Err.Description)
        Resume Next


    End Sub
    ''' <summary>
    ''' Creates four asset reports as views: a technical sheet, a complete sheet with depreciation
    ''' rows, a register, and a complete sheet restricted to one asset. No view is dropped first. If
    ''' a view with the same name already exists, its CREATE raises an error that L0 skips, and the
    ''' existing definition stays as it is.
    ''' </summary>
    Public Sub CreaViewCespiti()
        On Error Resume Next

        ' This line replaces the Resume Next above, so every error goes to L0. L0 only resumes at
        ' the next statement, so failures here are silent and the remaining views are still
        ' attempted.
        On Error GoTo L0

        ' One row per asset in Cespiti. Every lookup uses a LEFT JOIN, so an asset with a missing
        ' state, project, supplier or other reference still appears, with nulls in those columns.
        ' Gruppicoge is joined three times, under the aliases GC1, GC2 and GC3, through three
        ' different keys: IDGruppo, IDFondo and IDCQuota.
        sql = "CREATE VIEW CespitiSchedaTecnica as (SELECT     Cespiti.IdCespite"
        sql += vbCrLf & "                       , Cespiti.Titolo"
        sql += vbCrLf & "                       , Cespiti.Marca"
        sql += vbCrLf & "                       , Cespiti.Descrizione"
        sql += vbCrLf & "                       , Stati.DescStato"
        sql += vbCrLf & "                       , Progetti.TitoloBreve"
        ' The '+' concatenation gives NULL when either BudgetItem or Dettagli is NULL, under SQL
        ' Server's default null-concatenation setting. In that case the Cespite label is empty
        ' rather than partial.
        sql += vbCrLf & "                       , GC1.BudgetItem + ' ' + GC1.Dettagli AS Cespite"
        sql += vbCrLf & "                       , GC2.BudgetItem + ' ' + GC2.Dettagli AS Fondo"
        sql += vbCrLf & "                       , Cespiti.IDCQuota"
        sql += vbCrLf & "                       , GC3.BudgetItem + ' ' + GC3.Dettagli AS ContoAmm"
        sql += vbCrLf & "                       , CespitiConservazione.Descrizione AS StatoConservazione"
        sql += vbCrLf & "                       , Valute.Descrizione AS Val"
        sql += vbCrLf & "                       , Cespiti.PrezzoUnitario"
        sql += vbCrLf & "                       , Cespiti.Quantità"
        sql += vbCrLf & "                       , Cespiti.Importo AS ImpValuta"
        sql += vbCrLf & "                       , Cespiti.Euro "
        sql += vbCrLf & "                       , Cespiti.QuotaAmm"
        sql += vbCrLf & "                       , Cespiti.QuotaAmmAcc"
        sql += vbCrLf & "                       , Contatti.NomeSocietà AS Fornitore"
        sql += vbCrLf & "                       , Cespiti.NumeroFattura"
        sql += vbCrLf & "                       , Cespiti.DataAcquisto "
        sql += vbCrLf & "                       , Cespiti.DataTransazione"
        sql += vbCrLf & "                       , Cespiti.NumeroTransazione"
        sql += vbCrLf & "                       , Cespiti.DataInizioProcedura"
        sql += vbCrLf & "                       , Cespiti.DataInstallazione"
        sql += vbCrLf & "                       , Cespiti.AreaAttivita"
        sql += vbCrLf & "                       , CespitiTipoBene.Descrizione AS TipoCespite"
        sql += vbCrLf & "                       , CPAO.Descrizione AS ProceduraObbl"
        sql += vbCrLf & "                       , CespitiProceduraAcquisti.Finanziatore"
        sql += vbCrLf & "                       , CespitiProceduraAcquisti.Descrizione AS Procedura"
        sql += vbCrLf & "                       , CespitiProceduraAcquisti.Minimo"
        sql += vbCrLf & "                       , CespitiProceduraAcquisti.Massimo"
        sql += vbCrLf & " FROM         Cespiti "
        sql += vbCrLf & "                       LEFT JOIN Stati ON Cespiti.IdOrigine = Stati.IdStato "
        sql += vbCrLf & "                       LEFT JOIN Progetti ON Cespiti.IdProgetto = Progetti.ID "
        sql += vbCrLf & "                       LEFT JOIN CespitiProceduraAcquisti ON Cespiti.IdProcedura = CespitiProceduraAcquisti.ID "
        ' The same procedure table is joined a second time as CPAO through IdProceduraO. This lets
        ' ProceduraObbl carry a different procedure description from Procedura, which is joined
        ' through IdProcedura.
        sql += vbCrLf & "                       LEFT JOIN CespitiProceduraAcquisti CPAO ON Cespiti.IdProceduraO = CPAO.ID "
        sql += vbCrLf & "                       LEFT JOIN Gruppicoge AS GC1 ON Cespiti.IDGruppo = GC1.IDGruppo "
        sql += vbCrLf & "                       LEFT JOIN Gruppicoge AS GC2 ON Cespiti.IDFondo = GC2.IDGruppo "
        sql += vbCrLf & "                       LEFT JOIN Gruppicoge AS GC3 ON Cespiti.IDCQuota = GC3.IDGruppo "
        sql += vbCrLf & "                       LEFT JOIN Conti ON Cespiti.IDCQuota = Conti.IdConto "
        sql += vbCrLf & "                       LEFT JOIN Valute ON Cespiti.IdValuta = Valute.Id "
        sql += vbCrLf & "                       LEFT JOIN Contatti ON Cespiti.IDContatto = Contatti.IdContatto "
        sql += vbCrLf & "                       LEFT JOIN CespitiConservazione ON Cespiti.IDCondizioni = CespitiConservazione.ID "
        sql += vbCrLf & "                       LEFT JOIN CespitiTipoBene ON Cespiti.IdTipo = CespitiTipoBene.ID"
        sql += vbCrLf & ")"
        cn.Execute(sql)

        ' Same columns and joins as CespitiSchedaTecnica, plus depreciation data. The LEFT JOIN to
        ' CespitiAmmortamenti produces one row per depreciation record. An asset with three
        ' records appears three times, and an asset with none appears once, with null depreciation
        ' columns.
        sql = "CREATE VIEW CespitiSchedaCompleta as (SELECT     Cespiti.IdCespite"
        sql += vbCrLf & "                       , Cespiti.Titolo"
        sql += vbCrLf & "                       , Cespiti.Marca"
        sql += vbCrLf & "                       , Cespiti.Descrizione"
        sql += vbCrLf & "                       , Stati.DescStato"
        sql += vbCrLf & "                       , Progetti.TitoloBreve"
        sql += vbCrLf & "                       , GC1.BudgetItem + ' ' + GC1.Dettagli AS Cespite"
        sql += vbCrLf & "                       , GC2.BudgetItem + ' ' + GC2.Dettagli AS Fondo"
        sql += vbCrLf & "                       , Cespiti.IDCQuota"
        sql += vbCrLf & "                       , GC3.BudgetItem + ' ' + GC3.Dettagli AS ContoAmm"
        sql += vbCrLf & "                       , CespitiConservazione.Descrizione AS StatoConservazione"
        sql += vbCrLf & "                       , Valute.Descrizione AS Val"
        sql += vbCrLf & "                       , Cespiti.PrezzoUnitario"
        sql += vbCrLf & "                       , Cespiti.Quantità"
        sql += vbCrLf & "                       , Cespiti.Importo AS ImpValuta"
        sql += vbCrLf & "                       , Cespiti.Euro "
        sql += vbCrLf & "                       , Cespiti.QuotaAmm"
        sql += vbCrLf & "                       , Cespiti.QuotaAmmAcc"
        sql += vbCrLf & "                       , Contatti.NomeSocietà AS Fornitore"
        sql += vbCrLf & "                       , Cespiti.NumeroFattura"
        sql += vbCrLf & "                       , Cespiti.DataAcquisto "
        sql += vbCrLf & "                       , Cespiti.DataTransazione"
        sql += vbCrLf & "                       , Cespiti.NumeroTransazione"
        sql += vbCrLf & "                       , Cespiti.DataInizioProcedura"
        sql += vbCrLf & "                       , Cespiti.DataInstallazione"
        sql += vbCrLf & "                       , Cespiti.AreaAttivita"
        sql += vbCrLf & "                       , CespitiTipoBene.Descrizione AS TipoCespite"
        sql += vbCrLf & "                       , CPAO.Descrizione AS ProceduraObbl"
        sql += vbCrLf & "                       , CespitiProceduraAcquisti.Finanziatore"
        sql += vbCrLf & "                       , CespitiProceduraAcquisti.Descrizione AS Procedura"
        sql += vbCrLf & "                       , CespitiProceduraAcquisti.Minimo"
        sql += vbCrLf & "                       , CespitiProceduraAcquisti.Massimo"
        sql += vbCrLf & ", CespitiAmmortamenti.DataFine"
        sql += vbCrLf & ", CespitiAmmortamenti.Importo as ImportoAmm"
        sql += vbCrLf & ", CespitiAmmortamenti.Euro as EuroAmm"
        sql += vbCrLf & ", CespitiAmmortamenti.DataTransazione As DataAmm"
        sql += vbCrLf & ", CespitiAmmortamenti.NumeroTransazione N_PnAmm"
        ' CFondo and CAmmort describe each depreciation row's own accounts: Gruppicoge through
        ' CespitiAmmortamenti.IDConto, and Conti through CespitiAmmortamenti.IDCQuota. These are
        ' separate from the asset-level Fondo and ContoAmm columns.
        sql += vbCrLf & ", GCF.BudgetItem + ' ' + GCF.Dettagli AS CFondo"
        sql += vbCrLf & ", GCA.ContoReport + N' ' + GCA.NomeConto AS CAmmort"
        sql += vbCrLf & " FROM         Cespiti "
        sql += vbCrLf & "                       LEFT JOIN Stati ON Cespiti.IdOrigine = Stati.IdStato "
        sql += vbCrLf & "                       LEFT JOIN Progetti ON Cespiti.IdProgetto = Progetti.ID "
        sql += vbCrLf & "                       LEFT JOIN CespitiProceduraAcquisti ON Cespiti.IdProcedura = CespitiProceduraAcquisti.ID "
        sql += vbCrLf & "                       LEFT JOIN CespitiProceduraAcquisti CPAO ON Cespiti.IdProceduraO = CPAO.ID "
        sql += vbCrLf & "                       LEFT JOIN Gruppicoge AS GC1 ON Cespiti.IDGruppo = GC1.IDGruppo "
        sql += vbCrLf & "                       LEFT JOIN Gruppicoge AS GC2 ON Cespiti.IDFondo = GC2.IDGruppo "
        sql += vbCrLf & "                       LEFT JOIN Gruppicoge AS GC3 ON Cespiti.IDCQuota = GC3.IDGruppo "
        sql += vbCrLf & "                       LEFT JOIN Conti ON Cespiti.IDCQuota = Conti.IdConto "
        sql += vbCrLf & "                       LEFT JOIN Valute ON Cespiti.IdValuta = Valute.Id "
        sql += vbCrLf & "                       LEFT JOIN Contatti ON Cespiti.IDContatto = Contatti.IdContatto "
        sql += vbCrLf & "                       LEFT JOIN CespitiConservazione ON Cespiti.IDCondizioni = CespitiConservazione.ID "
        sql += vbCrLf & "                       LEFT JOIN CespitiTipoBene ON Cespiti.IdTipo = CespitiTipoBene.ID"
        sql += vbCrLf & "                   LEFT JOIN   CespitiAmmortamenti ON Cespiti.IdCespite = CespitiAmmortamenti.IdCespite"
        sql += vbCrLf & "                   LEFT JOIN    Conti AS GCA ON CespitiAmmortamenti.IDCQuota = GCA.IdConto "
        sql += vbCrLf & "                   LEFT JOIN    Gruppicoge AS GCF ON CespitiAmmortamenti.IDConto = GCF.IDGruppo "
        sql += vbCrLf & ")"
        cn.Execute(sql)
        '-------------------------


        sql = "SELECT     "
        sql += vbCrLf & "Cespiti.IdCespite"
        sql += vbCrLf & ", Cespiti.Titolo"
        sql += vbCrLf & ", Cespiti.Marca"
        ' A view's columns must have unique names. This Descrizione is the conservation-state
        ' text, which is why the asset's own Descrizione is renamed DecrCespite on the next line.
        sql += vbCrLf & ", CespitiConservazione.Descrizione"
        sql += vbCrLf & ", Cespiti.Descrizione AS DecrCespite"
        sql += vbCrLf & ", CespitiProceduraAcquisti.Descrizione AS DescrProcedura"
        sql += vbCrLf & ", Stati.DescStato as Origine"
        sql += vbCrLf & ", Cespiti.AreaAttivita"
        sql += vbCrLf & ", Gruppicoge.BudgetItem + N' ' + Gruppicoge.Dettagli AS Asset"
        sql += vbCrLf & ", Cespiti.DataInizioProcedura"
        sql += vbCrLf & ", Cespiti.DataAcquisto "
        sql += vbCrLf & ", Cespiti.DataInstallazione"
        sql += vbCrLf & ", Contatti.NomeSocietà"
        sql += vbCrLf & ", Cespiti.NumeroFattura"
        sql += vbCrLf & ", Cespiti.DataTransazione AS DataFattura"
        sql += vbCrLf & ", Valute.Descrizione AS Curr"
        sql += vbCrLf & ", Cespiti.Importo AS ImportoVal"
        sql += vbCrLf & ", Cespiti.Euro AS ImportoEuro"
        sql += vbCrLf & ", Cespiti.NumeroTransazione AS N_Pn"
        sql += vbCrLf & ", Cespiti.QuotaAmm"
        sql += vbCrLf & ", Cespiti.QuotaAmmAcc"
        sql += vbCrLf & ", CespitiAmmortamenti.DataFine"
        sql += vbCrLf & ", CespitiAmmortamenti.Importo as ImportoAmm"
        sql += vbCrLf & ", CespitiAmmortamenti.Euro as EuroAmm"
        sql += vbCrLf & ", CespitiAmmortamenti.DataTransazione As DataAmm"
        sql += vbCrLf & ", CespitiAmmortamenti.NumeroTransazione N_PnAmm"
        sql += vbCrLf & ", GCF.BudgetItem + ' ' + GCF.Dettagli AS CFondo"
        sql += vbCrLf & ", GCA.ContoReport + N' ' + GCA.NomeConto AS CAmmort"
        sql += vbCrLf & "FROM         Cespiti "
        sql += vbCrLf & "                   LEFT JOIN   CespitiAmmortamenti ON Cespiti.IdCespite = CespitiAmmortamenti.IdCespite"
        sql += vbCrLf & "                   LEFT JOIN    Conti AS GCA ON CespitiAmmortamenti.IDCQuota = GCA.IdConto "
        sql += vbCrLf & "                   LEFT JOIN    Gruppicoge AS GCF ON CespitiAmmortamenti.IDConto = GCF.IDGruppo "
        ' In the register, the project is reached through the depreciation row's IdProgetto, not
        ' through the asset's IdProgetto. An asset with no depreciation rows therefore has no
        ' project match here.
        sql += vbCrLf & "                   LEFT JOIN   Progetti ON CespitiAmmortamenti.IdProgetto = Progetti.ID "
        sql += vbCrLf & "                   LEFT JOIN   CespitiConservazione ON Cespiti.IDCondizioni = CespitiConservazione.ID "
        ' In this view the procedure description comes from IdProceduraO, the key the sheet views
        ' use for ProceduraObbl, and it is labelled DescrProcedura.
        sql += vbCrLf & "                   LEFT JOIN   CespitiProceduraAcquisti ON Cespiti.IdProceduraO = CespitiProceduraAcquisti.ID "
        sql += vbCrLf & "                   LEFT JOIN   CespitiProceduraAcquisti AS CespitiProceduraAcquisti_1 ON Cespiti.IdProceduraO = CespitiProceduraAcquisti_1.ID "
        sql += vbCrLf & "                   LEFT JOIN   Stati ON Cespiti.IdOrigine = Stati.IdStato "
        sql += vbCrLf & "                   LEFT JOIN   Gruppicoge ON Cespiti.IDGruppo = Gruppicoge.IDGruppo "
        sql += vbCrLf & "                   LEFT JOIN   Contatti ON Cespiti.IDContatto = Contatti.IdContatto "
        sql += vbCrLf & "                   LEFT JOIN   Valute ON Cespiti.IdValuta = Valute.Id"
        sql += vbCrLf & "                   LEFT JOIN CespitiTipoBene ON Cespiti.IdTipo = CespitiTipoBene.ID"
        ' Wraps the SELECT built above into the CespitiRegistro view definition.
        cn.Execute("CREATE VIEW CespitiRegistro as (" & sql & ")")
        '-----------------
        sql = "CREATE VIEW CespiteSchedaCompleta as (SELECT     Cespiti.IdCespite"
        sql += vbCrLf & "                       , Cespiti.Titolo"
        sql += vbCrLf & "                       , Cespiti.Marca"
        sql += vbCrLf & "                       , Cespiti.Descrizione"
        sql += vbCrLf & "                       , Stati.DescStato"
        sql += vbCrLf & "                       , Progetti.TitoloBreve"
        sql += vbCrLf & "                       , GC1.BudgetItem + ' ' + GC1.Dettagli AS Cespite"
        sql += vbCrLf & "                       , GC2.BudgetItem + ' ' + GC2.Dettagli AS Fondo"
        sql += vbCrLf & "                       , Cespiti.IDCQuota"
        sql += vbCrLf & "                       , GC3.BudgetItem + ' ' + GC3.Dettagli AS ContoAmm"
        sql += vbCrLf & "                       , CespitiConservazione.Descrizione AS StatoConservazione"
        sql += vbCrLf & "                       , Valute.Descrizione AS Val"
        sql += vbCrLf & "                       , Cespiti.PrezzoUnitario"
        sql += vbCrLf & "                       , Cespiti.Quantità"
        sql += vbCrLf & "                       , Cespiti.Importo AS ImpValuta"
        sql += vbCrLf & "                       , Cespiti.Euro "
        sql += vbCrLf & "                       , Cespiti.QuotaAmm"
        sql += vbCrLf & "                       , Cespiti.QuotaAmmAcc"
        sql += vbCrLf & "                       , Contatti.NomeSocietà AS Fornitore"
        sql += vbCrLf & "                       , Cespiti.NumeroFattura"
        sql += vbCrLf & "                       , Cespiti.DataAcquisto "
        sql += vbCrLf & "                       , Cespiti.DataTransazione"
        sql += vbCrLf & "                       , Cespiti.NumeroTransazione"
        sql += vbCrLf & "                       , Cespiti.DataInizioProcedura"
        sql += vbCrLf & "                       , Cespiti.DataInstallazione"
        sql += vbCrLf & "                       , Cespiti.AreaAttivita"
        sql += vbCrLf & "                       , CespitiTipoBene.Descrizione AS TipoCespite"
        sql += vbCrLf & "                       , CPAO.Descrizione AS ProceduraObbl"
        sql += vbCrLf & "                       , CespitiProceduraAcquisti.Finanziatore"
        sql += vbCrLf & "                       , CespitiProceduraAcquisti.Descrizione AS Procedura"
        sql += vbCrLf & "                       , CespitiProceduraAcquisti.Minimo"
        sql += vbCrLf & "                       , CespitiProceduraAcquisti.Massimo"
        sql += vbCrLf & ", CespitiAmmortamenti.DataFine"
        sql += vbCrLf & ", CespitiAmmortamenti.Importo as ImportoAmm"
        sql += vbCrLf & ", CespitiAmmortamenti.Euro as EuroAmm"
        sql += vbCrLf & ", CespitiAmmortamenti.DataTransazione As DataAmm"
        sql += vbCrLf & ", CespitiAmmortamenti.NumeroTransazione N_PnAmm"
        sql += vbCrLf & ", GCF.BudgetItem + ' ' + GCF.Dettagli AS CFondo"
        sql += vbCrLf & ", GCA.ContoReport + N' ' + GCA.NomeConto AS CAmmort"
        sql += vbCrLf & " FROM         Cespiti "
        sql += vbCrLf & "                       LEFT JOIN Stati ON Cespiti.IdOrigine = Stati.IdStato "
        sql += vbCrLf & "                       LEFT JOIN Progetti ON Cespiti.IdProgetto = Progetti.ID "
        sql += vbCrLf & "                       LEFT JOIN CespitiProceduraAcquisti ON Cespiti.IdProcedura = CespitiProceduraAcquisti.ID "
        sql += vbCrLf & "                       LEFT JOIN CespitiProceduraAcquisti CPAO ON Cespiti.IdProceduraO = CPAO.ID "
        sql += vbCrLf & "                       LEFT JOIN Gruppicoge AS GC1 ON Cespiti.IDGruppo = GC1.IDGruppo "
        sql += vbCrLf & "                       LEFT JOIN Gruppicoge AS GC2 ON Cespiti.IDFondo = GC2.IDGruppo "
        sql += vbCrLf & "                       LEFT JOIN Gruppicoge AS GC3 ON Cespiti.IDCQuota = GC3.IDGruppo "
        sql += vbCrLf & "                       LEFT JOIN Conti ON Cespiti.IDCQuota = Conti.IdConto "
        sql += vbCrLf & "                       LEFT JOIN Valute ON Cespiti.IdValuta = Valute.Id "
        sql += vbCrLf & "                       LEFT JOIN Contatti ON Cespiti.IDContatto = Contatti.IdContatto "
        sql += vbCrLf & "                       LEFT JOIN CespitiConservazione ON Cespiti.IDCondizioni = CespitiConservazione.ID "
        sql += vbCrLf & "                       LEFT JOIN CespitiTipoBene ON Cespiti.IdTipo = CespitiTipoBene.ID"
        sql += vbCrLf & "                   LEFT JOIN   CespitiAmmortamenti ON Cespiti.IdCespite = CespitiAmmortamenti.IdCespite"
        sql += vbCrLf & "                   LEFT JOIN    Conti AS GCA ON CespitiAmmortamenti.IDCQuota = GCA.IdConto "
        sql += vbCrLf & "                   LEFT JOIN    Gruppicoge AS GCF ON CespitiAmmortamenti.IDConto = GCF.IDGruppo "
        sql += vbCrLf & " WHERE Cespiti.IdCespite = 1001)"
        cn.Execute(sql)

        Exit Sub
L0:
        Resume Next

    End Sub
    ''' <summary>
    ''' Rebuilds most reporting views and several work tables in one pass. The order is salary
    ''' analysis, budget extract, the BilRendConti mapping, the exchange-difference table, the
    ''' balance-extract views, TempLgg, the reconciliation sheet, and finally the printed-balance
    ''' and classification views. Some views are dropped and recreated each time. Others have no
    ''' DROP, so their CREATE fails silently when they already exist and the old definition remains.
    ''' </summary>
    Public Sub CreaTutte()
        Dim DataInizio, DataFine As Date
        ' Creo Le date
        DataInizio = DateSerial(Year(Today) - 1, 1, 1)
        DataFine = DateSerial(Year(DataInizio), 12, 31)
        ' Errors are ignored from here on. A DROP of a view that does not exist, or any failing
        ' CREATE, moves on to the next statement without a message.
        On Error Resume Next

        ' CreaTabellaBilanci runs before any view here is rebuilt, also under Resume Next, so a
        ' failure inside it does not prevent the views below from being attempted.
        CreaTabellaBilanci()
        ' The three salary views are dropped before being recreated, because CREATE VIEW fails on
        ' an existing name. They are then created in dependency order: the base view first, then
        ' the count view that reads it, then the summary that reads both.
        sql = "DROP VIEW AnalizzaSalariAnno "
        cn.Execute(sql)
        sql = "DROP View AnalizzaSalariAnnoConta "
        cn.Execute(sql)
        sql = "DROP View AnalizzaSalariAnnoGroup "
        cn.Execute(sql)
        ' One row per journal line in partitadoppia whose group is classified under IdGroup
        ' 'B.09.a'. Euro is the net amount, deposits minus withdrawals; for example, 0 deposited
        ' and 1500 withdrawn gives -1500. The contact is not on the line itself. It is taken from
        ' another line of the same transaction and site (IDSede) that has a positive IDContatto.
        sql = "CREATE VIEW AnalizzaSalariAnno AS (Select"
        sql += vbCrLf & "YEAR(P2.DataTransazione) AS ANNO"
        sql += vbCrLf & ", P2.EuroDepositi - P2.EuroPrelievi AS Euro"
        sql += vbCrLf & ", P2.NumeroTransazione"
        sql += vbCrLf & ",(SELECT     IDContatto"
        sql += vbCrLf & "                            FROM          partitadoppia AS P3"
        ' This subquery stands as a scalar value. When a transaction and site have more than one
        ' line with a positive IDContatto, reading the view raises an error for that row instead
        ' of picking one.
        sql += vbCrLf & "                            WHERE      (NumeroTransazione = P2.NumeroTransazione) AND (IDSede = P2.IDSede) AND (IDContatto > 0)) AS IdContatto"
        sql += vbCrLf & "FROM         partitadoppia AS P2 "
        sql += vbCrLf & "INNER JOIN Gruppicoge ON P2.IDGruppo = Gruppicoge.IDGruppo "
        sql += vbCrLf & "INNER JOIN GruppiCogeRiclCee ON Gruppicoge.IDBilCee = GruppiCogeRiclCee.IdNum"
        sql += vbCrLf & "WHERE     "
        sql += vbCrLf & "(GruppiCogeRiclCee.IdGroup = N'B.09.a')"
        ' Excludes lines whose transaction has no line with a contact, so every remaining row has
        ' a non-null IdContatto for the grouping views.
        sql += vbCrLf & "AND NOT (SELECT     IDContatto"
        sql += vbCrLf & "                            FROM          partitadoppia AS P3"
        sql += vbCrLf & "                            WHERE      (NumeroTransazione = P2.NumeroTransazione) AND (IDSede = P2.IDSede) AND (IDContatto > 0)) IS NULL"
        sql += vbCrLf & ")"
        cn.Execute(sql)

        sql = "Create View AnalizzaSalariAnnoConta AS ("
        ' Counts journal lines per year and contact from the base view. The count becomes the
        ' divisor used in AnalizzaSalariAnnoGroup.
        sql += vbCrLf & "SELECT     COUNT(idContatto) AS Conta, ANNO, idContatto"
        sql += vbCrLf & "FROM       AnalizzaSalariAnno"
        sql += vbCrLf & "GROUP BY ANNO, idContatto"
        sql += vbCrLf & ")"
        cn.Execute(sql)

        sql = "Create View AnalizzaSalariAnnoGroup AS ("
        sql += vbCrLf & "SELECT     AnalizzaSalariAnno.idContatto"
        sql += vbCrLf & ", Contatti.NomeSocietà"
        sql += vbCrLf & ", AnalizzaSalariAnno.ANNO"
        ' Annualises from the average posting: every line is divided by that contact's yearly line
        ' count and multiplied by 12, then summed. Four lines of 1000 in a year give 4 × (1000 / 4
        ' × 12) = 12000. A contact with a single line of 1000 also gives 12000. The result is cast
        ' to two decimals.
        sql += vbCrLf & ", CAST(SUM(AnalizzaSalariAnno.Euro / AnalizzaSalariAnnoConta.Conta * 12) AS decimal(18, 2))   AS SalariAnno"
        sql += vbCrLf & "FROM         AnalizzaSalariAnno "
        sql += vbCrLf & "INNER JOIN  Contatti ON AnalizzaSalariAnno.idContatto = Contatti.IdContatto "
        ' The join matches on both contact and year, so each line is divided by the count for its
        ' own year only.
        sql += vbCrLf & "INNER JOIN AnalizzaSalariAnnoConta ON AnalizzaSalariAnno.idContatto = AnalizzaSalariAnnoConta.idContatto AND AnalizzaSalariAnno.ANNO = AnalizzaSalariAnnoConta.ANNO"
        sql += vbCrLf & "GROUP BY AnalizzaSalariAnno.idContatto, Contatti.NomeSocietà, AnalizzaSalariAnno.ANNO"
        sql += vbCrLf & ")"
        cn.Execute(sql)

        sql = "DROP View EstraiBudget "
        cn.Execute(sql)
        ' Budget lines per account with twelve budget/spent pairs. The view is limited to project
        ' Id 105 and to the year after the current one. The INNER JOINs drop accounts that lack a
        ' title or quadro match.
        sql = "CREATE VIEW EstraiBudget AS (Select"
        sql += vbCrLf & "  Progetti.TitoloBreve"
        sql += vbCrLf & ",  Conti.ANNO"
        sql += vbCrLf & ",  BilancioQuadriETS.Quadro"
        sql += vbCrLf & ",  ContiTitoli.BudgetItem"
        sql += vbCrLf & ",  ContiTitoli.Titolo"
        sql += vbCrLf & ",  Conti.ContoReport"
        sql += vbCrLf & ",  Conti.NomeConto"
        sql += vbCrLf & ",  Conti.FirstBudget"
        sql += vbCrLf & ",  Conti.SpesoEuro"
        sql += vbCrLf & ",  Conti.UnMisura"
        sql += vbCrLf & ",  Conti.Quant"
        sql += vbCrLf & ",  Conti.Price"
        sql += vbCrLf & ",  Conti.Budget1"
        sql += vbCrLf & ",  Conti.Speso1"
        sql += vbCrLf & ",  Conti.Budget2"
        sql += vbCrLf & ",  Conti.Speso2"
        sql += vbCrLf & ",  Conti.Budget3"
        sql += vbCrLf & ",  Conti.Speso3"
        sql += vbCrLf & ",  Conti.Budget4"
        sql += vbCrLf & ",  Conti.Speso4"
        sql += vbCrLf & ",  Conti.Budget5"
        sql += vbCrLf & ",  Conti.Speso5"
        sql += vbCrLf & ",  Conti.Budget6"
        sql += vbCrLf & ",  Conti.Speso6"
        sql += vbCrLf & ",  Conti.Budget7"
        sql += vbCrLf & ",  Conti.Speso7"
        sql += vbCrLf & ",  Conti.Budget8"
        sql += vbCrLf & ",  Conti.Speso8"
        sql += vbCrLf & ",  Conti.Budget9"
        sql += vbCrLf & ",  Conti.Speso9"
        sql += vbCrLf & ",  Conti.Budget10"
        sql += vbCrLf & ",  Conti.Speso10"
        sql += vbCrLf & ",  Conti.Budget11"
        sql += vbCrLf & ",  Conti.Speso11"
        sql += vbCrLf & ",  Conti.Budget12"
        sql += vbCrLf & ",  Conti.Speso12"
        sql += vbCrLf & ",  Conti.IdMacro"
        sql += vbCrLf & " From  Progetti "
        sql += vbCrLf & " INNER Join Conti ON  Progetti.ID =  Conti.IdProgetto "
        sql += vbCrLf & " INNER Join ContiTitoli ON  Conti.IDTitolo =  ContiTitoli.IdTitolo "
        sql += vbCrLf & " INNER Join  BilancioQuadriETS ON  Conti.IDMacro =  BilancioQuadriETS.IdQuadro"
        sql += " WHERE     (Progetti.Id = 105)  "
        ' The year is computed in VB when the statement is built; '+' binds tighter than '&'. It
        ' is stored in the view as a literal, so the view keeps showing that fixed year until
        ' CreaTutte runs again.
        sql += " AND (Conti.ANNO = " & Year(Today) + 1 & ")  "
        sql += vbCrLf & ")"
        cn.Execute(sql)

        '-----------------------------------------
        ' CREATE VIEW BilRendConti
        On Error GoTo L0
        ' BilRendConti is created only when VerificaEsisteTabella returns False for that name, so
        ' an existing definition is never replaced by this routine.
        If VerificaEsisteTabella("BilRendConti") = False Then
            ' Turns the five IdGruppi_n/NomeConto_n column pairs of each
            ' BilRendicontoGestionaleConn row into up to five rows, tagged with IdAreaBil 1 to 5.
            ' The "> N''" test drops both NULL and empty codes. UNION also removes rows that come
            ' out identical.
            sql = "CREATE VIEW BilRendConti As("
            sql += vbCrLf & " SELECT    IdEcon,  1 AS IdAreaBil, IdGruppi_1, NomeConto_1"
            sql += vbCrLf & " FROM      BilRendicontoGestionaleConn"
            sql += vbCrLf & " WHERE     (IdGruppi_1 > N'')"
            sql += vbCrLf & " UNION  "
            sql += vbCrLf & " SELECT    IdEcon,  2 AS IdAreaBil, IdGruppi_2, NomeConto_2"
            sql += vbCrLf & " FROM      BilRendicontoGestionaleConn"
            sql += vbCrLf & " WHERE     (IdGruppi_2 > N'')"
            sql += vbCrLf & " UNION  "
            sql += vbCrLf & " SELECT    IdEcon,  3 AS IdAreaBil, IdGruppi_3, NomeConto_3"
            sql += vbCrLf & " FROM      BilRendicontoGestionaleConn"
            sql += vbCrLf & " WHERE     (IdGruppi_3 > N'')"
            sql += vbCrLf & " UNION  "
            sql += vbCrLf & " SELECT     IdEcon, 4 AS IdAreaBil, IdGruppi_4, NomeConto_4"
            sql += vbCrLf & " FROM      BilRendicontoGestionaleConn"
            sql += vbCrLf & " WHERE     (IdGruppi_4 > N'')"
            sql += vbCrLf & " UNION  "
            sql += vbCrLf & " SELECT    IdEcon, 5 AS IdAreaBil, IdGruppi_5, NomeConto_5"
            sql += vbCrLf & " FROM      BilRendicontoGestionaleConn"
            sql += vbCrLf & " WHERE     (IdGruppi_5 > N'')"
            sql += vbCrLf & " )"
            cn.Execute(sql)
        End If
        '------------------------------
        'CREATE TABLE PartitaDoppiaDiffCambi
        If VerificaEsisteTabella("PartitaDoppiaDiffCambi") = False Then
            ' Created only when it does not exist, so rows already stored are kept. The layout
            ' matches TempLgg, with IsoValuta added and without IDOrigine.
            sql = " CREATE TABLE  PartitaDoppiaDiffCambi ("
            sql += vbCrLf & " IDTransazione int  NULL  "
            sql += vbCrLf & " ,NumeroTransazione int NULL"
            sql += vbCrLf & " ,DataTransazione datetime NULL"
            sql += vbCrLf & " ,DataFattura datetime NULL"
            sql += vbCrLf & " ,IDGruppo int NULL"
            sql += vbCrLf & " ,IDConto int NULL"
            sql += vbCrLf & " ,IDMacro int NULL"
            sql += vbCrLf & " ,IDModulo int NULL"
            sql += vbCrLf & " ,IDQuadro int NULL"
            sql += vbCrLf & " ,IDAreaBil int NULL"
            sql += vbCrLf & " ,IDGruppi nvarchar (25) NULL"
            sql += vbCrLf & " ,IDContatto int NULL"
            sql += vbCrLf & " ,Description nvarchar (60)  NULL"
            sql += vbCrLf & " ,Ref_Nr nvarchar (50)  NULL"
            sql += vbCrLf & " ,IdValuta int NOT  NULL Default 1001"
            sql += vbCrLf & " ,ImportoDepositi Decimal(18,2) NULL"
            sql += vbCrLf & " ,ImportoPrelievi Decimal(18,2) NULL"
            sql += vbCrLf & " ,EuroDepositi Decimal(18,2) NULL"
            sql += vbCrLf & " ,EuroPrelievi Decimal(18,2) NULL"
            sql += vbCrLf & " ,TassoCambio numeric (19, 6)  NULL"
            sql += vbCrLf & " ,Spunta bit NOT NULL  DEFAULT (0)"
            sql += vbCrLf & " ,Correzione bit NOT NULL  DEFAULT (0)"
            sql += vbCrLf & " ,Definito bit NOT NULL  DEFAULT (0)"
            sql += vbCrLf & " ,SezIva int NULL"
            sql += vbCrLf & " ,TipoIva nvarchar (2)  NULL"
            sql += vbCrLf & " ,NumeroFattura int NULL"
            sql += vbCrLf & " ,NumeroFatturaAcquisto nvarchar (25)  NULL"
            sql += vbCrLf & " ,TraIva int NULL"
            sql += vbCrLf & " ,Aliquota Decimal(18,2)   NULL"
            sql += vbCrLf & " ,QuotaDeduzione Decimal(18,2)   NULL"
            sql += vbCrLf & " ,IdProgetto int NOT NULL Default (1)"
            sql += vbCrLf & " ,IdImpegnoDettaglio int NULL"
            sql += vbCrLf & " ,IsoValuta nvarchar (5)  NULL"
            sql += vbCrLf & " ,DiffCambioInforEuro DECIMAL (18,2)  NULL"
            sql += vbCrLf & " ,IdPagamento int NULL"
            sql += vbCrLf & " ,Loco bit NOT NULL  DEFAULT (0)"
            sql += vbCrLf & " ,ReportLocked bit NOT NULL  DEFAULT (0)"
            sql += vbCrLf & " ,NumeroTransazioneTemp nvarchar (50)  NULL"
            sql += vbCrLf & " ,Seleziona bit NOT NULL  DEFAULT (0)"
            sql += vbCrLf & " ,IDSede int NULL"
            sql += vbCrLf & " ,IdNum int NOT NULL  IDENTITY(1,1)) "
            cn.Execute(sql)
        End If

        '--------------------------------------------
        On Error Resume Next
        sql = "Create View EstraiBilancioNoExp AS ("
        ' TOP (100) PERCENT is what lets a view definition carry ORDER BY. Code reading the view
        ' still needs its own ORDER BY to get sorted rows.
        sql += vbCrLf & "SELECT     TOP (100) PERCENT "
        sql += vbCrLf & "A.Id"
        sql += vbCrLf & ", A.IdModello"
        sql += vbCrLf & ", A.IdQuadro"
        sql += vbCrLf & ", A.IdGruppi"
        sql += vbCrLf & ", A.Mastro"
        sql += vbCrLf & ", A.Conto"
        sql += vbCrLf & ", A.Sottoconto"
        sql += vbCrLf & ", A.NomeConto"
        sql += vbCrLf & ", Con.NomeConto AS NomePdC"
        sql += vbCrLf & ", Con.IdEcon"
        sql += vbCrLf & ", GC.IDGruppo"
        sql += vbCrLf & ", GC.BudgetItem"
        sql += vbCrLf & ", GC.Dettagli"
        ' Constant 0 in IdAreaBil gives this view the same 14 columns, in the same order, as
        ' EstraiBilancioExp. EstraiBilancioTutto needs that match for its UNION.
        sql += vbCrLf & ", 0 as IdAreaBil"
        sql += vbCrLf & "FROM         BilancioRiclETSConn AS A "
        sql += vbCrLf & "             LEFT OUTER JOIN Gruppicoge AS GC ON A.Id = GC.IDBilETS "
        sql += vbCrLf & "             LEFT OUTER JOIN  BilancioRiclETSConn AS Con ON A.Id = Con.Id"
        ' Covers every quadro except 3 and 5, which EstraiBilancioExp handles. The two views
        ' therefore split the reclassified accounts between them without overlap, except for rows
        ' whose IdQuadro is NULL, which neither view returns.
        sql += vbCrLf & "WHERE     (NOT (A.IdQuadro = 3) AND NOT (A.IdQuadro = 5))"
        sql += vbCrLf & "ORDER BY A.Id, GC.BudgetItem, A.IdQuadro"
        sql += vbCrLf & ")"
        cn.Execute(sql)
        sql = "DROP View EstraiBilancioExp "
        cn.Execute(sql)
        ' For quadri 3 and 5, the group code and account name come from BilRendConti, chosen
        ' through the project's IdAreaBil. A single reclassified account can therefore appear once
        ' per area.
        sql = "Create View EstraiBilancioExp AS ("
        sql += vbCrLf & "SELECT     TOP (100) PERCENT"
        sql += vbCrLf & " A.Id"
        sql += vbCrLf & ", A.IdModello"
        sql += vbCrLf & ", A.IdQuadro"
        sql += vbCrLf & ", BRC.IdGruppi_1 AS IdGruppi"
        sql += vbCrLf & ", A.Mastro"
        sql += vbCrLf & ", A.Conto"
        sql += vbCrLf & ", A.Sottoconto"
        sql += vbCrLf & ", BRC.NomeConto_1 AS NomeConto"
        sql += vbCrLf & ",  Con.NomeConto AS NomeContoPdC"
        sql += vbCrLf & ", Con.IdEcon"
        sql += vbCrLf & ", GC.IDGruppo"
        sql += vbCrLf & ", GC.BudgetItem"
        sql += vbCrLf & ", GC.Dettagli"
        sql += vbCrLf & ", BRC.IdAreaBil"
        sql += vbCrLf & " FROM "
        sql += vbCrLf & " Progetti AS P "
        ' Nested join syntax: the two ON clauses at 525–526 close the inner joins of Progetti,
        ' BilRendConti and BilancioRiclETSConn first. Likewise, the ON clauses at 529–530 close
        ' the A-to-Gruppicoge join before it is right-joined to that group, so every A row is
        ' kept.
        sql += vbCrLf & "      INNER JOIN BilRendConti AS BRC "
        sql += vbCrLf & "      INNER JOIN BilancioRiclETSConn AS Con "
        sql += vbCrLf & "                              ON BRC.IdEcon = Con.IdEcon "
        sql += vbCrLf & "                              ON P.IdAreaBil = BRC.IdAreaBil "
        sql += vbCrLf & "      RIGHT OUTER JOIN BilancioRiclETSConn AS A "
        sql += vbCrLf & "      LEFT OUTER JOIN Gruppicoge AS GC "
        sql += vbCrLf & "                              ON A.Id = GC.IDBilETS "
        sql += vbCrLf & "                              ON Con.Id = A.Id"
        sql += vbCrLf & "WHERE     (A.IdQuadro = 3) OR"
        sql += vbCrLf & "                      (A.IdQuadro = 5)"
        sql += vbCrLf & "ORDER BY IdQuadro, BRC.IdAreaBil, IdGruppi, BudgetItem"
        sql += vbCrLf & ")"
        cn.Execute(sql)
        ' Combines the two extracts. UNION takes column names from the first view and removes
        ' duplicate rows. Both views must already exist for this CREATE to succeed.
        sql = "Create View EstraiBilancioTutto AS ("
        sql += vbCrLf & "SELECT * FROM EstraiBilancioNoExp"
        sql += vbCrLf & "UNION SELECT * FROM EstraiBilancioExp"
        sql += vbCrLf & ")"
        cn.Execute(sql)
        sql = "DROP View EstraiBilancioNoExpAnno "
        cn.Execute(sql)
        ' Year-aware version of EstraiBilancioNoExp. It adds constant 0 for Idconto and ANNO so
        ' that its 16 columns line up with EstraiBilancioExpAnno.
        sql = "Create View EstraiBilancioNoExpAnno AS ("
        sql += vbCrLf & "SELECT     TOP (100) PERCENT "
        sql += vbCrLf & "A.Id"
        sql += vbCrLf & ", A.IdModello"
        sql += vbCrLf & ", A.IdQuadro"
        sql += vbCrLf & ", A.IdGruppi"
        sql += vbCrLf & ", A.Mastro"
        sql += vbCrLf & ", A.Conto"
        sql += vbCrLf & ", A.Sottoconto"
        sql += vbCrLf & ", A.NomeConto"
        sql += vbCrLf & ", Con.NomeConto AS NomePdC"
        sql += vbCrLf & ", Con.IdEcon"
        sql += vbCrLf & ", GC.IDGruppo"
        sql += vbCrLf & ", 0 AS Idconto"
        sql += vbCrLf & ", GC.BudgetItem"
        sql += vbCrLf & ", GC.Dettagli"
        sql += vbCrLf & ", 0 as IdAreaBil"
        sql += vbCrLf & ", 0 AS ANNO"
        sql += vbCrLf & "FROM         BilancioRiclETSConn AS A "
        sql += vbCrLf & "             LEFT OUTER JOIN Gruppicoge AS GC ON A.Id = GC.IDBilETS "
        sql += vbCrLf & "             LEFT OUTER JOIN  BilancioRiclETSConn AS Con ON A.Id = Con.Id"
        sql += vbCrLf & "WHERE     (NOT (A.IdQuadro = 3) AND NOT (A.IdQuadro = 5))"
        sql += vbCrLf & "ORDER BY A.Id, GC.BudgetItem, A.IdQuadro"
        sql += vbCrLf & ")"
        cn.Execute(sql)
        ' Starts from Conti, so each row carries an account Id and its ANNO. The Gruppicoge,
        ' project and area chain then links each account to its reclassified line for quadri 3 and
        ' 5.
        sql = "Create View EstraiBilancioExpAnno AS ("
        sql += vbCrLf & "SELECT     TOP (100) PERCENT"
        sql += vbCrLf & " A.Id"
        sql += vbCrLf & ", A.IdModello"
        sql += vbCrLf & ", A.IdQuadro"
        sql += vbCrLf & ", BRC.IdGruppi_1 AS IdGruppi"
        sql += vbCrLf & ", A.Mastro"
        sql += vbCrLf & ", A.Conto"
        sql += vbCrLf & ", A.Sottoconto"
        sql += vbCrLf & ", BRC.NomeConto_1 AS NomeConto"
        sql += vbCrLf & ",  Con.NomeConto AS NomeContoPdC"
        sql += vbCrLf & ", Con.IdEcon"
        sql += vbCrLf & ", GC.IDGruppo"
        sql += vbCrLf & ", Conti.IdConto"
        sql += vbCrLf & ", GC.BudgetItem"
        sql += vbCrLf & ", GC.Dettagli"
        sql += vbCrLf & ", BRC.IdAreaBil"
        sql += vbCrLf & " , Conti.ANNO"
        sql += vbCrLf & " FROM         Conti "
        sql += vbCrLf & " INNER JOIN  Gruppicoge AS GC ON Conti.IdGruppo = GC.IDGruppo"
        sql += vbCrLf & " INNER JOIN Progetti AS P "
        sql += vbCrLf & " INNER JOIN BilRendConti AS BRC "
        sql += vbCrLf & " INNER JOIN BilancioRiclETSConn AS Con ON BRC.IdEcon = Con.IdEcon ON P.IdAreaBil = BRC.IdAreaBil ON Conti.IdProgetto = P.ID "
        ' The right join matches only when the group's IDBilETS and the area-mapped Con.Id both
        ' equal A.Id. The WHERE test on GC.IDGruppo then drops the A rows that found no such
        ' match.
        sql += vbCrLf & " RIGHT OUTER JOIN  BilancioRiclETSConn AS A ON GC.IDBilETS = A.Id AND Con.Id = A.Id"
        sql += vbCrLf & " WHERE     (A.IdQuadro = 3 OR"
        sql += vbCrLf & "                       A.IdQuadro = 5)  AND (NOT (GC.IDGruppo IS NULL))"
        sql += vbCrLf & ")"
        cn.Execute(sql)
        ' UNION of the two year-aware views. It relies on both having 16 columns in the same
        ' order.
        sql = "Create View EstraiBilancioTuttoAnno AS ("
        sql += vbCrLf & "SELECT * FROM EstraiBilancioNoExpAnno"
        sql += vbCrLf & "UNION SELECT * FROM EstraiBilancioExpAnno"
        sql += vbCrLf & ")"
        cn.Execute(sql)

        '--------------------------------------------



        ' SE E1 LO ELIMINO
        If VerificaEsisteTabella("TempLgg" & NomePc & "") = True Then
            Ssql = "DROP TABLE TempLgg" & NomePc
            cn.Execute(Ssql)
        End If
        ' The square brackets keep the generated name valid as one identifier even when NomePc
        ' contains characters that a bare SQL name cannot hold.
        Ssql = "CREATE TABLE [TempLgg" & NomePc & "] ("
        Ssql += vbCrLf & " IDTransazione int  NULL  "
        Ssql += vbCrLf & " ,NumeroTransazione int NULL"
        Ssql += vbCrLf & " ,DataTransazione datetime NULL"
        Ssql += vbCrLf & " ,DataFattura datetime NULL"
        Ssql += vbCrLf & " ,IDGruppo int NULL"
        Ssql += vbCrLf & " ,IDConto int NULL"
        Ssql += vbCrLf & " ,IDMacro int NULL"
        Ssql += vbCrLf & " ,IDModulo int NULL"
        Ssql += vbCrLf & " ,IDQuadro int NULL"
        Ssql += vbCrLf & " ,IDAreaBil int NULL"
        Ssql += vbCrLf & " ,IDGruppi nvarchar (25) NULL"
        Ssql += vbCrLf & " ,IDContatto int NULL"
        Ssql += vbCrLf & " ,Description nvarchar (60)  NULL"
        Ssql += vbCrLf & " ,Ref_Nr nvarchar (50)  NULL"
        Ssql += vbCrLf & " ,IdValuta int NOT  NULL Default 1001"
        Ssql += vbCrLf & " ,ImportoDepositi Decimal(18,2) NULL"
        Ssql += vbCrLf & " ,ImportoPrelievi Decimal(18,2) NULL"
        Ssql += vbCrLf & " ,EuroDepositi Decimal(18,2) NULL"
        Ssql += vbCrLf & " ,EuroPrelievi Decimal(18,2) NULL"
        Ssql += vbCrLf & " ,TassoCambio numeric (19, 6)  NULL"
        Ssql += vbCrLf & " ,Spunta bit NOT NULL  DEFAULT (0)"
        Ssql += vbCrLf & " ,Correzione bit NOT NULL  DEFAULT (0)"
        Ssql += vbCrLf & " ,Definito bit NOT NULL  DEFAULT (0)"
        Ssql += vbCrLf & " ,SezIva int NULL"
        Ssql += vbCrLf & " ,TipoIva nvarchar (2)  NULL"
        Ssql += vbCrLf & " ,NumeroFattura int NULL"
        Ssql += vbCrLf & " ,NumeroFatturaAcquisto nvarchar (25)  NULL"
        Ssql += vbCrLf & " ,TraIva int NULL"
        Ssql += vbCrLf & " ,Aliquota Decimal(18,2)   NULL"
        Ssql += vbCrLf & " ,QuotaDeduzione Decimal(18,2)   NULL"
        Ssql += vbCrLf & " ,IdProgetto int NOT NULL Default (1)"
        Ssql += vbCrLf & " ,IdImpegnoDettaglio int NULL"
        Ssql += vbCrLf & " ,IsoValuta nvarchar (5)  NULL"
        Ssql += vbCrLf & " ,DiffCambioInforEuro DECIMAL (18,2)  NULL"
        Ssql += vbCrLf & " ,IdPagamento int NULL"
        Ssql += vbCrLf & " ,Loco bit NOT NULL  DEFAULT (0)"
        Ssql += vbCrLf & " ,ReportLocked bit NOT NULL  DEFAULT (0)"
        Ssql += vbCrLf & " ,NumeroTransazioneTemp nvarchar (50)  NULL"
        Ssql += vbCrLf & " ,Seleziona bit NOT NULL  DEFAULT (0)"
        Ssql += vbCrLf & " ,IDSede int NULL"
        Ssql += vbCrLf & " ,IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql += vbCrLf & " )"
        cn.Execute(Ssql)
        '------------------------------
        NomeTabella = "FoglioConciliazione" & Controlla_stringa(NomePc)
        If VerificaEsisteTabella(NomeTabella) = False Then
            sql = "CREATE TABLE [" & NomeTabella & "] ("
            sql += vbCrLf & " [IdNum] int NOT NULL identity(1,1)"
            sql += vbCrLf & ", [IDConto] int not null default 0"
            sql += vbCrLf & ", [Data] smalldatetime NULL"
            sql += vbCrLf & ", [Nr] int not null default 0"
            sql += vbCrLf & ", [Valore]  Decimal(18,2) default 0"
            sql += vbCrLf & " )"
            cn.Execute(sql)
        End If
        ' Failures in the printed-balance views go to L0, which resumes at the next statement, so
        ' a failing DROP or CREATE is skipped without a message.
        On Error GoTo L0
        sql = " DROP View EstrazioneBilancio "
        cn.Execute(sql)
        ' Two branches joined by UNION. Rows with IdAreaBil from 1 to 5 take DescrArea from
        ' BilancioAreeAttETS. All other rows take the quadro name instead. A NULL IdAreaBil fails
        ' both BETWEEN tests, so such rows are in neither branch, and rows with a NULL BudgetItem
        ' are excluded from both.
        sql = " Create View EstrazioneBilancio AS ("

        sql += vbCrLf & " SELECT    "
        sql += vbCrLf & "  StampaBilLocale.IsoValuta"
        sql += vbCrLf & " , StampaBilLocale.Inizio"
        sql += vbCrLf & " , StampaBilLocale.Fine"
        sql += vbCrLf & " , StampaBilLocale.IdAreaBil"
        sql += vbCrLf & " , BilancioQuadriETS.IdModello"
        sql += vbCrLf & " , BilancioQuadriETS.Modello"
        sql += vbCrLf & " , BilancioQuadriETS.DescrModello"
        sql += vbCrLf & " , StampaBilLocale.Ordine"
        sql += vbCrLf & " , StampaBilLocale.IdQuadro AS IdMacro"
        ' Category is the first character of the group code; for example, 'B.09.a' gives 'B'.
        sql += vbCrLf & " , LEFT(StampaBilLocale.IdGruppi, 1) AS Category"
        sql += vbCrLf & " , StampaBilLocale.IdGruppi"
        sql += vbCrLf & " , StampaBilLocale.IdGruppiR"
        sql += vbCrLf & " , BilancioQuadriETS.Quadro AS Natura"
        sql += vbCrLf & " , StampaBilLocale.Mastro"
        sql += vbCrLf & " , StampaBilLocale.Conto"
        sql += vbCrLf & " , StampaBilLocale.Sottoconto"
        sql += vbCrLf & " , StampaBilLocale.NomeConto"
        sql += vbCrLf & " , StampaBilLocale.BudgetItem"
        sql += vbCrLf & " , StampaBilLocale.Dettagli"
        sql += vbCrLf & " , StampaBilLocale.Saldo"
        sql += vbCrLf & " , StampaBilLocale.SaldoPr"
        sql += vbCrLf & " , BilancioAreeAttETS.DescrArea"
        sql += vbCrLf & " FROM         StampaBilLocale "
        sql += vbCrLf & " INNER JOIN                       BilancioQuadriETS ON StampaBilLocale.IdQuadro = BilancioQuadriETS.IdQuadro"
        sql += vbCrLf & " INNER JOIN                       BilancioAreeAttETS ON StampaBilLocale.IdAreaBil = BilancioAreeAttETS.IdArea"
        sql += vbCrLf & " WHERE     (StampaBilLocale.IdAreaBil BETWEEN 1 AND 5)  and not StampaBilLocale.BudgetItem IS NULL"
        sql += vbCrLf & " UNION SELECT    "
        sql += vbCrLf & "  StampaBilLocale.IsoValuta"
        sql += vbCrLf & " , StampaBilLocale.Inizio"
        sql += vbCrLf & " , StampaBilLocale.Fine"
        sql += vbCrLf & " , StampaBilLocale.IdAreaBil"
        sql += vbCrLf & " , BilancioQuadriETS.IdModello"
        sql += vbCrLf & " , BilancioQuadriETS.Modello"
        sql += vbCrLf & " , BilancioQuadriETS.DescrModello"
        sql += vbCrLf & " , StampaBilLocale.Ordine"
        sql += vbCrLf & " , StampaBilLocale.IdQuadro AS IdMacro"
        sql += vbCrLf & " , LEFT(StampaBilLocale.IdGruppi, 1) AS Category"
        sql += vbCrLf & " , StampaBilLocale.IdGruppi"
        sql += vbCrLf & " , StampaBilLocale.IdGruppiR"
        sql += vbCrLf & " , BilancioQuadriETS.Quadro AS Natura"
        sql += vbCrLf & " , StampaBilLocale.Mastro"
        sql += vbCrLf & " , StampaBilLocale.Conto"
        sql += vbCrLf & " , StampaBilLocale.Sottoconto"
        sql += vbCrLf & " , StampaBilLocale.NomeConto"
        sql += vbCrLf & " , StampaBilLocale.BudgetItem"
        sql += vbCrLf & " , StampaBilLocale.Dettagli"
        sql += vbCrLf & " , StampaBilLocale.Saldo"
        sql += vbCrLf & " , StampaBilLocale.SaldoPr"
        sql += vbCrLf & " , BilancioQuadriETS.Quadro as DescrArea"
        sql += vbCrLf & " FROM         StampaBilLocale "
        sql += vbCrLf & " INNER JOIN                       BilancioQuadriETS ON StampaBilLocale.IdQuadro = BilancioQuadriETS.IdQuadro"
        sql += vbCrLf & " "
        sql += vbCrLf & " WHERE  NOT   (StampaBilLocale.IdAreaBil BETWEEN 1 AND 5)  and not StampaBilLocale.BudgetItem IS NULL"
        sql += vbCrLf & " )"
        cn.Execute(sql)


        sql = " DROP View EstrazioneBilancioSC "
        cn.Execute(sql)
        ' Presents the D side of each BilancioSezioniContra row under the same names
        ' EstrazioneBilancio uses (Mastro, Conto, Saldo, and so on), with the A side alongside
        ' under its own names. SaldoD is output twice, as SaldoD and as Saldo. The INNER JOIN to
        ' areas drops rows whose IdAreaBil has no area.
        sql = " Create View EstrazioneBilancioSC AS ("
        sql += vbCrLf & " SELECT    "
        sql += vbCrLf & "  BilancioSezioniContra.IsoValuta"
        sql += vbCrLf & " , BilancioSezioniContra.Inizio"
        sql += vbCrLf & " , BilancioSezioniContra.Fine"
        sql += vbCrLf & " , BilancioSezioniContra.IdAreaBil"
        sql += vbCrLf & " , BilancioQuadriETS.IdModello"
        sql += vbCrLf & " , BilancioQuadriETS.Modello"
        sql += vbCrLf & " , BilancioQuadriETS.DescrModello"
        sql += vbCrLf & " , BilancioSezioniContra.Ordine"
        sql += vbCrLf & " , BilancioSezioniContra.IdQuadroD AS IdMacro"
        sql += vbCrLf & " , BilancioSezioniContra.BudgetItem AS BudgetItem"
        sql += vbCrLf & " , LEFT(BilancioSezioniContra.IdGruppiD, 1) AS Category"
        sql += vbCrLf & " , BilancioSezioniContra.IdGruppiD as IdGruppi"
        sql += vbCrLf & " , BilancioSezioniContra.IdGruppiRD AS IdGruppiR"
        sql += vbCrLf & " , BilancioQuadriETS.Quadro AS Natura"
        sql += vbCrLf & " , BilancioSezioniContra.MastroD As Mastro"
        sql += vbCrLf & " , BilancioSezioniContra.ContoD As Conto"
        sql += vbCrLf & " , BilancioSezioniContra.SottocontoD AS Sottoconto"
        sql += vbCrLf & " , BilancioSezioniContra.NomeContoD as NomeConto"
        sql += vbCrLf & " , BilancioSezioniContra.BudgetItemD AS BudgetItemD"
        sql += vbCrLf & " , BilancioSezioniContra.DettagliD AS Dettagli"
        sql += vbCrLf & " , Cast(BilancioSezioniContra.SaldoD AS Decimal(18,2))  as SaldoD"
        sql += vbCrLf & " , Cast(BilancioSezioniContra.SaldoD AS Decimal(18,2))  as Saldo"
        sql += vbCrLf & " , Cast(BilancioSezioniContra.SaldoPrD AS Decimal(18,2))  as SaldoPr"
        sql += vbCrLf & " , BilancioSezioniContra.IdQuadroA"
        sql += vbCrLf & " , LEFT(BilancioSezioniContra.IdGruppiA, 1) AS CategoryA"
        sql += vbCrLf & " , BilancioSezioniContra.IdGruppiA"
        sql += vbCrLf & " , BilancioSezioniContra.IdGruppiRA"
        sql += vbCrLf & " , BQE.Quadro AS NaturaA"
        sql += vbCrLf & " , BilancioSezioniContra.MastroA"
        sql += vbCrLf & " , BilancioSezioniContra.ContoA"
        sql += vbCrLf & " , BilancioSezioniContra.SottocontoA"
        sql += vbCrLf & " , BilancioSezioniContra.NomeContoA"
        sql += vbCrLf & " , BilancioSezioniContra.BudgetItemA"
        sql += vbCrLf & " , BilancioSezioniContra.DettagliA"
        sql += vbCrLf & " , Cast(BilancioSezioniContra.SaldoA AS Decimal(18,2))  as SaldoA"
        sql += vbCrLf & " , Cast(BilancioSezioniContra.SaldoPrA AS Decimal(18,2))  as SaldoPrA"
        sql += vbCrLf & " , BilancioAreeAttETS.DescrArea"
        sql += vbCrLf & " FROM         BilancioSezioniContra "
        sql += vbCrLf & " LEFT JOIN             BilancioQuadriETS ON BilancioSezioniContra.IdQuadroD = BilancioQuadriETS.IdQuadro"
        ' BilancioQuadriETS is joined twice: once for the D-side quadro and once, as BQE, for the
        ' A-side quadro. This lets Natura and NaturaA differ on the same row.
        sql += vbCrLf & " LEFT JOIN             BilancioQuadriETS BQE ON BilancioSezioniContra.IdQuadroA = BQE.IdQuadro"
        sql += vbCrLf & " INNER JOIN            BilancioAreeAttETS ON BilancioSezioniContra.IdAreaBil = BilancioAreeAttETS.IdArea"
        sql += vbCrLf & " )"
        cn.Execute(sql)
        '-----------------------
        sql = " DROP View EstrazioneBilancioSCComp "
        cn.Execute(sql)
        ' Sums the D and A balances of BilancioSezioniContra for every combination of the grouped
        ' columns. The cast to two decimals happens after the sum. Rows of 10.004 and 5.004 give
        ' 15.008, shown as 15.01, whereas rounding each row first would give 15.00.
        sql = " Create View EstrazioneBilancioSCComp AS ("
        sql += vbCrLf & " SELECT     TOP (100) PERCENT"
        sql += vbCrLf & "  BSC.IsoValuta"
        sql += vbCrLf & " , BSC.Inizio"
        sql += vbCrLf & " , BSC.Fine"
        sql += vbCrLf & " , BSC.Area"
        sql += vbCrLf & " , BSC.Progetto"
        sql += vbCrLf & " , BSC.Ordine"
        sql += vbCrLf & " , BSC.IdAreaBil"
        sql += vbCrLf & " , BilancioQuadriETS.DescrModello"
        sql += vbCrLf & " , BilancioAreeAttETS.DescrArea"
        sql += vbCrLf & " , BSC.IdModello"
        sql += vbCrLf & " , BSC.IdGruppiD"
        sql += vbCrLf & " , BSC.IdGruppiRD"
        sql += vbCrLf & " , BSC.NomeContoD"
        sql += vbCrLf & " , Cast(SUM(BSC.SaldoPrD) AS Decimal(18,2)) AS SaldoPR"
        sql += vbCrLf & " , Cast(SUM(BSC.SaldoD) AS Decimal(18,2)) AS Saldo"
        sql += vbCrLf & " , BSC.IdGruppiA"
        sql += vbCrLf & " , BSC.NomeContoA"
        sql += vbCrLf & " , Cast(SUM(BSC.SaldoA) AS Decimal(18,2)) AS SaldoA"
        sql += vbCrLf & " , Cast(SUM(BSC.SaldoPrA) AS Decimal(18,2)) AS SaldoPrA"
        sql += vbCrLf & " FROM         BilancioSezioniContra AS BSC LEFT OUTER JOIN"
        sql += vbCrLf & "                       BilancioQuadriETS ON BSC.IdQuadroD = BilancioQuadriETS.IdQuadro INNER JOIN"
        sql += vbCrLf & "                       BilancioAreeAttETS ON BSC.IdAreaBil = BilancioAreeAttETS.IdArea"
        sql += vbCrLf & " GROUP BY BSC.IsoValuta, BSC.Inizio, BSC.Fine, BSC.Area, BSC.Progetto, "
        sql += vbCrLf & "                       BSC.Ordine, BSC.IdAreaBil, BSC.IdModello, BSC.IdGruppiD, BSC.IdGruppiRD, "
        sql += vbCrLf & "                       BSC.NomeContoD, BSC.IdGruppiA, BSC.NomeContoA, BilancioQuadriETS.DescrModello, BilancioAreeAttETS.DescrArea"
        sql += vbCrLf & " )"
        cn.Execute(sql)
        '----------------------
        sql = " DROP View EstrazioneBilancioSPComp "
        cn.Execute(sql)
        ' Totals StampaBilLocale by account, grouping on Mastro, Conto and NomeConto but not on
        ' Sottoconto or BudgetItem. Lines that differ only in those columns are added into one
        ' Saldo and one SaldoPR.
        sql = " Create View EstrazioneBilancioSPComp AS ("
        sql += vbCrLf & " SELECT   "
        sql += vbCrLf & " SBL.IsoValuta"
        sql += vbCrLf & " , SBL.Inizio"
        sql += vbCrLf & " , SBL.Fine"
        sql += vbCrLf & " , SBL.IdAreaBil"
        sql += vbCrLf & " , BQ_Ets.IdModello"
        sql += vbCrLf & " , BQ_Ets.Modello"
        sql += vbCrLf & " , BQ_Ets.DescrModello"
        sql += vbCrLf & " , SBL.Ordine"
        sql += vbCrLf & " , SBL.IdQuadro AS IdMacro"
        sql += vbCrLf & " , LEFT(SBL.IdGruppi, 1) AS Category"
        sql += vbCrLf & " , SBL.IdGruppi"
        sql += vbCrLf & " , SBL.IdGruppiR"
        sql += vbCrLf & " , BQ_Ets.Quadro AS Natura"
        sql += vbCrLf & " , SBL.Mastro"
        sql += vbCrLf & " , SBL.Conto"
        sql += vbCrLf & " , SBL.NomeConto"
        sql += vbCrLf & " , Cast(SUM(SBL.SaldoPr) AS Decimal(18,2)) AS SaldoPR"
        sql += vbCrLf & " , Cast(SUM(SBL.Saldo) AS Decimal(18,2)) AS Saldo"
        sql += vbCrLf & " , BQ_Ets.Quadro AS DescrArea"
        sql += vbCrLf & " FROM    StampaBilLocale    SBL"
        sql += vbCrLf & "                        INNER JOIN  BilancioQuadriETS  BQ_Ets  ON SBL.IdQuadro = BQ_Ets.IdQuadro"
        ' Keeps only rows with a positive IDGruppo. Rows where it is 0 or NULL are left out of the
        ' totals.
        sql += vbCrLf & " WHERE     (SBL.IDGruppo > 0)"
        sql += vbCrLf & " GROUP BY"
        sql += vbCrLf & " SBL.IsoValuta"
        sql += vbCrLf & " , SBL.Inizio"
        sql += vbCrLf & " , SBL.Fine"
        sql += vbCrLf & " , SBL.IdAreaBil"
        sql += vbCrLf & " , BQ_Ets.IdModello"
        sql += vbCrLf & " , BQ_Ets.Modello"
        sql += vbCrLf & " , BQ_Ets.DescrModello"
        sql += vbCrLf & " , SBL.Ordine"
        sql += vbCrLf & " , SBL.IdQuadro"
        sql += vbCrLf & " , LEFT(SBL.IdGruppi, 1)"
        sql += vbCrLf & " , SBL.IdGruppi"
        sql += vbCrLf & " , SBL.IdGruppiR"
        sql += vbCrLf & " , BQ_Ets.Quadro"
        sql += vbCrLf & " , SBL.Mastro"
        sql += vbCrLf & " , SBL.Conto"
        sql += vbCrLf & " , SBL.NomeConto"
        sql += vbCrLf & " , BQ_Ets.Quadro"
        sql += vbCrLf & " )"
        cn.Execute(sql)
        ' Lists each CEE classification entry with its linked Gruppicoge sub-accounts. The outer
        ' join keeps entries with no sub-account. This view has no DROP, so an existing definition
        ' is left in place.
        sql = "Create view EstraiClassificazionePdC as ("
        sql += vbCrLf & "  SELECT    "
        sql += vbCrLf & "  GCE.IDMacro"
        sql += vbCrLf & "  , GCE.IdGruppoC"
        sql += vbCrLf & "  , GCE.IdGruppoC1"
        sql += vbCrLf & "  , GCE.IdGruppoC2"
        sql += vbCrLf & "  , GCE.IdGruppoC3"
        sql += vbCrLf & "  , GCE.IdGroup"
        sql += vbCrLf & "  , GCE.IdCodice"
        sql += vbCrLf & "  , GCE.Ledger AS Mastro"
        sql += vbCrLf & "  , GCE.Master AS Conto"
        sql += vbCrLf & "  , GCE.Conto AS Classe"
        sql += vbCrLf & "  , Gruppicoge.BudgetItem"
        sql += vbCrLf & "  , Gruppicoge.Dettagli AS SottoConto"
        sql += vbCrLf & "  From GruppiCogeRiclCee AS GCE "
        sql += vbCrLf & "  LEFT OUTER Join Gruppicoge ON GCE.IdNum = Gruppicoge.IDBilCee"
        ' Drops entries whose IdGruppoC equals IdGruppoC2. An entry where either value is NULL is
        ' also dropped, because the comparison gives UNKNOWN and NOT UNKNOWN is not true.
        sql += vbCrLf & "  WHERE   NOT  (IdGruppoC = IdGruppoC2) "
        sql += vbCrLf & "  )"

        cn.Execute(sql)
        On Error Resume Next


        Exit Sub
' The handler only resumes after the failed statement. It gives no message, so a failure anywhere
' under On Error GoTo L0 is visible only as a missing or outdated object.
L0:

        Resume Next


    End Sub

End Module
