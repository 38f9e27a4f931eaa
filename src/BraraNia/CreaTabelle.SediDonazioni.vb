' Builds the SQL Server CREATE TABLE statements for sites and banks, supplier payments and
' instalments, donations, payroll and staff, project budgets and balance work tables, and runs
' each one on cn_Synchro. Every sub writes a statement into the shared Ssql and executes it at
' once, so Ssql holds the last statement tried. Each sub has the same handler: a failing statement
' is shown, passed to SalvaInTxtComando, and the sub goes on with the next one, so one failure,
' such as a table that already exists, does not stop the rest. The subs do not call each other.
' Where column lists repeat, they are built in loops before the statement that uses them.
Partial Module CreaTabelle
    ' Tables that TeldaRio's jobs read and write but that no other code creates. Each column is
    ' one that TeldaRio's queries, inserts or recordset fields use on that table.

    Private Sub SediEBanche()
        ' Set before the first statement, so any failing CREATE TABLE in this sub jumps to L0
        ' instead of ending the sub with an unhandled error.
        On Error GoTo L0
        ' IdSede has no IDENTITY, so every insert must supply it. With no key or unique
        ' constraint, nothing stops two rows from sharing one IdSede.
        Ssql = "CREATE TABLE ElencoSedi (IdSede int NOT NULL, Città nvarchar (50) NULL, IdStato int NULL)"
        cn_Synchro.Execute(Ssql)
        ' Flag is the only NOT NULL column and has a default, so an insert that gives just Id
        ' stores Flag as 0.
        Ssql = "CREATE TABLE ElencoSediBilanci (Id int NULL, Flag bit NOT NULL DEFAULT (0))"
        cn_Synchro.Execute(Ssql)
        ' IdNum is an IDENTITY(1,1), so inserts leave it out: the first row gets 1, the next 2,
        ' and so on.
        Ssql = "CREATE TABLE AreeGeografiche (IdNum int NOT NULL IDENTITY(1,1), IdSede int NULL, IdSedePrincipale int NULL)"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE AreeGeograficheSede (IdNum int NOT NULL IDENTITY(1,1), IdSede int NULL)"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE ValuteLoco (Id int NULL, Descrizione nvarchar (50) NULL, IdSede int NULL)"
        cn_Synchro.Execute(Ssql)
        ' Abi, Cab, CCorrente, Cin and Iban are text, not numbers, so leading zeros in bank codes
        ' are kept as entered.
        Ssql = "CREATE TABLE BancheSedi (IdNum int NOT NULL IDENTITY(1,1), IdConto int NULL, IdProgetto int NULL, IdValuta int NULL, IdSede int NULL, Abi nvarchar (10) NULL, Cab nvarchar (10) NULL, CCorrente nvarchar (20) NULL, Cin nvarchar (5) NULL, Iban nvarchar (50) NULL, Swift nvarchar (20) NULL)"
        cn_Synchro.Execute(Ssql)
        ' The Banca statement is built over four lines before its one Execute. Each fragment after
        ' the first must begin with a comma, and only the last one closes the parenthesis.
        Ssql = "CREATE TABLE Banca (IdBanca int NOT NULL IDENTITY(1,1), NomeBanca nvarchar (50) NULL, IDContoBanca int NULL, IDContoBancaSbf int NULL, IDContoBancaAf int NULL, IDContoBancaAc int NULL"
        Ssql &= ", Abi nvarchar (10) NULL, Cab nvarchar (10) NULL, CCorrente nvarchar (20) NULL, Cin nvarchar (5) NULL, Iban nvarchar (50) NULL, Intestatario nvarchar (50) NULL"
        Ssql &= ", FidoCassa Decimal(18,2) NULL, FidoSbfPerc Decimal(18,2) NULL, FidoSbf Decimal(18,2) NULL, FidoAfPerc Decimal(18,2) NULL, FidoAf Decimal(18,2) NULL"
        Ssql &= ", SaldoCC0 Decimal(18,2) NULL, SaldoSbf Decimal(18,2) NULL, SaldoAf Decimal(18,2) NULL, SaldoAc Decimal(18,2) NULL)"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE ContattiSedi (IdNum int NOT NULL IDENTITY(1,1), IdContatto int NULL, IdSede int NULL)"
        cn_Synchro.Execute(Ssql)
        ' Descriptions offered by the journal forms.
        Ssql = "CREATE TABLE Descrizione (IdNum int NOT NULL IDENTITY(1,1), Description nvarchar (60) NULL)"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE ContattiRaggruppa (IdNum int NOT NULL IDENTITY(1,1), IdCancella int NULL, IdNuovo int NULL)"
        cn_Synchro.Execute(Ssql)
        ' The rows with ids 8, 9 and 15 are switches that TeldaRio reads by id; CaricaStartAltreTabelle
        ' adds them.
        Ssql = "CREATE TABLE DatiGenerali (Id int NULL, Descrizione nvarchar (100) NULL, Contatore int NULL, DataCons smalldatetime NULL)"
        cn_Synchro.Execute(Ssql)
        ' Keeps the normal path from falling into the handler once every statement has run.
        Exit Sub
