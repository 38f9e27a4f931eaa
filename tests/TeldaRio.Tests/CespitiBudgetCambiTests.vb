' Drives the fixed-asset, budget and exchange-rate forms through their menus the way a user would,
' then checks the database rows and messages those forms leave behind. Each test opens the company
' with Azienda.Apri and seeds or clears the rows it relies on through Programma.Valore on the Db
' database. It then acts on the forms inside Schermo calls: Completa runs an action and returns a
' list of strings that the asserts compare with the expected messages, Aperta fetches the form an
' action opened, and Leggi reads values back. The shared helpers build the chart groups, the
' supplier and sample assets with fixed keys, and they delete those keys before inserting, so
' reruns start from the same rows.
Imports Xunit
Imports System.Windows.Forms

''' <summary>Fixed assets, budget and exchange rates: their jobs, as the user reaches them from the menu.</summary>
Public Class CespitiBudgetCambiTests

    ''' <summary>
    ''' Company name passed to Azienda.Apri at the start of every test.
    ''' </summary>
    Private Const Ditta As String = "ProvaCespiti"
    ''' <summary>
    ''' Database name passed as the first argument of every Programma.Valore query, so seeding and
    ''' checks hit the same store.
    ''' </summary>
    Private Const Db As String = "CogeETSProvaCespiti"

    ' The part of the chart the asset jobs need, as Classificazione_coge and the project budget make it:
    ' an asset account and its fund (balance sheet B.II), the depreciation charge (macro 5) in project 101's accounts, and a supplier.
    Private Shared Sub PianoCespiti()
        ' Delete and insert run as one batch on the same keys, so a second run replaces the groups
        ' instead of failing on duplicates. The account 17000101 is tied to the current year, so
        ' the budget tests that read it find it for Year(Today) only.
        Programma.Valore(Db, "DELETE FROM gruppicoge WHERE IdGruppo IN (11001, 12001, 170001) " &
            "INSERT INTO gruppicoge (IdGruppo, IdMacro, IdGruppi, IDBilETS, BudgetItem, Gruppi, Sottogruppi, Dettagli, Category, Number) VALUES " &
            "(11001, 1, 'B.II.2', 1, '1.2', 'Immobilizzazioni', 'Immobilizzazioni materiali', 'Macchine ufficio', 1, 2), " &
            "(12001, 1, 'B.II.9', 1, '1.3', 'Immobilizzazioni', 'Immobilizzazioni materiali', 'Fondo amm. macchine', 1, 3), " &
            "(170001, 5, 'B.10', 7, '8.5', 'Oneri', 'Ammortamenti', 'Ammortamenti', 8, 5) " &
            "DELETE FROM conti WHERE IdGruppo = 170001 " &
            "INSERT INTO conti (IdConto, IdGruppo, IDMacro, IdGruppi, IdProgetto, ANNO, ContoReport, NomeConto) VALUES (17000101, 170001, 5, '8.5', 101, " & Year(Today) & ", '8.5', 'Ammortamenti')")
        ' Every caller of PianoCespiti also gets contact 9001, which Cespite stores as IDContatto.
        Fornitore()
    End Sub

    ''' <summary>
    ''' Also called alone by the first test, which needs the supplier in the entry form's list but
    ''' builds its accounts through the registry menu.
    ''' </summary>
    Private Shared Sub Fornitore()
        ' IdContatto 9001 is the key the correction test looks up in the journal, and its name is
        ' the text the entry form picks.
        Programma.Valore(Db, "DELETE FROM contatti WHERE IdContatto = 9001 " &
            "INSERT INTO contatti (IdContatto, NomeSocietà, IdTipoAnagrafica, IdSede) VALUES (9001, N'Fornitore Cespiti', 2, 1)")
    End Sub

    ''' <summary>
    ''' The steps depend on one another: the asset must be saved before the depreciation form can
    ''' find it. The grid export at the end reuses the depreciation form still open from the step
    ''' before.
    ''' </summary>
    <Fact>
    Public Sub AnAssetEnteredIsPostedInTheJournalAndDepreciated()
        Dim menu As Avvio_1 = Azienda.Apri(Ditta)
        Fornitore()
        ' The company's own chart: project 101's accounts of the year made from the base values' groups, as the registry menu makes them.
        Programma.Valore(Db, "DELETE FROM cespiti DELETE FROM cespitiammortamenti DELETE FROM conti WHERE IdProgetto = 101 AND Anno = " & Year(Today))
        ' Command1 of the company menu opens the registry form fetched on the next line.
        Schermo.Completa(Sub() menu.Command1.PerformClick())
        Dim an As Avvio_Anagrafica = Schermo.Aperta(Of Avvio_Anagrafica)()
        Schermo.Completa(Sub()
                             ' The tab is selected through its parent TabControl, because the test
                             ' reaches TabPage4 directly and not through a named tab control.
                             CType(an.TabPage4.Parent, TabControl).SelectedTab = an.TabPage4
                             an.AnnoB.Text = CStr(Year(Today))
                             ' Button8 is pressed only after the year is in AnnoB, so the accounts
                             ' are built for Year(Today), the year the depreciation dated 31
                             ' December posts into.
                             an.Button8.PerformClick()
                             an.Close()
                         End Sub)
        Dim ric As Ric_Cespiti = Ricerca(menu)
        Schermo.Completa(Sub() ric.Command1.PerformClick())
        Dim f As CespitiInserimento = Schermo.Aperta(Of CespitiInserimento)()
        ' Dates typed into the forms use dd/MM/yyyy, while dates written straight into SQL
        ' elsewhere use yyyyMMdd or yyyy-MM-dd.
        Dim oggi As String = Today.ToString("dd/MM/yyyy")
        Dim m As List(Of String) = Schermo.Completa(
            Sub()
                Scrivi(f.Titolo, "Computer portatile")
                Scrivi(f.Marca, "Acme")
                Scrivi(f.Descrizione, "Portatile per l'ufficio")
                ScegliVoce(f.DCStato, "Italia")
                ScegliVoce(f.DCContatti, "Fornitore Cespiti")
                Scrivi(f.NumeroFattura, "F-12")
                Scrivi(f.DataInstallazione, oggi)
                Scrivi(f.DataTransazione, oggi)
                ScegliVoce(f.DcProgettoL, "Struttura")
                ' The currency is picked while Prezzo holds focus, the order a user entering the
                ' price would follow, and only then is the price typed.
                f.Prezzo.Focus()
                ScegliVoce(f.DCValute, "Euro")
                Scrivi(f.Prezzo, "1200")
                Scrivi(f.Quantita, "1")
                Scrivi(f.QuotaAmm, "20")
                ScegliVoce(f.DCBItem, "Attrezzature")
                ScegliVoce(f.DcBItemFondo, "Fondo amm. attrezzature")
                ScegliVoce(f.DcBItemQuota, "08.04.0001")
                ' Saving asks for confirmation, which is why Completa is given DialogResult.Yes as
                ' its answer.
                f.Command2.PerformClick()
            End Sub, DialogResult.Yes)
        ' Exactly one message is expected, the saved-to-journal notice; any extra warning makes
        ' the arrays differ.
        Assert.Equal({TeldaRio.S_SalvoPn()}, m)
        Assert.Equal(1200D, CDec(Programma.Valore(Db, "SELECT Euro FROM cespiti WHERE Titolo = N'Computer portatile'")))
        Dim n As Integer = CInt(Programma.Valore(Db, "SELECT NumeroTransazione FROM cespiti WHERE Titolo = N'Computer portatile'"))
        ' Two journal lines under one transaction number form the double entry of the purchase:
        ' 1200 deposited on group 10001 and the matching opposite line.
        Assert.Equal(2, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM partitadoppia WHERE numerotransazione = " & n)))
        Assert.Equal(1200D, CDec(Programma.Valore(Db, "SELECT eurodepositi FROM partitadoppia WHERE numerotransazione = " & n & " AND IdGruppo = 10001")))
        ' The year's depreciation: 20% of the asset, from the fund to the charge of the project.
        Schermo.Completa(Sub() f.Command4.PerformClick())
        ' Command3 of the search opens the depreciation posting form.
        Schermo.Completa(Sub() ric.Command3.PerformClick())
        Dim a As CespitiAmmRegistra = Schermo.Aperta(Of CespitiAmmRegistra)()
        ' 31 December of the current year, so the asset bought today is depreciated for its full
        ' year.
        Dim fine As String = New Date(Today.Year, 12, 31).ToString("dd/MM/yyyy")
        m = Schermo.Completa(Sub()
                                 Scrivi(a.DataTransazione, fine)
                                 a.Command3.PerformClick()
                             End Sub, DialogResult.Yes)
        Assert.Equal(240D, CDec(Programma.Valore(Db, "SELECT Euro FROM cespitiammortamenti")))
        n = CInt(Programma.Valore(Db, "SELECT NumeroTransazione FROM cespitiammortamenti"))
        ' The 240 leaves group 20001 as a withdrawal and arrives as a deposit on the project's
        ' charge account in the next check, so both sides carry the same amount.
        Assert.Equal(240D, CDec(Programma.Valore(Db, "SELECT europrelievi FROM partitadoppia WHERE numerotransazione = " & n & " AND IdGruppo = 20001")))
        ' The join keeps only project 101's account whose IdGruppi is 'E.5', so a line posted to
        ' another project's account of the same group does not satisfy the check.
        Assert.Equal(240D, CDec(Programma.Valore(Db, "SELECT p.eurodepositi FROM partitadoppia p JOIN conti c ON c.IdConto = p.IdConto AND c.IdProgetto = 101 AND c.IdGruppi = 'E.5' WHERE p.numerotransazione = " & n & " AND p.IdGruppo = 168001")))
        ' The grid's export with the date box emptied is refused, and no workbook is written.
        Dim file As String = IO.Path.Combine(Programma.Radice, "work", "output", "AmmortamentiSenzaData.xlsx")
        If IO.File.Exists(file) Then IO.File.Delete(file)
        ' Dialogo receives the target path. The only message expected is the incomplete-data
        ' notice, raised because the date box was emptied just before the export button is
        ' pressed.
        Assert.Equal({TeldaRio.S_NonCompleto()}, Schermo.Dialogo(Sub()
                                                                     a.DataTransazione.Text = ""
                                                                     a.Command39.PerformClick()
                                                                 End Sub, file))
        Assert.False(IO.File.Exists(file))
    End Sub

    ''' <summary>
    ''' The rate is typed through CambiUic and then used by the query form to turn a dollar amount
    ''' into euro.
    ''' </summary>
    <Fact>
    Public Sub AMonthlyRateEnteredByHandConvertsAnAmountInTheQuery()
        Dim menu As Avvio_1 = Azienda.Apri(Ditta)
        ' First and last day of the current month. In February of a leap year, for example, 1
        ' February plus one month is 1 March, and minus one day gives 29 February.
        Dim inizio As String = New Date(Today.Year, Today.Month, 1).ToString("dd/MM/yyyy")
        Dim fine As String = New Date(Today.Year, Today.Month, 1).AddMonths(1).AddDays(-1).ToString("dd/MM/yyyy")
        ' Removing every USD rate leaves the one entered below as the only one the query can find.
        Programma.Valore(Db, "DELETE FROM CambiUic WHERE IsoValuta = 'USD'")
        Schermo.Completa(Sub() menu.Command1.PerformClick())
        Dim an As Avvio_Anagrafica = Schermo.Aperta(Of Avvio_Anagrafica)()
        Schermo.Completa(Sub()
                             an.SSTab1.SelectedTab = an.TabPage2
                             an.Command31.PerformClick()
                         End Sub)
        Dim c As CambiUic = Schermo.Aperta(Of CambiUic)()
        Schermo.Completa(Sub()
                             ScegliVoce(c.DCValute, "USD")
                             Scrivi(c.Inizio, inizio)
                             Scrivi(c.Fine, fine)
                             ' The comma is the decimal separator the forms expect, so "1,1" is
                             ' read as 1.1.
                             Scrivi(c.Tasso, "1,1")
                         End Sub)
        ' The SQL lookup uses the yyyy-MM-dd form of the same first day that was typed as
        ' dd/MM/yyyy.
        Assert.Equal(1.1D, CDec(Programma.Valore(Db, "SELECT Tasso FROM CambiUic WHERE IsoValuta = 'USD' AND Inizio = '" & New Date(Today.Year, Today.Month, 1).ToString("yyyy-MM-dd") & "'")))
        ' Command35 leaves CambiUic, and the registry form is fetched again before the query is
        ' opened from the same tab.
        Schermo.Completa(Sub() c.Command35.PerformClick())
        an = Schermo.Aperta(Of Avvio_Anagrafica)()
        Schermo.Completa(Sub()
                             an.SSTab1.SelectedTab = an.TabPage2
                             an.Command29.PerformClick()
                         End Sub)
        Dim q As CambiUICInterroga = Schermo.Aperta(Of CambiUICInterroga)()
        Schermo.Completa(Sub()
                             ScegliVoce(q.DCValute, "USD")
                             Scrivi(q.Inizio, inizio)
                             Scrivi(q.Importo, "110")
                         End Sub)
        ' 110 dollars at 1.1 dollars per euro gives 110 / 1.1 = 100, shown with two decimals and a
        ' comma separator.
        Assert.Equal("100,00", Schermo.Leggi(Function() q.ImportoEuro.Text))
        Schermo.Completa(Sub() q.Command35.PerformClick())
    End Sub

    <Fact>
    Public Sub AProjectBudgetEnteredIsSavedBesideTheYearsSpending()
        Dim menu As Avvio_1 = Azienda.Apri(Ditta)
        PianoCespiti()
        Dim anno As Integer = Year(Today)
        ' The December spending is read before the grid opens: deposits minus withdrawals on
        ' account 17000101 for month 12 of the year. COALESCE turns no rows into 0, so a year with
        ' no entries expects 0 in Speso12.
        Dim speso As Decimal = CDec(Programma.Valore(Db, "SELECT COALESCE(SUM(eurodepositi - europrelievi), 0) FROM partitadoppia WHERE IdConto = 17000101 AND YEAR(DataTransazione) = " & anno & " AND MONTH(DataTransazione) = 12"))
        Schermo.Completa(Sub() menu.Command1.PerformClick())
        Dim an As Avvio_Anagrafica = Schermo.Aperta(Of Avvio_Anagrafica)()
        ' The menu loads its lists when it becomes the active window (no window manager activates it here).
        Schermo.Esegui(Sub()
                           Evento(an, "OnActivated")
                           an.SSTab1.SelectedTab = an.Progetti
                       End Sub)
        Schermo.Completa(Sub()
                             ScegliVoce(an.DcProg1, "Struttura")
                             an.AnnoC.Text = CStr(anno)
                             ' Command7 opens the budget grid for the project and year chosen.
                             an.Command7.PerformClick()
                         End Sub)
        Dim b As Gestione_budget = Schermo.Aperta(Of Gestione_budget)()
        Dim letto As Object = Nothing
        Schermo.Completa(Sub()
                             ' First throws if no row has ContoReport "8.5", which is the report
                             ' code PianoCespiti gave account 17000101.
                             Dim r As DataGridViewRow = b.DataGrid1.Rows.Cast(Of DataGridViewRow)().First(Function(x) CStr(x.Cells("ContoReport").Value) = "8.5")
                             letto = r.Cells("Speso12").Value
                             b.DataGrid1.CurrentCell = r.Cells("Budget12")
                             ' The value goes through the grid's editing control and is committed
                             ' by EndEdit, as a user's typing would be, rather than being set on
                             ' the cell directly.
                             b.DataGrid1.BeginEdit(True)
                             b.DataGrid1.EditingControl.Text = "300"
                             b.DataGrid1.EndEdit()
                         End Sub)
        Assert.Equal(speso, CDec(letto))
        ' One edit of December's budget is expected to update both Budget12 and FirstBudget of the
        ' same account.
        Assert.Equal(300D, CDec(Programma.Valore(Db, "SELECT Budget12 FROM conti WHERE IdConto = 17000101")))
        Assert.Equal(300D, CDec(Programma.Valore(Db, "SELECT FirstBudget FROM conti WHERE IdConto = 17000101")))
    End Sub

    <Fact>
    Public Sub TheBudgetsTotalsAddUpEveryMacroOfIncomeAndOfExpenses()
        Dim menu As Avvio_1 = Azienda.Apri(Ditta)
        PianoCespiti()
        Dim anno As Integer = Year(Today)
        ' Two macros in each part of project 101's budget, each with a group and an account of its own:
        ' 2 and 3 of the income, 5 and 6 of the expenses.
        Dim colonne As String = String.Join(", ", Enumerable.Range(1, 12).Select(Function(k) "Budget" & k & ", Speso" & k))
        ' 23 zeros follow the first value in each row, so the 24 columns get that value in Budget1
        ' and 0 everywhere else: 70, 30, 20 and 50 for the four accounts.
        Dim zeri As String = String.Join(", ", Enumerable.Repeat("0", 23))
        ' Groups 190091–190094 and their accounts are replaced on every run, so the totals do not
        ' grow from one run to the next.
        Programma.Valore(Db, "DELETE FROM gruppicoge WHERE IdGruppo BETWEEN 190091 AND 190094 " &
            "INSERT INTO gruppicoge (IdGruppo, IdMacro, IdGruppi, IDBilETS, BudgetItem, Gruppi, Sottogruppi, Dettagli, Category, Number) VALUES " &
            "(190091, 2, 'A.2', 10, '7.8', 'Proventi', 'Contributi', 'Contributi da enti', 7, 8), " &
            "(190092, 3, 'A.3', 10, '7.9', 'Proventi', 'Altri proventi', 'Altri proventi', 7, 9), " &
            "(190093, 5, 'B.14', 7, '8.8', 'Oneri', 'Oneri diversi', 'Oneri diversi', 8, 8), " &
            "(190094, 6, 'B.15', 7, '8.9', 'Oneri', 'Altri oneri', 'Altri oneri', 8, 9) " &
            "DELETE FROM conti WHERE IdGruppo BETWEEN 190091 AND 190094 " &
            "INSERT INTO conti (IdConto, IdGruppo, IDMacro, IdGruppi, IdProgetto, ANNO, ContoReport, NomeConto, " & colonne & ") VALUES " &
            "(19009101, 190091, 2, 'A.2', 101, " & anno & ", '7.8', 'Contributi da enti', 70, " & zeri & "), " &
            "(19009201, 190092, 3, 'A.3', 101, " & anno & ", '7.9', 'Altri proventi', 30, " & zeri & "), " &
            "(19009301, 190093, 5, 'B.14', 101, " & anno & ", '8.8', 'Oneri diversi', 20, " & zeri & "), " &
            "(19009401, 190094, 6, 'B.15', 101, " & anno & ", '8.9', 'Altri oneri', 50, " & zeri & ")")
        Schermo.Completa(Sub() menu.Command1.PerformClick())
        Dim an As Avvio_Anagrafica = Schermo.Aperta(Of Avvio_Anagrafica)()
        Schermo.Esegui(Sub()
                           Evento(an, "OnActivated")
                           an.SSTab1.SelectedTab = an.Progetti
                       End Sub)
        Schermo.Completa(Sub()
                             ScegliVoce(an.DcProg1, "Struttura")
                             an.AnnoC.Text = CStr(anno)
                             an.Command7.PerformClick()
                         End Sub)
        Dim b As Gestione_budget = Schermo.Aperta(Of Gestione_budget)()
        ' The macro condition is appended as "< 5" or ">= 5" to this stem, so both expected totals
        ' come from the same query over project 101 and the year.
        Dim somma As String = "SELECT SUM(FirstBudget) FROM conti WHERE IdProgetto = 101 AND Anno = " & anno & " AND IdMacro "
        ' Both totals are compared as one two-element array read from the form at once: BudgetVT
        ' against the income sum and BudgetOT against the expense sum.
        Assert.Equal({CDec(Programma.Valore(Db, somma & "< 5")), CDec(Programma.Valore(Db, somma & ">= 5"))},
                     Schermo.Leggi(Function() {CDec(b.BudgetVT.Text), CDec(b.BudgetOT.Text)}))
        ' Command4 leaves the budget grid after the totals are read.
        Schermo.Completa(Sub() b.Command4.PerformClick())
    End Sub

    <Fact>
    Public Sub ABudgetImportWhoseTableFailsToOpenSaysSo()
        Azienda.Apri(Ditta)
        ' A Budget sheet; the import table tempContiImportazione of this PC is not there.
        Dim file As String = IO.Path.Combine(Programma.Radice, "work", "output", "ImportaBudgetProva.xlsx")
        ' An Excel instance builds a one-sheet workbook whose first sheet is named Budget and
        ' saves a copy at the path, then quits. The calls on w are late-bound because w is typed
        ' Object.
        Dim x As New Microsoft.Office.Interop.Excel.Application()
        Dim w As Object = x.Workbooks.Add()
        w.Worksheets(1).Name = "Budget"
        w.SaveCopyAs(file)
        x.Quit()
        ' The import is called directly, not from a menu. The check only needs one returned
        ' message that names the missing table.
        Dim m As List(Of String) = Schermo.Completa(Sub() TeldaRio.ImportaBudget1.ImportaBudget(file))
        Assert.Contains(m, Function(t) t.Contains("tempContiImportazione"))
    End Sub

    <Fact>
    Public Sub AConditionStateIsSavedOnceAndItsDuplicateRefused()
        Dim menu As Avvio_1 = Azienda.Apri(Ditta)
        Programma.Valore(Db, "DELETE FROM CespitiConservazione WHERE Descrizione = N'Ottimo stato'")
        ' Button1 of the company menu opens the assets menu, and its Command35 opens the
        ' condition-state form.
        Schermo.Completa(Sub() menu.Button1.PerformClick())
        Dim av As Avvio_Cespiti = Schermo.Aperta(Of Avvio_Cespiti)()
        Schermo.Completa(Sub() av.Command35.PerformClick())
        Dim f As CespitiConservazione = Schermo.Aperta(Of CespitiConservazione)()
        ' The first write of the name saves a row without any message.
        Assert.Empty(Schermo.Completa(Sub() Scrivi(f.tipo, "Ottimo stato")))
        Assert.Equal(1, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM CespitiConservazione WHERE Descrizione = N'Ottimo stato'")))
        ' Writing the same name again is expected to produce exactly one message, the description
        ' warning, and the count check below shows no second row was added.
        Dim m As List(Of String) = Schermo.Completa(Sub() Scrivi(f.tipo, "Ottimo stato"))
        ' The expected warning text is read through Schermo.Leggi, the same way the form values
        ' are read.
        Assert.Equal(Schermo.Leggi(Function() TeldaRio.ModuleTraduzioni.S_WarnDescription), m.Single())
        Assert.Equal(1, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM CespitiConservazione WHERE Descrizione = N'Ottimo stato'")))
        Schermo.Completa(Sub() f.Close())
    End Sub

    <Fact>
    Public Sub APurchaseProcedureThresholdIsSavedForItsAreaAndType()
        Dim menu As Avvio_1 = Azienda.Apri(Ditta)
        Programma.Valore(Db, "DELETE FROM CespitiProceduraAcquisti WHERE Descrizione IN (N'Affidamento diretto', N'Procedura ristretta') " &
            "DELETE FROM CespitiConservazione WHERE ID = 9003 INSERT INTO CespitiConservazione (ID, Descrizione) VALUES (9003, N'Procedura ristretta')")
        Schermo.Completa(Sub() menu.Button1.PerformClick())
        Dim av As Avvio_Cespiti = Schermo.Aperta(Of Avvio_Cespiti)()
        Schermo.Completa(Sub() av.Command36.PerformClick())
        Dim f As CespitiTender = Schermo.Aperta(Of CespitiTender)()
        Schermo.Completa(Sub()
                             ScegliVoce(f.DCFinanziatore, "Di supporto generale")
                             ScegliVoce(f.DCTipoAcq, "Beni materiali")
                             Scrivi(f.tipo, "Affidamento diretto")
                             Scrivi(f.Minimo, "0")
                             Scrivi(f.Massimo, "5000")
                         End Sub)
        Assert.Equal(5000D, CDec(Programma.Valore(Db, "SELECT Massimo FROM CespitiProceduraAcquisti WHERE Descrizione = N'Affidamento diretto' AND Finanziatore = N'Di supporto generale' AND IdTipo = 1")))
        ' The same procedure again is refused; a name that only a condition state has is not.
        Dim m As List(Of String) = Schermo.Completa(Sub()
                                                        Scrivi(f.tipo, "Affidamento diretto")
                                                        Scrivi(f.Minimo, "0")
                                                        ' Same name, area and type as the row saved just
                                                        ' before, so the warning is raised and the 1000 is
                                                        ' not saved.
                                                        Scrivi(f.Massimo, "1000")
                                                    End Sub)
        Assert.Equal(Schermo.Leggi(Function() TeldaRio.ModuleTraduzioni.S_WarnDescription), m.Single())
        Assert.Empty(Schermo.Completa(Sub()
                                          Scrivi(f.tipo, "Procedura ristretta")
                                          ' The minimum 5000,01 starts just above the first
                                          ' procedure's maximum of 5000.
                                          Scrivi(f.Minimo, "5000,01")
                                          Scrivi(f.Massimo, "100000")
                                      End Sub))
        ' Two rows in all: one "Affidamento diretto" (its duplicate was refused) and one
        ' "Procedura ristretta".
        Assert.Equal(2, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM CespitiProceduraAcquisti WHERE Descrizione IN (N'Affidamento diretto', N'Procedura ristretta')")))
        ' DUPLICA SERIE copies the general-support series of type 1 to the area and type chosen.
        Programma.Valore(Db, "DELETE FROM CespitiProceduraAcquisti WHERE Finanziatore = N'Raccolta fondi' AND IdTipo = 2")
        Schermo.Completa(Sub()
                             ScegliVoce(f.DCFinanziatore, "Raccolta fondi")
                             ScegliVoce(f.DCTipoAcq, "Beni immateriali")
                             ' Command2 copies into the area and type currently chosen, which is
                             ' why both lists are set just before it is pressed.
                             f.Command2.PerformClick()
                         End Sub)
        ' The copy keeps the name and can be changed: a name is checked within its own area and type.
        Dim copia As Object = Programma.Valore(Db, "SELECT id FROM CespitiProceduraAcquisti WHERE Descrizione = N'Affidamento diretto' AND Finanziatore = N'Raccolta fondi' AND IdTipo = 2 AND Massimo = 5000")
        Assert.Empty(Schermo.Completa(Sub()
                                          ' DoppioClic loads the row whose id matches the copy;
                                          ' saving it again with its own name raises no warning,
                                          ' because the name exists only once in its area and
                                          ' type.
                                          DoppioClic(f.DataGrid1, "id", copia)
                                          Scrivi(f.Massimo, "20000")
                                      End Sub))
        Assert.Equal(20000D, CDec(Programma.Valore(Db, "SELECT Massimo FROM CespitiProceduraAcquisti WHERE id = " & copia.ToString())))
        Schermo.Completa(Sub() f.Close())
    End Sub

    <Fact>
    Public Sub DeletingAPurchaseProcedureLeavesTheOthersWhateverTheirNamesStartWith()
        Dim menu As Avvio_1 = Azienda.Apri(Ditta)
        ' Three names starting with a letter, a bracket and a space, spread over two areas and
        ' both types, so that deleting one would show if others were removed along with it.
        Programma.Valore(Db, "DELETE FROM CespitiProceduraAcquisti WHERE id IN (99101, 99102, 99103) " &
            "INSERT INTO CespitiProceduraAcquisti (id, Finanziatore, IdTipo, Descrizione, Minimo, Massimo) VALUES (99101, N'Raccolta fondi', 1, N'Cottimo Prova', 0, 100), " &
            "(99102, N'Di supporto generale', 1, N'(art. 36) Procedura Prova', 0, 200), (99103, N'Raccolta fondi', 2, N' Gara Prova', 0, 300)")
        Schermo.Completa(Sub() menu.Button1.PerformClick())
        Dim av As Avvio_Cespiti = Schermo.Aperta(Of Avvio_Cespiti)()
        Schermo.Completa(Sub() av.Command36.PerformClick())
        Dim f As CespitiTender = Schermo.Aperta(Of CespitiTender)()
        Schermo.Completa(Sub()
                             ' The row is loaded by id before Command1 deletes it, and Yes answers
                             ' the delete confirmation.
                             DoppioClic(f.DataGrid1, "id", 99101)
                             f.Command1.PerformClick()
                         End Sub, DialogResult.Yes)
        ' Only the row chosen goes: names starting with a bracket or a space, in any area, stay.
        Assert.Equal("99102|99103", Programma.Valore(Db, "SELECT CONCAT(MIN(id), '|', MAX(id)) FROM CespitiProceduraAcquisti WHERE id IN (99101, 99102, 99103) HAVING COUNT(*) = 2"))
        Schermo.Completa(Sub() f.Close())
    End Sub

    <Fact>
    Public Sub TheMonthsUicRateConvertsAProjectsDollarEntriesToEuro()
        Dim menu As Avvio_1 = Azienda.Apri(Ditta)
        ' Dates here use yyyy-MM-dd because they go straight into SQL, not into a form.
        Dim inizio As String = New Date(Today.Year, Today.Month, 1).ToString("yyyy-MM-dd")
        Dim fine As String = New Date(Today.Year, Today.Month, 1).AddMonths(1).AddDays(-1).ToString("yyyy-MM-dd")
        ' A rate of this month (as CambiUic saves it) and an entry of project 103 in dollars, not yet final.
        Programma.Valore(Db, "DELETE FROM CambiUic WHERE IsoValuta = 'USD' " &
            "INSERT INTO CambiUic (IsoValuta, Inizio, Fine, Tasso) VALUES ('USD', '" & inizio & "', '" & fine & "', 1.25) " &
            "DELETE FROM partitadoppia WHERE Description = N'Dollari Prova' " &
            "INSERT INTO partitadoppia (NumeroTransazione, Description, IdSede, IdProgetto, IdConto, IdGruppo, IdValuta, DataTransazione, DataReport, Definito, SezIva, ImportoDepositi, ImportoPrelievi, EuroDepositi, EuroPrelievi) " &
            "VALUES (0, N'Dollari Prova', 1, 103, 0, 150001, 1003, '" & inizio & "', '" & inizio & "', 0, 0, 125, 0, 0, 0)")
        Schermo.Completa(Sub() menu.Command1.PerformClick())
        Dim an As Avvio_Anagrafica = Schermo.Aperta(Of Avvio_Anagrafica)()
        ' Only the tab is switched, through Esegui; the button press that opens Cambi_ApplicaUic
        ' follows in its own Completa.
        Schermo.Esegui(Sub() an.SSTab1.SelectedTab = an.TabPage2)
        Schermo.Completa(Sub() an.Command14.PerformClick())
        Dim f As Cambi_ApplicaUic = Schermo.Aperta(Of Cambi_ApplicaUic)()
        Schermo.Completa(Sub()
                             ScegliVoce(f.DcProgettoL1, "accessorie")
                             ' Command1 applies the month's rate to the project picked in
                             ' DcProgettoL1.
                             f.Command1.PerformClick()
                         End Sub)
        ' 125 dollars at 1.25 dollars per euro gives 125 / 1.25 = 100 euro.
        Assert.Equal(100D, CDec(Programma.Valore(Db, "SELECT EuroDepositi FROM partitadoppia WHERE Description = N'Dollari Prova'")))
        ' The rate used is also stored on the journal line in TassoCambio.
        Assert.Equal(1.25D, CDec(Programma.Valore(Db, "SELECT TassoCambio FROM partitadoppia WHERE Description = N'Dollari Prova'")))
        Schermo.Completa(Sub() f.Close())
    End Sub

    <Fact>
    Public Sub TheAssetsRegisterIsAskedOfAccess()
        Dim menu As Avvio_1 = Azienda.Apri(Ditta)
        Dim log As String = IO.Path.Combine(Programma.Radice, "work/output/access.log")
        ' Counts the log's lines before the click (0 if there is no log yet), so only lines added
        ' by this print are searched.
        Dim prima As Integer = If(IO.File.Exists(log), IO.File.ReadAllLines(log).Length, 0)
        Schermo.Completa(Sub() menu.Button1.PerformClick())
        Dim av As Avvio_Cespiti = Schermo.Aperta(Of Avvio_Cespiti)()
        Schermo.Completa(Sub() av.Stampa6.PerformClick())
        ' The new lines must include one with "OpenReport" and the report name enclosed in tabs,
        ' so a longer name that contains CespitiRegistro does not match. ReadAllLines throws if
        ' the log still does not exist after the click.
        Assert.Contains(IO.File.ReadAllLines(log).Skip(prima), Function(r) r.Contains("OpenReport") AndAlso r.Contains(vbTab & "CespitiRegistro" & vbTab))
        Schermo.Completa(Sub() av.Close())
    End Sub

    ''' <summary>The asset search (Cespiti › Ricerca), opened from the company menu.</summary>
    Private Shared Function Ricerca(ByVal menu As Avvio_1) As Ric_Cespiti
        ' Button1 of the company menu opens the assets menu, and its Command10 opens the search.
        Schermo.Completa(Sub() menu.Button1.PerformClick())
        Dim av As Avvio_Cespiti = Schermo.Aperta(Of Avvio_Cespiti)()
        Schermo.Completa(Sub() av.Command10.PerformClick())
        Return Schermo.Aperta(Of Ric_Cespiti)()
    End Function

    ' An asset as the entry form saves it (see the test above), not yet posted when NumeroTransazione is -1.
    Private Shared Sub Cespite(ByVal id As Integer, ByVal titolo As String, ByVal numero As Integer)
        ' Removes the asset and its depreciation rows before inserting, so the same id can be
        ' reused. The groups are those of PianoCespiti: 11001 for the asset, 12001 for the fund
        ' and 170001 for the charge. Unit price 400 × quantity 1 gives Importo and Euro of 400.
        Programma.Valore(Db, "DELETE FROM cespiti WHERE IdCespite = " & id & " DELETE FROM cespitiammortamenti WHERE IdCespite = " & id & " " &
            "INSERT INTO cespiti (IdCespite, NumeroTransazione, IdSede, IdOrigine, DataInstallazione, IdProgetto, IDGruppo, IDContatto, Marca, Descrizione, IdValuta, PrezzoUnitario, Quantità, QuotaAmm, Importo, Euro, IDFondo, DataTransazione, NumeroFattura, Titolo, IDCondizioni, IDCQuota, IdTipo, IdProcedura, IdProceduraO) " &
            "VALUES (" & id & ", " & numero & ", 1, 46, '" & Today.ToString("yyyyMMdd") & "', 101, 11001, 9001, N'Acme', N'Per la sede', 1001, 400, 1, 20, 400, 400, 12001, '" & Today.ToString("yyyyMMdd") & "', N'F-7', N'" & titolo & "', 1, 170001, 0, 0, 0)")
    End Sub

    <Fact>
    Public Sub AnAssetCorrectedIsSavedAndPostedAgain()
        Dim menu As Avvio_1 = Azienda.Apri(Ditta)
        PianoCespiti()
        ' -1 as the transaction number leaves the asset unposted, so saving the correction must
        ' post it.
        Cespite(100091, "Stampante Prova", -1)
        Dim ric As Ric_Cespiti = Ricerca(menu)
        Schermo.Completa(Sub()
                             Dim r As DataGridViewRow = ric.DataGrid1.Rows.Cast(Of DataGridViewRow)().First(Function(x) CStr(x.Cells("Titolo").Value) = "Stampante Prova")
                             ' The current cell is set on the asset's row, then the grid's click
                             ' handler is raised so the form takes that row before Command2 opens
                             ' the correction form.
                             ric.DataGrid1.CurrentCell = r.Cells("Titolo")
                             Evento(ric.DataGrid1, "OnClick")
                             ric.Command2.PerformClick()
                         End Sub)
        Dim f As CespitiCorrezione = Schermo.Aperta(Of CespitiCorrezione)()
        ' The correction form is loaded from the saved row, so it shows the brand Cespite stored.
        Assert.Equal("Acme", Schermo.Leggi(Function() f.Marca.Text))
        Dim m As List(Of String) = Schermo.Completa(Sub()
                                                        Scrivi(f.Quantita, "2")
                                                        f.Command2.PerformClick()
                                                    End Sub, DialogResult.Yes)
        Assert.Equal({TeldaRio.S_SalvoPn()}, m)
        ' Quantity 2 at the stored unit price of 400 gives 2 × 400 = 800.
        Assert.Equal(800D, CDec(Programma.Valore(Db, "SELECT Euro FROM cespiti WHERE IdCespite = 100091")))
        Dim n As Integer = CInt(Programma.Valore(Db, "SELECT NumeroTransazione FROM cespiti WHERE IdCespite = 100091"))
        ' The unposted -1 has been replaced by a real transaction number.
        Assert.True(n > 0)
        Assert.Equal(800D, CDec(Programma.Valore(Db, "SELECT eurodepositi FROM partitadoppia WHERE numerotransazione = " & n & " AND IdGruppo = 11001")))
        ' The supplier side of the posting is found by contact 9001, as a withdrawal of the same
        ' 800.
        Assert.Equal(800D, CDec(Programma.Valore(Db, "SELECT europrelievi FROM partitadoppia WHERE numerotransazione = " & n & " AND IdContatto = 9001")))
        Schermo.Completa(Sub() f.Close())
    End Sub

    <Fact>
    Public Sub ADepreciationWhosePostingFailsIsNeitherHalfPostedNorReportedAsPosted()
        Dim menu As Avvio_1 = Azienda.Apri(Ditta)
        PianoCespiti()
        Dim anno As Integer = Year(Today) + 1
        ' Next year's chart is not made yet: the asset's charge has no account for it, so its second journal line fails.
        Programma.Valore(Db, "DELETE FROM cespiti DELETE FROM conti WHERE Anno = " & anno & " DELETE FROM partitadoppia WHERE Ref_Nr = N'Armadio Prova'")
        ' Transaction number 0 marks the asset as posted, so the depreciation run takes it up.
        Cespite(100094, "Armadio Prova", 0)
        Dim ric As Ric_Cespiti = Ricerca(menu)
        Schermo.Completa(Sub() ric.Command3.PerformClick())
        Dim a As CespitiAmmRegistra = Schermo.Aperta(Of CespitiAmmRegistra)()
        Dim m As List(Of String) = Schermo.Completa(Sub()
                                                        Scrivi(a.DataTransazione, New Date(anno, 12, 31).ToString("dd/MM/yyyy"))
                                                        a.Command3.PerformClick()
                                                    End Sub, DialogResult.Yes)
        ' No message may start with the posted-transaction notice. The next two checks require
        ' that neither journal lines nor a depreciation row was left, so the failure leaves
        ' nothing behind.
        Assert.DoesNotContain(m, Function(x) x.StartsWith(TeldaRio.S_InfoRegTra()))
        Assert.Equal(0, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM partitadoppia WHERE Ref_Nr = N'Armadio Prova'")))
        Assert.Equal(0, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM cespitiammortamenti WHERE IdCespite = 100094")))
        Schermo.Completa(Sub() a.Close())
        ' The search, still open under the depreciation form, is closed with its Command4 once the
        ' depreciation form is gone.
        Schermo.Completa(Sub() Schermo.Aperta(Of Ric_Cespiti)().Command4.PerformClick())
    End Sub

    <Fact>
    Public Sub TheAssetsRegisterIsExportedToExcel()
        Dim menu As Avvio_1 = Azienda.Apri(Ditta)
        PianoCespiti()
        Cespite(100092, "Scrivania Prova", 0)
        Schermo.Completa(Sub() menu.Button1.PerformClick())
        Dim av As Avvio_Cespiti = Schermo.Aperta(Of Avvio_Cespiti)()
        ' Salva runs the export click under the name "RegistroCespitiProva" and returns the path
        ' of the workbook written.
        Dim file As String = Salva(Sub() av.Stampa5.PerformClick(), "RegistroCespitiProva")
        Dim ws = New Microsoft.Office.Interop.Excel.Application().Workbooks.Open(file).Worksheets("Cespiti")
        ' Rows 5 to 104 are searched, looking for the title in column 2 and the 400 seeded by
        ' Cespite in column 18 on the same row.
        Assert.Contains(Enumerable.Range(5, 100), Function(r) CStr(ws.Cells(r, 2).Value) = "Scrivania Prova" AndAlso CDec(ws.Cells(r, 18).Value) = 400D)
        Schermo.Completa(Sub() av.Close())
    End Sub

    <Fact>
    Public Sub ARangeOfJournalEntriesIsDeletedAfterItsCountIsShown()
        Dim menu As Avvio_1 = Azienda.Apri(Ditta)
        ' Negative numbers: the journal's counter (the highest number in use) stays as it is.
        Programma.Valore(Db, "DELETE FROM partitadoppia WHERE NumeroTransazione BETWEEN -9009 AND -9001 " &
            "INSERT INTO partitadoppia (IDTransazione, NumeroTransazione, IdSede, IdProgetto, IdConto, IdGruppo, IdValuta, DataTransazione, DataReport, ImportoDepositi, ImportoPrelievi, EuroDepositi, EuroPrelievi, Description, Spunta) VALUES " &
            "(-9004, -9004, 1, 101, 0, 11001, 1001, '" & Today.ToString("yyyyMMdd") & "', '" & Today.ToString("yyyyMMdd") & "', 3, 0, 3, 0, N'Spuntata', 1), " &
            "(-9003, -9003, 1, 101, 0, 11001, 1001, '" & Today.ToString("yyyyMMdd") & "', '" & Today.ToString("yyyyMMdd") & "', 5, 0, 5, 0, N'Da cancellare', 0), " &
            "(-9002, -9002, 1, 101, 0, 12001, 1001, '" & Today.ToString("yyyyMMdd") & "', '" & Today.ToString("yyyyMMdd") & "', 0, 5, 0, 5, N'Da cancellare', 0), " &
            "(-9001, -9001, 1, 101, 0, 11001, 1001, '" & Today.ToString("yyyyMMdd") & "', '" & Today.ToString("yyyyMMdd") & "', 7, 0, 7, 0, N'Da tenere', 0)")
        ' Command4 of the company menu opens accounting, and its Command7 on the first tab opens
        ' the range deletion form.
        Schermo.Completa(Sub() menu.Command4.PerformClick())
        Dim c As Avvio_contabilita = Schermo.Aperta(Of Avvio_contabilita)()
        Schermo.Completa(Sub()
                             c.SSTab1.SelectedTab = c._SSTab1_TabPage0
                             c.Command7.PerformClick()
                         End Sub)
        Dim f As Cancella_sede = Schermo.Aperta(Of Cancella_sede)()
        Dim m As List(Of String) = Schermo.Completa(Sub()
                                                        f.Inizio.Text = "-9004"
                                                        ' The range -9004 to -9002 covers three rows; -9004
                                                        ' is reconciled and skipped, so 2 are counted, and
                                                        ' -9001 lies outside the range.
                                                        f.Fine.Text = "-9002"
                                                        ' Yes answers the deletion question, which is shown
                                                        ' after the count.
                                                        f.Command1.PerformClick()
                                                    End Sub, DialogResult.Yes)
        ' The order matters: the row count message (text followed by 2) comes before the
        ' confirmation question.
        Assert.Equal({TeldaRio.S_InfoRighe() & "2", TeldaRio.S_SicuroCancella()}, m)
        Assert.Equal(0, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM partitadoppia WHERE Description = N'Da cancellare'")))
        Assert.Equal(1, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM partitadoppia WHERE Description = N'Da tenere'")))
        ' A reconciled entry in the range is neither counted nor deleted.
        Assert.Equal(1, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM partitadoppia WHERE Description = N'Spuntata'")))
        Schermo.Completa(Sub() f.Command4.PerformClick())
    End Sub

    <Fact>
    Public Sub TheRatesSiteScreenShowsItsAddressAndLeadsToTheRateEntry()
        ' The check ends on the registry form after closing first the rate entry and then the site
        ' screen.
        Dim menu As Avvio_1 = Azienda.Apri(Ditta)
        Schermo.Completa(Sub() menu.Command1.PerformClick())
        Dim an As Avvio_Anagrafica = Schermo.Aperta(Of Avvio_Anagrafica)()
        Schermo.Completa(Sub()
                             an.SSTab1.SelectedTab = an.TabPage2
                             an.Command18.PerformClick()
                         End Sub)
        Dim b As FrmBrowserUic = Schermo.Aperta(Of FrmBrowserUic)()
        ' The address box must hold the rates site's address as its exact text.
        Assert.Equal("https://tassidicambio.bancaditalia.it", Schermo.Leggi(Function() b.Indirizzo.Text))
        ' Command2 of the site screen opens the rate entry, and its Command35 returns to the site
        ' screen.
        Schermo.Completa(Sub() b.Command2.PerformClick())
        Dim c As CambiUic = Schermo.Aperta(Of CambiUic)()
        Schermo.Completa(Sub() c.Command35.PerformClick())
        Schermo.Completa(Sub() Schermo.Aperta(Of FrmBrowserUic)().Command4.PerformClick())
        Assert.NotNull(Schermo.Aperta(Of Avvio_Anagrafica)())
    End Sub

    <Fact>
    Public Sub AnAssetIsGivenTheConditionChosenAndListedUnderIt()
        Dim menu As Avvio_1 = Azienda.Apri(Ditta)
        Programma.Valore(Db, "DELETE FROM CespitiConservazione WHERE ID = 9002 INSERT INTO CespitiConservazione (ID, Descrizione) VALUES (9002, N'Da riparare')")
        Cespite(100093, "Sedia Prova", 0)
        Dim ric As Ric_Cespiti = Ricerca(menu)
        ' Command6 of the search opens the condition form.
        Schermo.Completa(Sub() ric.Command6.PerformClick())
        Dim f As CespitiStatoConservazione = Schermo.Aperta(Of CespitiStatoConservazione)()
        Dim m As List(Of String) = Schermo.Completa(
            Sub()
                ' The list is reset to no selection first, so picking "Da riparare" is a change
                ' whatever item was selected when the form loaded.
                f.DcConservazione.SelectedIndex = -1
                ScegliVoce(f.DcConservazione, "Da riparare")
                f.DataGrid1.CurrentCell = f.DataGrid1.Rows.Cast(Of DataGridViewRow)().First(Function(x) CStr(x.Cells("Titolo").Value) = "Sedia Prova").Cells("Titolo")
                f.Command1.PerformClick()
                ' Solo questo stato: the list keeps the assets in the condition chosen.
                Evento(f.Check1, "OnClick")
            End Sub)
        ' Assigning the condition and filtering the list are expected to raise no message.
        Assert.Empty(m)
        Assert.Equal(9002, CInt(Programma.Valore(Db, "SELECT IDCondizioni FROM cespiti WHERE IdCespite = 100093")))
        ' Exactly one row is expected, its title and condition joined with a space, so any other
        ' asset in that condition would fail the check.
        Assert.Equal({"Sedia Prova Da riparare"}, Schermo.Leggi(Function() f.DataGrid1.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells("Titolo").Value & " " & r.Cells("Conservazione").Value).ToArray()))
        Schermo.Completa(Sub() f.Command4.PerformClick())
        Schermo.Completa(Sub() Schermo.Aperta(Of Ric_Cespiti)().Command4.PerformClick())
    End Sub

    <Fact>
    Public Sub APurchaseCheckInDollarsIsConvertedSavedAndListed()
        Dim menu As Avvio_1 = Azienda.Apri(Ditta)
        PianoCespiti()
        Dim inizio As String = New Date(Today.Year, Today.Month, 1).ToString("yyyy-MM-dd")
        Dim fine As String = New Date(Today.Year, Today.Month, 1).AddMonths(1).AddDays(-1).ToString("yyyy-MM-dd")
        ' The month's USD rate is fixed at 1.25 and all purchase checks are removed, so the grid
        ' holds only the check saved below.
        Programma.Valore(Db, "DELETE FROM CambiUic WHERE IsoValuta = 'USD' " &
            "INSERT INTO CambiUic (IsoValuta, Inizio, Fine, Tasso) VALUES ('USD', '" & inizio & "', '" & fine & "', 1.25) " &
            "DELETE FROM ControlloProceduraAcquisti")
        Dim ric As Ric_Cespiti = Ricerca(menu)
        ' Command5 of the search opens the purchase-check form.
        Schermo.Completa(Sub() ric.Command5.PerformClick())
        Dim f As ControlloProceduraAcquisto = Schermo.Aperta(Of ControlloProceduraAcquisto)()
        ' An empty list exports nothing; the purchase types are offered.
        Assert.Empty(Schermo.Completa(Sub()
                                          ScegliVoce(f.DcProgettoL, "Struttura")
                                          ' Command8 exports the list; with no rows it is expected
                                          ' to return no message.
                                          f.Command8.PerformClick()
                                      End Sub))
        Assert.Contains("Beni materiali", Schermo.Leggi(Function() f.DCTipoAcq.Items.Cast(Of Object)().Select(Function(x) f.DCTipoAcq.GetItemText(x)).ToList()))
        Dim valuta As String = ""
        Schermo.Completa(Sub()
                             Scrivi(f.Descrizione, "Stampanti in dollari")
                             ScegliVoce(f.DCTipoAcq, "Beni materiali")
                             Scrivi(f.DutyDate, Today.ToString("dd/MM/yyyy"))
                             ScegliVoce(f.DCBItem, "Ammortamenti")
                             f.Prezzo.Focus()
                             ScegliVoce(f.DCValute, "Usd")
                             valuta = f.DCValute.Text
                             Scrivi(f.Prezzo, "500")
                             Scrivi(f.Quantita, "2")
                             ' Yes answers the save confirmation.
                             f.Command2.PerformClick()
                         End Sub, DialogResult.Yes)
        Assert.Equal("USD", valuta.ToUpper())
        ' 500 × 2 = 1000 dollars, and 1000 / 1.25 = 800 euro.
        Assert.Equal(800D, CDec(Programma.Valore(Db, "SELECT AmountEuro FROM ControlloProceduraAcquisti WHERE Descrizione = N'Stampanti in dollari'")))
        Assert.Equal({"Stampanti in dollari"}, Schermo.Leggi(Function() f.DataGrid1.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells("Descrizione").Value)).ToArray()))
        Schermo.Completa(Sub() f.Close())
        ' The search left open by Ricerca is closed with its Command4 after the check form is
        ' gone.
        Schermo.Completa(Sub() Schermo.Aperta(Of Ric_Cespiti)().Command4.PerformClick())
    End Sub

End Class
