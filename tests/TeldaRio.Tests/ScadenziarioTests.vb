' xUnit tests that drive the scheduler's WinForms screens end to end against one test database.
' Most tests first reset their rows with SQL (Dati, DatiClienti, Registra, or Posta through the
' journal form) and open the scheduler menu with Menu. They then click buttons, raise handlers
' with Evento, and check both the controls' texts and the stored rows. Most schedule checks need a
' rebuild first (Command9, answered Yes), because the supplier and customer schedules are built
' from the ledger rows. Supplier paths run from the schedule through Prepara Pagamenti, the batch
' and its bank file to Contabilizza Pagamenti; customer paths cover instalments, collections,
' statements and the Access prints. Tests share one database, the session's global values and the
' open forms Schermo.Aperta looks up, so most of them close what they opened and look the menu up
' again after another screen closes.
Imports Xunit
Imports System.Windows.Forms

''' <summary>
''' Every test works on the same database and the same application session, so each one re-creates
''' the rows it reads; a screen left open would be the one the next test's Aperta returns.
''' </summary>
Public Class ScadenziarioTests

    ''' <summary>
    ''' Database name passed to every Programma.Valore call; the SQL given may hold several
    ''' statements in one batch, and the tests read the outcome as a single value, through CInt,
    ''' CDec or as a string.
    ''' </summary>
    Private Const Db As String = "CogeETSProvaScadenze"

    ''' <summary>
    ''' Opens company ProvaScadenze and, from its main menu, the scheduler menu, returning that menu
    ''' once it is active.
    ''' </summary>
    Private Shared Function Menu() As Avvio_Scadenziario
        Dim m As Avvio_1 = Azienda.Apri("ProvaScadenze")
        Schermo.Completa(Sub()
                             ' A scheduler menu left visible by an earlier test is closed first,
                             ' so that Command16 opens it anew and its start-up runs again.
                             If TeldaRio.My.MyProject.Forms.Avvio_Scadenziario.Visible Then TeldaRio.My.MyProject.Forms.Avvio_Scadenziario.Close()
                             m.Command16.PerformClick()
                         End Sub)
        ' Once active, as the user finds it: the start menu's activation, which clears the chosen contact, has come before.
        Return Schermo.Attiva(Schermo.Aperta(Of Avvio_Scadenziario)())
    End Function

    ''' <summary>
    ''' Base data the set-up doesn't make: supplier 900001 (direct remittance, bank details), bank
    ''' account 51002 with the nature of its group 51001 (also a contact, as the batch list joins it) and the supplier's invoice 77 of 122.00 in the ledger (journal number 9001,
    ''' with no project, as the VAT form posts the supplier's line); the schedules emptied.
    ''' </summary>
    Private Shared Sub Dati()
        ' One batch both resets and rebuilds the supplier data. It deletes ledger rows with ids
        ' from 900000 up (the ids the inserts here use), rows of supplier 900001, and rows on
        ' group 51001 with no contact (the bank side of posted payments). It also deletes the two
        ' contacts, the account and all four supplier schedule tables, then inserts the base rows
        ' again. The journal counter goes back to 9001, the invoice's number. The invoice is on
        ' terms 1, which the rebuild turns into one instalment of the whole 122.00.
        Programma.Valore(Db, "DELETE FROM partitadoppia WHERE IDTransazione >= 900000 OR IdContatto = 900001 OR IdConto = 51001 OR IdGruppo = 51001 AND IdContatto = 0 " &
            "DELETE FROM contatti WHERE IdContatto IN (900001, 51002) DELETE FROM conti WHERE IdConto = 51002 UPDATE contatorepd SET Contatore = 9001 " &
            "DELETE FROM fornitoripagamenti DELETE FROM fornitoridebiti DELETE FROM fornitoriratepagamenti DELETE FROM FornitoriEmettiPagamenti " &
            "INSERT INTO contatti (IdContatto, NomeSocietà, IdTipoAnagrafica, IdSede, IdPagamento, ABI, CAB, CCORRENTE, Iban, Intestatario, Banca, StatoLiquidazione, Sel) " &
            "VALUES (900001, N'Fornitore Prova', 2, 1, 1, 3069, 1600, N'000012345678', N'IT60X0306901600000012345678', N'Fornitore Prova', N'Banca Uno', N'', 0) " &
            "INSERT INTO contatti (IdContatto, NomeSocietà, IdSede, ABI, CAB, CCORRENTE, Iban, StatoLiquidazione, Sel) VALUES (51002, N'Banca Prova', 1, 5034, 11701, N'000000001234', N'IT02L0503411701000000001234', N'', 0) " &
            "INSERT INTO conti (IdConto, IdGruppo, IDMacro, IdGruppi, IdProgetto, ContoReport, NomeConto, Seleziona) VALUES (51002, 51001, 1, N'C.IV', 1, N'3.2.1', N'Banca Prova', 0) " &
            "INSERT INTO partitadoppia (IDTransazione, NumeroTransazione, DataTransazione, DataFattura, IDGruppo, IDConto, IDContatto, Description, IdValuta, EuroDepositi, EuroPrelievi, ImportoDepositi, ImportoPrelievi, Spunta, Correzione, Definito, NumeroFatturaAcquisto, IdProgetto, IdPagamento, Loco, ReportLocked, Seleziona, IDSede, IdSedeCompetenza) " &
            "VALUES (900001, 9001, '20261110', '20261110', 103001, 0, 900001, N'Fattura 77 Fornitore Prova', 1001, 0, 122, 0, 122, 0, 0, 0, N'77', 0, 1, 0, 0, 0, 1, 1)")
    End Sub

    ''' <summary>The supplier's schedule rebuilt, then a batch of its instalment issued (Prepara Pagamenti); back on the menu.</summary>
    Private Shared Sub Distinta(ByVal s As Avvio_Scadenziario)
        ' Ricostruisci: the schedule is built from the ledger.
        Schermo.Completa(Sub() s.Command9.PerformClick(), DialogResult.Yes)
        ' Invariant formatting gives a point, 122.00, whatever the session's culture; the screens'
        ' texts below are compared with a comma instead.
        Assert.Equal("122.00", CDec(Programma.Valore(Db, "SELECT ImportoPagamento FROM fornitoripagamenti WHERE IdFornitore = 900001")).ToString("0.00", Globalization.CultureInfo.InvariantCulture))
        ' Prepara Pagamenti: bank, due-by date, then the batch of the ticked rows.
        Dim pe As PagamentiEmissione = Proposta(s)
        ' Nothing of the invoice is paid yet, so the proposal totals all of it: 122,00 in the
        ' screen's format.
        Assert.Equal("122,00", Schermo.Leggi(Function() pe.ImportoEmissione.Text))
        ' Command2 moves on to the batch screen, PagamentiEmissione1, which Aperta then returns.
        Schermo.Completa(Sub() pe.Command2.PerformClick())
        Dim p1 As PagamentiEmissione1 = Schermo.Aperta(Of PagamentiEmissione1)()
        Schermo.Completa(Sub()
                             ' Z released on the batch grid marks its rows (here the single
                             ' instalment), so the batch total below counts it.
                             Evento(p1.DataGrid1, "OnKeyUp", New KeyEventArgs(Keys.Z))
                         End Sub)
        Assert.Equal("122,00", Schermo.Leggi(Function() p1.TotaleDistinta.Text))
        ' The batch is issued without an error box (the project of each payment has its column).
        Dim avvisi As List(Of String) = Schermo.Completa(Sub() p1.Command2.PerformClick())
        ' Completa returns the texts of the message boxes raised during the action; an empty list
        ' means none came up.
        Assert.Empty(avvisi)
        ' Exactly one issued row for the supplier must carry a batch number and the emetti flag.
        Assert.Equal(1, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM FornitoriEmettiPagamenti WHERE IdFornitore = 900001 AND NumeroDistinta > 0 AND emetti = 1")))
        ' Issuing locks the instalment, which keeps it out of a later proposal; the test where the
        ' insert is refused checks the opposite case.
        Assert.Equal(1, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM fornitoripagamenti WHERE IdFornitore = 900001 AND Bloccata = 1")))
        ' After issuing, control comes back to the same proposal form instance, and closing it
        ' with Command4 returns to the menu that callers look up again.
        Assert.Same(pe, Schermo.Aperta(Of PagamentiEmissione)())
        Schermo.Completa(Sub() pe.Command4.PerformClick())
    End Sub

    <Fact>
    Public Sub ASupplierInvoiceIsScheduledPaidThroughABatchAndShownPaid()
        ' The menu is opened before the data is reset, as in the other tests, so the menu's
        ' start-up runs on the previous rows.
        Dim s As Avvio_Scadenziario = Menu()
        Dati()
        Distinta(s)
        Dim m As List(Of String)
        ' Contabilizza Pagamenti: the batch's instalment ticked and posted on the bank.
        s = Schermo.Aperta(Of Avvio_Scadenziario)()
        Schermo.Completa(Sub() s.Command10.PerformClick())
        Dim r As ScadenziariRegistrazionePagamenti = Schermo.Aperta(Of ScadenziariRegistrazionePagamenti)()
        Schermo.Completa(Sub()
                             ' The tick column is found by name, since its index depends on the
                             ' grid's layout; the current cell is put on it so the click handler
                             ' reads row 0.
                             Dim c As Integer = r.DataGrid1.Columns("Seleziona").Index
                             r.DataGrid1.CurrentCell = r.DataGrid1.Rows(0).Cells(c)
                             ' The arguments give column c, row 0, a point inside the cell and one
                             ' left click, as a real click on the tick box would report.
                             Evento(r.DataGrid1, "OnCellMouseClick", New DataGridViewCellMouseEventArgs(c, 0, 1, 1, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)))
                             ' Setting SelectedValue from code does not raise
                             ' SelectionChangeCommitted, which WinForms raises only for a user's
                             ' pick, so the handler is run explicitly; 51001 is the group of bank
                             ' account 51002.
                             r.DCBItem.SelectedValue = 51001
                             Evento(r.DCBItem, "OnSelectionChangeCommitted", EventArgs.Empty)
                             r.Iddata.Text = "14/12/2026"
                             r.Data_report.Text = "14/12/2026"
                             r.Ref_Nr.Text = "Distinta 1"
                         End Sub)
        ' The ticked instalment alone makes up the total to post: 122,00.
        Assert.Equal("122,00", Schermo.Leggi(Function() r.TotalePagamento.Text))
        ' Command8 exports the list; Salva gives back the path of the saved file, which must exist
        ' afterwards.
        Assert.True(IO.File.Exists(Salva(Sub() r.Command8.PerformClick(), "ScadenziariRegistrazionePagamenti")))
        ' Command1 posts; one of the messages shown names the supplier, so the joined texts are
        ' searched for it.
        m = Schermo.Completa(Sub() r.Command1.PerformClick())
        Assert.Contains("Fornitore Prova", String.Join(" | ", m))
        ' The payment rows linked to the supplier's instalments now add up to the whole invoice,
        ' 122.00.
        Assert.Equal("122.00", CDec(Programma.Valore(Db, "SELECT SUM(R.ImportoPagato) FROM fornitoriratepagamenti R INNER JOIN fornitoripagamenti F ON F.ID = R.IdRata WHERE F.IdFornitore = 900001")).ToString("0.00", Globalization.CultureInfo.InvariantCulture))
        ' The supplier's line on its contact type's group (as its invoice), the bank's on the group picked; both of the entry's site.
        Assert.Equal(2, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM partitadoppia WHERE NumeroTransazione <> 9001 AND IdSedeCompetenza = IDSede AND (IdContatto = 900001 AND IdGruppo = 103001 AND EuroDepositi = 122 OR IdGruppo = 51001 AND IdConto = 0 AND EuroPrelievi = 122)")))
        ' Seen as paid: the supplier's schedule (Gestione scadenze) and statement (Partitario).
        Schermo.Completa(Sub() r.Command7.PerformClick())
        ' Command7 closed the posting screen, so the menu is looked up again before Command12
        ' opens Gestione scadenze.
        s = Schermo.Aperta(Of Avvio_Scadenziario)()
        Schermo.Completa(Sub() s.Command12.PerformClick())
        Dim g As FrmFornitoriDebiti_C = Schermo.Aperta(Of FrmFornitoriDebiti_C)()
        ' The supplier's row is found by its id in the first cell; 122 scheduled less 122 paid
        ' leaves a balance of 0.
        Assert.Equal(0D, Schermo.Leggi(Function() CDec(g.DataGrid3.Rows.Cast(Of DataGridViewRow).First(Function(x) x.Cells(0).Value = 900001).Cells("Saldo").Value)))
        Schermo.Completa(Sub() g.Command4.PerformClick())
        s = Schermo.Aperta(Of Avvio_Scadenziario)()
        Schermo.Completa(Sub() s.Command13.PerformClick())
        Dim f As Scegli_Fatture = Schermo.Aperta(Of Scegli_Fatture)()
        Schermo.Completa(Sub()
                             ' Check1 is cleared before the supplier is picked; with it cleared,
                             ' the fully paid invoice is listed in the first row.
                             f.Check1.Checked = False
                             f.DataCombo1.SelectedValue = 900001
                             Evento(f.DataCombo1, "OnSelectionChangeCommitted", EventArgs.Empty)
                         End Sub)
        ' The posting reached the statement too: 122 paid on the invoice and nothing left to pay.
        Assert.Equal(122D, Schermo.Leggi(Function() CDec(f.DataGrid1.Rows(0).Cells("Pagato").Value)))
        Assert.Equal("0,00", Schermo.Leggi(Function() f.TotaleResiduo.Text))
        Schermo.Completa(Sub() f.Command4.PerformClick())
    End Sub

    ''' <summary>Emetti of a batch whose payment row the issued payments' table refuses: the error is shown and the instalment is left free for the next proposal, where it was locked and dropped as if issued.</summary>
    <Fact>
    Public Sub ABatchRowThatIsNotIssuedIsLeftFree()
        Dim s As Avvio_Scadenziario = Menu()
        Dati()
        ' The rebuild's question is answered Yes, so the schedule is made from the ledger's
        ' invoice.
        Schermo.Completa(Sub() s.Command9.PerformClick(), DialogResult.Yes)
        Dim pe As PagamentiEmissione = Proposta(s)
        Schermo.Completa(Sub() pe.Command2.PerformClick())
        Dim p1 As PagamentiEmissione1 = Schermo.Aperta(Of PagamentiEmissione1)()
        Schermo.Completa(Sub() Evento(p1.DataGrid1, "OnKeyUp", New KeyEventArgs(Keys.Z)))
        ' The constraint makes the server refuse any issued-payment row for invoice 77, which is
        ' the batch's only row, so the write that Command2 does fails.
        Programma.Valore(Db, "ALTER TABLE FornitoriEmettiPagamenti ADD CONSTRAINT CK_Rifiuto CHECK (NumeroFattura <> N'77')")
        Dim m As List(Of String)
        Try
            m = Schermo.Completa(Sub() p1.Command2.PerformClick())
        Finally
            ' Dropped in Finally so the table is back as it was whether or not Completa throws;
            ' otherwise every later test that issues payments would hit it.
            Programma.Valore(Db, "ALTER TABLE FornitoriEmettiPagamenti DROP CONSTRAINT CK_Rifiuto")
        End Try
        ' The server's error, which names the constraint, reaches the user as a message.
        Assert.Contains("CK_Rifiuto", String.Join(" | ", m))
        ' No instalment of the supplier is left locked, so the next proposal can offer it again.
        Assert.Equal(0, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM fornitoripagamenti WHERE IdFornitore = 900001 AND Bloccata = 1")))
        Schermo.Completa(Sub() pe.Command4.PerformClick())
    End Sub

    ''' <summary>
    ''' Blocca fatture on a contact type with no invoices: Z and X find no row, so the suppliers' invoices keep their
    ''' state (900001 blocked by Z on its row, 900003 free).
    ''' </summary>
    <Fact>
    Public Sub BloccaFattureOnATypeWithoutInvoicesLeavesEveryInvoiceAsItIs()
        Dim s As Avvio_Scadenziario = Menu()
        Dati()
        ' Supplier 900003 on terms 1, listed after 900001, adds a second supplier whose flags must
        ' stay at 0 throughout.
        SecondoFornitore(1)
        Schermo.Completa(Sub() s.Command9.PerformClick(), DialogResult.Yes)
        ' Command3 opens Blocca fatture.
        Schermo.Completa(Sub() s.Command3.PerformClick())
        Dim b As FrmBloccaFatture = Schermo.Aperta(Of FrmBloccaFatture)()
        ' Picks a contact type in the combo and runs its commit handler, which reloads the grid
        ' for that type.
        Dim Tipo As Action(Of Integer) = Sub(t)
                                             b.DataCombo1.SelectedValue = t
                                             Evento(b.DataCombo1, "OnSelectionChangeCommitted", EventArgs.Empty)
                                         End Sub
        ' Each half adds one supplier's debt flags to its instalment flags. With one debt of one
        ' instalment both blocked, 900001 reads 2, so "2 0" means the first supplier is blocked
        ' and the second free.
        Const Bloccate As String = "SELECT CONCAT((SELECT SUM(Bloccata) FROM fornitoridebiti WHERE IdFornitore = 900001) + (SELECT SUM(Bloccata) FROM fornitoripagamenti WHERE IdFornitore = 900001), ' ', " &
            "(SELECT SUM(Bloccata) FROM fornitoridebiti WHERE IdFornitore = 900003) + (SELECT SUM(Bloccata) FROM fornitoripagamenti WHERE IdFornitore = 900003))"
        Schermo.Completa(Sub()
                             Tipo(2)
                             ' Row 0 is supplier 900001's invoice; making a cell of it current is
                             ' what lets Z apply to that row's supplier.
                             b.DataGrid1.CurrentCell = b.DataGrid1.Rows(0).Cells(1)
                             Evento(b.DataGrid1, "OnKeyUp", New KeyEventArgs(Keys.Z))
                         End Sub)
        Assert.Equal("2 0", Programma.Valore(Db, Bloccate))
        ' Ids 1 and 2 are the customer and supplier types used by the contacts set up here;
        ' leaving out those and the others listed, the smallest type left is taken as one with no
        ' invoices.
        Dim vuoto As Integer = CInt(Programma.Valore(Db, "SELECT MIN(IdTipoAnagrafica) FROM TipoAnagrafica WHERE IdTipoAnagrafica NOT IN (1, 2, 6, 8, 12, 13)"))
        Schermo.Completa(Sub() Tipo(vuoto))
        ' The grid is empty for that type, so there is no row under the keys that follow.
        Assert.Equal(0, Schermo.Leggi(Function() b.DataGrid1.Rows.Count))
        ' Z on an empty grid must block nothing and leave the earlier state as it was.
        Schermo.Completa(Sub() Evento(b.DataGrid1, "OnKeyUp", New KeyEventArgs(Keys.Z)))
        Assert.Equal("2 0", Programma.Valore(Db, Bloccate))
        ' X likewise must free nothing, so 900001 stays blocked.
        Schermo.Completa(Sub() Evento(b.DataGrid1, "OnKeyUp", New KeyEventArgs(Keys.X)))
        Assert.Equal("2 0", Programma.Valore(Db, Bloccate))
        Schermo.Completa(Sub() b.Command4.PerformClick())
    End Sub

    ''' <summary>An instalment saved with a new invoice number and no invoice picked: that invoice is made for the customer and holds the instalment.</summary>
    <Fact>
    Public Sub ACustomersInstalmentWithANewInvoiceNumberMakesThatInvoice()
        Dim s As Avvio_Scadenziario = Menu()
        DatiClienti()
        Schermo.Completa(Sub() s.Command9.PerformClick(), DialogResult.Yes)
        Dim c As FrmClientiCrediti_C = Crediti(s)
        ' Command1 opens the correction form for the customer picked.
        Schermo.Completa(Sub() c.Command1.PerformClick())
        Dim f As FrmClientiCrediti = Schermo.Aperta(Of FrmClientiCrediti)()
        Schermo.Completa(Sub()
                             ' V20 matches no invoice of the customer and none is picked in the
                             ' invoices' grid, so saving with Command5 has to create it.
                             f.FatturaNr.Text = "V20"
                             f.DataEmissione.Text = "01/12/2026"
                             f.DataScadenza.Text = "31/12/2026"
                             f.RataNr.Text = "1"
                             f.ImportoRata.Text = "60"
                             f.ImportoPagato.Text = "60"
                             f.Command5.PerformClick()
                         End Sub)
        ' The customers' tables keep the customer in IdFornitore as well; the one pair found joins
        ' the new invoice to an instalment of 60.
        Assert.Equal("V20 900002 60.00", Programma.Valore(Db, "SELECT GROUP_CONCAT(CONCAT(C.NumeroFattura, ' ', C.IdFornitore, ' ', CAST(I.ImportoPagamento AS DECIMAL(18,2)))) FROM clienticrediti C INNER JOIN clientiincassi I ON I.IdDebito = C.IdDebito WHERE C.NumeroFattura = N'V20'"))
        Schermo.Completa(Sub() f.Command4.PerformClick())
        ' The correction form is closed first, then the list form it was opened from.
        Schermo.Completa(Sub() Schermo.Aperta(Of FrmClientiCrediti_C)().Command4.PerformClick())
    End Sub

    ''' <summary>The manual allocation of a customer's collection, opened on it as the manual schedule form opens it, lists the customer's open instalment once with its invoice's description.</summary>
    <Fact>
    Public Sub TheManualAllocationOfACollectionListsTheCustomersOpenInstalment()
        Dim s As Avvio_Scadenziario = Menu()
        DatiClienti()
        Schermo.Completa(Sub() s.Command9.PerformClick(), DialogResult.Yes)
        Schermo.Completa(Sub()
                             ' The form reads the customer and the collection from these session
                             ' values, so both are set before LoadForm; 900003 is the ledger id of
                             ' the collection that DatiClienti writes.
                             Id_Cliente = 900002
                             Id_Transizione = 900003
                             LoadForm("frmScadenziarioManualeCliente", True)
                         End Sub)
        Dim f As FrmScadenziarioManualeCliente = Schermo.Aperta(Of FrmScadenziarioManualeCliente)()
        ' The customer has one open instalment, V12's, and it must be listed once, not once per
        ' ledger row.
        Assert.Equal(1, Schermo.Leggi(Function() f.DataGrid2.Rows.Count))
        Assert.Equal(Programma.Valore(Db, "SELECT Descrizione FROM clienticrediti WHERE IdFornitore = 900002"), Schermo.Leggi(Function() f.DataGrid2.Rows(0).Cells("Descrizione").Value))
        Schermo.Completa(Sub()
                             f.Close()
                             ' The manual schedule form is closed too if it is visible, so the
                             ' next test finds neither screen open.
                             If TeldaRio.My.MyProject.Forms.FrmScadenziarioManuale.Visible Then TeldaRio.My.MyProject.Forms.FrmScadenziarioManuale.Close()
                         End Sub)
    End Sub

    <Fact>
    Public Sub EmettiPagamentiDeletesABatchAndFreesItsInstalments()
        Dim s As Avvio_Scadenziario = Menu()
        Dati()
        Distinta(s)
        ' A payment of the instalment posted to the ledger meanwhile (journal number 9004).
        Programma.Valore(Db, "INSERT INTO fornitoriratepagamenti (IdRata, IdDebito, IdTransazione, IdFornitore, DataPagato, ImportoPagato, IDBanca) " &
            "SELECT ID, IdDebito, 900004, 900001, '20261201', 22, 51001 FROM fornitoripagamenti WHERE IdFornitore = 900001")
        s = Schermo.Aperta(Of Avvio_Scadenziario)()
        Schermo.Completa(Sub() s.Command14.PerformClick())
        Dim d As PagamentiDistintaModifica = Schermo.Aperta(Of PagamentiDistintaModifica)()
        Dim m As List(Of String) = Schermo.Completa(Sub()
                                                        ' Only a visible cell can be made current in a
                                                        ' DataGridView, so the first visible column is
                                                        ' looked up rather than column 0.
                                                        d.DataGrid1.CurrentCell = d.DataGrid1.Rows(0).Cells(d.DataGrid1.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.Visible).Index)
                                                        ' The double-click picks the batch on the current
                                                        ' row; Command1 then deletes it, and Yes answers the
                                                        ' confirmation.
                                                        Evento(d.DataGrid1, "OnDoubleClick", EventArgs.Empty)
                                                        d.Command1.PerformClick()
                                                    End Sub, DialogResult.Yes)
        ' Exactly one message box comes up during the deletion.
        Assert.Single(m)
        ' The batch's only row is gone from the issued payments.
        Assert.Equal(0, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM FornitoriEmettiPagamenti")))
        ' No instalment stays locked, so the next proposal can offer the one that was in the
        ' batch.
        Assert.Equal(0, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM fornitoripagamenti WHERE Bloccata = 1")))
        ' The ledger's payment stays.
        Assert.Equal(1, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM fornitoriratepagamenti WHERE IdTransazione = 900004")))
        Schermo.Completa(Sub() d.Command4.PerformClick())
    End Sub

    <Fact>
    Public Sub TheSchedulePrintsAskAccessForTheirReports()
        Dim s As Avvio_Scadenziario = Menu()
        ' Reports are not opened in the tests; their requests are written to this log, so only
        ' what is added after its current length is read, starting from 0 when the log doesn't
        ' exist yet.
        Dim log As String = IO.Path.Combine(Programma.Radice, "work", "output", "access.log")
        Dim prima As Long = If(IO.File.Exists(log), New IO.FileInfo(log).Length, 0)
        Schermo.Completa(Sub()
                             s.Command39.PerformClick()
                             s.Command15.PerformClick()
                             ' Commands 1 and 6 sit on the second tab, and PerformClick raises
                             ' Click only on a control that can be selected, so that tab is shown
                             ' for them and the first put back.
                             s.SSTab1.SelectedIndex = 1
                             s.Command1.PerformClick()
                             s.Command6.PerformClick()
                             s.SSTab1.SelectedIndex = 0
                         End Sub)
        ' Only the text written during this test is searched, so log lines from earlier tests
        ' cannot satisfy the asserts.
        Dim nuovo As String = IO.File.ReadAllText(log).Substring(CInt(prima))
        For Each r As String In New String() {"FornitoriDebiti", "FornitoriDebitiPagamenti", "ClientiCrediti", "ClientiCreditiTutti"}
            ' The tab after the report name keeps a name from matching a longer one:
            ' FornitoriDebiti would otherwise be found inside FornitoriDebitiPagamenti.
            Assert.Contains("OpenReport" & vbTab & "C:\coge\FilesETS\Ets.accdb" & vbTab & r & vbTab, nuovo)
        Next
    End Sub

    ''' <summary>The supplier's invoice 78 of 100 + 22% VAT saved through I_Iva on the 30/60-day terms: its schedule holds both instalments, 61.00 each, 30 and 60 days on.</summary>
    <Fact>
    Public Sub AnInvoiceSavedOnTwoInstalmentTermsIsScheduledInBoth()
        ' The company's main menu is opened directly, since the invoice is entered through the VAT
        ' screens rather than the scheduler.
        Dim menu As Avvio_1 = Azienda.Apri("ProvaScadenze")
        Dati()
        Dim rate As Integer = DueRate()
        ' Rows of invoice 78 from an earlier run are removed, and cost account 150002026 of group
        ' 150001 is re-created for project 101 and the year, as the line's account.
        Programma.Valore(Db, "DELETE FROM partitadoppia WHERE NumeroFatturaAcquisto = N'78' DELETE FROM conti WHERE IdConto = 150002026 " &
            "INSERT INTO conti (IdConto, IdGruppo, IDMacro, IdGruppi, IdProgetto, ANNO, ContoReport, NomeConto, FirstBudget) VALUES (150002026, 150001, 5, N'B.07', 101, 2026, N'08.01.0001', N'Consulenze', 0)")
        ' Command14 opens the VAT menu; Command1 on its first tab opens the invoice form I_Iva.
        Schermo.Completa(Sub() menu.Command14.PerformClick())
        Dim iva As Avvio_Iva = Schermo.Aperta(Of Avvio_Iva)()
        Schermo.Completa(Sub()
                             iva.SSTab1.SelectedIndex = 0
                             iva.Command1.PerformClick()
                         End Sub)
        Dim f As I_Iva = Schermo.Aperta(Of I_Iva)()
        Schermo.Completa(Sub()
                             ' ChrW(13) is Enter, sent as a keystroke on the control so its key
                             ' handler runs as it would for a user.
                             f.Combo4.Focus() : f.Combo4.SelectedIndex = 0 : Schermo.Tasto(f.Combo4, ChrW(13))
                             Schermo.Tasto(f.DCSezionale, ChrW(13))
                             Scrivi(f.Data, "10/11/2026")
                             Scegli(f.C_intesta, 900001)
                             ' The terms picked are the two-instalment ones that DueRate just
                             ' made.
                             Scegli(f.ComboBox1, rate)
                             Scrivi(f.DataFattura, "10/11/2026")
                             Scrivi(f.NumeroFattura, "78")
                             Scegli(f.DataCombo3, 1001)
                             ' 122 is the invoice total and 100 the taxable line typed last, so
                             ' the remaining 22 is the VAT of the treatment picked.
                             Scrivi(f.TotFEuro, "122")
                             Scegli(f.DCIvaTrattamento, 2)
                             f.RadioButton3.PerformClick()
                             Scegli(f.DcProgetto, 101)
                             ' Focus goes to the account combo before its value is set, as a
                             ' user's click would give it.
                             f.DCBItem.Focus()
                             Scegli(f.DCBItem, 150002026)
                             Scrivi(f.Descrizione, "Fattura 78 Fornitore Prova")
                             Schermo.Tasto(f.Ref_Nr, ChrW(13))
                             Scrivi(f.Eurodepositi, "100")
                         End Sub)
        ' Command1 saves the invoice, which also schedules it.
        Schermo.Completa(Sub() f.Command1.PerformClick())
        Schermo.Esegui(Sub() f.Close())
        ' 122 over two instalments is 61.00 each; both rows carry NRrate 2 and are listed in
        ' RataNr order.
        Assert.Equal("1 2 61.00 2026-12-10,2 2 61.00 2027-01-10", Programma.Valore(Db, "SELECT GROUP_CONCAT(CONCAT(RataNr, ' ', NRrate, ' ', CAST(ImportoPagamento AS DECIMAL(18,2)), ' ', CAST(DataPagamento AS DATE)) ORDER BY RataNr) FROM fornitoripagamenti WHERE IdFornitore = 900001"))
    End Sub

    <Fact>
    Public Sub BloccaFattureBlocksAndFreesAnInvoiceOrAllOfASupplierWithTheirInstalments()
        Dim s As Avvio_Scadenziario = Menu()
        Dati()
        ' A second supplier (900003) with its invoice 10 of 50.00, listed after the first.
        Programma.Valore(Db, "DELETE FROM contatti WHERE IdContatto = 900003 " &
            "INSERT INTO contatti (IdContatto, NomeSocietà, IdTipoAnagrafica, IdSede, IdPagamento, StatoLiquidazione, Sel) VALUES (900003, N'Fornitore Zeta', 2, 1, 1, N'', 0) " &
            "INSERT INTO partitadoppia (IDTransazione, NumeroTransazione, DataTransazione, DataFattura, IDGruppo, IDConto, IDContatto, Description, IdValuta, EuroDepositi, EuroPrelievi, ImportoDepositi, ImportoPrelievi, Spunta, Correzione, Definito, NumeroFatturaAcquisto, IdProgetto, IdPagamento, Loco, ReportLocked, Seleziona, IDSede, IdSedeCompetenza) " &
            "VALUES (900006, 9006, '20261110', '20261110', 103001, 0, 900003, N'Fattura 10 Fornitore Zeta', 1001, 0, 50, 0, 50, 0, 0, 0, N'10', 1, 1, 0, 0, 0, 1, 1)")
        Schermo.Completa(Sub() s.Command9.PerformClick(), DialogResult.Yes)
        Schermo.Completa(Sub() s.Command3.PerformClick())
        Dim b As FrmBloccaFatture = Schermo.Aperta(Of FrmBloccaFatture)()
        ' A double-click on the first row toggles that invoice's block together with its
        ' instalments: the first call blocks and the second frees.
        Dim Blocca As Action = Sub()
                                   b.DataGrid1.CurrentCell = b.DataGrid1.Rows(0).Cells(1)
                                   Evento(b.DataGrid1, "OnDoubleClick", EventArgs.Empty)
                               End Sub
        Schermo.Completa(Sub()
                             ' Type 2 lists the suppliers, with 900001 first.
                             b.DataCombo1.SelectedValue = 2
                             Evento(b.DataCombo1, "OnSelectionChangeCommitted", EventArgs.Empty)
                             Blocca()
                         End Sub)
        ' One debt plus one instalment: 2 when both are blocked, 0 when both are free.
        Const Bloccate As String = "SELECT (SELECT SUM(Bloccata) FROM fornitoridebiti WHERE IdFornitore = 900001) + (SELECT SUM(Bloccata) FROM fornitoripagamenti WHERE IdFornitore = 900001)"
        Assert.Equal(2, CInt(Programma.Valore(Db, Bloccate)))
        Schermo.Completa(Blocca)
        Assert.Equal(0, CInt(Programma.Valore(Db, Bloccate)))
        ' Z blocks every invoice of the current row's supplier with their instalments, X frees them; the other supplier stays free.
        Schermo.Completa(Sub() Evento(b.DataGrid1, "OnKeyUp", New KeyEventArgs(Keys.Z)))
        Assert.Equal(2, CInt(Programma.Valore(Db, Bloccate)))
        ' The same query for 900003, made by replacing the id in its text.
        Assert.Equal(0, CInt(Programma.Valore(Db, Bloccate.Replace("900001", "900003"))))
        Schermo.Completa(Sub() Evento(b.DataGrid1, "OnKeyUp", New KeyEventArgs(Keys.X)))
        Assert.Equal(0, CInt(Programma.Valore(Db, Bloccate)))
        Schermo.Completa(Sub() b.Command4.PerformClick())
    End Sub

    ''' <summary>
    ''' Customer 900002 with its invoice V12 of 244.00 (journal number 9002, 10/11/2026) and a collection of
    ''' 100.00 (9003, 20/11/2026) in the ledger; the customers' schedules emptied. With righe False, the customer alone.
    ''' </summary>
    Private Shared Sub DatiClienti(Optional ByVal righe As Boolean = True)
        ' The LIKE also catches the counterpart lines that Posta writes, which carry the
        ' description but not the customer; every description used here ends in "V12 Cliente
        ' Prova". The three customer schedule tables are emptied as well.
        Programma.Valore(Db, "DELETE FROM partitadoppia WHERE IdContatto = 900002 OR Description LIKE N'%V12 Cliente Prova' DELETE FROM contatti WHERE IdContatto = 900002 " &
            "DELETE FROM clienticrediti DELETE FROM clientiincassi DELETE FROM clientirateincassi " &
            "INSERT INTO contatti (IdContatto, NomeSocietà, IdTipoAnagrafica, IdSede, IdPagamento, StatoLiquidazione, Sel) VALUES (900002, N'Cliente Prova', 1, 1, 1, N'', 0)")
        ' With righe False the ledger holds nothing for the customer, so a test can post its own
        ' entries through the journal form.
        If Not righe Then Return
        ' An invoice of 244 on the debit side, then a collection of 100 on the credit side; 900003
        ' here is the collection's ledger id, not a contact.
        Registra(900002, 9002, "20261110", 244, 0, "Fattura V12 Cliente Prova")
        Registra(900003, 9003, "20261120", 0, 100, "Incasso V12 Cliente Prova")
    End Sub

    ''' <summary>A ledger row of the customer 900002: what it owes (dare) or pays (avere).</summary>
    Private Shared Sub Registra(ByVal id As Integer, ByVal numero As Integer, ByVal data As String, ByVal dare As Decimal, ByVal avere As Decimal, ByVal descrizione As String)
        ' Invariant culture writes decimals with a point, so 12.5 reaches the SQL as 12.5 and not
        ' 12,5, which would split the VALUES list. The euro and currency columns take the same
        ' amounts, and every row is on group 36001, customer 900002, invoice V12 and project 101.
        Programma.Valore(Db, "INSERT INTO partitadoppia (IDTransazione, NumeroTransazione, DataTransazione, DataFattura, IDGruppo, IDConto, IDContatto, Description, IdValuta, EuroDepositi, EuroPrelievi, ImportoDepositi, ImportoPrelievi, Spunta, Correzione, Definito, NumeroFatturaAcquisto, IdProgetto, IdPagamento, Loco, ReportLocked, Seleziona, IDSede, IdSedeCompetenza) " &
            String.Format(Globalization.CultureInfo.InvariantCulture, "VALUES ({0}, {1}, '{2}', '{2}', 36001, 0, 900002, N'{3}', 1001, {4}, {5}, {4}, {5}, 0, 0, 0, N'V12', 101, 1, 0, 0, 0, 1, 1)", id, numero, data, descrizione, dare, avere))
    End Sub

    ''' <summary>An entry of the customer 900002 posted through the journal form, as a user posts it: its line on 36001, the other on the group given.</summary>
    Private Shared Sub Posta(ByVal data As String, ByVal gruppo As Integer, ByVal dare As String, ByVal avere As String, ByVal descrizione As String)
        ' Each posting reopens the company's main menu and the journal, so callers open the
        ' scheduler menu again afterwards.
        Dim menu As Avvio_1 = Azienda.Apri("ProvaScadenze")
        Schermo.Completa(Sub() menu.Command4.PerformClick())
        Dim m As Avvio_contabilita = Schermo.Aperta(Of Avvio_contabilita)()
        Schermo.Completa(Sub() m.Command5.PerformClick())
        Dim f As I_partita_doppia_ConValuta = Schermo.Aperta(Of I_partita_doppia_ConValuta)()
        Schermo.Completa(Sub()
                             Scrivi(f.Data, data)
                             Scrivi(f.DataFattura, data)
                             ' The customer's line takes dare and avere as given and the
                             ' counterpart takes them swapped, so the entry balances: with dare
                             ' 244, the group given gets 244 on the other side.
                             ContabilitaTests.Riga(f, 36001, descrizione, dare, avere, contatto:=900002)
                             ContabilitaTests.Riga(f, gruppo, descrizione, avere, dare)
                         End Sub, DialogResult.Yes)
        Schermo.Completa(Sub()
                             ' The journal is closed, then the accounting menu.
                             f.Command4.PerformClick()
                             m.Command33.PerformClick()
                         End Sub)
    End Sub

    ''' <summary>The customer schedules form (Gestione scadenze, customers' tab) on customer 900002.</summary>
    Private Shared Function Crediti(ByVal s As Avvio_Scadenziario) As FrmClientiCrediti_C
        Schermo.Completa(Sub()
                             ' The customers' button sits on the second tab, so that tab is shown
                             ' for the click and the first restored after it.
                             s.SSTab1.SelectedIndex = 1
                             s.Command2.PerformClick()
                             s.SSTab1.SelectedIndex = 0
                         End Sub)
        Dim c As FrmClientiCrediti_C = Schermo.Aperta(Of FrmClientiCrediti_C)()
        ' Its rows are 19 px from the first load (which lists the customers already scheduled): in 16 px Mono
        ' paints no wrapped text.
        Assert.True(Schermo.Leggi(Function() c.DataGrid3.Rows.Cast(Of DataGridViewRow)().All(Function(r) r.Height = 19)))
        Schermo.Completa(Sub()
                             ' Customer 900002 is picked and the commit handler run, so that the
                             ' grid shows its schedule.
                             c.DataCombo2.SelectedValue = 900002
                             Evento(c.DataCombo2, "OnSelectionChangeCommitted", EventArgs.Empty)
                         End Sub)
        Return c
    End Function

    ''' <summary>Prepara Pagamenti with bank 51002 and due-by date 14/12/2026 entered, as a user picks them.</summary>
    Private Shared Function Proposta(ByVal s As Avvio_Scadenziario) As PagamentiEmissione
        Schermo.Completa(Sub() s.Command4.PerformClick())
        Dim pe As PagamentiEmissione = Schermo.Aperta(Of PagamentiEmissione)()
        Schermo.Completa(Sub()
                             ' 51002 is the bank account itself, whose group is 51001; the handler
                             ' runs as it would for a user's pick.
                             pe.DataCombo1.SelectedValue = 51002
                             Evento(pe.DataCombo1, "OnSelectionChangeCommitted", EventArgs.Empty)
                             ' Enter on the date box applies the due-by date, after which the
                             ' proposal shows what falls due by then.
                             pe.Data.Text = "14/12/2026"
                             Schermo.Tasto(pe.Data, ChrW(13))
                         End Sub)
        Return pe
    End Function

    ''' <summary>
    ''' Reads one cell as Decimal through Schermo.Leggi, as the other reads of the forms here do; a
    ''' cell that is not a number makes CDec throw.
    ''' </summary>
    Private Shared Function Cella(ByVal g As DataGridView, ByVal riga As Integer, ByVal colonna As String) As Decimal
        Return Schermo.Leggi(Function() CDec(g.Rows(riga).Cells(colonna).Value))
    End Function

    <Fact>
    Public Sub ACustomersScheduleShowsItsCollectionsGoesToExcelAndIsRebuilt()
        Dim s As Avvio_Scadenziario = Menu()
        ' Only the customer is set up; its entries are posted below through the journal form, as a
        ' user posts them.
        DatiClienti(False)
        Posta("10/11/2026", 118001, "244", "", "Fattura V12 Cliente Prova")
        Posta("20/11/2026", 51001, "", "100", "Incasso V12 Cliente Prova")
        ' Posta moved through other menus, so the scheduler menu is opened again before the
        ' rebuild.
        s = Menu()
        Schermo.Completa(Sub() s.Command9.PerformClick(), DialogResult.Yes)
        Dim c As FrmClientiCrediti_C = Crediti(s)
        Assert.Equal(1, Schermo.Leggi(Function() c.DataGrid3.Rows.Count))
        Assert.Equal(244D, Cella(c.DataGrid3, 0, "Scadenze"))
        Assert.Equal(100D, Cella(c.DataGrid3, 0, "Pagamenti"))
        ' 244 scheduled less 100 collected leaves 144.
        Assert.Equal(144D, Cella(c.DataGrid3, 0, "Saldo"))
        ' Pagamenti: the collection is freed from its instalment and assigned to it again.
        Schermo.Completa(Sub() c.Command3.PerformClick())
        Dim r As FrmClientiCreditiRate = Schermo.Aperta(Of FrmClientiCreditiRate)()
        Assert.Equal("144,00", Schermo.Leggi(Function() r.Residuo.Text))
        ' Command2 frees the collection, so the whole 244 is due again.
        Schermo.Completa(Sub() r.Command2.PerformClick())
        Assert.Equal("244,00", Schermo.Leggi(Function() r.Residuo.Text))
        ' Once freed, the collection's row stays, pointing at no instalment.
        Assert.Equal(0, CInt(Programma.Valore(Db, "SELECT IdRata FROM clientirateincassi WHERE IdFornitore = 900002")))
        ' Command1 assigns the collection again, bringing the remainder back to 144.
        Schermo.Completa(Sub() r.Command1.PerformClick())
        Assert.Equal("144,00", Schermo.Leggi(Function() r.Residuo.Text))
        Schermo.Completa(Sub() r.Command4.PerformClick())
        ' Visualizza: the instalment with its collection, then the list in Excel.
        c = Schermo.Aperta(Of FrmClientiCrediti_C)()
        Schermo.Completa(Sub() c.Command2.PerformClick())
        Dim v As ClientiScadenziarioVisualizza = Schermo.Aperta(Of ClientiScadenziarioVisualizza)()
        ' The invoice's instalment with its collection, listed once.
        Assert.Equal(1, Schermo.Leggi(Function() v.DataGrid1.Rows.Count))
        Assert.Equal(244D, Cella(v.DataGrid1, 0, "Credito"))
        Assert.Equal(100D, Cella(v.DataGrid1, 0, "Incasso"))
        Assert.True(IO.File.Exists(Salva(Sub() v.Command8.PerformClick(), "ClientiScadenziarioVisualizza")))
        Schermo.Completa(Sub() v.CmdClose.PerformClick())
        ' Ricostruisci 1 F.: a second collection posted settles the customer.
        Schermo.Completa(Sub() Schermo.Aperta(Of FrmClientiCrediti_C)().Command4.PerformClick())
        Posta("25/11/2026", 51001, "", "144", "Saldo V12 Cliente Prova")
        ' Crediti on a freshly opened menu picks the customer again.
        c = Crediti(Menu())
        ' Command9 on this form rebuilds the schedule; its question is answered Yes.
        Schermo.Completa(Sub() c.Command9.PerformClick(), DialogResult.Yes)
        ' Settled, it leaves the open schedules the form lists first for the closed ones.
        Assert.Equal(0, Schermo.Leggi(Function() c.DataGrid3.Rows.Count))
        ' Clicking Check11 lists the closed schedules, where the customer shows 0: 244 less 100
        ' and 144.
        Schermo.Completa(Sub() Evento(c.Check11, "OnClick", EventArgs.Empty))
        Assert.Equal(0D, Cella(c.DataGrid3, 0, "Saldo"))
        Schermo.Completa(Sub() c.Command4.PerformClick())
        ' A collection with nothing open stays unassigned; the next invoice's two collections of a day, as posted, are booked whole on its instalment.
        Posta("26/11/2026", 51001, "", "56", "Anticipo V12 Cliente Prova")
        Posta("27/11/2026", 118001, "100", "", "Fattura 2 V12 Cliente Prova")
        Posta("28/11/2026", 51001, "", "50", "Incasso 2 V12 Cliente Prova")
        Posta("28/11/2026", 51001, "", "50", "Incasso 2 V12 Cliente Prova")
        ' The second invoice's instalment is the one of 100, and its two collections of 50 add up
        ' to 100 on it.
        Assert.Equal(100D, CDec(Programma.Valore(Db, "SELECT SUM(R.ImportoPagato) FROM clientirateincassi R INNER JOIN clientiincassi I ON I.ID = R.IdRata WHERE I.IdFornitore = 900002 AND I.ImportoPagamento = 100")))
        ' The advance of 56 stays unassigned, with IdRata 0.
        Assert.Equal(56D, CDec(Programma.Valore(Db, "SELECT SUM(ImportoPagato) FROM clientirateincassi WHERE IdFornitore = 900002 AND IdRata = 0")))
        ' Visualizza lists every collection, the two alike as two rows: 100 + 144 + 50 + 50 + 56.
        c = Crediti(Menu())
        Schermo.Completa(Sub() c.Command2.PerformClick())
        v = Schermo.Aperta(Of ClientiScadenziarioVisualizza)()
        ' Cells without a collection hold no number, so they count as 0 in the sum.
        Assert.Equal(400D, Schermo.Leggi(Function() v.DataGrid1.Rows.Cast(Of DataGridViewRow).Sum(Function(x) CDec(If(IsNumeric(x.Cells("Incasso").Value), x.Cells("Incasso").Value, 0)))))
        Schermo.Completa(Sub() v.CmdClose.PerformClick())
        Schermo.Completa(Sub() Schermo.Aperta(Of FrmClientiCrediti_C)().Command4.PerformClick())
    End Sub

    ''' <summary>A cutoff before the customer's instalment but after its collection: the customer is listed, open by what it paid.</summary>
    <Fact>
    Public Sub ACustomerWithOnlyItsCollectionBeforeTheCutoffIsListedOpen()
        Dim s As Avvio_Scadenziario = Menu()
        DatiClienti()
        Schermo.Completa(Sub() s.Command9.PerformClick(), DialogResult.Yes)
        ' The instalment is moved after the cutoff while the collection stays before it.
        Programma.Valore(Db, "UPDATE clientiincassi SET DataPagamento = '20261215' WHERE IdFornitore = 900002")
        Dim c As FrmClientiCrediti_C = Crediti(s)
        Schermo.Completa(Sub()
                             ' Typing the cutoff and pressing Enter reloads the grid up to that
                             ' cutoff.
                             Schermo.Scrivi(c.DataFine, "01/12/2026")
                             Schermo.Tasto(c.DataFine, ChrW(13))
                         End Sub)
        Assert.Equal(1, Schermo.Leggi(Function() c.DataGrid3.Rows.Count))
        ' Only the 100 collected falls before the cutoff, so 0 scheduled less 100 gives -100.
        Assert.Equal(-100D, Cella(c.DataGrid3, 0, "Saldo"))
        Schermo.Completa(Sub() c.Command4.PerformClick())
    End Sub

    <Fact>
    Public Sub ACustomersInstalmentIsCorrectedAndDeletedAndThenItsInvoice()
        Dim s As Avvio_Scadenziario = Menu()
        DatiClienti()
        ' The invoice not yet collected, and a second one, V13 of 50.00, on two instalments.
        Registra(900009, 9009, "20261115", 50, 0, "Fattura V13 Cliente Prova")
        ' Deleting ledger row 900003 removes the collection; V13 then becomes a second invoice on
        ' the two-instalment terms.
        Programma.Valore(Db, "DELETE FROM partitadoppia WHERE IDTransazione = 900003 UPDATE partitadoppia SET NumeroFatturaAcquisto = N'V13', IdPagamento = " & DueRate() & " WHERE IDTransazione = 900009")
        Schermo.Completa(Sub() s.Command9.PerformClick(), DialogResult.Yes)
        Dim c As FrmClientiCrediti_C = Crediti(s)
        ' Listed among the open schedules with its whole balance.
        Assert.Equal(1, Schermo.Leggi(Function() c.DataGrid3.Rows.Count))
        ' 244 of V12 plus 50 of V13 gives 294.
        Assert.Equal(294D, Cella(c.DataGrid3, 0, "Saldo"))
        Schermo.Completa(Sub() c.Command1.PerformClick())
        Dim f As FrmClientiCrediti = Schermo.Aperta(Of FrmClientiCrediti)()
        ' Its instalments' rows are 19 px from the first load: in 16 px Mono paints no wrapped text.
        Assert.Equal(19, Schermo.Leggi(Function() f.DataGrid2.Rows(0).Height))
        ' Picks an instalment by its row in the instalments' grid, through the first visible
        ' column, and double-clicks it to load it into the form's boxes.
        Dim Rata As Action(Of Integer) = Sub(riga)
                                             f.DataGrid2.CurrentCell = f.DataGrid2.Rows(riga).Cells(f.DataGrid2.Columns.Cast(Of DataGridViewColumn).First(Function(x) x.Visible).Index)
                                             Evento(f.DataGrid2, "OnDoubleClick", EventArgs.Empty)
                                         End Sub
        ' V13's second instalment, on the grid's last row and clicked with V12 first in the invoices' grid, is shown and corrected.
        Schermo.Completa(Sub() Rata(2))
        ' 50 over two instalments is 25,00 each.
        Assert.Equal("V13 2 25,00", Schermo.Leggi(Function() f.FatturaNr.Text & " " & f.RataNr.Text & " " & f.ImportoRata.Text))
        Schermo.Completa(Sub()
                             f.DataScadenza.Text = "31/01/2027"
                             f.ImportoRata.Text = "30"
                             f.Command5.PerformClick()
                         End Sub)
        ' In ID order: V12's one instalment, then V13's two, the second now 30.00 at its new due
        ' date.
        Assert.Equal("V12 1 244.00 2026-11-10,V13 1 25.00 2026-12-15,V13 2 30.00 2027-01-31", Programma.Valore(Db, "SELECT GROUP_CONCAT(CONCAT(C.NumeroFattura, ' ', I.RataNr, ' ', CAST(I.ImportoPagamento AS DECIMAL(18,2)), ' ', CAST(I.DataPagamento AS DATE)) ORDER BY I.ID) FROM clientiincassi I INNER JOIN clienticrediti C ON C.IdDebito = I.IdDebito WHERE I.IdFornitore = 900002"))
        ' The invoice keeps its amount and ledger entry, so the schedule forms' clean-up keeps it.
        Assert.Equal("50.00 900009", Programma.Valore(Db, "SELECT CONCAT(CAST(ImportoDebito AS DECIMAL(18,2)), ' ', IdTransazione) FROM clienticrediti WHERE NumeroFattura = N'V13'"))
        ' Scadenza: the instalment removed after the confirmation.
        Schermo.Completa(Sub()
                             ' Row 0 of the instalments' grid is V12's instalment.
                             Rata(0)
                             f.Command1.PerformClick()
                         End Sub, DialogResult.Yes)
        ' Three instalments less the one removed leaves 2.
        Assert.Equal(2, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM clientiincassi WHERE IdFornitore = 900002")))
        ' Fattura: the invoice picked in its grid removed after the confirmation.
        Schermo.Completa(Sub()
                             ' Row 0 of the invoices' grid is V12, so that is the invoice removed.
                             f.DataGrid1.CurrentCell = f.DataGrid1.Rows(0).Cells(f.DataGrid1.Columns.Cast(Of DataGridViewColumn).First(Function(x) x.Visible).Index)
                             Evento(f.DataGrid1, "OnDoubleClick", EventArgs.Empty)
                             f.Command3.PerformClick()
                         End Sub, DialogResult.Yes)
        ' Only V13 is left for the customer.
        Assert.Equal("V13", Programma.Valore(Db, "SELECT GROUP_CONCAT(NumeroFattura) FROM clienticrediti WHERE IdFornitore = 900002"))
        Schermo.Completa(Sub() f.Command4.PerformClick())
        Schermo.Completa(Sub() Schermo.Aperta(Of FrmClientiCrediti_C)().Command4.PerformClick())
        ' Dated 30/12 and rebuilt, V13's second instalment falls on the last day of February.
        Programma.Valore(Db, "UPDATE partitadoppia SET DataTransazione = '20261230', DataFattura = '20261230' WHERE IDTransazione = 900009")
        s = Schermo.Aperta(Of Avvio_Scadenziario)()
        ' The rebuild works out V13's due dates again from the invoice's new date.
        Schermo.Completa(Sub() s.Command9.PerformClick(), DialogResult.Yes)
        Assert.Equal("1 2027-01-29,2 2027-02-28", Programma.Valore(Db, "SELECT GROUP_CONCAT(CONCAT(RataNr, ' ', CAST(DataPagamento AS DATE)) ORDER BY RataNr) FROM clientiincassi WHERE IdDebito IN (SELECT IdDebito FROM clienticrediti WHERE NumeroFattura = N'V13')"))
    End Sub

    <Fact>
    Public Sub ACustomersStatementListsItsOpenInvoicesAndGoesToExcel()
        Dim s As Avvio_Scadenziario = Menu()
        DatiClienti()
        Schermo.Completa(Sub() s.Command9.PerformClick(), DialogResult.Yes)
        Schermo.Completa(Sub()
                             ' The customers' statement button is on the second tab, shown for the
                             ' click and put back after it.
                             s.SSTab1.SelectedIndex = 1
                             s.Command8.PerformClick()
                             s.SSTab1.SelectedIndex = 0
                         End Sub)
        Dim f As Scegli_Fatture = Schermo.Aperta(Of Scegli_Fatture)()
        Schermo.Completa(Sub()
                             f.DataCombo1.SelectedValue = 900002
                             Evento(f.DataCombo1, "OnSelectionChangeCommitted", EventArgs.Empty)
                         End Sub)
        ' 100 collected on V12.
        Assert.Equal(100D, Cella(f.DataGrid1, 0, "Pagato"))
        ' 244 less the 100 collected leaves 144.
        Assert.Equal("144,00", Schermo.Leggi(Function() f.TotaleResiduo.Text))
        ' Command1 exports the statement; the saved file must exist.
        Assert.True(IO.File.Exists(Salva(Sub() f.Command1.PerformClick(), "EstrattoContoClienti")))
        Schermo.Completa(Sub() f.Command4.PerformClick())
    End Sub

    <Fact>
    Public Sub TheStatementsOfTheChosenContactsArePreparedForAccess()
        Dim s As Avvio_Scadenziario = Menu()
        DatiClienti()
        Dim log As String = IO.Path.Combine(Programma.Radice, "work", "output", "access.log")
        Dim prima As Long = If(IO.File.Exists(log), New IO.FileInfo(log).Length, 0)
        Schermo.Completa(Sub()
                             s.SSTab1.SelectedIndex = 1
                             s.Command11.PerformClick()
                             s.SSTab1.SelectedIndex = 0
                         End Sub)
        Dim p As PreparaEstratticonti = Schermo.Aperta(Of PreparaEstratticonti)()
        Schermo.Completa(Sub()
                             p.DataInizio1.Text = "01/01/2026"
                             ' The start date's Leave handler runs as when the user tabs out of
                             ' the box.
                             Evento(p.DataInizio1, "OnLeave", EventArgs.Empty)
                             p.DataFine.Text = "31/12/2026"
                             ' Enter runs before the pick, as a user entering the combo would
                             ' trigger it; the contact is chosen by its name, which is the combo's
                             ' value here.
                             Evento(p.DataCombo5, "OnEnter", EventArgs.Empty)
                             p.DataCombo5.SelectedValue = "Cliente Prova"
                             Evento(p.DataCombo5, "OnSelectionChangeCommitted", EventArgs.Empty)
                             ' Four prints, each of which must show up in the log under its report
                             ' name.
                             p.Command27.PerformClick()
                             p.Command4.PerformClick()
                             p.Command7.PerformClick()
                             p.Command2.PerformClick()
                         End Sub)
        Dim nuovo As String = IO.File.ReadAllText(log).Substring(CInt(prima))
        For Each r As String In New String() {"ContiSottocontiFornitori5", "EstrattiMovimentiNonZero", "ContiSottocontiBaseSaldiFornitori5", "SaldiFornitori"}
            Assert.Contains(vbTab & r & vbTab, nuovo)
        Next
        ' Stampa saldi <>0: the chosen customer's balance of the period.
        Assert.Equal(144D, CDec(Programma.Valore(Db, "SELECT EuroPrelievi FROM MastriFornitoriAcces WHERE IDContatto = 900002")))
        ' Command3 closes the form.
        Schermo.Completa(Sub() p.Command3.PerformClick())
    End Sub

    <Fact>
    Public Sub AStatementsEndDateThatIsNoDateIsLeftWithoutAnError()
        Dim s As Avvio_Scadenziario = Menu()
        Schermo.Completa(Sub()
                             s.SSTab1.SelectedIndex = 1
                             s.Command11.PerformClick()
                             s.SSTab1.SelectedIndex = 0
                         End Sub)
        Dim p As PreparaEstratticonti = Schermo.Aperta(Of PreparaEstratticonti)()
        Assert.Empty(Schermo.Completa(Sub()
                                          ' A text that is no date is left through Leave: no
                                          ' message box may come up.
                                          p.DataFine.Text = "fine anno"
                                          Evento(p.DataFine, "OnLeave", EventArgs.Empty)
                                      End Sub))
        Schermo.Completa(Sub() p.Command3.PerformClick())
    End Sub

    <Fact>
    Public Sub EmettiPagamentiWritesTheBankFileOfABatchInANewSession()
        Dim s As Avvio_Scadenziario = Menu()
        Dati()
        Distinta(s)
        ' A batch of 2.349,47: in Double 2349.47 * 100 is 234946.99..., one cent short once cut to cents.
        Programma.Valore(Db, "UPDATE FornitoriEmettiPagamenti SET ImportoPagamento = 2349.47 WHERE IdFornitore = 900001")
        ' The company's data the file heads with (its SIA code), as the company's form keeps them.
        Programma.Valore(Db, "UPDATE contatti SET CodiceFiscale = N'FRNPRV80A01H501U' WHERE IdContatto = 900001")
        ' The company row supplies the SIA code and the bank details that the file's records are
        ' built from.
        Programma.Valore(Db, "DELETE FROM datiazienda INSERT INTO datiazienda (Nome, Città, CodiceSia, ABI, CAB, CCORRENTE, ModuloFattura, SocioUnico, StatoLiquidazione, OrganoGoverno) VALUES (N'Ente Prova', N'Roma', N'A1B2C', 3069, 1600, N'000099999999', 0, 0, N'LN', N'LN')")
        ' As after a new start: no bank chosen in this session.
        Schermo.Esegui(Sub() Id_banca = 0)
        Dim cartella As String = IO.Path.Combine(Programma.Radice, "work", "output")
        ' The file is named with the bank's name, then today's year, month and day (the month and
        ' day without zero padding), an underscore, and the batch number in 9 digits. Batch 12,
        ' for example, gives _000000012.txt.
        Dim file As String = IO.Path.Combine(cartella, "Banca Prova" & Year(Today) & Month(Today) & Today.Day & "_" & CInt(Programma.Valore(Db, "SELECT MAX(NumeroDistinta) FROM FornitoriEmettiPagamenti")).ToString("000000000") & ".txt")
        ' A file left by an earlier run is removed, so the reads below see only this run's output.
        If IO.File.Exists(file) Then IO.File.Delete(file)
        ' The folder to save into is given through BROWSE_FOLDER, so the file lands in the output
        ' folder named above.
        Environment.SetEnvironmentVariable("BROWSE_FOLDER", cartella)
        s = Schermo.Aperta(Of Avvio_Scadenziario)()
        Schermo.Completa(Sub() s.Command14.PerformClick())
        Dim d As PagamentiDistintaModifica = Schermo.Aperta(Of PagamentiDistintaModifica)()
        Schermo.Completa(Sub()
                             d.DataGrid1.CurrentCell = d.DataGrid1.Rows(0).Cells(d.DataGrid1.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.Visible).Index)
                             Evento(d.DataGrid1, "OnDoubleClick", EventArgs.Empty)
                             ' The double-click picks the batch; Command2 opens the issue screen
                             ' for it.
                             d.Command2.PerformClick()
                         End Sub)
        Dim e As PagamentiEmissione2 = Schermo.Aperta(Of PagamentiEmissione2)()
        Dim m As List(Of String) = Schermo.Completa(Sub()
                                                        ' The issue date and the value date are typed, then
                                                        ' Command2 writes the bank file.
                                                        Schermo.Scrivi(e.Data, "15/12/2026")
                                                        Schermo.Scrivi(e.DataValuta, "16/12/2026")
                                                        e.Command2.PerformClick()
                                                    End Sub)
        ' The message naming the batch file shows that the file was written.
        Assert.Contains("Nome Distinta:", String.Join(" | ", m))
        ' Its payment record (10): due date, amount in cents, the bank's and the supplier's ABI/CAB; the supplier's IBAN (17).
        Dim testo As String = IO.File.ReadAllText(file)
        Assert.Contains("101126480000000000234947-050341170100000000123403069016", testo)
        ' The closing record (EF): one payment, the same total in cents.
        Assert.Contains("0000001000000000000000000000000234947", testo)
        ' Record 17 carries, after its code and the payment number, the supplier's IBAN as stored
        ' on its contact.
        Assert.Contains("170000001IT60X0306901600000012345678", testo)
        ' Every record is 120 characters; the header carries the bank's ABI in 5 digits, record 10 the company's SIA code at 92-96, record 30 the payment's number and the supplier's name at their places.
        Dim righe As String() = IO.File.ReadAllLines(file)
        Assert.All(righe, Sub(r) Assert.Equal(120, r.Length))
        ' ABI 5034 of the bank contact padded to 5 digits gives 05034, and it follows the SIA code
        ' A1B2C taken from the company row.
        Assert.StartsWith(" PCA1B2C05034", righe(0))
        ' Substring(91, 5) is zero-based, so it reads positions 92 to 96.
        Assert.Equal("A1B2C", righe.First(Function(r) r.StartsWith(" 10")).Substring(91, 5))
        ' After the record code comes the payment number in 7 digits, then the supplier's name
        ' padded to 30 characters.
        Assert.Contains(righe, Function(r) r.StartsWith(" 300000001" & "Fornitore Prova".PadRight(30)))
        ' The value date typed is stored on the batch's row.
        Assert.Equal(1, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM FornitoriEmettiPagamenti WHERE IdFornitore = 900001 AND DataValuta = '20261216'")))
        ' The batch printed: the report's view holds it.
        Assert.Equal(2349.47D, CDec(Programma.Valore(Db, "SELECT SUM(ImportoPagamento) FROM Estrazionepagamentidistinta WHERE IdFornitore = 900001")))
        Schermo.Completa(Sub() Schermo.Aperta(Of PagamentiDistintaModifica)().Command4.PerformClick())
    End Sub

    ''' <summary>The supplier schedules form (Gestione scadenze, suppliers' tab) on supplier 900001, its schedule rebuilt first.</summary>
    Private Shared Function Debiti(ByVal s As Avvio_Scadenziario) As FrmFornitoriDebiti_C
        ' The rebuild comes first, so the list form opens on schedules made from the ledger.
        Schermo.Completa(Sub() s.Command9.PerformClick(), DialogResult.Yes)
        Schermo.Completa(Sub() s.Command12.PerformClick())
        Dim g As FrmFornitoriDebiti_C = Schermo.Aperta(Of FrmFornitoriDebiti_C)()
        Schermo.Completa(Sub()
                             ' Supplier 900001 is picked and the handler run, so the form's
                             ' buttons act on it.
                             g.DataCombo2.SelectedValue = 900001
                             Evento(g.DataCombo2, "OnSelectionChangeCommitted", EventArgs.Empty)
                         End Sub)
        Return g
    End Function

    <Fact>
    Public Sub ASuppliersScheduleGoesToExcelAndIsRebuiltWithItsLedgerPayment()
        Dim s As Avvio_Scadenziario = Menu()
        Dati()
        Dim g As FrmFornitoriDebiti_C = Debiti(s)
        Schermo.Completa(Sub() g.Command2.PerformClick())
        Dim v As FornitoriScadenziarioVisualizza = Schermo.Aperta(Of FornitoriScadenziarioVisualizza)()
        ' Each grid row is joined into one text, so the invoice's description may sit in any
        ' column.
        Assert.Contains(Schermo.Leggi(Function() v.DataGrid1.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join(" ", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) Convert.ToString(c.Value))))), Function(r) r.Contains("Fattura 77 Fornitore Prova"))
        Assert.True(IO.File.Exists(Salva(Sub() v.Command8.PerformClick(), "FornitoriScadenziarioVisualizza")))
        Schermo.Completa(Sub() v.CmdClose.PerformClick())
        ' Ricostruisci 1 F.: the payment registered in the ledger settles the instalment.
        g = Schermo.Aperta(Of FrmFornitoriDebiti_C)()
        ' A payment of the full 122 on the supplier's group, as the ledger records one.
        Programma.Valore(Db, "INSERT INTO partitadoppia (IDTransazione, NumeroTransazione, DataTransazione, DataFattura, IDGruppo, IDConto, IDContatto, Description, IdValuta, EuroDepositi, EuroPrelievi, ImportoDepositi, ImportoPrelievi, Spunta, Correzione, Definito, NumeroFatturaAcquisto, IdProgetto, IdPagamento, Loco, ReportLocked, Seleziona, IDSede, IdSedeCompetenza) " &
            "VALUES (900004, 9004, '20261201', '20261201', 103001, 0, 900001, N'Pagamento fattura 77', 1001, 122, 0, 122, 0, 0, 0, 0, N'', 1, 1, 0, 0, 0, 1, 1)")
        ' Command9 here rebuilds the supplier's schedule; its question is answered Yes.
        Schermo.Completa(Sub() g.Command9.PerformClick(), DialogResult.Yes)
        ' The ledger payment is matched to the instalment and pays it off.
        Assert.Equal("122.00", CDec(Programma.Valore(Db, "SELECT ImportoPagato FROM fornitoripagamenti WHERE IdFornitore = 900001")).ToString("0.00", Globalization.CultureInfo.InvariantCulture))
        Schermo.Completa(Sub() g.Command4.PerformClick())
    End Sub

    <Fact>
    Public Sub ASuppliersPaymentIsFreedFromItsInstalmentAndAssignedAgain()
        Dim s As Avvio_Scadenziario = Menu()
        Dati()
        ' A payment of 100.00 of the invoice in the ledger, matched to its instalment by the rebuild.
        Programma.Valore(Db, "INSERT INTO partitadoppia (IDTransazione, NumeroTransazione, DataTransazione, DataFattura, IDGruppo, IDConto, IDContatto, Description, IdValuta, EuroDepositi, EuroPrelievi, ImportoDepositi, ImportoPrelievi, Spunta, Correzione, Definito, NumeroFatturaAcquisto, IdProgetto, IdPagamento, Loco, ReportLocked, Seleziona, IDSede, IdSedeCompetenza) " &
            "VALUES (900004, 9004, '20261201', '20261201', 103001, 0, 900001, N'Pagamento fattura 77', 1001, 100, 0, 100, 0, 0, 0, 0, N'', 1, 1, 0, 0, 0, 1, 1)")
        Dim g As FrmFornitoriDebiti_C = Debiti(s)
        ' Pagamenti: the payment freed, then assigned to the instalment again.
        Schermo.Completa(Sub() g.Command3.PerformClick())
        Dim r As FrmFornitoriDebitiRate = Schermo.Aperta(Of FrmFornitoriDebitiRate)()
        ' 122 less the 100 paid leaves 22,00.
        Assert.Equal("22,00", Schermo.Leggi(Function() r.Residuo.Text))
        Schermo.Completa(Sub() r.Command2.PerformClick())
        ' Freed, the whole 122,00 is due again.
        Assert.Equal("122,00", Schermo.Leggi(Function() r.Residuo.Text))
        ' The freed payment's row stays, pointing at no instalment.
        Assert.Equal(0, CInt(Programma.Valore(Db, "SELECT IdRata FROM fornitoriratepagamenti WHERE IdFornitore = 900001")))
        Schermo.Completa(Sub() r.Command1.PerformClick())
        Assert.Equal("22,00", Schermo.Leggi(Function() r.Residuo.Text))
        ' Assigned again, the payment points at the supplier's only instalment.
        Assert.Equal(CInt(Programma.Valore(Db, "SELECT ID FROM fornitoripagamenti WHERE IdFornitore = 900001")), CInt(Programma.Valore(Db, "SELECT IdRata FROM fornitoriratepagamenti WHERE IdFornitore = 900001")))
        Schermo.Completa(Sub() r.Command4.PerformClick())
        Schermo.Completa(Sub() Schermo.Aperta(Of FrmFornitoriDebiti_C)().Command4.PerformClick())
    End Sub

    <Fact>
    Public Sub ASuppliersInstalmentIsCorrectedAndItsDebtDeleted()
        Dim s As Avvio_Scadenziario = Menu()
        Dati()
        Dim g As FrmFornitoriDebiti_C = Debiti(s)
        Schermo.Completa(Sub() g.Command1.PerformClick())
        Dim f As FrmFornitoriDebiti = Schermo.Aperta(Of FrmFornitoriDebiti)()
        Assert.Empty(Schermo.Completa(Sub()
                             ' The debt is picked with a double-click, its due date changed and
                             ' saved; no message may come up.
                             f.DataGrid1.CurrentCell = f.DataGrid1.Rows(0).Cells(f.DataGrid1.Columns.Cast(Of DataGridViewColumn).First(Function(x) x.Visible).Index)
                             Evento(f.DataGrid1, "OnDoubleClick", EventArgs.Empty)
                             f.DataScadenza.Text = "31/12/2026"
                             f.Command5.PerformClick()
                         End Sub))
        Assert.Equal(#12/31/2026#, CDate(Programma.Valore(Db, "SELECT DataPagamento FROM fornitoripagamenti WHERE IdFornitore = 900001")))
        ' Elimina debito: gone, and kept out of the next rebuild.
        Schermo.Completa(Sub()
                             ' The debt row is still current, so a double-click and Command3
                             ' delete it, with Yes confirming.
                             Evento(f.DataGrid1, "OnDoubleClick", EventArgs.Empty)
                             f.Command3.PerformClick()
                         End Sub, DialogResult.Yes)
        Assert.Equal(0, CInt(Programma.Valore(Db, "SELECT (SELECT COUNT(*) FROM fornitoridebiti WHERE IdFornitore = 900001) + (SELECT COUNT(*) FROM fornitoripagamenti WHERE IdFornitore = 900001)")))
        ' ScadenziarioChiuso records the invoice's journal number with the supplier, and that row
        ' is what keeps the debt out of the next rebuild.
        Assert.NotEqual(0, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM ScadenziarioChiuso WHERE NumeroTransazione = 9001 AND IdContatto = 900001")))
        Schermo.Completa(Sub() f.Command4.PerformClick())
        Schermo.Completa(Sub() Schermo.Aperta(Of FrmFornitoriDebiti_C)().Command4.PerformClick())
    End Sub

    ''' <summary>Correzione: an instalment saved with a due date that doesn't exist shows the error and the form keeps what was typed.</summary>
    <Fact>
    Public Sub ASuppliersInstalmentSavedWithAWrongDateShowsTheErrorAndIsNotCleared()
        Dim s As Avvio_Scadenziario = Menu()
        Dati()
        Dim g As FrmFornitoriDebiti_C = Debiti(s)
        Schermo.Completa(Sub() g.Command1.PerformClick())
        Dim f As FrmFornitoriDebiti = Schermo.Aperta(Of FrmFornitoriDebiti)()
        Dim m As List(Of String) = Schermo.Completa(Sub()
                                                        f.DataGrid1.CurrentCell = f.DataGrid1.Rows(0).Cells(f.DataGrid1.Columns.Cast(Of DataGridViewColumn).First(Function(x) x.Visible).Index)
                                                        Evento(f.DataGrid1, "OnDoubleClick", EventArgs.Empty)
                                                        ' 31/02 is not a date, so saving must show one
                                                        ' message and leave the box as it was typed.
                                                        f.DataScadenza.Text = "31/02/2027"
                                                        f.Command5.PerformClick()
                                                    End Sub)
        Assert.Single(m)
        Assert.Equal("31/02/2027", Schermo.Leggi(Function() f.DataScadenza.Text))
        Schermo.Completa(Sub() f.Command4.PerformClick())
        Schermo.Completa(Sub() Schermo.Aperta(Of FrmFornitoriDebiti_C)().Command4.PerformClick())
    End Sub

    ''' <summary>Ctrl+D on a debt in Correzione deletes it with its instalments; another supplier's payment not assigned to an instalment stays.</summary>
    <Fact>
    Public Sub ASuppliersDebtDeletedWithCtrlDLeavesOtherSuppliersPayments()
        Dim s As Avvio_Scadenziario = Menu()
        Dati()
        SecondoFornitore(1)
        Dim g As FrmFornitoriDebiti_C = Debiti(s)
        ' A payment of 900003 with IdRata and IdDebito both 0, assigned to nothing.
        Programma.Valore(Db, "INSERT INTO fornitoriratepagamenti (IdRata, IdDebito, IdTransazione, IdFornitore, DataPagato, ImportoPagato, IDBanca) VALUES (0, 0, 900007, 900003, '20261201', 25, 0)")
        Schermo.Completa(Sub() g.Command1.PerformClick())
        Dim f As FrmFornitoriDebiti = Schermo.Aperta(Of FrmFornitoriDebiti)()
        Schermo.Completa(Sub()
                             f.DataGrid1.CurrentCell = f.DataGrid1.Rows(0).Cells(f.DataGrid1.Columns.Cast(Of DataGridViewColumn).First(Function(x) x.Visible).Index)
                             ' Keys.Control Or Keys.D builds the KeyData of Ctrl+D.
                             Evento(f.DataGrid1, "OnKeyUp", New KeyEventArgs(Keys.Control Or Keys.D))
                         End Sub)
        Assert.Equal(0, CInt(Programma.Valore(Db, "SELECT (SELECT COUNT(*) FROM fornitoridebiti WHERE IdFornitore = 900001) + (SELECT COUNT(*) FROM fornitoripagamenti WHERE IdFornitore = 900001)")))
        Assert.Equal(1, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM fornitoriratepagamenti WHERE IdFornitore = 900003")))
        Schermo.Completa(Sub() f.Command4.PerformClick())
        Schermo.Completa(Sub() Schermo.Aperta(Of FrmFornitoriDebiti_C)().Command4.PerformClick())
    End Sub

    <Fact>
    Public Sub ARebuildAnsweredNoKeepsTheSchedulesAndAStatementWithoutInvoicesIsNotExported()
        Dim s As Avvio_Scadenziario = Menu()
        Dati()
        Schermo.Completa(Sub() s.Command9.PerformClick(), DialogResult.Yes)
        ' The invoice leaves the ledger, but the rebuild is not confirmed: its schedule stays.
        Programma.Valore(Db, "DELETE FROM partitadoppia WHERE IDTransazione = 900001")
        Dim m As List(Of String) = Schermo.Completa(Sub() s.Command9.PerformClick(), DialogResult.No)
        ' The question's text is two message strings joined by a line break, and it is the only
        ' message shown.
        Assert.Equal(Schermo.Leggi(Function() S_Sicuro() & vbCrLf & S_Distrugge()), Assert.Single(m))
        Assert.Equal(1, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM fornitoridebiti WHERE IdFornitore = 900001")))
        ' Partitario with no supplier chosen: nothing to export.
        Schermo.Completa(Sub() s.Command13.PerformClick())
        Dim f As Scegli_Fatture = Schermo.Aperta(Of Scegli_Fatture)()
        ' Command1 exports with no supplier picked.
        m = Schermo.Completa(Sub() f.Command1.PerformClick())
        Assert.Equal(Schermo.Leggi(Function() S_NoRcd()), Assert.Single(m))
        Schermo.Completa(Sub() f.Command4.PerformClick())
    End Sub

    ''' <summary>A payment term of two instalments, 30 and 60 days from the invoice date; returns its id.</summary>
    Private Shared Function DueRate() As Integer
        ' Deleted first so that repeated calls keep one row with this description and the lookup
        ' below returns a single id.
        Programma.Valore(Db, "DELETE FROM CondizioniPagamento WHERE Descrizione = N'Bonifico 30/60 gg prova' " &
            "INSERT INTO CondizioniPagamento (Descrizione, NRrate, IDDecorrenza, Scadenza1, Scadenza2, IdTipoRimessa) VALUES (N'Bonifico 30/60 gg prova', N'2', 1, 30, 60, 3)")
        Return CInt(Programma.Valore(Db, "SELECT IdPagamento FROM CondizioniPagamento WHERE Descrizione = N'Bonifico 30/60 gg prova'"))
    End Function

    ''' <summary>A second supplier (900003) with its invoice 10 of 50.00 of 10/11/2026 on the terms given.</summary>
    Private Shared Sub SecondoFornitore(ByVal pagamento As Integer)
        ' pagamento goes into the SQL text as the invoice's terms id; the tests here pass 1 for a
        ' single instalment or the id from DueRate.
        Programma.Valore(Db, "DELETE FROM contatti WHERE IdContatto = 900003 " &
            "INSERT INTO contatti (IdContatto, NomeSocietà, IdTipoAnagrafica, IdSede, IdPagamento, StatoLiquidazione, Sel) VALUES (900003, N'Fornitore Zeta', 2, 1, 1, N'', 0) " &
            "INSERT INTO partitadoppia (IDTransazione, NumeroTransazione, DataTransazione, DataFattura, IDGruppo, IDConto, IDContatto, Description, IdValuta, EuroDepositi, EuroPrelievi, ImportoDepositi, ImportoPrelievi, Spunta, Correzione, Definito, NumeroFatturaAcquisto, IdProgetto, IdPagamento, Loco, ReportLocked, Seleziona, IDSede, IdSedeCompetenza) " &
            "VALUES (900006, 9006, '20261110', '20261110', 103001, 0, 900003, N'Fattura 10 Fornitore Zeta', 1001, 0, 50, 0, 50, 0, 0, 0, N'10', 1, " & pagamento & ", 0, 0, 0, 1, 1)")
    End Sub

    ''' <summary>
    ''' Ricostruisci with two suppliers' invoices and a customer's on two instalments: each debt is divided in two unpaid
    ''' halves, the second supplier's payment and the customer's collection go to their own first instalment; the schedule
    ''' shows the first supplier's whole balance and the error search counts its debt once.
    ''' </summary>
    <Fact>
    Public Sub ARebuildDividesEachDebtOverItsInstalments()
        Dim s As Avvio_Scadenziario = Menu()
        Dati()
        DatiClienti()
        Dim rate As Integer = DueRate()
        ' The second supplier's invoice goes on the two-instalment terms straight away; the first
        ' supplier's and the customer's invoices are moved onto them next.
        SecondoFornitore(rate)
        Programma.Valore(Db, "UPDATE partitadoppia SET IdPagamento = " & rate & " WHERE IDTransazione IN (900001, 900002)")
        ' The second supplier's payment of its first instalment, in the ledger.
        Programma.Valore(Db, "INSERT INTO partitadoppia (IDTransazione, NumeroTransazione, DataTransazione, DataFattura, IDGruppo, IDConto, IDContatto, Description, IdValuta, EuroDepositi, EuroPrelievi, ImportoDepositi, ImportoPrelievi, Spunta, Correzione, Definito, NumeroFatturaAcquisto, IdProgetto, IdPagamento, Loco, ReportLocked, Seleziona, IDSede, IdSedeCompetenza) " &
            "VALUES (900007, 9007, '20261201', '20261201', 103001, 0, 900003, N'Pagamento fattura 10', 1001, 25, 0, 25, 0, 0, 0, 0, N'', 1, 1, 0, 0, 0, 1, 1)")
        Schermo.Completa(Sub() s.Command9.PerformClick(), DialogResult.Yes)
        ' Instalments, their smallest and largest amounts, and what is paid of them.
        Const Elenco As String = "SELECT CONCAT(COUNT(*), ':', CAST(MIN(ImportoPagamento) AS DECIMAL(18,2)), '-', CAST(MAX(ImportoPagamento) AS DECIMAL(18,2)), '/', CAST(SUM(ImportoPagato) AS DECIMAL(18,2))) FROM "
        ' 122 over two instalments gives 61 and 61, with nothing paid.
        Assert.Equal("2:61.00-61.00/0.00", Programma.Valore(Db, Elenco & "fornitoripagamenti WHERE IdFornitore = 900001"))
        ' 50 over two is 25 each, and the 25 paid fills the first.
        Assert.Equal("2:25.00-25.00/25.00", Programma.Valore(Db, Elenco & "fornitoripagamenti WHERE IdFornitore = 900003"))
        ' 244 over two is 122 each, and the 100 collected goes on one of them.
        Assert.Equal("2:122.00-122.00/100.00", Programma.Valore(Db, Elenco & "clientiincassi WHERE IdFornitore = 900002"))
        ' That one is RataNr 1.
        Assert.Equal(1, CInt(Programma.Valore(Db, "SELECT I.RataNr FROM clientirateincassi R INNER JOIN clientiincassi I ON I.ID = R.IdRata WHERE R.IdFornitore = 900002")))
        Schermo.Completa(Sub() s.Command12.PerformClick())
        Dim g As FrmFornitoriDebiti_C = Schermo.Aperta(Of FrmFornitoriDebiti_C)()
        ' Still 122 due on the schedule, since the two instalments add up to the invoice.
        Assert.Equal(122D, Schermo.Leggi(Function() CDec(g.DataGrid3.Rows.Cast(Of DataGridViewRow).First(Function(x) x.Cells(0).Value = 900001).Cells("Saldo").Value)))
        Schermo.Completa(Sub() g.Command4.PerformClick())
        ' Utilities, "Errori Scadenziari Fornitori".
        Dim avvio As Avvio_1 = Azienda.Apri("ProvaScadenze")
        Schermo.Completa(Sub() avvio.Command6.PerformClick())
        Dim u As Avvio_utilities = Schermo.Aperta(Of Avvio_utilities)()
        Schermo.Completa(Sub() u.Command6.PerformClick())
        Dim f As FrmCercaErroriFornitori = Schermo.Aperta(Of FrmCercaErroriFornitori)()
        ' The supplier's debt total and instalments total, separated by |: 122 on each side, so
        ' the debt is counted once.
        Assert.Equal("122|122", AnagraficaTests.DebitiScadenze(f, "Fornitore Prova"))
        Schermo.Completa(Sub() f.Command4.PerformClick())
    End Sub

    ''' <summary>The schedules loaded again after a rebuild: a debt and a credit on two instalments keep their two halves.</summary>
    <Fact>
    Public Sub ASecondLoadLeavesTheInstalmentsOfARebuildAsTheyAre()
        Dim s As Avvio_Scadenziario = Menu()
        Dati()
        DatiClienti()
        Programma.Valore(Db, "UPDATE partitadoppia SET IdPagamento = " & DueRate() & " WHERE IDTransazione IN (900001, 900002)")
        Schermo.Completa(Sub() s.Command9.PerformClick(), DialogResult.Yes)
        ' Loading both schedules for every contact (0) must raise no message box.
        Assert.Empty(Schermo.Completa(Sub()
                                          CaricaDebitiScad(0)
                                          CaricaCreditiScad(0)
                                      End Sub))
        Const Elenco As String = "SELECT CONCAT(COUNT(*), ':', CAST(MIN(ImportoPagamento) AS DECIMAL(18,2)), '-', CAST(MAX(ImportoPagamento) AS DECIMAL(18,2))) FROM "
        Assert.Equal("2:61.00-61.00", Programma.Valore(Db, Elenco & "fornitoripagamenti WHERE IdFornitore = 900001"))
        Assert.Equal("2:122.00-122.00", Programma.Valore(Db, Elenco & "clientiincassi WHERE IdFornitore = 900002"))
    End Sub

    ''' <summary>The customer's collection of 300 against its one instalment of 244, loaded: the collection keeps the 244 it settled and the 56 left is a collection of its own, not yet applied.</summary>
    <Fact>
    Public Sub ACollectionLargerThanTheOpenInstalmentsLeavesItsRestUnapplied()
        Menu()
        DatiClienti(False)
        Registra(900002, 9002, "20261110", 244, 0, "Fattura V12 Cliente Prova")
        Registra(900003, 9003, "20261120", 0, 300, "Incasso V12 Cliente Prova")
        ' Loads the schedule of the one customer straight from the ledger rows.
        Schermo.Completa(Sub() CaricaCreditiScad(900002))
        ' 300 collected less the 244 settled leaves 56, in a row with IdDebito 0.
        Assert.Equal("244.00/56.00", Programma.Valore(Db, "SELECT CONCAT(CAST(SUM(CASE WHEN IdDebito <> 0 THEN ImportoPagato END) AS DECIMAL(18,2)), '/', CAST(SUM(CASE WHEN IdDebito = 0 THEN ImportoPagato END) AS DECIMAL(18,2))) FROM clientirateincassi WHERE IdFornitore = 900002"))
    End Sub

    ''' <summary>RiCalcola_scadenza on the supplier's invoice of 122 scheduled whole, its row current in rrcd0, with the 30/60-day terms: two instalments of 61, the last its own share plus what is left.</summary>
    <Fact>
    Public Sub ARecalculatedDebtsLastInstalmentIsItsOwnShare()
        Menu()
        Dati()
        Dim rate As Integer = DueRate()
        Schermo.Completa(Sub()
                             CaricaDebitiScad(0)
                             ' The recordset is opened on the supplier's instalments so that its
                             ' current row supplies the IdDebito passed on.
                             rrcd0.Open("SELECT * FROM fornitoripagamenti WHERE IdFornitore = 900001", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                             ' 122 over the two instalments gives 61 each; the last takes its
                             ' share plus any remainder, here 0.
                             RiCalcola_scadenza(900001, 122, rrcd0.Fields("IdDebito").Value, #11/10/2026#, rate)
                             rrcd0.Close()
                         End Sub)
        Assert.Equal("2:61.00-61.00", Programma.Valore(Db, "SELECT CONCAT(COUNT(*), ':', CAST(MIN(ImportoPagamento) AS DECIMAL(18,2)), '-', CAST(MAX(ImportoPagamento) AS DECIMAL(18,2))) FROM fornitoripagamenti WHERE IdFornitore = 900001"))
    End Sub

    ''' <summary>RiCalcola_scadenza on the month's-end terms 4, then on the 30/60-day terms with no due-date rule: the last instalment falls 60 days on, on 10/01/2027, not on the month's end of the call before.</summary>
    <Fact>
    Public Sub ARecalculationOnTermsWithoutADueDateRuleKeepsNoFixedDayOfTheCallBefore()
        Menu()
        Dati()
        Dim rate As Integer = DueRate()
        ' A NULL IDDecorrenza leaves these terms without a due-date rule.
        Programma.Valore(Db, "UPDATE CondizioniPagamento SET IDDecorrenza = NULL WHERE IdPagamento = " & rate)
        Schermo.Completa(Sub()
                             CaricaDebitiScad(0)
                             rrcd0.Open("SELECT * FROM fornitoripagamenti WHERE IdFornitore = 900001", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                             ' The same debt is recalculated twice; the second call must not keep
                             ' the fixed day that terms 4 set.
                             RiCalcola_scadenza(900001, 122, rrcd0.Fields("IdDebito").Value, #11/10/2026#, 4)
                             RiCalcola_scadenza(900001, 122, rrcd0.Fields("IdDebito").Value, #11/10/2026#, rate)
                             rrcd0.Close()
                         End Sub)
        Assert.Equal(#1/10/2027#, CDate(Programma.Valore(Db, "SELECT MAX(DataPagamento) FROM fornitoripagamenti WHERE IdFornitore = 900001")))
    End Sub

    ''' <summary>The customer's invoice V12 of 244 scheduled on posting (AggiornaScadenziari) with the customer of anagrafica type 9, then 13: ImportoDebitiPagati finds its instalments among the customers', where the posting wrote them.</summary>
    <Fact>
    Public Sub TheInstalmentsOfACustomerOfType9Or13AreFoundWhereThePostingWroteThem()
        Menu()
        For Each tipo As Integer In {9, 13}
            ' The data is reset on each pass, so the second type starts from the same rows.
            DatiClienti()
            Programma.Valore(Db, "UPDATE contatti SET IdTipoAnagrafica = " & tipo & " WHERE IdContatto = 900002")
            Dim importo As Decimal
            Schermo.Completa(Sub()
                                 ' Schedules the entry with journal number 9002, the invoice
                                 ' written by DatiClienti.
                                 AggiornaScadenziari(9002, 1, False)
                                 importo = ImportoDebitiPagati(900002, 900002)
                             End Sub)
            ' The whole 244 of V12 is found for the customer.
            Assert.Equal(244D, importo)
        Next
    End Sub

    ''' <summary>The payments of a project line worked out while the server refuses its payment row (a CHECK constraint): the failed write reaches the caller, where the run passed over it and returned as if done.</summary>
    <Fact>
    Public Sub AProjectLinesPaymentRowThatFailsIsNotPassedOverAsDone()
        Menu()
        ' A line with budget price 100, rate 100 and quantity 1, and a constraint refusing payment
        ' rows of 100, which is the amount this line gives.
        Programma.Valore(Db, "DELETE FROM BudgetPagamenti DELETE FROM ProgettiDettaglioAttività " &
            "INSERT INTO ProgettiDettaglioAttività (IdConto, IDPagamento, StartDate, DateStart, Durata, PrezzoBudget, Tasso, quantitàbudget, DescrizioneAttività) VALUES (51002, 1, '20261110', '20261110', 1, 100, 100, 1, N'Prima') " &
            "ALTER TABLE BudgetPagamenti ADD CONSTRAINT CK_Rifiuto CHECK (ImportoPagamento <> 100)")
        Try
            ' The refused write must come out of the run as an exception.
            Assert.ThrowsAny(Of Exception)(Sub() Schermo.Completa(AddressOf Calcola_AltreScadenze_ProgettiDettaglioAttività))
        Finally
            ' The constraint is dropped whether or not the assert passes, so that later tests can
            ' write budget payments.
            Programma.Valore(Db, "ALTER TABLE BudgetPagamenti DROP CONSTRAINT CK_Rifiuto")
        End Try
    End Sub

    ''' <summary>Two project lines worked out: the second, with no rate and no quantity, is scheduled for its budget price of 30, not for the 100 (2 x 50) of the line before.</summary>
    <Fact>
    Public Sub AProjectLineWithNoRateAndNoQuantityIsScheduledForItsOwnPrice()
        Menu()
        Programma.Valore(Db, "DELETE FROM BudgetPagamenti DELETE FROM ProgettiDettaglioAttività " &
            "INSERT INTO ProgettiDettaglioAttività (IdConto, IDPagamento, StartDate, DateStart, Durata, PrezzoBudget, Tasso, quantitàbudget, DescrizioneAttività) VALUES " &
            "(51002, 1, '20261110', '20261110', 1, 0, 2, 50, N'Prima'), (51002, 1, '20261110', '20261110', 1, 30, NULL, NULL, N'Seconda')")
        Schermo.Completa(AddressOf Calcola_AltreScadenze_ProgettiDettaglioAttività)
        ' The line's row is found by its note, which is "Scadenza " followed by the line's
        ' description.
        Assert.Equal(30D, CDec(Programma.Valore(Db, "SELECT ImportoPagamento FROM BudgetPagamenti WHERE Note = N'Scadenza Seconda'")))
    End Sub

    ''' <summary>Prepara Pagamenti: of two instalments due on the same day, one partly paid in the ledger (100 of 122), the other unpaid (50), the proposal is what is still due of both; the bank picked shows its name.</summary>
    <Fact>
    Public Sub ThePaymentProposalCountsTheUnpaidInstalmentsOfADayWithAPayment()
        Dim s As Avvio_Scadenziario = Menu()
        Dati()
        SecondoFornitore(1)
        ' A payment of 100 of invoice 77, made before the rebuild.
        Programma.Valore(Db, "INSERT INTO partitadoppia (IDTransazione, NumeroTransazione, DataTransazione, DataFattura, IDGruppo, IDConto, IDContatto, Description, IdValuta, EuroDepositi, EuroPrelievi, ImportoDepositi, ImportoPrelievi, Spunta, Correzione, Definito, NumeroFatturaAcquisto, IdProgetto, IdPagamento, Loco, ReportLocked, Seleziona, IDSede, IdSedeCompetenza) " &
            "VALUES (900004, 9004, '20261201', '20261201', 103001, 0, 900001, N'Pagamento fattura 77', 1001, 100, 0, 100, 0, 0, 0, 0, N'', 1, 1, 0, 0, 0, 1, 1)")
        Schermo.Completa(Sub() s.Command9.PerformClick(), DialogResult.Yes)
        Dim pe As PagamentiEmissione = Proposta(s)
        ' 122 less 100 paid for 900001, plus 50 unpaid for 900003: 72,00.
        Assert.Equal("72,00", Schermo.Leggi(Function() pe.ImportoEmissione.Text))
        ' The bank's name followed by its report code from conti.
        Assert.Equal("Banca Prova 3.2.1", Schermo.Leggi(Function() pe.DataCombo1.Text))
        Schermo.Completa(Sub() pe.Command4.PerformClick())
    End Sub

    ''' <summary>Prepara Pagamenti: a supplier's row double-clicked leaves the bank picked, which the next screen takes on.</summary>
    <Fact>
    Public Sub ASupplierDoubleClickedInThePaymentProposalLeavesTheBankPicked()
        Dim s As Avvio_Scadenziario = Menu()
        Dati()
        Schermo.Completa(Sub() s.Command9.PerformClick(), DialogResult.Yes)
        Dim pe As PagamentiEmissione = Proposta(s)
        Schermo.Completa(Sub()
                             ' Supplier 900001's row is double-clicked.
                             pe.DataGrid1.CurrentCell = pe.DataGrid1.Rows(0).Cells(1)
                             Evento(pe.DataGrid1, "OnDoubleClick", EventArgs.Empty)
                         End Sub)
        Assert.Equal("Banca Prova 3.2.1", Schermo.Leggi(Function() pe.DataCombo1.Text))
        Schermo.Completa(Sub() pe.Command2.PerformClick())
        Dim p1 As PagamentiEmissione1 = Schermo.Aperta(Of PagamentiEmissione1)()
        ' The batch screen shows the same bank by name.
        Assert.Equal("Banca Prova", Schermo.Leggi(Function() p1.Combo1.Text))
        Schermo.Completa(Sub() p1.Command4.PerformClick())
        Schermo.Completa(Sub() Schermo.Aperta(Of PagamentiEmissione)().Command4.PerformClick())
    End Sub

    ''' <summary>The supplier's invoice 77 of 122.00 paid 30.00 and 40.00 in the ledger, on 01/12 and 02/12/2026 (its one instalment's two payments after the rebuild).</summary>
    Private Shared Sub DuePagamenti(ByVal s As Avvio_Scadenziario)
        Programma.Valore(Db, "INSERT INTO partitadoppia (IDTransazione, NumeroTransazione, DataTransazione, DataFattura, IDGruppo, IDConto, IDContatto, Description, IdValuta, EuroDepositi, EuroPrelievi, ImportoDepositi, ImportoPrelievi, Spunta, Correzione, Definito, NumeroFatturaAcquisto, IdProgetto, IdPagamento, Loco, ReportLocked, Seleziona, IDSede, IdSedeCompetenza) " &
            "VALUES (900004, 9004, '20261201', '20261201', 103001, 0, 900001, N'Pagamento fattura 77', 1001, 30, 0, 30, 0, 0, 0, 0, N'', 1, 1, 0, 0, 0, 1, 1), " &
            "(900005, 9005, '20261202', '20261202', 103001, 0, 900001, N'Pagamento fattura 77', 1001, 40, 0, 40, 0, 0, 0, 0, N'', 1, 1, 0, 0, 0, 1, 1)")
        Schermo.Completa(Sub() s.Command9.PerformClick(), DialogResult.Yes)
        ' Both payments are matched to the invoice's one instalment.
        Assert.Equal(2, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM fornitoriratepagamenti R INNER JOIN fornitoripagamenti F ON F.ID = R.IdRata WHERE F.IdFornitore = 900001")))
    End Sub

    ''' <summary>Prepara Pagamenti: an instalment of 122.00 with two payments (30.00 and 40.00) is proposed, and put in the batch, for the 52.00 still due.</summary>
    <Fact>
    Public Sub AnInstalmentWithTwoPaymentsIsProposedForWhatIsStillDue()
        Dim s As Avvio_Scadenziario = Menu()
        Dati()
        DuePagamenti(s)
        Dim pe As PagamentiEmissione = Proposta(s)
        ' 122 less 30 and 40 leaves 52,00.
        Assert.Equal("52,00", Schermo.Leggi(Function() pe.ImportoEmissione.Text))
        Assert.Equal(52D, Cella(pe.DataGrid1, 0, "Totale"))
        Schermo.Completa(Sub() pe.Command2.PerformClick())
        Dim p1 As PagamentiEmissione1 = Schermo.Aperta(Of PagamentiEmissione1)()
        Schermo.Completa(Sub() Evento(p1.DataGrid1, "OnKeyUp", New KeyEventArgs(Keys.Z)))
        ' The batch carries the 52,00 still due, not the instalment's 122.
        Assert.Equal("52,00", Schermo.Leggi(Function() p1.TotaleDistinta.Text))
        Schermo.Completa(Sub() p1.Command4.PerformClick())
        Schermo.Completa(Sub() Schermo.Aperta(Of PagamentiEmissione)().Command4.PerformClick())
    End Sub

    ''' <summary>Contabilizza Pagamenti: a partly paid instalment (100.00 of 122.00) double-clicked, the 22.00 proposed confirmed and posted: the instalment is paid off and leaves the list.</summary>
    <Fact>
    Public Sub APartlyPaidInstalmentPaidForItsProposedRemainderIsClosed()
        Dim s As Avvio_Scadenziario = Menu()
        Dati()
        Programma.Valore(Db, "INSERT INTO partitadoppia (IDTransazione, NumeroTransazione, DataTransazione, DataFattura, IDGruppo, IDConto, IDContatto, Description, IdValuta, EuroDepositi, EuroPrelievi, ImportoDepositi, ImportoPrelievi, Spunta, Correzione, Definito, NumeroFatturaAcquisto, IdProgetto, IdPagamento, Loco, ReportLocked, Seleziona, IDSede, IdSedeCompetenza) " &
            "VALUES (900004, 9004, '20261201', '20261201', 103001, 0, 900001, N'Pagamento fattura 77', 1001, 100, 0, 100, 0, 0, 0, 0, N'', 1, 1, 0, 0, 0, 1, 1)")
        Schermo.Completa(Sub() s.Command9.PerformClick(), DialogResult.Yes)
        Schermo.Completa(Sub() s.Command10.PerformClick())
        Dim r As ScadenziariRegistrazionePagamenti = Schermo.Aperta(Of ScadenziariRegistrazionePagamenti)()
        Schermo.Completa(Sub()
                             ' The double-click proposes the remainder in ImportoPagamento, and
                             ' Enter accepts it.
                             r.DataGrid1.CurrentCell = r.DataGrid1.Rows(0).Cells(0)
                             Evento(r.DataGrid1, "OnDoubleClick", EventArgs.Empty)
                             Tasto(r.ImportoPagamento, ChrW(13))
                             r.DCBItem.SelectedValue = 51001
                             Evento(r.DCBItem, "OnSelectionChangeCommitted", EventArgs.Empty)
                             r.Iddata.Text = "14/12/2026"
                             r.Data_report.Text = "14/12/2026"
                         End Sub)
        ' Only the 22,00 still due is posted.
        Assert.Equal("22,00", Schermo.Leggi(Function() r.TotalePagamento.Text))
        Schermo.Completa(Sub() r.Command1.PerformClick())
        ' Each instalment of the supplier is covered by its payments, and the list is empty.
        Assert.Equal(0, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM fornitoripagamenti F WHERE F.IdFornitore = 900001 AND F.ImportoPagamento <> COALESCE((SELECT SUM(R.ImportoPagato) FROM fornitoriratepagamenti R WHERE R.IdRata = F.ID), 0)")))
        ' Once paid off, the instalment no longer shows in the list.
        Assert.Equal(0, Schermo.Leggi(Function() r.DataGrid1.Rows.Count))
        Schermo.Completa(Sub() r.Command7.PerformClick())
    End Sub

    ''' <summary>Contabilizza Pagamenti with Group unticked: the list, which then orders by project and site, shows the instalment, and the ticked instalment is posted.</summary>
    <Fact>
    Public Sub AnInstalmentIsListedAndPostedWithGroupUnticked()
        Dim s As Avvio_Scadenziario = Menu()
        Dati()
        Schermo.Completa(Sub() s.Command9.PerformClick(), DialogResult.Yes)
        Schermo.Completa(Sub() s.Command10.PerformClick())
        Dim r As ScadenziariRegistrazionePagamenti = Schermo.Aperta(Of ScadenziariRegistrazionePagamenti)()
        ' OnClick toggles Check1 off, and the list is loaded again in the other order.
        Schermo.Completa(Sub() Evento(r.Check1, "OnClick", EventArgs.Empty))
        Assert.False(Schermo.Leggi(Function() r.Check1.Checked))
        Assert.Equal(1, Schermo.Leggi(Function() r.DataGrid1.Rows.Count))
        Schermo.Completa(Sub()
                             Dim c As Integer = r.DataGrid1.Columns("Seleziona").Index
                             r.DataGrid1.CurrentCell = r.DataGrid1.Rows(0).Cells(c)
                             Evento(r.DataGrid1, "OnCellMouseClick", New DataGridViewCellMouseEventArgs(c, 0, 1, 1, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)))
                             r.DCBItem.SelectedValue = 51001
                             Evento(r.DCBItem, "OnSelectionChangeCommitted", EventArgs.Empty)
                             r.Iddata.Text = "14/12/2026"
                             r.Data_report.Text = "14/12/2026"
                         End Sub)
        Schermo.Completa(Sub() r.Command1.PerformClick())
        ' The whole 122 is now paid through the posting.
        Assert.Equal(122D, CDec(Programma.Valore(Db, "SELECT SUM(ImportoPagato) FROM fornitoriratepagamenti WHERE IdFornitore = 900001")))
        Assert.Equal(0, Schermo.Leggi(Function() r.DataGrid1.Rows.Count))
        Schermo.Completa(Sub() r.Command7.PerformClick())
    End Sub

    ''' <summary>
    ''' Emetti Pagamenti of a batch while an earlier, presented batch keeps its row (50.00 due 30/11/2026) marked: X and Z
    ''' mark only this batch's rows, and its total, file and definitive list hold this batch's payment alone.
    ''' </summary>
    <Fact>
    Public Sub EmettiPagamentiIssuesItsBatchAloneBesideAnEarlierPresentedOne()
        Dim s As Avvio_Scadenziario = Menu()
        Dati()
        Distinta(s)
        ' n is the batch that Distinta has just issued.
        Dim n As Integer = CInt(Programma.Valore(Db, "SELECT MAX(NumeroDistinta) FROM FornitoriEmettiPagamenti"))
        ' An earlier batch, n - 1, already presented and marked Emetti, for invoice 70 of 50; the
        ' definitive list is emptied first.
        Programma.Valore(Db, "DELETE FROM PagamentoDistintaDefinitiva INSERT INTO FornitoriEmettiPagamenti (IdScadenziario, IdFornitore, NumeroFattura, DataFattura, DataScadenza, ImportoPagamento, IDBanca, Pagato, Presentata, NumeroDistinta, DataPresentazione, Emetti) " &
            "VALUES (0, 900001, N'70', '20261001', '20261130', 50, 51002, 0, 1, " & (n - 1) & ", '20261101', 1)")
        Programma.Valore(Db, "DELETE FROM datiazienda INSERT INTO datiazienda (Nome, Città, CodiceSia, ABI, CAB, CCORRENTE, ModuloFattura, SocioUnico, StatoLiquidazione, OrganoGoverno) VALUES (N'Ente Prova', N'Roma', N'A1B2C', 3069, 1600, N'000099999999', 0, 0, N'LN', N'LN')")
        Dim cartella As String = IO.Path.Combine(Programma.Radice, "work", "output")
        ' The file is named after batch n, the one issued here.
        Dim file As String = IO.Path.Combine(cartella, "Banca Prova" & Year(Today) & Month(Today) & Today.Day & "_" & n.ToString("000000000") & ".txt")
        If IO.File.Exists(file) Then IO.File.Delete(file)
        Environment.SetEnvironmentVariable("BROWSE_FOLDER", cartella)
        s = Schermo.Aperta(Of Avvio_Scadenziario)()
        Schermo.Completa(Sub() s.Command14.PerformClick())
        Dim d As PagamentiDistintaModifica = Schermo.Aperta(Of PagamentiDistintaModifica)()
        Schermo.Completa(Sub()
                             ' The batch is picked by its number, not by position, because the
                             ' earlier batch is listed too.
                             Dim r As DataGridViewRow = d.DataGrid1.Rows.Cast(Of DataGridViewRow).First(Function(x) CInt(x.Cells("NumeroDistinta").Value) = n)
                             d.DataGrid1.CurrentCell = r.Cells(d.DataGrid1.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.Visible).Index)
                             Evento(d.DataGrid1, "OnDoubleClick", EventArgs.Empty)
                             d.Command2.PerformClick()
                         End Sub)
        Dim e As PagamentiEmissione2 = Schermo.Aperta(Of PagamentiEmissione2)()
        ' Only this batch's 122,00, not 172 with the earlier row.
        Assert.Equal("122,00", Schermo.Leggi(Function() e.TotaleDistinta.Text))
        Const Vecchia As String = "SELECT Emetti FROM FornitoriEmettiPagamenti WHERE NumeroFattura = N'70'"
        ' X releases this batch's marks, while the earlier batch's row keeps Emetti set.
        Schermo.Completa(Sub() Evento(e.DataGrid1, "OnKeyUp", New KeyEventArgs(Keys.X)))
        Assert.True(CBool(Programma.Valore(Db, Vecchia)))
        ' Z marks this batch's row again for the issue.
        Schermo.Completa(Sub() Evento(e.DataGrid1, "OnKeyUp", New KeyEventArgs(Keys.Z)))
        Dim m As List(Of String) = Schermo.Completa(Sub()
                                                        Schermo.Scrivi(e.Data, "15/12/2026")
                                                        Schermo.Scrivi(e.DataValuta, "16/12/2026")
                                                        e.Command2.PerformClick()
                                                    End Sub)
        Assert.Contains("Nome Distinta:", String.Join(" | ", m))
        ' The closing record (EF): one payment of 122.00.
        Assert.Contains("0000001000000000000000000000000012200", IO.File.ReadAllText(file))
        ' The definitive list holds this batch's one payment.
        Assert.Equal(1, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM PagamentoDistintaDefinitiva")))
        Schermo.Completa(Sub() Schermo.Aperta(Of PagamentiDistintaModifica)().Command4.PerformClick())
    End Sub

End Class