' Reached from whichever Execute failed, and Err still describes that failure here.
L0:
        MsgBox(Err.Description)
        ' Ssql still holds the failing text, because each Execute runs right after its Ssql is
        ' assigned. The saved command is therefore exactly the one that raised the error.
        SalvaInTxtComando(Ssql)
        ' Continues with the statement after the failed Execute, which is the next assignment to
        ' Ssql. A run where all eleven tables already exist shows eleven messages and still
        ' returns normally.
        Resume Next
    End Sub

    ''' <summary>
    ''' Creates the supplier payment lists, the instalment tables and the tables for other debts,
    ''' activities, flat-rate income and purchases.
    ''' </summary>
    Private Sub PagamentiDistinte()
        On Error GoTo L0
        ' Nome serves both loops. Each pass starts Ssql afresh with "=", so no text carries over
        ' from the previous name.
        Dim Nome As String
        ' Payment lists written by the supplier payment jobs, one row per payment.
        For Each Nome In New String() {"PagamentoDistinte", "PagamentoDistintaDefinitiva"}
            ' The array entry becomes the table name, so both tables get identical columns. Adding
            ' a name to the array creates one more table of the same shape.
            Ssql = "CREATE TABLE " & Nome & " (IdNum int NOT NULL IDENTITY(1,1), NumeroDistinta int NULL, DataDistinta smalldatetime NULL, MioABI nvarchar (10) NULL, MioCAB nvarchar (10) NULL, MioCCorrente nvarchar (20) NULL, CodiceSia nvarchar (10) NULL"
            Ssql &= ", NumeroPagamento int NULL, IdFornitore int NULL, NumeroFattura nvarchar (50) NULL, DataFattura smalldatetime NULL, DataScadenza smalldatetime NULL, ImportoPagamento Decimal(18,2) NULL"
            Ssql &= ", Abi nvarchar (10) NULL, Cab nvarchar (10) NULL, CCorrente nvarchar (20) NULL, Banca nvarchar (100) NULL, IdBancaSbf int NULL, IdBanca int NULL, NumeroTransazione int NULL, IdTransazione int NULL"
            ' Presentata is NOT NULL with default 0, so a payment inserted without it is stored as
            ' not presented, and DataPresentazione stays NULL.
            Ssql &= ", NFatture nvarchar (255) NULL, Presentata bit NOT NULL DEFAULT (0), DataPresentazione smalldatetime NULL)"
            cn_Synchro.Execute(Ssql)
        Next
        ' The instalment tables that CalcolaScadenziario reads by the names listed in ElencoFilesScadenze.
        For Each Nome In New String() {"AltriPagamenti", "AltriDebitiPagamenti", "BudgetPagamenti", "F24Pagamenti", "ProgettiDettaglioImmobilizziPagamenti"}
            ' All five names get this same layout, with ID as the identity rather than IdNum.
            ' RataNr is a smallint, so instalment numbers above 32767 cannot be stored. NrRate is
            ' a floating real, unlike the Decimal amounts.
            Ssql = "CREATE TABLE " & Nome & " (ID int NOT NULL IDENTITY(1,1), IdDebito int NULL, IdConto int NULL, IdPagamento int NULL, IdBanca int NULL, NrRate real NULL, RataNr smallint NULL"
            ' Both amounts are Decimal(18,2), so a value such as 1234.567 is stored rounded to
            ' 1234.57.
            Ssql &= ", IdData smalldatetime NULL, DataPagamento smalldatetime NULL, ImportoPagamento Decimal(18,2) NULL, ImportoPagato Decimal(18,2) NULL, Note ntext NULL)"
            cn_Synchro.Execute(Ssql)
        Next
        ' AltriDebiti numbers its rows through IdDebito, the same name the instalment tables carry
        ' as a plain int. DataEmissione is smalldatetime, which keeps minutes but not seconds.
        Ssql = "CREATE TABLE AltriDebiti (IdDebito int NOT NULL IDENTITY(1,1), IdConto int NULL, IdSede int NULL, IdTransazione int NULL, Descrizione nvarchar (100) NULL, ImportoDebito Decimal(18,2) NULL, DataEmissione smalldatetime NULL, IdPagamento int NULL)"
        cn_Synchro.Execute(Ssql)
        ' Tasso keeps six decimals while the money columns keep two, like the other rate columns
        ' in this module.
        Ssql = "CREATE TABLE ProgettiDettaglioAttività (IdAutonumber int NOT NULL IDENTITY(1,1), IdConto int NULL, IDPagamento int NULL, StartDate smalldatetime NULL, DateStart smalldatetime NULL, Durata int NULL, PrezzoBudget Decimal(18,2) NULL, Tasso Decimal(18,6) NULL, quantitàbudget Decimal(18,2) NULL, DescrizioneAttività nvarchar (255) NULL)"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE ProventiForfait (IdNum int NOT NULL IDENTITY(1,1), IdProgetto int NULL, IdData smalldatetime NULL, IdConto int NULL, Importo Decimal(18,2) NULL)"
        cn_Synchro.Execute(Ssql)
        ' IdAcquisto is generated here, and AcquistiPagamenti below holds it as a plain int with
        ' no constraint tying the two tables together.
        Ssql = "CREATE TABLE Acquisti (IdAcquisto int NOT NULL IDENTITY(1,1), IdContatto int NULL, IdProgetto int NULL, IdSede int NULL, IdValuta int NULL, NumeroTransazione int NULL, DataTransazione smalldatetime NULL, DataReport smalldatetime NULL, ImportoAcquisto Decimal(18,2) NULL, Description nvarchar (60) NULL, Ref_Nr nvarchar (50) NULL)"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE AcquistiPagamenti (IdNum int NOT NULL IDENTITY(1,1), IdAcquisto int NULL, IdConto int NULL, IdSede int NULL, IdValuta int NULL, NumeroTransazione int NULL, DataPagamento smalldatetime NULL, DataReport smalldatetime NULL, ImportoPrelievi Decimal(18,2) NULL, EuroPrelievi Decimal(18,2) NULL, Description nvarchar (60) NULL, Ref_Nr nvarchar (50) NULL)"
        cn_Synchro.Execute(Ssql)
        Exit Sub
