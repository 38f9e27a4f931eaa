' Xunit facts that drive the program's forms for the company Ditta. Each one prepares rows in
' database Db with SQL through Programma.Valore, opens menus and forms by clicking their buttons,
' fires control events, and then checks the controls and the stored rows. Form work runs inside
' Schermo.Completa or Schermo.Esegui lambdas, and reads go through Schermo.Leggi.
' Schermo.Aperta(Of T) returns the form a click has just opened, so each form is reached only
' after the click that opens it. The list Completa returns is either compared with
' TeldaRio.S_WrongData() or checked empty, so it carries the messages a step raised.
Imports Xunit
Imports System.Windows.Forms

''' <summary>The events the forms join (fields entered, keys typed, picks, clicks), each seen doing its job through the form.</summary>
Public Class EventiTests

    ''' <summary>
    ''' Company name opened by Azienda.Apri in every fact, either directly or through
    ''' MenuAnagrafica.
    ''' </summary>
    Private Const Ditta As String = "ProvaEventi"
    ''' <summary>
    ''' Database that every setup statement and check runs against; the facts share it, which is why
    ''' each deletes its fixed rows (contacts 9001, 9002, 9101, asset 100191, transaction 8801)
    ''' before inserting them again.
    ''' </summary>
    Private Const Db As String = "CogeETSProvaEventi"

    ''' <summary>
    ''' Raises OnKeyUp with a Keys value, for keys that have no character (Delete, F3, F8, F12);
    ''' Enter is instead sent as the character ChrW(13) through Schermo.Tasto.
    ''' </summary>
    Private Shared Sub Tasto(ByVal c As Control, ByVal k As Keys)
        Evento(c, "OnKeyUp", New KeyEventArgs(k))
    End Sub


    ''' <summary>
    ''' Opens the company, clicks Command1 of the returned Avvio_1 inside Completa, then returns the
    ''' Avvio_Anagrafica that click opened; the first and last facts start from it.
    ''' </summary>
    Private Shared Function MenuAnagrafica() As Avvio_Anagrafica
        Dim menu As Avvio_1 = Azienda.Apri(Ditta)
        Schermo.Completa(Sub() menu.Command1.PerformClick())
        Return Schermo.Aperta(Of Avvio_Anagrafica)()
    End Function

    ''' <summary>
    ''' Walks the registry form from an empty record to two saved copies, checking text selection on
    ''' entry, Enter navigation, combo clearing with Delete, the columns saved, the contact person
    ''' and the duplicate button.
    ''' </summary>
    <Fact>
    Public Sub TheRegistryFormsFieldsAndCombosFillTheRecordItSaves()
        Dim menu As Avvio_Anagrafica = MenuAnagrafica()
        ' The account list holds the groups numbered when the chart is finalised.
        Programma.Valore(Db, "DELETE FROM contatti WHERE nomesocietà = N'Eventi Prova Srl' UPDATE gruppicoge SET number1 = 2 WHERE IdGruppo = 36001")
        Schermo.Completa(Sub() Clicca(menu.Command8))
        Dim f As Anagrafica = Schermo.Aperta(Of Anagrafica)()
        ' This batch must raise exactly one message: every other field passes, and an ABI of 12A
        ' fails the numeric check on Enter, giving the single S_WrongData compared below.
        Dim m As List(Of String) = Schermo.Completa(
            Sub()
                f.Nomesocietà.Text = "Eventi Prova Srl"
                ScegliVoce(f.DataCombo1, "Roma")
                ScegliVoce(f.DataTipoAnagr, "Fornitori")
                ' Entering a field selects its text; Enter moves on; ABI must be numeric.
                For Each c As TextBox In {f.Abi, f.Cab, f.Cin, f.C_Corrente, f.Banca, f.BIC, f.Cap, f.Codice_fiscale, f.Cognome,
                                          f.C_telefono_ufficio, f.C_numero_fax, f.C_telefono_cellulare, f.C_indirizzopostaelettronica}
                    ' Four characters, so a SelectionLength of 4 proves OnEnter selected the whole
                    ' text.
                    c.Text = "1234"
                    Evento(c, "OnEnter")
                    Assert.Equal(4, c.SelectionLength)
                Next
                f.Codice_fiscale.Text = ""
                f.Abi.Text = "12A"
                Schermo.Tasto(f.Abi, ChrW(13))
            End Sub)
        Assert.Equal({TeldaRio.S_WrongData()}, m)
        m = Schermo.Completa(
            Sub()
                ' A numeric ABI lets Enter move on to Cab; the stored Abi reads back as 3069
                ' below, without the leading zero, and Cab 05034 reads back as 5034.
                f.Abi.Text = "03069" : Schermo.Tasto(f.Abi, ChrW(13))
                Assert.Same(f.Cab, f.ActiveControl)
                ' Each field given focus and then Enter must hand focus to some other control.
                For Each c As TextBox In {f.Cab, f.Cin, f.C_Corrente, f.Banca, f.BIC, f.Cap, f.Codice_fiscale, f.Cognome, f.C_telefono_ufficio, f.C_numero_fax, f.C_telefono_cellulare, f.C_indirizzopostaelettronica}
                    c.Focus()
                    Schermo.Tasto(c, ChrW(13))
                    Assert.NotSame(c, f.ActiveControl)
                Next
                f.Cab.Text = "05034" : f.Cin.Text = "X" : f.C_Corrente.Text = "000123" : f.Banca.Text = "Banca Prova" : f.BIC.Text = "BPPRITRR" : f.Cap.Text = "00100"
                ' The payment terms and the account: picked, cleared with Delete, picked again, Enter moves on.
                ScegliVoce(f.DataPagamto, "Bonifico 30 gg")
                ' Delete arrives as a key-up, so it is the combo's KeyUp handling that empties it.
                Tasto(f.DataPagamto, Keys.Delete)
                Assert.Equal("", f.DataPagamto.Text)
                ScegliVoce(f.DataPagamto, "Bonifico 60 gg")
                ' The item is picked as Bonifico 60 gg, yet the combo ends up showing the item's
                ' full text, Bonifico 60 gg data fattura.
                Assert.Equal("Bonifico 60 gg data fattura", f.DataPagamto.Text)
                Evento(f.DataPagamto, "OnEnter")
                Assert.Equal(f.DataPagamto.Text.Length, f.DataPagamto.SelectionLength)
                Schermo.Tasto(f.DataPagamto, ChrW(13))
                ' Enter on the payment combo moves to Codice_fiscale, while Enter on the account
                ' combo below moves to Abi.
                Assert.Equal("Codice_fiscale", f.ActiveControl.Name)
                ScegliVoce(f.DataConti, "Clienti")
                Tasto(f.DataConti, Keys.Delete)
                Assert.Equal("", f.DataConti.Text)
                ScegliVoce(f.DataConti, "Clienti")
                Evento(f.DataConti, "OnEnter")
                Schermo.Tasto(f.DataConti, ChrW(13))
                Assert.Equal("Abi", f.ActiveControl.Name)
                ' A tax code is put in capitals and checked when left.
                f.Codice_fiscale.Text = "rssmra80a01h501u"
                Evento(f.Codice_fiscale, "OnLeave")
                Assert.Equal("RSSMRA80A01H501U", f.Codice_fiscale.Text)
                ' Command9 saves; the empty message list checked below shows that nothing in this
                ' batch complained.
                f.Command9.PerformClick()
            End Sub)
        Assert.Empty(m)
        ' Shared FROM and WHERE tail for the checks on the saved registry record.
        Dim riga As String = " FROM contatti WHERE nomesocietà = N'Eventi Prova Srl'"
        ' Worked expectation: 3 is the payment term picked (the same IdPagamento that later shows
        ' Bonifico 60 gg data fattura for supplier 9002), 36001 is the Clienti group, 3069 and
        ' 5034 are ABI and CAB without their leading zeros, and the tax code is stored in
        ' capitals.
        Assert.Equal("3|36001|3069|5034|Banca Prova|BPPRITRR|RSSMRA80A01H501U", Programma.Valore(Db, "SELECT CONCAT(IDPagamento, '|', IdGruppo, '|', Abi, '|', Cab, '|', Banca, '|', BIC, '|', Codicefiscale)" & riga))
        ' F3 on the payment terms opens their table.
        Schermo.Completa(Sub() Tasto(f.DataPagamto, Keys.F3))
        ' F3 opened CondizioniPagamento; it is closed in its own batch before the contact-person
        ' step goes back to the registry form.
        Schermo.Completa(Sub() Schermo.Aperta(Of CondizioniPagamento)().Close())
        ' Leaving the contact's notes saves the contact person.
        Schermo.Completa(Sub()
                             ' The saved contact person is found by Nome = Luca and is then
                             ' checked for Cognome Verdi and the note.
                             f.Nome.Text = "Luca" : f.Cognome.Text = "Verdi"
                             f.C_note_contatto.Text = "Amministrazione"
                             Schermo.Tasto(f.C_note_contatto, ChrW(13))
                             Evento(f.C_note_contatto, "OnLeave")
                         End Sub)
        Assert.Equal("Verdi|Amministrazione", Programma.Valore(Db, "SELECT CONCAT(p.Cognome, '|', p.Note)" & " FROM contattidaelenco p JOIN contatti c ON c.IdContatto = p.IDContatto WHERE c.nomesocietà = N'Eventi Prova Srl' AND p.Nome = N'Luca'"))
        ' Duplicate: the next save adds a second record; New clears the form.
        Schermo.Completa(Sub()
                             ' Command10 blanks IdContatto, so the Command9 that follows inserts a
                             ' second record instead of updating the first; Command2 then clears
                             ' the form, as the empty company name shows.
                             f.Command10.PerformClick()
                             Assert.Equal("", f.IdContatto.Text)
                             f.Command9.PerformClick()
                             f.Command2.PerformClick()
                         End Sub)
        ' Two rows now share the company name and term 3: the first save and its duplicate.
        Assert.Equal(2, CInt(Programma.Valore(Db, "SELECT COUNT(*)" & riga & " AND IDPagamento = 3")))
        Assert.Equal("", Schermo.Leggi(Function() f.Nomesocietà.Text))
        Schermo.Completa(Sub() f.Close())
    End Sub

    ''' <summary>
    ''' Posts one movement dated today straight into partitadoppia, opens the movements view, waits
    ''' for that movement to appear, then checks how the grid resizes with the window.
    ''' </summary>
    <Fact>
    Public Sub TheMovementsViewLoadsTheYearsMovementsWhenItOpensAndFitsItsGridToTheWindow()
        Dim menu As Avvio_1 = Azienda.Apri(Ditta)
        ' Transaction 8801 is removed and inserted again with today's date in yyyyMMdd form, so
        ' each run has exactly one row with the description searched for below.
        Programma.Valore(Db, "DELETE FROM partitadoppia WHERE NumeroTransazione = 8801 " &
                         "INSERT INTO partitadoppia (NumeroTransazione, DataTransazione, DataFattura, IDGruppo, IdValuta, ImportoDepositi, ImportoPrelievi, EuroDepositi, EuroPrelievi, IDSede, Description) " &
                         "VALUES (8801, '" & Today.ToString("yyyyMMdd") & "', '" & Today.ToString("yyyyMMdd") & "', 50001, 1001, 0, 0, 25, 0, 1, N'Movimento Eventi')")
        Schermo.Completa(Sub() menu.Command7.PerformClick())
        Schermo.Completa(Sub() Schermo.Aperta(Of Avvio_contabilita_Visualizzazioni)().Command14.PerformClick())
        Dim f As MovimentiFiltri_Pd = Schermo.Aperta(Of MovimentiFiltri_Pd)()
        ' Load starts from the fiscal year; activation (the window manager's) then loads the movements.
        Assert.Equal(TeldaRio.F_DataEsercizio(), CDate(Schermo.Leggi(Function() f.DataInizio.Text)))
        ' Loading follows activation and is not finished when Aperta returns, so the grid is
        ' polled up to 100 times, 100 ms apart (about ten seconds), before the check fails.
        Dim visto As Boolean = False
        For k As Integer = 1 To 100
            visto = Schermo.Leggi(Function() f.DataGrid1.Rows.Cast(Of DataGridViewRow)().Any(Function(r) CStr(r.Cells("Description").Value) = "Movimento Eventi"))
            If visto Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.True(visto)
        Schermo.Esegui(Sub()
                           ' The window is set to Normal first because a maximised WinForms window
                           ' does not take a new Size until it is restored.
                           f.WindowState = FormWindowState.Normal
                           f.Size = New Drawing.Size(1000, 700)
                           ' At both sizes the grid must keep 4 pixels free on its right and
                           ' bottom; for example, a client width of 984 with the grid at Left 12
                           ' gives a grid width of 968. Checking two sizes proves the grid is
                           ' refitted on each resize.
                           Assert.Equal(f.ClientSize.Width - f.DataGrid1.Left - 4, f.DataGrid1.Width)
                           f.Size = New Drawing.Size(1200, 800)
                           Assert.Equal(f.ClientSize.Width - f.DataGrid1.Left - 4, f.DataGrid1.Width)
                           Assert.Equal(f.ClientSize.Height - f.DataGrid1.Top - 4, f.DataGrid1.Height)
                       End Sub)
        Schermo.Completa(Sub() f.Command18.PerformClick())
    End Sub

    ''' <summary>
    ''' Adds one income group to a project's budget, checks the account row it creates and its
    ''' removal from the pick list, then exports the budget and prints it.
    ''' </summary>
    <Fact>
    Public Sub AnAccountIsAddedToAProjectsBudgetAndTheBudgetExported()
        Dim menu As Avvio_1 = Azienda.Apri(Ditta)
        Dim anno As Integer = Year(Today)
        ' A budget account takes its number from the group's, given when the chart is classified.
        Programma.Valore(Db, "UPDATE gruppicoge SET number1 = 1 WHERE IdMacro = 3 AND number1 IS NULL DELETE FROM contititoli WHERE IdProgetto = 101")
        Schermo.Completa(Sub() menu.Command1.PerformClick())
        Dim an As Avvio_Anagrafica = Schermo.Aperta(Of Avvio_Anagrafica)()
        Schermo.Completa(Sub()
                             Evento(an, "OnActivated")
                             an.SSTab1.SelectedTab = an.Progetti
                             ScegliVoce(an.DcProg1, "Struttura")
                             an.AnnoC.Text = CStr(anno)
                             an.Command7.PerformClick()
                         End Sub)
        Dim b As Gestione_budget = Schermo.Aperta(Of Gestione_budget)()
        ' Declared outside the lambda so the chosen group's id, read on the form's side, is still
        ' available to the SQL that follows.
        Dim gruppo As Object = Nothing
        Schermo.Completa(Sub()
                             ' Income (idmacro 3) lists the income groups not yet in the budget; expense the others.
                             b.RadioButton3.PerformClick()
                             ' The counts from the two radio buttons must differ and the second
                             ' list must not be empty, which shows each button reloads DcBitem1
                             ' with its own groups.
                             Dim spese As Integer = b.DcBitem1.Items.Count
                             b.RadioButton2.PerformClick()
                             Assert.NotEqual(0, b.DcBitem1.Items.Count)
                             Assert.NotEqual(spese, b.DcBitem1.Items.Count)
                             b.DcBitem1.SelectedIndex = 0
                             gruppo = b.DcBitem1.SelectedValue
                             Dim voce As String = b.DcBitem1.GetItemText(b.DcBitem1.SelectedItem)
                             ' The first item is picked again by its own text to check that
                             ' ScegliVoce leaves that same text shown before Command3 adds it.
                             ScegliVoce(b.DcBitem1, voce)
                             Assert.Equal(voce, b.DcBitem1.Text)
                             b.Command3.PerformClick()
                         End Sub)
        Dim riga As String = " FROM conti WHERE IdProgetto = 101 AND Anno = " & anno & " AND IdGruppo = " & CStr(gruppo)
        ' It gets its idconto as the generated accounts do, so the entry form can post to it and the next start keeps it.
        Assert.Equal(1, CInt(Programma.Valore(Db, "SELECT COUNT(*)" & riga & " AND IdMacro = 3 AND FirstBudget = 0 AND IdConto = IdNum * 1000 + 1")))
        ' Once added, the group no longer appears among the DcBitem1 items.
        Assert.False(Schermo.Leggi(Function() b.DcBitem1.Items.Cast(Of Object)().Any(Function(x) CStr(CType(x, Data.DataRowView)("IdGruppo")) = CStr(gruppo))))
        ' Command8 exports the budget; Salva returns the path of the file written under the name
        ' Gestione_budget, and that file must exist.
        Dim file As String = Schermo.Salva(Sub() b.Command8.PerformClick(), "Gestione_budget")
        Assert.True(IO.File.Exists(file))
        Schermo.Completa(Sub() b.Command4.PerformClick())
        ' The printed budget lists it: its category's title is written with it, as the year's budgets write theirs.
        Schermo.Completa(Sub() Clicca(an.ComBudget22))
        ' After ComBudget22 runs, exactly one EstraiBudget row must carry the group's BudgetItem
        ' as its ContoReport.
        Assert.Equal(1, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM EstraiBudget WHERE ContoReport = (SELECT BudgetItem FROM gruppicoge WHERE IdGruppo = " & CStr(gruppo) & ")")))
        ' Deletes the added account rows, so later runs start without them.
        Programma.Valore(Db, "DELETE" & riga)
    End Sub

    ''' <summary>
    ''' Checks the kind buttons of the double-entry form, the group taken from a contact, the line
    ''' that is entered and the F12 row-height reset.
    ''' </summary>
    <Fact>
    Public Sub AnEntryLineTakesTheContactsGroupAndTheKindButtonsSetTheAccountOrProject()
        Dim menu As Avvio_1 = Azienda.Apri(Ditta)
        ' Contact 9101 has IdTipoAnagrafica 1, whose group the entry line must take as 02.02.0001
        ' Clienti, id 36001.
        Programma.Valore(Db, "DELETE FROM contatti WHERE IdContatto = 9101 INSERT INTO contatti (IdContatto, NomeSocietà, IdTipoAnagrafica, IdSede) VALUES (9101, N'Cliente Eventi', 1, 1)")
        Schermo.Completa(Sub() menu.Command4.PerformClick())
        Schermo.Completa(Sub() Schermo.Aperta(Of Avvio_contabilita)().Command5.PerformClick())
        Dim f As I_partita_doppia_ConValuta = Schermo.Aperta(Of I_partita_doppia_ConValuta)()
        Schermo.Completa(Sub()
                             Scrivi(f.Data, "15/03/" & Year(Today))
                             Scrivi(f.DataFattura, f.Data.Text)
                             ' Kinds: income clears the account; a project kind moves to the project, the plain kind back to the account.
                             f.DCBItem.Text = "x"
                             f.RadioButton2.PerformClick()
                             Assert.True(f.RadioButton2.Checked)
                             Assert.Equal("", f.DCBItem.Text)
                             Assert.Same(f.DcProgetto, f.ActiveControl)
                             f.RadioButton3.PerformClick()
                             Assert.Same(f.DcProgetto, f.ActiveControl)
                             ScegliVoce(f.DcProgetto, "Struttura")
                             ' Blanking the project and entering it again shows that OnEnter
                             ' refills it from the chosen project, as ETS - Struttura.
                             f.DcProgetto.Text = ""
                             Evento(f.DcProgetto, "OnEnter")
                             Assert.Equal("ETS - Struttura", f.DcProgetto.Text)
                             ' With the plain kind checked, entering the project combo sends focus
                             ' straight on to the account, DCBItem.
                             f.RadioButton1.Checked = True
                             Evento(f.DcProgetto, "OnEnter")
                             Assert.Same(f.DCBItem, f.ActiveControl)
                             ' A contact left brings its type's group (Clienti).
                             ScegliVoce(f.DataCombo2, "Cliente Eventi")
                             Evento(f.DataCombo2, "OnLeave")
                             ' Leaving the contact fills the account with the group of that
                             ' contact's type.
                             Assert.Equal("02.02.0001 Clienti", f.DCBItem.Text)
                             Scrivi(f.Descrizione, "Incasso Eventi")
                             f.DataCombo3.SelectedValue = 1001
                             Evento(f.DataCombo3, "OnSelectionChangeCommitted")
                             Scrivi(f.Eurodepositi, "10")
                             ' Single fails if the line is missing or was entered twice; the line
                             ' must carry group 36001 and contact 9101.
                             Dim r As DataGridViewRow = f.DataGrid1.Rows.Cast(Of DataGridViewRow)().Single(Function(x) CStr(x.Cells("Description").Value) = "Incasso Eventi")
                             Assert.Equal(36001, CInt(r.Cells("idGruppo").Value))
                             Assert.Equal(9101, CInt(r.Cells("idContatto").Value))
                             ' F12 on the grid brings its rows back to their height.
                             f.DataGrid1.RowTemplate.Height = 40
                             Tasto(f.DataGrid1, Keys.F12)
                             Assert.Equal(19, f.DataGrid1.RowTemplate.Height)
                         End Sub)
        ' Command4 is clicked with DialogResult.Yes passed to Completa as the answer to the
        ' question the click raises.
        Schermo.Completa(Sub() f.Command4.PerformClick(), DialogResult.Yes)
    End Sub

    ''' <summary>
    ''' Builds a small asset setup in SQL, creates an asset through the insert form, posts a
    ''' depreciation of 80 from the correction form, checks both postings and exports the asset.
    ''' </summary>
    <Fact>
    Public Sub AnAssetsDepreciationIsPostedAndTheAssetExportedFromItsCorrectionForm()
        Dim menu As Avvio_1 = Azienda.Apri(Ditta)
        Dim oggi As String = Today.ToString("yyyyMMdd")
        ' Sets up asset group 11001, fund group 12001 and depreciation group 170001, account
        ' 17000101 for project 101 this year, supplier 9001, and asset 100191 of 400 that points
        ' at them through IDGruppo, IDFondo and IDCQuota.
        Programma.Valore(Db, "DELETE FROM gruppicoge WHERE IdGruppo IN (11001, 12001, 170001) " &
            "INSERT INTO gruppicoge (IdGruppo, IdMacro, IdGruppi, IDBilETS, BudgetItem, Gruppi, Sottogruppi, Dettagli, Category, Number) VALUES " &
            "(11001, 1, 'B.II.2', 1, '1.2', 'Immobilizzazioni', 'Immobilizzazioni materiali', 'Macchine ufficio', 1, 2), " &
            "(12001, 1, 'B.II.9', 1, '1.3', 'Immobilizzazioni', 'Immobilizzazioni materiali', 'Fondo amm. macchine', 1, 3), " &
            "(170001, 5, 'B.10', 7, '8.5', 'Oneri', 'Ammortamenti', 'Ammortamenti', 8, 5) " &
            "DELETE FROM conti WHERE IdGruppo = 170001 " &
            "INSERT INTO conti (IdConto, IdGruppo, IDMacro, IdGruppi, IdProgetto, ANNO, ContoReport, NomeConto) VALUES (17000101, 170001, 5, '8.5', 101, " & Year(Today) & ", '8.5', 'Ammortamenti') " &
            "DELETE FROM contatti WHERE IdContatto = 9001 INSERT INTO contatti (IdContatto, NomeSocietà, IdTipoAnagrafica, IdSede, IdPagamento) VALUES (9001, N'Fornitore Eventi', 2, 1, 1) " &
            "DELETE FROM cespiti WHERE IdCespite = 100191 DELETE FROM cespitiammortamenti WHERE IdCespite = 100191 " &
            "INSERT INTO cespiti (IdCespite, NumeroTransazione, IdSede, IdOrigine, DataInstallazione, IdProgetto, IDGruppo, IDContatto, Marca, Descrizione, IdValuta, PrezzoUnitario, Quantità, QuotaAmm, Importo, Euro, IDFondo, DataTransazione, NumeroFattura, Titolo, IDCondizioni, IDCQuota, IdTipo, IdProcedura, IdProceduraO) " &
            "VALUES (100191, -1, 1, 46, '" & oggi & "', 101, 11001, 9001, N'Acme', N'Per la sede', 1001, 400, 1, 20, 400, 400, 12001, '" & oggi & "', N'F-9', N'Scanner Eventi', 1, 170001, 0, 0, 0)")
        Schermo.Completa(Sub() menu.Button1.PerformClick())
        Dim av As Avvio_Cespiti = Schermo.Aperta(Of Avvio_Cespiti)()
        Schermo.Completa(Sub() av.Command10.PerformClick())
        Dim ric As Ric_Cespiti = Schermo.Aperta(Of Ric_Cespiti)()
        ' A new asset's transaction date: entering selects it, Enter puts it in form.
        Schermo.Completa(Sub() ric.Command1.PerformClick())
        Dim n As CespitiInserimento = Schermo.Aperta(Of CespitiInserimento)()
        Schermo.Completa(Sub()
                             ' The date is typed as 0102 plus the year, without separators; Enter
                             ' must reformat it as 01/02/ plus the year.
                             n.DataTransazione.Text = "0102" & Year(Today)
                             Evento(n.DataTransazione, "OnEnter")
                             Assert.Equal(n.DataTransazione.Text.Length, n.DataTransazione.SelectionLength)
                             Schermo.Tasto(n.DataTransazione, ChrW(13))
                             Assert.Equal("01/02/" & Year(Today), n.DataTransazione.Text)
                             n.Command4.PerformClick()
                         End Sub)
        ' Ric_Cespiti is fetched again after the insert form closes, before its grid is searched.
        ric = Schermo.Aperta(Of Ric_Cespiti)()
        Schermo.Completa(Sub()
                             Dim r As DataGridViewRow = ric.DataGrid1.Rows.Cast(Of DataGridViewRow)().First(Function(x) CStr(x.Cells("Titolo").Value) = "Scanner Eventi")
                             ' The row is made current and OnClick raised before Command2 opens
                             ' the correction form for it.
                             ric.DataGrid1.CurrentCell = r.Cells("Titolo")
                             Evento(ric.DataGrid1, "OnClick")
                             ric.Command2.PerformClick()
                         End Sub)
        Dim f As CespitiCorrezione = Schermo.Aperta(Of CespitiCorrezione)()
        Dim m As List(Of String) = Schermo.Completa(Sub()
                                                        f.Inizio.Text = Today.ToString("dd/MM/yyyy")
                                                        f.Fine.Text = "31/12/" & Year(Today)
                                                        ' DataAmm is typed as 3112 plus the year, the last
                                                        ' day of the period set just above.
                                                        Scrivi(f.DataAmm, "3112" & Year(Today))
                                                        ScegliVoce(f.DcBItemQuota1, "Ammortamenti")
                                                        f.ImportoAmm.Text = "80"
                                                        f.EuroAmm.Text = "80"
                                                        ' Command3 posts the depreciation; DialogResult.Yes
                                                        ' answers its prompt, and no message may remain.
                                                        f.Command3.PerformClick()
                                                    End Sub, DialogResult.Yes)
        Assert.Empty(m)
        Assert.Equal(80D, CDec(Programma.Valore(Db, "SELECT Euro FROM cespitiammortamenti WHERE IdCespite = 100191")))
        ' The depreciation's NumeroTransazione links it to its postings in partitadoppia.
        Dim t As Integer = CInt(Programma.Valore(Db, "SELECT NumeroTransazione FROM cespitiammortamenti WHERE IdCespite = 100191"))
        ' The 80 is taken out of fund group 12001 and put into account 17000101 of group 170001,
        ' so both sides carry the same amount.
        Assert.Equal(80D, CDec(Programma.Valore(Db, "SELECT europrelievi FROM partitadoppia WHERE numerotransazione = " & t & " AND IdGruppo = 12001")))
        Assert.Equal(80D, CDec(Programma.Valore(Db, "SELECT eurodepositi FROM partitadoppia WHERE numerotransazione = " & t & " AND IdConto = 17000101 AND IdGruppo = 170001")))
        ' Command8 exports the asset to a file whose name is Cespite_ followed by the asset's
        ' title.
        Assert.True(IO.File.Exists(Schermo.Salva(Sub() f.Command8.PerformClick(), "Cespite_Scanner Eventi")))
        Schermo.Completa(Sub() f.Close())
    End Sub

    ''' <summary>
    ''' Posts a purchase invoice, reopens it for correction, and checks the supplier lookup, the
    ''' payment terms, the date rule and a line removal that is never saved.
    ''' </summary>
    <Fact>
    Public Sub AnInvoiceOpenedForCorrectionTakesItsSupplierDateAndLineChanges()
        Dim menu As Avvio_1 = Azienda.Apri(Ditta)
        Dim anno As String = CStr(Year(Today))
        ' Supplier 9001 pays by term 1 and supplier 9002 by term 3, so switching supplier must
        ' switch the terms shown.
        Programma.Valore(Db, "UPDATE contatorepd SET Contatore = 0 WHERE Contatore IS NULL " &
                         "DELETE FROM contatti WHERE IdContatto IN (9001, 9002) INSERT INTO contatti (IdContatto, NomeSocietà, IdTipoAnagrafica, IdSede, IdPagamento) VALUES " &
                         "(9001, N'Fornitore Eventi', 2, 1, 1), (9002, N'Secondo Fornitore Eventi', 2, 1, 3)")
        Schermo.Completa(Sub() menu.Command14.PerformClick())
        Dim iva As Avvio_Iva = Schermo.Aperta(Of Avvio_Iva)()
        Schermo.Completa(Sub()
                             iva.SSTab1.SelectedIndex = 0
                             iva.Command1.PerformClick()
                         End Sub)
        ' A purchase invoice of 1,000 + 22% VAT, posted through I_Iva.
        Dim i As I_Iva = Schermo.Aperta(Of I_Iva)()
        ' Ticks mod 1,000,000 gives each run its own invoice number, so the lookup by
        ' NumeroFatturaAcquisto finds this run's transaction.
        Dim numero As String = "E-" & (Now.Ticks Mod 1000000)
        Schermo.Completa(Sub()
                             i.Combo4.Focus() : i.Combo4.SelectedIndex = 0 : Schermo.Tasto(i.Combo4, ChrW(13))
                             Schermo.Tasto(i.DCSezionale, ChrW(13))
                             Scrivi(i.Data, "15/01/" & anno)
                             ScegliVoce(i.C_intesta, "Fornitore Eventi")
                             ScegliVoce(i.ComboBox1, "Rimessa diretta")
                             Scrivi(i.DataFattura, i.Data.Text)
                             Scrivi(i.NumeroFattura, numero)
                             i.DataCombo3.SelectedValue = 1001
                             Evento(i.DataCombo3, "OnSelectionChangeCommitted")
                             ' The total of 1220 is 1000 plus 22% VAT of 220; only the 1000 cost
                             ' line is typed below.
                             Scrivi(i.TotFEuro, "1220")
                             i.DCIvaTrattamento.SelectedValue = 2
                             Evento(i.DCIvaTrattamento, "OnSelectionChangeCommitted")
                             i.RadioButton1.PerformClick()
                             ScegliVoce(i.DCBItem, "Consulenze")
                             Scrivi(i.Descrizione, "Consulenza eventi")
                             Schermo.Tasto(i.Ref_Nr, ChrW(13))
                             Scrivi(i.Eurodepositi, "1000")
                             i.Command1.PerformClick()
                             i.Close()
                         End Sub)
        ' The row with TraIva = 1 gives the number of the transaction just posted.
        Dim transazione As Integer = CInt(Programma.Valore(Db, "SELECT NumeroTransazione FROM partitadoppia WHERE NumeroFatturaAcquisto = N'" & numero & "' AND TraIva = 1"))
        Schermo.Completa(Sub() iva.Command2.PerformClick())
        Dim r As I_iva_Modifica = Schermo.Aperta(Of I_iva_Modifica)()
        Schermo.Completa(Sub()
                             r.Combo4.Focus() : r.Combo4.SelectedIndex = 0 : Schermo.Tasto(r.Combo4, ChrW(13))
                             r.DCSezionale.SelectedValue = 1D
                             Evento(r.DCSezionale, "OnSelectionChangeCommitted")
                             Schermo.Tasto(r.Numero_Ricerca, ChrW(13))
                             ' The posted transaction is found in the search grid by its number
                             ' and double-clicked before Command2 opens it in M_Iva.
                             DoppioClic(r.DataGrid1, "NumeroTransazione", transazione)
                             r.Command2.PerformClick()
                         End Sub)
        Dim c As M_Iva = Schermo.Aperta(Of M_Iva)()
        Dim m As List(Of String) = Schermo.Completa(
            Sub()
                ' The header line double-clicked shows its invoice; entering the supplier shows it with its terms.
                DoppioClic(c.DataGrid1, "euroPrelievi", 1220D)
                ' Double-clicking the 1220 line, the invoice total, must load the invoice number
                ' typed earlier.
                Assert.Equal(numero, c.NumeroFattura.Text)
                c.C_intesta.Text = ""
                ' The supplier is blanked and entered again: OnEnter restores it (compared
                ' trimmed) together with its own term, Rimessa diretta.
                Evento(c.C_intesta, "OnEnter")
                Assert.Equal("Fornitore Eventi", Trim(c.C_intesta.Text))
                Assert.Equal("Rimessa diretta", c.ComboBox1.Text)
                ' F8 narrows the list to the typed name; the pick brings the supplier's own terms.
                c.C_intesta.Text = "Secondo"
                ' F8 filters the items by the typed Secondo, leaving only supplier 9002.
                Tasto(c.C_intesta, Keys.F8)
                Assert.Equal(1, c.C_intesta.Items.Count)
                ScegliVoce(c.C_intesta, "Secondo Fornitore Eventi")
                Assert.Equal("Bonifico 60 gg data fattura", c.ComboBox1.Text)
                c.ComboBox1.Text = ""
                ' With the terms blanked, Enter on the supplier fills them in again from that
                ' supplier.
                Schermo.Tasto(c.C_intesta, ChrW(13))
                Assert.Equal("Bonifico 60 gg data fattura", c.ComboBox1.Text)
                ' The invoice date may not follow the registration date.
                Scrivi(c.DataFattura, "1601" & anno)
            End Sub)
        ' An invoice date of 16/01 follows the registration date of 15/01, so exactly one
        ' S_WrongData is raised.
        Assert.Equal({TeldaRio.S_WrongData()}, m)
        Dim righe As Integer = 0
        m = Schermo.Completa(Sub()
                                 Scrivi(c.DataFattura, "1401" & anno)
                                 ' 14/01 is accepted, shown formatted and moves focus to
                                 ' NumeroFattura.
                                 Assert.Equal("14/01/" & anno, c.DataFattura.Text)
                                 Assert.Same(c.NumeroFattura, c.ActiveControl)
                                 righe = c.DataGrid1.Rows.Count
                                 ' The 1000 cost line is double-clicked, and Command3 removes it
                                 ' after the Yes answer; exactly one message comes back.
                                 DoppioClic(c.DataGrid1, "euroDepositi", 1000D)
                                 c.Command3.PerformClick()
                             End Sub, DialogResult.Yes)
        Assert.Single(m)
        ' The grid loses exactly that row, and no 1000 line is left in it.
        Assert.Equal(righe - 1, Schermo.Leggi(Function() c.DataGrid1.Rows.Count))
        Assert.False(Schermo.Leggi(Function() c.DataGrid1.Rows.Cast(Of DataGridViewRow)().Any(Function(x) IsNumeric(x.Cells("euroDepositi").Value) AndAlso CDec(x.Cells("euroDepositi").Value) = 1000D)))
        ' Closing without saving leaves the posted invoice as it was.
        Schermo.Completa(Sub() c.Command4.PerformClick())
        Assert.False(Schermo.Leggi(Function() c.Visible))
        ' Command4 closes the form without saving, so the stored transaction still has its 3 rows
        ' despite the line removed from the grid.
        Assert.Equal(3, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM partitadoppia WHERE NumeroTransazione = " & transazione)))
    End Sub

    ''' <summary>
    ''' Checks focus moves on the registry menu and how the project combo follows the shared
    ''' VariabiliComuni.Id_Progetto.
    ''' </summary>
    <Fact>
    Public Sub TheRegistryMenusProjectComboAndSystemAccountsPageMoveTheUserOn()
        Dim menu As Avvio_Anagrafica = MenuAnagrafica()
        Dim titolo As String = CStr(Programma.Valore(Db, "SELECT titolobreve FROM progetti WHERE id = 101"))
        Schermo.Completa(Sub()
                             ' Choosing the Sitgen tab and clicking it must put focus on Button3.
                             menu.SSTab1.SelectedTab = menu.Sitgen
                             Evento(menu.Sitgen, "OnClick")
                         End Sub)
        Assert.True(Schermo.Leggi(Function() menu.Button3.Focused))
        Schermo.Completa(Sub()
                             menu.SSTab1.SelectedTab = menu.Progetti
                             menu.DcProg1.Text = ""
                             ' On focus, the blanked project combo fills itself from the shared
                             ' Id_Progetto, here 101, showing that project's titolobreve.
                             VariabiliComuni.Id_Progetto = 101
                             menu.DcProg1.Focus()
                         End Sub)
        Assert.Equal(titolo, Schermo.Leggi(Function() menu.DcProg1.Text))
        ' Enter on the project moves on to the year field, AnnoC.
        Schermo.Completa(Sub() Schermo.Tasto(menu.DcProg1, ChrW(13)))
        Assert.True(Schermo.Leggi(Function() menu.AnnoC.Focused))
        ' Delete clears both the combo text and the shared Id_Progetto, which drops to 0.
        Schermo.Completa(Sub() Tasto(menu.DcProg1, Keys.Delete))
        Assert.Equal(0, CInt(Schermo.Leggi(Function() VariabiliComuni.Id_Progetto)))
        Assert.Equal("", Schermo.Leggi(Function() menu.DcProg1.Text))
    End Sub

End Class