L0:
        MsgBox(Err.Description)
        ' When a statement inside either loop fails, Resume Next lands on that loop's Next, so the
        ' remaining names in the array are still tried.
        SalvaInTxtComando(Ssql)
        Resume Next
    End Sub

    ''' <summary>
    ''' Creates the donor and donation tables, then the two tax-list tables, whose eighteen text
    ''' columns come from a nested loop.
    ''' </summary>
    Private Sub Donazioni()
        On Error GoTo L0
        Ssql = "CREATE TABLE Donatori (IdNum int NOT NULL IDENTITY(1,1), IdContatto int NULL, Nome nvarchar (50) NULL, Cognome nvarchar (50) NULL)"
        cn_Synchro.Execute(Ssql)
        ' Seleziona is NOT NULL with default 0, so a contact added to the mailing table starts
        ' unselected.
        Ssql = "CREATE TABLE DonatoriMailing (IdNum int NOT NULL IDENTITY(1,1), IdContatto int NULL, Seleziona bit NOT NULL DEFAULT (0))"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE DonatoriCategoria (IdCategoria int NOT NULL IDENTITY(1,1), Tipo nvarchar (50) NULL)"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE DonatoreCategoria (IdNum int NOT NULL IDENTITY(1,1), IdDonatore int NULL, IdCategoria int NULL)"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE DonatoriDettagliInteresse (IdNum int NOT NULL IDENTITY(1,1), IdDonatore int NULL)"
        cn_Synchro.Execute(Ssql)
        ' No Importo here: it is read from DonazioniDettagli in queries that join the two tables.
        Ssql = "CREATE TABLE DonazioniAperte (IdNum int NOT NULL IDENTITY(1,1), IdProgetto int NULL, IdBeneficiario int NULL, IdDestinatario int NULL, IdReferente int NULL, IdCorrispondente int NULL, IdGruppo int NULL, IdGruppoSad int NULL, IdGruppoPartner int NULL)"
        cn_Synchro.Execute(Ssql)
        ' IdDonazione is a plain nullable int, so the join with DonazioniAperte relies only on the
        ' values the jobs write.
        Ssql = "CREATE TABLE DonazioniDettagli (IdNum int NOT NULL IDENTITY(1,1), IdDonazione int NULL, IdControparte int NULL, Importo Decimal(18,2) NULL, QuotaOng Decimal(18,2) NULL, QuotaControparte Decimal(18,2) NULL)"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE DonazioniRicevute (IdNum int NOT NULL IDENTITY(1,1), IdDonazione int NULL, IdContatto int NULL, IdBeneficiario int NULL, IdControparte int NULL, DataDonazione smalldatetime NULL, Donazione Decimal(18,2) NULL)"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE DonazioniRicevuteBenefattori (IdNum int NOT NULL IDENTITY(1,1), IdContatto int NULL)"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE DonazioniInviate (IdNum int NOT NULL IDENTITY(1,1), IdDonazione int NULL, IdContatto int NULL, IdCorrispondente int NULL, DataInizio smalldatetime NULL, DataFine smalldatetime NULL, Donazione Decimal(18,2) NULL, Dono Decimal(18,2) NULL)"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE DonazioniIncassi (IdNum int NOT NULL IDENTITY(1,1), IdDonazioneRicevuta int NULL, IdContatto int NULL, IdBeneficiario int NULL, IdDonatore int NULL, NrRicevuta int NULL, DataDonazione smalldatetime NULL, DataFine smalldatetime NULL)"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE DonazioniBeneficiari (IdNum int NOT NULL IDENTITY(1,1), IdContatto int NULL)"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE DonazioniSponsorizzazioni (IdNum int NOT NULL IDENTITY(1,1), IdDonatore int NULL, IdSponsor int NULL)"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE BilancioRiassuntoDettagliato (IdNum int NOT NULL IDENTITY(1,1), IdContatto int NULL)"
        cn_Synchro.Execute(Ssql)
        ' Header and trailer records of the donation list sent to the tax agency, one text field each.
        Dim Nome As String, i As Integer
        For Each Nome In New String() {"TabellaTestaElenco", "TabellaCodaElenco"}
            ' Only the opening parenthesis and IdNum are written here. The loop appends the text
            ' columns, and the closing parenthesis follows it.
            Ssql = "CREATE TABLE " & Nome & " (IdNum int NOT NULL IDENTITY(1,1)"
            For i = 1 To 18
                ' Format(i, "00") pads to two digits, so the columns run T01, T02 … T18, and each
                ' table ends up with 19 columns including IdNum.
                Ssql &= ", T" & Format(i, "00") & " nvarchar (255) NULL"
            Next
            Ssql &= ")"
            cn_Synchro.Execute(Ssql)
        Next
        Exit Sub
L0:
        ' An error inside the name loop resumes at the following line, so the other list table is
        ' still attempted after its pair fails.
        MsgBox(Err.Description)
        SalvaInTxtComando(Ssql)
        Resume Next
    End Sub

    ''' <summary>
    ''' Creates payroll, staff and withholding tables. Two generated column lists, Oneri and Mesi,
    ''' are appended to the statements that need them.
    ''' </summary>
    Private Sub PersonaleBuste()
        On Error GoTo L0
        ' Oneri starts empty and each fragment begins with a comma, so the whole string can be
        ' placed after the last fixed column.
        Dim Oneri As String = "", i As Integer
        For i = 0 To 4
            ' i runs from 0 to 4, giving ten columns: Oneri0, OneriOng0, Oneri1, OneriOng1 …
            ' Oneri4, OneriOng4. The suffix starts at 0, not 1.
            Oneri &= ", Oneri" & i & " Decimal(18,2) NULL, OneriOng" & i & " Decimal(18,2) NULL"
        Next
        ' No ImportoDare/ImportoAvere or EuroDepositi/EuroPrelievi here: they are read unqualified
        ' from BustePagaIrpef and BusteDettaglio in queries that join BusteTesta.
        Ssql = "CREATE TABLE BusteTesta (IdBusta int NOT NULL IDENTITY(1,1), IdContatto int NULL, IdProgetto int NULL, IdSede int NULL, IdSedeLocale int NULL, IdSedeAmm int NULL, IdValuta int NULL"
        Ssql &= ", NumeroTransazione int NULL, Debito_Credito nvarchar (10) NULL, DataBusta smalldatetime NULL, DataReport smalldatetime NULL, DataPagamento smalldatetime NULL"
        Ssql &= ", NettoInBusta Decimal(18,2) NULL, InpsDipendente Decimal(18,2) NULL, InailDipendente Decimal(18,2) NULL, InpsDatore Decimal(18,2) NULL, InailDatore Decimal(18,2) NULL"
        Ssql &= ", AltreTrattenute Decimal(18,2) NULL, IrpefLorda Decimal(18,2) NULL, IrpefNetta Decimal(18,2) NULL, AddRegionale Decimal(18,2) NULL, AddComunale Decimal(18,2) NULL"
        ' Oneri goes in before the closing parenthesis, so BusteTesta ends with its ten generated
        ' columns after IdBustaPaga.
        Ssql &= ", Donazione Decimal(18,2) NULL, ArrPrecedente Decimal(18,2) NULL, ArrAttuale Decimal(18,2) NULL, IdBustaPaga int NULL" & Oneri & ")"
        cn_Synchro.Execute(Ssql)
        ' Detail rows point to a payslip through IdBusta, a plain int with no constraint. They
        ' hold both currency amounts (Importo…) and euro amounts (Euro…).
        Ssql = "CREATE TABLE BusteDettaglio (IdNum int NOT NULL IDENTITY(1,1), IdBusta int NULL, IdProgetto int NULL, IdGruppo int NULL, IdConto int NULL, ImportoDepositi Decimal(18,2) NULL, ImportoPrelievi Decimal(18,2) NULL, EuroDepositi Decimal(18,2) NULL, EuroPrelievi Decimal(18,2) NULL)"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE BusteTestaPagamento (IdNum int NOT NULL IDENTITY(1,1), IdBusta int NULL, IdConto int NULL, IdGruppo int NULL, IdSede int NULL, IdValuta int NULL, NumeroTransazione int NULL, DataPagamento smalldatetime NULL, DataReport smalldatetime NULL, Description nvarchar (60) NULL, Ref_Nr nvarchar (50) NULL, ImportoPrelievi Decimal(18,2) NULL, EuroPrelievi Decimal(18,2) NULL)"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE BustePagaIrpef (IdNum int NOT NULL IDENTITY(1,1), IdBusta int NULL, IdGruppo int NULL, ImportoDare Decimal(18,2) NULL, ImportoAvere Decimal(18,2) NULL)"
        cn_Synchro.Execute(Ssql)
        ' Id is NOT NULL without IDENTITY, so each insert must give it. Tasso has four decimals
        ' here, not the six used by the other rate columns.
        Ssql = "CREATE TABLE BusteTabellaContiUtili (Id int NOT NULL, Descrizione nvarchar (100) NULL, IdConto int NULL, IdGruppo int NULL, Tasso Decimal(18,4) NULL, IdPagamento int NULL)"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE BustePagaVellalorTabellaBase (IdNum int NOT NULL IDENTITY(1,1), CampoNpw nvarchar (50) NULL, IdContoNpw int NULL, IdIrpef int NULL)"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE TmpStampaBusteProgetti (IdNum int NOT NULL IDENTITY(1,1), BusteDettaglio_IdBusta int NULL, BusteTesta_IdBusta int NULL, IDContatto int NULL, Debito_Credito nvarchar (10) NULL"
        Ssql &= ", DataBusta smalldatetime NULL, DataReport smalldatetime NULL, DataPagamento smalldatetime NULL, IdSede int NULL, IdSedeAmm int NULL, IdValuta int NULL, NumeroTransazione int NULL, IdSedeLocale int NULL"
        Ssql &= ", NettoInBusta Decimal(18,2) NULL, OneriProgetto Decimal(18,2) NULL, CostoValProgetto Decimal(18,2) NULL, CostoEuroProgetto Decimal(18,2) NULL, CostoProgetto Decimal(18,2) NULL, Tasso Decimal(18,6) NULL"
        Ssql &= ", IdProgetto int NULL, IDConto int NULL, Description nvarchar (60) NULL, PercentualeProgetto Decimal(18,2) NULL)"
        cn_Synchro.Execute(Ssql)
        ' Mesi is built once and appended to both Personale and ProgettiDettaglioRecuperi, so it
        ' must be filled before the first of them. The For resets i, which the Oneri loop already
        ' used.
        Dim Mesi As String = ""
        For i = 1 To 12
            ' Gives twelve columns, Mese1 … Mese12, with no zero padding, unlike T01 … T18.
            Mesi &= ", Mese" & i & " Decimal(18,2) NULL"
        Next
        Ssql = "CREATE TABLE Personale (IdPersona int NOT NULL IDENTITY(1,1), IdContatto int NULL, IdProgetto int NULL, IdConto int NULL, IdSede int NULL, IdValuta int NULL, IdFunzione int NULL, IdTipoContributo int NULL, IdTipoContatto int NULL"
        Ssql &= ", Anno int NULL, Cognome nvarchar (50) NULL, DataStart smalldatetime NULL, DataFine smalldatetime NULL, DataFunzione smalldatetime NULL, CessateFunzioni smalldatetime NULL, DurataContratto int NULL, Giorni int NULL"
        Ssql &= ", Importo Decimal(18,2) NULL, ImportoNetto Decimal(18,2) NULL, Salario Decimal(18,2) NULL, Diaria Decimal(18,2) NULL, DiariaMax Decimal(18,2) NULL, ContrMae Decimal(18,2) NULL, Donazione Decimal(18,2) NULL"
        ' Annullamento is NOT NULL with default 0, so a person inserted without it is stored as
        ' not cancelled.
        Ssql &= ", Annullamento bit NOT NULL DEFAULT (0), Tasso Decimal(18,6) NULL" & Mesi & ")"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE ProgettiDettaglioRecuperi (Id int NOT NULL IDENTITY(1,1), IdProgetto int NULL, IdContatto int NULL, IdSede int NULL, IdValuta int NULL, IdValutaOrigine int NULL, IdContoOng int NULL, IdContoProgetto int NULL"
        ' The same Mesi string closes this statement too, so both tables get identical month
        ' columns, and editing Mesi changes both.
        Ssql &= ", Anno int NULL, Descrizione nvarchar (100) NULL, DataInizio smalldatetime NULL, DataFine smalldatetime NULL, ValMensile Decimal(18,2) NULL, EuroMensile Decimal(18,2) NULL, Valore Decimal(18,2) NULL, Euro Decimal(18,2) NULL, Tasso Decimal(18,6) NULL" & Mesi & ")"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE PercipientiTesta (IdPercipienti int NOT NULL IDENTITY(1,1), IdContatto int NULL, IdSede int NULL, IdSedeLocale int NULL, NumeroTransazione int NULL, Debito_Credito nvarchar (10) NULL, DataPercipienti smalldatetime NULL, DataPagamento smalldatetime NULL"
        Ssql &= ", InpsDipendente Decimal(18,2) NULL, InailDipendente Decimal(18,2) NULL, InpsDatore Decimal(18,2) NULL, InailDatore Decimal(18,2) NULL)"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE PercipientiDettaglio (IdNum int NOT NULL IDENTITY(1,1), IdPercipienti int NULL, EuroDepositi Decimal(18,2) NULL, EuroPrelievi Decimal(18,2) NULL, ImpIva Decimal(18,2) NULL, AliquotaIrpef Decimal(18,2) NULL)"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE PercipientiIrpef (IdNum int NOT NULL IDENTITY(1,1), IdPercipienti int NULL, ImportoDare Decimal(18,2) NULL, ImportoAvere Decimal(18,2) NULL)"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE PercipientiTestaPagamento (IdNum int NOT NULL IDENTITY(1,1), IdPercipienti int NULL, DataPagamento smalldatetime NULL)"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE TipoContributo (IdTipoContributo int NOT NULL IDENTITY(1,1), TipoContributo nvarchar (50) NULL)"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE Funzioni (IdNum int NOT NULL IDENTITY(1,1), DescrizioneFunzione nvarchar (50) NULL, Tipo nvarchar (50) NULL)"
        cn_Synchro.Execute(Ssql)
        Exit Sub
L0:
        MsgBox(Err.Description)
        SalvaInTxtComando(Ssql)
        Resume Next
    End Sub

    ''' <summary>
    ''' Creates project deadline, budget, report-date, transfer and spreadsheet-import tables.
    ''' </summary>
    Private Sub ProgettiBudget()
        On Error GoTo L0
        ' ProgettiTermine has no identity and ID is nullable, so inserts set ID themselves. Audit
        ' defaults to 0.
        Ssql = "CREATE TABLE ProgettiTermine (ID int NULL, IdStato int NULL, Giorni int NULL, Audit bit NOT NULL DEFAULT (0), DataAudit smalldatetime NULL, UltimoReport smalldatetime NULL, DataRendiconto smalldatetime NULL, TassoBudget Decimal(18,6) NULL)"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE ProgettiArchivio (IdNum int NOT NULL IDENTITY(1,1), IdProgetto int NULL, IdStato int NULL)"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE AreaBilProgetti (IdNum int NOT NULL IDENTITY(1,1), IdProgetto int NULL, IdAreaBil int NULL, Cofin Decimal(18,2) NULL)"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE AreaBilOng (IdNum int NOT NULL IDENTITY(1,1), IdConto int NULL, IdAreaBil int NULL)"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE AreeBilanci (IdNum int NOT NULL IDENTITY(1,1), IdAreaBil int NULL, Descrizione nvarchar (100) NULL)"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE BudgetRiepilogo (IdNum int NOT NULL IDENTITY(1,1), IdProgetto int NULL, BudgetEuro Decimal(18,2) NULL, BudgetValuta Decimal(18,2) NULL)"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE BudgetsCofinanziati (IdNum int NOT NULL IDENTITY(1,1), IdConto int NULL, IdContatto int NULL)"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE ContiForfait (IdNum int NOT NULL IDENTITY(1,1), IdConto int NULL, QuotaForfait Decimal(18,2) NULL, QuotaFissa Decimal(18,2) NULL)"
        cn_Synchro.Execute(Ssql)
        ' Neither Estrazione table has an identity column, so their rows are told apart only by
        ' their values.
        Ssql = "CREATE TABLE EstrazioneQuoteBudget (IdProgetto int NULL, IdAreaBil int NULL, BudgetEuro Decimal(18,2) NULL, QuotaForfait Decimal(18,2) NULL, Cofin Decimal(18,2) NULL)"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE EstrazioneBudgetRealizzato (IdProgetto int NULL, Anno int NULL, BudgetRealizzato Decimal(18,2) NULL)"
        cn_Synchro.Execute(Ssql)
        ' IdNum is the generated key, while ID is an ordinary int that the insert sets.
        Ssql = "CREATE TABLE DateReport (IdNum int NOT NULL IDENTITY(1,1), ID int NULL, IdData smalldatetime NULL, KindOfReport nvarchar (50) NULL, Periodo nvarchar (50) NULL)"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE LggProgetto (IdNum int NOT NULL IDENTITY(1,1), IdProgetto int NULL, ProgrLgg int NULL, DataLgg smalldatetime NULL)"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE TransfersHq (IdNum int NOT NULL IDENTITY(1,1), IdProgetto int NULL, IdSedeAmm int NULL, IdDate smalldatetime NULL, Valuta int NULL, ValutaCaricata int NULL, GrossBirr Decimal(18,2) NULL, NetTransferred Decimal(18,2) NULL, Euro Decimal(18,2) NULL)"
        cn_Synchro.Execute(Ssql)
        ' The Xls fields are stored as free text next to typed dates and amounts, so no value is
        ' checked against another table when a row is stored.
        Ssql = "CREATE TABLE ContabilitaProgettoXls (IdNum int NOT NULL IDENTITY(1,1), Ref_Nr nvarchar (50) NULL, ProgettoXls nvarchar (50) NULL, BitemXls nvarchar (50) NULL, Badge nvarchar (20) NULL, Checks nvarchar (50) NULL, Voucher nvarchar (50) NULL"
        Ssql &= ", Description nvarchar (255) NULL, ValutaXls nvarchar (10) NULL, ContoCpXls nvarchar (50) NULL, IdSedeAmm int NULL, DataTransazione smalldatetime NULL, DataReport smalldatetime NULL, DataFattura smalldatetime NULL"
        Ssql &= ", ImportoDepositi Decimal(18,2) NULL, ImportoPrelievi Decimal(18,2) NULL)"
        cn_Synchro.Execute(Ssql)
        Exit Sub
L0:
        MsgBox(Err.Description)
        SalvaInTxtComando(Ssql)
        Resume Next
    End Sub

    ''' <summary>
    ''' Creates the account-type tables, the balance work tables and PartitaDoppiaValuta.
    ''' </summary>
    Private Sub BilanciLavoro()
        On Error GoTo L0
        ' IdTipoConto is a plain nullable int, not an identity, so the inserts supply its values.
        Ssql = "CREATE TABLE Tipi_di_Conto (IdTipoConto int NULL, TipoConto nvarchar (100) NULL, IdMacro int NULL, IdFinanziatore int NULL, BudgetItem nvarchar (20) NULL)"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE BilancioMastri (IdTipoConto int NULL, Descrizione nvarchar (100) NULL)"
        cn_Synchro.Execute(Ssql)
        ' Only IdNum is generated and every other column is nullable, so an insert may give any
        ' subset of them.
        Ssql = "CREATE TABLE TmpBilancio (IdNum int NOT NULL IDENTITY(1,1), IdProgetto int NULL, IdGruppo int NULL, IdConto int NULL, IdContatto int NULL, IdValuta int NULL, IdSedeCompetenza int NULL, IdAreaBil int NULL, IdMacro int NULL"
        Ssql &= ", Natura nvarchar (50) NULL, IdCodice nvarchar (25) NULL, Conto nvarchar (255) NULL, Gruppi nvarchar (80) NULL, Sottogruppi nvarchar (80) NULL, Dettagli nvarchar (80) NULL, BudgetItem nvarchar (20) NULL"
        Ssql &= ", Category nvarchar (20) NULL, Number nvarchar (20) NULL, IdGruppi nvarchar (25) NULL, IdChiave nvarchar (50) NULL, NomeConto nvarchar (100) NULL"
        Ssql &= ", ParzialeEuroConto Decimal(18,2) NULL, AnnoPrecedente Decimal(18,2) NULL, Saldo Decimal(18,2) NULL, Apertura Decimal(18,2) NULL, MovDare Decimal(18,2) NULL, MovAvere Decimal(18,2) NULL"
        Ssql &= ", ProgressivoEuroConto Decimal(18,2) NULL, ProgressivoEuroMastro Decimal(18,2) NULL)"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE TmpBilancioRiassunto (IdNum int NOT NULL IDENTITY(1,1), IdProgetto int NULL, IdGruppo int NULL, IdConto int NULL, NomeConto nvarchar (100) NULL, ParzialeEuroConto Decimal(18,2) NULL)"
        cn_Synchro.Execute(Ssql)
        Ssql = "CREATE TABLE PartitaDoppiaRipartizioni (IdNum int NOT NULL IDENTITY(1,1), NumeroTransazione int NULL, IdSede int NULL, NumeroTransazioneOrigine int NULL, IdSedeOrigine int NULL)"
        cn_Synchro.Execute(Ssql)
        ' TeldaRio uses it as a journal (NomeContabilità), so it has the columns of partitadoppia.
        Ssql = "CREATE TABLE PartitaDoppiaValuta (IDTransazione int NULL, NumeroTransazione int NULL, DataTransazione datetime NULL, DataFattura datetime NULL, DataReport datetime NULL"
        Ssql &= ", IDGruppo int NULL, IDConto int NULL, IDMacro int NULL, IDModulo int NULL, IDAreaBil int NULL, IDQuadro int NULL, IDGruppi nvarchar (25) NULL, IDContatto int NULL"
        ' IdValuta is NOT NULL with default 1001, so an insert that omits it stores 1001 rather
        ' than NULL.
        Ssql &= ", Description nvarchar (60) NULL, Ref_Nr nvarchar (50) NULL, IdValuta int NOT NULL Default 1001, IsoValuta nvarchar (5) NULL"
        ' TassoCambio is numeric(19,6), one digit wider than the Decimal(18,6) rates elsewhere.
        ' The dates in this table are datetime, not smalldatetime.
        Ssql &= ", ImportoDepositi Decimal(18,2) NULL, ImportoPrelievi Decimal(18,2) NULL, EuroDepositi Decimal(18,2) NULL, EuroPrelievi Decimal(18,2) NULL, TassoCambio numeric (19, 6) NULL"
        Ssql &= ", DareRendiconto Decimal(18,2) NULL, AvereRendiconto Decimal(18,2) NULL, DValuta Decimal(18,2) NULL, AValuta Decimal(18,2) NULL"
        ' Spunta, Correzione and Definito are NOT NULL with default 0, so inserts can leave them
        ' out.
        Ssql &= ", Spunta bit NOT NULL DEFAULT (0), Correzione bit NOT NULL DEFAULT (0), Definito bit NOT NULL DEFAULT (0), SezIva int NULL, TipoIva nvarchar (2) NULL, NumeroFattura int NULL, NumeroFatturaAcquisto nvarchar (25) NULL"
        ' IdProgetto is NOT NULL with default 1, so a row inserted without a project gets
        ' IdProgetto 1.
        Ssql &= ", TraIva int NULL, Aliquota Decimal(18,2) NULL, QuotaDeduzione Decimal(18,2) NULL, IdProgetto int NOT NULL Default (1), IdProgettoAdmin int NULL, IdImpegnoDettaglio int NULL"
        ' IdNum, the identity, is declared last, so it comes at the end of the column order for
        ' code that reads fields by position.
        Ssql &= ", IdPagamento int NULL, IDSede int NULL, IdSedeCompetenza int NULL, IdSedeAmm int NULL, IdNum int NOT NULL IDENTITY(1,1))"
        cn_Synchro.Execute(Ssql)
        Exit Sub
L0:
        MsgBox(Err.Description)
        SalvaInTxtComando(Ssql)
        Resume Next
    End Sub

End Module
