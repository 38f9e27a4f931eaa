' Drives the start menu's registry screens and its Utilities menu end to end, as a user would, and
' then checks the company database with direct SQL. Each test opens the company through
' MenuAnagrafica or Azienda.Apri. Most tests first delete or seed their own rows so they can run
' again. The clicks and typing happen inside Schermo.Completa, windows are fetched with
' Schermo.Aperta and read with Schermo.Leggi, and the assertions check both the messages Completa
' returns and the rows Programma.Valore reads. Scegli, ClickCella, Riscrivi, ApriFile and Access
' turn combo picks, grid clicks, cell edits, file dialogs and the report log into single calls.
' Tests that change the schema or the shared settings put them back, some inside Finally blocks.
Imports Xunit
Imports System.Windows.Forms

''' <summary>The jobs of the menu Anagrafiche di base (Avvio_Anagrafica) and of the Utilities menu.</summary>
Public Class AnagraficaTests

    ''' <summary>
    ''' Ditta is the company opened through Azienda.Apri. Db is the database every Programma.Valore
    ''' call in the tests reads and writes, and its name ends with the company's name.
    ''' </summary>
    Private Const Ditta As String = "ProvaAnagrafica"
    Private Const Db As String = "CogeETSProvaAnagrafica"

    ''' <summary>The start menu's "Anagrafiche di base", as the user opens it.</summary>
    Private Function MenuAnagrafica() As Avvio_Anagrafica
        ' Each call opens the company again and clicks Command1 of its start menu inside Completa.
        ' The registry menu that click shows is then fetched with Aperta, so callers get the
        ' window the user would see. Nothing opened earlier is closed here.
        Dim menu As Avvio_1 = Azienda.Apri(Ditta)
        Schermo.Completa(Sub() menu.Command1.PerformClick())
        Return Schermo.Aperta(Of Avvio_Anagrafica)()
    End Function

    ''' <summary>The user picks the item with this text in a combo (its SelectionChangeCommitted handlers run) and leaves it.</summary>
    Private Shared Sub Scegli(ByVal combo As ComboBox, ByVal testo As String)
        ' Focus comes first so that the Leave raised below follows a real focus. Resetting
        ' SelectedIndex to -1 makes the next assignment a change even when the wanted item was
        ' already selected.
        combo.Focus()
        combo.SelectedIndex = -1
        ' FindStringExact returns -1 when no item has exactly this text, which leaves the combo
        ' with nothing selected. The handlers below still run, so a misspelt item shows up as a
        ' failed assertion later rather than as an exception here.
        combo.SelectedIndex = combo.FindStringExact(testo)
        ' Assigning SelectedIndex in code does not raise SelectionChangeCommitted, which only a
        ' user's pick fires. That handler and then Leave are therefore raised by name through
        ' Evento, in the order a user's pick and tab-away produce them.
        Evento(combo, "OnSelectionChangeCommitted")
        Evento(combo, "OnLeave")
    End Sub

    ''' <summary>
    ''' Covers the full life of one supplier on the same open Anagrafica form: insert with Command9,
    ''' update with Command9 again, and delete with Command5, confirmed by the user.
    ''' </summary>
    <Fact>
    Public Sub ASupplierIsCreatedEditedAndDeletedThroughTheRegistryForm()
        Dim menu As Avvio_Anagrafica = MenuAnagrafica()
        ' Removes an earlier run's supplier; the LIKE also catches an edited copy, so the lookup
        ' below can only find this run's row.
        Programma.Valore(Db, "DELETE FROM contatti WHERE nomesocietà LIKE N'Forniture Prova%'")
        Schermo.Completa(Sub() Clicca(menu.Command8))
        Dim f As Anagrafica = Schermo.Aperta(Of Anagrafica)()
        ' The town and the type are picked through Scegli so that the form's commit handlers store
        ' them. The name and address are typed, and Command9 saves.
        Schermo.Completa(Sub()
                             f.Nomesocietà.Text = "Forniture Prova Srl"
                             f.Indirizzo.Text = "Via Roma 1"
                             Scegli(f.DataCombo1, "Roma")
                             Scegli(f.DataTipoAnagr, "Fornitori")
                             f.Command9.PerformClick()
                         End Sub)
        ' The type picked as "Fornitori" must be stored as Idtipoanagrafica 2, and the picked town
        ' as the Città text. A Nothing result here means no row was written with all four values.
        Dim id As Object = Programma.Valore(Db, "SELECT idcontatto FROM contatti WHERE nomesocietà = N'Forniture Prova Srl' AND Idtipoanagrafica = 2 AND Città = N'Roma' AND Indirizzo = N'Via Roma 1'")
        Assert.NotNull(id)
        ' A second Command9 on the same open form must update the row found above, as the check by
        ' its idcontatto shows, rather than add another row.
        Schermo.Completa(Sub()
                             f.Indirizzo.Text = "Via Milano 2"
                             f.Command9.PerformClick()
                         End Sub)
        Assert.Equal("Via Milano 2", Programma.Valore(Db, "SELECT Indirizzo FROM contatti WHERE idcontatto = " & id.ToString()))
        ' DialogResult.Yes given to Completa answers the delete question. Exactly one message is
        ' expected, after which the row is gone and the registry menu must be the open window
        ' again.
        Dim messaggi As List(Of String) = Schermo.Completa(Sub() f.Command5.PerformClick(), DialogResult.Yes)
        Assert.Single(messaggi)
        Assert.Equal(0, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM contatti WHERE idcontatto = " & id.ToString())))
        Assert.NotNull(Schermo.Aperta(Of Avvio_Anagrafica)())
    End Sub

    ''' <summary>
    ''' Duplicates a seeded account into a new one, then checks that a posting on the new account
    ''' blocks its deletion and that the deletion goes through once the posting is gone.
    ''' </summary>
    <Fact>
    Public Sub AnAccountIsDuplicatedSavedAndDeletedInTheChartOfAccounts()
        Dim menu As Avvio_Anagrafica = MenuAnagrafica()
        ' Clears an earlier run's copy so that the IdNum lookup below finds only the account saved
        ' by this run.
        Programma.Valore(Db, "DELETE FROM gruppicoge WHERE dettagli = N'Clienti esteri'")
        Schermo.Completa(Sub() Clicca(menu.Button4))
        Dim f As Classificazione_coge = Schermo.Aperta(Of Classificazione_coge)()
        Schermo.Completa(Sub()
                             ' Riga selects the seeded account 36001 and Command2 starts the new
                             ' one from it. The query below expects the new row to keep that
                             ' account's group ("Crediti", IdMacro 1) and to differ only in the
                             ' name and number typed.
                             Riga(f.DataGrid1, "IDGruppo", 36001)
                             f.Command2.PerformClick()
                             f.Dettagli.Text = "Clienti esteri"
                             ' The number is typed and confirmed with Enter before Command4 saves,
                             ' so the value reaches the form as a user's entry would.
                             f.Number1.Text = "9"
                             Schermo.Tasto(f.Number1, ChrW(13))
                             f.Command4.PerformClick()
                         End Sub)
        ' The saved account's IDGruppo is derived from its own IdNum: an IdNum of 37 gives 37 *
        ' 1000 + 1 = 37001. The query matches only a row where that relation holds, so a Nothing
        ' result means the code was not derived.
        Dim idnum As Object = Programma.Valore(Db, "SELECT IdNum FROM gruppicoge WHERE dettagli = N'Clienti esteri' AND gruppi = N'Crediti' AND IdMacro = 1 AND IDGruppo = IdNum * 1000 + 1")
        Assert.NotNull(idnum)
        ' Exactly one row carries the new account's budgetitem, so the copy was given a code of
        ' its own rather than the code of the account it was made from.
        Assert.Equal(1, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM gruppicoge WHERE budgetitem = (SELECT budgetitem FROM gruppicoge WHERE IdNum = " & idnum.ToString() & ")")))
        ' Its IdGruppo is its own, not a seeded account's (36001 "Clienti" and the like).
        Assert.Equal(1, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM gruppicoge WHERE IDGruppo = " & (CInt(idnum) * 1000 + 1))))
        ' While a posting is on the account, the delete is refused.
        Programma.Valore(Db, "INSERT INTO partitadoppia (NumeroTransazione, Description, IdGruppo, IdConto) SELECT -991, N'Uso Clienti esteri', IDGruppo, 0 FROM gruppicoge WHERE IdNum = " & idnum.ToString())
        ' With the marker posting in place, selecting the account by IdNum and pressing Command3
        ' must end with S_DatoUsato as the last message, and the row must still exist.
        Dim rifiuto As List(Of String) = Schermo.Completa(Sub()
                                                              Riga(f.DataGrid1, "IdNum", idnum)
                                                              f.Command3.PerformClick()
                                                          End Sub, DialogResult.Yes)
        ' The marker posting (NumeroTransazione -991) is removed before the assertions run, so a
        ' failing assertion cannot leave behind a posting that blocks later deletes of this
        ' account.
        Programma.Valore(Db, "DELETE FROM partitadoppia WHERE NumeroTransazione = -991")
        Assert.Equal(TeldaRio.S_DatoUsato(), rifiuto.Last())
        Assert.Equal(1, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM gruppicoge WHERE IdNum = " & idnum.ToString())))
        ' With the posting gone, the same selection and Command3, confirmed with Yes, must give
        ' one message and remove the row.
        Dim messaggi As List(Of String) = Schermo.Completa(Sub()
                                                               Riga(f.DataGrid1, "IdNum", idnum)
                                                               f.Command3.PerformClick()
                                                           End Sub, DialogResult.Yes)
        Assert.Single(messaggi)
        Assert.Equal(0, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM gruppicoge WHERE IdNum = " & idnum.ToString())))
        Schermo.Completa(Sub() f.Close())
    End Sub

    ''' <summary>A new account whose write the server refuses: the error is shown and the form keeps what was typed, where it was cleared as if saved.</summary>
    <Fact>
    Public Sub AnAccountWhoseWriteIsRefusedIsShownAndKeptInTheForm()
        Dim menu As Avvio_Anagrafica = MenuAnagrafica()
        ' Earlier runs' rows with this name are removed, so the final count of zero can only come
        ' from this run's refused insert.
        Programma.Valore(Db, "DELETE FROM gruppicoge WHERE dettagli = N'Clienti rifiutati'")
        Schermo.Completa(Sub() Clicca(menu.Button4))
        Dim f As Classificazione_coge = Schermo.Aperta(Of Classificazione_coge)()
        ' Same steps as in the duplicate test up to the number. Command4 stays out of this block
        ' so that the constraint can be added between typing and saving.
        Schermo.Completa(Sub()
                             Riga(f.DataGrid1, "IDGruppo", 36001)
                             f.Command2.PerformClick()
                             f.Dettagli.Text = "Clienti rifiutati"
                             f.Number1.Text = "8"
                             Schermo.Tasto(f.Number1, ChrW(13))
                         End Sub)
        ' The CHECK constraint is added only after the form holds the typed data, so only the
        ' insert fails. The server's error text, which names CK_Rifiuto, is what the form must
        ' show.
        Programma.Valore(Db, "ALTER TABLE gruppicoge ADD CONSTRAINT CK_Rifiuto CHECK (dettagli <> N'Clienti rifiutati')")
        Dim messaggi As List(Of String)
        ' Finally drops the constraint even when Completa throws, so the table does not go on
        ' refusing rows in later tests.
        Try
            messaggi = Schermo.Completa(Sub() f.Command4.PerformClick())
        Finally
            Programma.Valore(Db, "ALTER TABLE gruppicoge DROP CONSTRAINT CK_Rifiuto")
        End Try
        ' Assert.Single fails unless exactly one message was shown, and that message must name the
        ' constraint. The typed name must still be in Dettagli, and no row may have been written.
        Assert.Contains("CK_Rifiuto", Assert.Single(messaggi))
        Assert.Equal("Clienti rifiutati", Schermo.Leggi(Function() f.Dettagli.Text))
        Assert.Equal(0, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM gruppicoge WHERE dettagli = N'Clienti rifiutati'")))
        Schermo.Completa(Sub() f.Close())
    End Sub

    ''' <summary>
    ''' Maps a system account row to a ledger account by picking the account from a combo. No save
    ''' button is pressed, so the pick alone must store the mapping.
    ''' </summary>
    <Fact>
    Public Sub ASystemAccountIsMappedToALedgerAccount()
        Dim menu As Avvio_Anagrafica = MenuAnagrafica()
        ' Row 26 is first pointed at another group so that the pick below is a visible change.
        ' After picking "Clienti" the row must hold 36001.
        Programma.Valore(Db, "UPDATE TabellaContiUtili SET IdGruppo = 164001 WHERE ID = 26")
        Schermo.Completa(Sub() Clicca(menu.Button3))
        Dim f As BaseTabellaContiUtili = Schermo.Aperta(Of BaseTabellaContiUtili)()
        Schermo.Completa(Sub()
                             ' Double-clicking the row with Id 26 loads it into the form, and the
                             ' pick in DataCombo3 stores it directly.
                             DoppioClic(f.DataGrid2, "Id", 26)
                             Scegli(f.DataCombo3, "Clienti")
                         End Sub)
        Assert.Equal(36001, CInt(Programma.Valore(Db, "SELECT IdGruppo FROM TabellaContiUtili WHERE ID = 26")))
        Schermo.Completa(Sub() f.Command4.PerformClick())
    End Sub

    ''' <summary>
    ''' Creates a project through the Project form and checks how its fields and its derived id are
    ''' stored.
    ''' </summary>
    <Fact>
    Public Sub AProjectIsCreated()
        Dim menu As Avvio_Anagrafica = MenuAnagrafica()
        ' Earlier runs' projects with this short title are removed so that the lookup below
        ' matches only this run's row.
        Programma.Valore(Db, "DELETE FROM progetti WHERE titolobreve = N'Pozzi Prova'")
        Schermo.Completa(Sub() Clicca(menu.Button6))
        Dim f As Project = Schermo.Aperta(Of Project)()
        Schermo.Completa(Sub()
                             ' The dates are typed day first, the country and the balance area are
                             ' picked through Scegli, and Command1 saves.
                             f.Tipo.Text = "Progetto"
                             f.titolobreve.Text = "Pozzi Prova"
                             f.Iddatestart.Text = "01/01/2030"
                             f.Iddateend.Text = "31/12/2030"
                             f.IdDateProroga.Text = "31/12/2030"
                             Scegli(f.DataComboStato, "Italy")
                             Scegli(f.DcAreaBil, "C) Raccolta fondi")
                             f.Command1.PerformClick()
                         End Sub)
        ' The area is stored by its IdArea (C = 3), as the grid, the view and the budget accounts read it.
        Dim id As Object = Programma.Valore(Db, "SELECT id FROM progetti WHERE titolobreve = N'Pozzi Prova' AND Type = N'Progetto' AND IdSTato = 1 AND id = IdNum * 100 + 1 AND YEAR(IdDateEnd) = 2030 AND IdAreaBil = 3")
        ' Besides the area, the query checks that id = IdNum * 100 + 1 (IdNum 12 would give 1201),
        ' that the picked country is stored as IdSTato 1, and that the end date's year is the one
        ' typed.
        Assert.NotNull(id)
        Schermo.Completa(Sub() f.Command13.PerformClick())
    End Sub

    ''' <summary>
    ''' Makes a backup of the company database from the Utilities menu and checks the file it
    ''' writes, then walks back out through the menus.
    ''' </summary>
    <Fact>
    Public Sub TheUtilitiesMenuBacksUpTheCompanyDatabaseToAFile()
        Dim menu As Avvio_1 = Azienda.Apri(Ditta)
        ' The backup lands in Backup under the work directory, where "C:" is a plain folder name,
        ' and is named Bck plus the database name. File.Delete does nothing when the file is
        ' missing, so deleting first lets the check read only this run's file.
        Dim file As String = IO.Path.Combine(Programma.Radice, "work/C:/coge/Backup/Bck" & Db & ".bak")
        IO.File.Delete(file)
        Schermo.Completa(Sub() menu.Command6.PerformClick())
        Dim u As Avvio_utilities = Schermo.Aperta(Of Avvio_utilities)()
        Schermo.Completa(Sub() u.Command1.PerformClick())
        Dim b As backup_dati = Schermo.Aperta(Of backup_dati)()
        ' Command1 must show just "Done!!", and the file must hold the table script for contatti,
        ' quoted with backticks.
        Assert.Equal({"Done!!"}, Schermo.Completa(Sub() b.Command1.PerformClick()))
        Assert.Contains("CREATE TABLE `contatti`", IO.File.ReadAllText(file))
        ' Command4 closes the backup form, the Utilities menu must then be the open window, and
        ' its Command7 closes it.
        Schermo.Completa(Sub() b.Command4.PerformClick())
        Assert.NotNull(Schermo.Aperta(Of Avvio_utilities)())
        Schermo.Completa(Sub() u.Command7.PerformClick())
    End Sub

    ''' <summary>
    ''' A record saved without a type must be refused, and nothing may be written.
    ''' </summary>
    <Fact>
    Public Sub TheRegistryRefusesARecordWithoutAType()
        Dim menu As Avvio_Anagrafica = MenuAnagrafica()
        Schermo.Completa(Sub() Clicca(menu.Command8))
        Dim f As Anagrafica = Schermo.Aperta(Of Anagrafica)()
        ' Only the name and the town are set and no type is picked, so the save must give
        ' S_NonCompleto as its only message and store no row with this name.
        Dim messaggi As List(Of String) = Schermo.Completa(Sub()
                                                               f.Nomesocietà.Text = "Senza Tipo Srl"
                                                               Scegli(f.DataCombo1, "Milano")
                                                               f.Command9.PerformClick()
                                                           End Sub)
        Assert.Equal({TeldaRio.S_NonCompleto()}, messaggi)
        Assert.Equal(0, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM contatti WHERE nomesocietà = N'Senza Tipo Srl'")))
        Schermo.Completa(Sub() f.Close())
    End Sub

    ''' <summary>The user clicks the cell of this column in the grid's current row.</summary>
    Private Shared Sub ClickCella(ByVal grid As DataGridView, ByVal colonna As String)
        ' Columns(colonna) throws for an unknown column name. CurrentRow must already be set, as
        ' Riga does in the tests, or the next line throws.
        Dim c As Integer = grid.Columns(colonna).Index
        grid.CurrentCell = grid.CurrentRow.Cells(c)
        ' Setting CurrentCell does not raise CellMouseClick, so that event is raised by name. It
        ' is a left single click at offset 0,0 in the chosen cell, which carries the column and
        ' row indexes the grid's click handlers read.
        Evento(grid, "OnCellMouseClick", New DataGridViewCellMouseEventArgs(c, grid.CurrentRow.Index, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)))
    End Sub

    ''' <summary>
    ''' Merges two duplicate suppliers into the one the user keeps, and checks that the other's
    ''' links follow it and that the merge is recorded.
    ''' </summary>
    <Fact>
    Public Sub TwoDuplicateRecordsAreMergedIntoOne()
        Dim menu As Avvio_Anagrafica = MenuAnagrafica()
        ' Seeds two suppliers with fixed ids and links only B (900002) to sede 1, so the merge can
        ' be seen moving B's link onto A. Several statements go to the server as one batch through
        ' a single Valore call.
        Programma.Valore(Db, "DELETE FROM contatti WHERE nomesocietà LIKE N'Doppione Prova%' DELETE FROM ContattiSedi WHERE IdContatto IN (900001, 900002) " &
                         "INSERT INTO contatti (IdContatto, nomesocietà, Idtipoanagrafica, idstato) VALUES (900001, N'Doppione Prova A', 2, 1), (900002, N'Doppione Prova B', 2, 1) " &
                         "INSERT INTO ContattiSedi (IdContatto, IdSede) VALUES (900002, 1)")
        Schermo.Completa(Sub() Clicca(menu.Command40))
        Dim f As Anagrafica_unisci = Schermo.Aperta(Of Anagrafica_unisci)()
        Dim messaggi As List(Of String) = Schermo.Completa(Sub()
                                                               ' Enter in Nome lists the matching records. Both
                                                               ' rows are ticked in the Sel column, A is picked as
                                                               ' the record to keep, and Command1 merges once the
                                                               ' question is answered Yes.
                                                               f.Nome.Text = "Doppione Prova"
                                                               Schermo.Tasto(f.Nome, ChrW(13))
                                                               Riga(f.DataGrid1, "IdContatto", 900001)
                                                               ClickCella(f.DataGrid1, "Sel")
                                                               Riga(f.DataGrid1, "IdContatto", 900002)
                                                               ClickCella(f.DataGrid1, "Sel")
                                                               Scegli(f.DCContatti, "Doppione Prova A")
                                                               f.Command1.PerformClick()
                                                           End Sub, DialogResult.Yes)
        ' The only message must be the S_Sicuro question. Afterwards one "Doppione Prova" record
        ' remains, and it is A; with HAVING COUNT(*) = 1 the query returns no row when two remain.
        Assert.Equal({TeldaRio.S_Sicuro()}, messaggi)
        Assert.Equal("Doppione Prova A", Programma.Valore(Db, "SELECT MAX(nomesocietà) FROM contatti WHERE nomesocietà LIKE N'Doppione Prova%' HAVING COUNT(*) = 1"))
        ' B's sede link now points at A, and ContattiRaggruppa records that 900002 was folded into
        ' 900001.
        Assert.Equal(900001, CInt(Programma.Valore(Db, "SELECT IdContatto FROM ContattiSedi WHERE IdSede = 1 AND IdContatto IN (900001, 900002)")))
        Assert.Equal(900001, CInt(Programma.Valore(Db, "SELECT IdNuovo FROM ContattiRaggruppa WHERE IdCancella = 900002")))
        Schermo.Completa(Sub() f.Command4.PerformClick())
    End Sub

    ''' <summary>A new supplier typed in the registry form (not yet saved).</summary>
    Private Function NuovoFornitore(ByVal menu As Avvio_Anagrafica, ByVal nome As String) As Anagrafica
        ' Deletes earlier runs' rows with exactly this name. The form is returned open and
        ' unsaved, with the name, the town and the supplier type set, so each caller decides how
        ' the record gets saved.
        Programma.Valore(Db, "DELETE FROM contatti WHERE nomesocietà = N'" & nome & "'")
        Schermo.Completa(Sub() Clicca(menu.Command8))
        Dim f As Anagrafica = Schermo.Aperta(Of Anagrafica)()
        Schermo.Completa(Sub()
                             f.Nomesocietà.Text = nome
                             Scegli(f.DataCombo1, "Roma")
                             Scegli(f.DataTipoAnagr, "Fornitori")
                         End Sub)
        Return f
    End Function

    ''' <summary>
    ''' Birth data typed in the form opened from an unsaved supplier must reach that supplier's row.
    ''' </summary>
    <Fact>
    Public Sub ThePersonsBirthDataAreStored()
        Dim f As Anagrafica = NuovoFornitore(MenuAnagrafica(), "Mario Nascita Prova")
        ' Command8 of the registry form opens the birth-data form for the record being typed.
        Schermo.Completa(Sub() f.Command8.PerformClick())
        Dim n As Anagrafica_Nato = Schermo.Aperta(Of Anagrafica_Nato)()
        Schermo.Completa(Sub()
                             ' The date is typed day first and confirmed with Enter, the sex is
                             ' typed, and the town is picked so that its province is filled in.
                             ' Command1 saves.
                             n.Data_report.Text = "5/3/1980"
                             Schermo.Tasto(n.Data_report, ChrW(13))
                             n.Sesso.Text = "M"
                             Scegli(n.DataCombo1, "Milano")
                             n.Command1.PerformClick()
                         End Sub)
        ' The row must hold the town, province MI, the sex and the date in style 120 (yyyy-mm-dd).
        ' The typed 5/3 thus comes back with month 03, which shows it was read day first.
        Assert.Equal("Milano|MI|M|1980-03-05", Programma.Valore(Db, "SELECT CONCAT(NatoA, '|', ProvinciaNascita, '|', Sesso, '|', CONVERT(varchar(10), Il, 120)) FROM contatti WHERE nomesocietà = N'Mario Nascita Prova'"))
        Schermo.Completa(Sub() f.Close())
    End Sub

    ''' <summary>
    ''' A contact person typed on a new supplier is saved as soon as the note field is left, with no
    ''' button pressed.
    ''' </summary>
    <Fact>
    Public Sub AContactPersonIsAddedWhenTheNoteIsLeft()
        Dim f As Anagrafica = NuovoFornitore(MenuAnagrafica(), "Persone Prova Srl")
        Schermo.Completa(Sub()
                             ' The name, surname and office phone are typed. Raising Leave on the
                             ' note field is what stores the person, as the query on
                             ' contattidaelenco, joined to the supplier by IDContatto, then shows.
                             f.Nome.Text = "Anna"
                             f.Cognome.Text = "Bianchi"
                             f.C_telefono_ufficio.Text = "06 123456"
                             Evento(f.Note_contatto, "OnLeave")
                         End Sub)
        Assert.Equal("Bianchi|06 123456", Programma.Valore(Db, "SELECT CONCAT(p.Cognome, '|', p.TelefonoUfficio) FROM contattidaelenco p JOIN contatti c ON c.IdContatto = p.IDContatto WHERE c.nomesocietà = N'Persone Prova Srl' AND p.Nome = N'Anna'"))
        ' Riga then selects the new person by surname in the form's grid.
        Schermo.Completa(Sub() Riga(f.DataGrid1, "Cognome", "Bianchi"))
        Schermo.Completa(Sub() f.Close())
    End Sub

    ''' <summary>The user retypes the cell of this column in the grid's current row and leaves it.</summary>
    Private Shared Sub Riscrivi(ByVal grid As DataGridView, ByVal colonna As String, ByVal testo As String)
        ' The grid's current row must already be the wanted one; only the cell within it is chosen
        ' here, by column name.
        grid.CurrentCell = grid.CurrentRow.Cells(colonna)
        ' BeginEdit(True) creates EditingControl with its content selected, and its text is
        ' replaced. EndEdit commits the value to the cell, which is when the grid's own change
        ' handling runs.
        grid.BeginEdit(True)
        grid.EditingControl.Text = testo
        grid.EndEdit()
    End Sub

    ''' <summary>
    ''' Changing a country's currency code to an unknown code must store the code and add a currency
    ''' with that code.
    ''' </summary>
    <Fact>
    Public Sub ACountrysCurrencyIsChangedAndTheCurrencyAdded()
        Dim menu As Avvio_Anagrafica = MenuAnagrafica()
        ' Albania's currency is reset to a known code and any XAL currency is removed, so that
        ' both the change and the new currency come from this run.
        Programma.Valore(Db, "UPDATE stati SET IsoValuta = N'ALL' WHERE IdStato = 2 DELETE FROM valute WHERE Descrizione = N'XAL'")
        Schermo.Completa(Sub() Clicca(menu.Command1))
        Dim f As Stati = Schermo.Aperta(Of Stati)()
        Schermo.Completa(Sub()
                             ' Double-clicking state 2 loads it into the form, and typing XAL with
                             ' Enter saves the new code.
                             DoppioClic(f.DataGrid1, "IdStato", 2)
                             f.IsoValuta.Text = "XAL"
                             Schermo.Tasto(f.IsoValuta, ChrW(13))
                         End Sub)
        ' The row keeps its name with the new code. F_DescStato(2), run through Schermo.Leggi,
        ' must still return the name, and exactly one XAL currency must exist for sede 1 with an
        ' Id above 1008.
        Assert.Equal("XAL", Programma.Valore(Db, "SELECT IsoValuta FROM stati WHERE IdStato = 2 AND DescStato = N'Albania'"))
        Assert.Equal("Albania", Schermo.Leggi(Function() TeldaRio.Funzioni_leggi_conto_fornitori.F_DescStato(2)))
        Assert.Equal(1, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM valute WHERE Descrizione = N'XAL' AND IdSede = 1 AND Id > 1008")))
        ' The code is set back so that the next run starts from the same state; the added currency
        ' is removed by the next run's cleanup.
        Programma.Valore(Db, "UPDATE stati SET IsoValuta = N'ALL' WHERE IdStato = 2")
        Schermo.Completa(Sub() f.Command4.PerformClick())
    End Sub

    ''' <summary>
    ''' Adds a municipality, checks how its postcode is stored, and then checks that renaming it to
    ''' an existing municipality's name is refused.
    ''' </summary>
    <Fact>
    Public Sub AMunicipalityIsAddedAndARenameToAnExistingNameRefused()
        Dim menu As Avvio_Anagrafica = MenuAnagrafica()
        Programma.Valore(Db, "DELETE FROM comuni WHERE DES_COMUNE = N'Borgo Prova'")
        Schermo.Completa(Sub() Clicca(menu.Command2))
        Dim f As FrmComuni = Schermo.Aperta(Of FrmComuni)()
        Schermo.Completa(Sub()
                             ' Command1 starts a new municipality, and CmdSave stores it.
                             f.Command1.PerformClick()
                             f.DES_COMUNE.Text = "Borgo Prova"
                             f.DES_PROVIN.Text = "PV"
                             ' A six-digit postcode is typed on purpose: the check below shows
                             ' that only its first five characters are stored, so "270109" becomes
                             ' "27010", and that IdStato is 1.
                             f.COD_CAP.Text = "270109"
                             f.CmdSave.PerformClick()
                         End Sub)
        Assert.Equal("PV|27010|1", Programma.Valore(Db, "SELECT CONCAT(DES_PROVIN, '|', COD_CAP, '|', IdStato) FROM comuni WHERE DES_COMUNE = N'Borgo Prova'"))
        Dim messaggi As List(Of String) = Schermo.Completa(Sub()
                                                               ' Renaming the new municipality to "Milano", which
                                                               ' already exists, must give S_DoubledData as the
                                                               ' only message and leave exactly one Milano.
                                                               DoppioClic(f.DataGrid1, "DES_COMUNE", "Borgo Prova")
                                                               f.DES_COMUNE.Text = "Milano"
                                                               f.CmdSave.PerformClick()
                                                           End Sub)
        Assert.Equal({TeldaRio.S_DoubledData()}, messaggi)
        Assert.Equal(1, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM comuni WHERE DES_COMUNE = N'Milano'")))
        Schermo.Completa(Sub() f.Command4.PerformClick())
    End Sub

    ''' <summary>
    ''' A currency typed and confirmed in InsValute must be stored for sede 1.
    ''' </summary>
    <Fact>
    Public Sub ACurrencyIsAdded()
        Dim menu As Avvio_Anagrafica = MenuAnagrafica()
        Programma.Valore(Db, "DELETE FROM valute WHERE Descrizione = N'JPY'")
        Schermo.Completa(Sub() Clicca(menu.Command5))
        Dim f As InsValute = Schermo.Aperta(Of InsValute)()
        Dim messaggi As List(Of String) = Schermo.Completa(Sub()
                                                               ' Enter in Descrizione raises a question that is
                                                               ' answered Yes. S_Salvo must be the only message.
                                                               f.Descrizione.Text = "JPY"
                                                               Schermo.Tasto(f.Descrizione, ChrW(13))
                                                           End Sub, DialogResult.Yes)
        Assert.Equal({TeldaRio.S_Salvo()}, messaggi)
        Assert.Equal(1, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM valute WHERE Descrizione = N'JPY' AND IdSede = 1")))
        Schermo.Completa(Sub() f.Command4.PerformClick())
    End Sub

    ''' <summary>
    ''' Saves a payment term and a start rule, and checks the descriptions the forms build from the
    ''' values picked and typed.
    ''' </summary>
    <Fact>
    Public Sub APaymentTermAndAStartRuleAreSaved()
        Dim menu As Avvio_Anagrafica = MenuAnagrafica()
        ' Earlier runs are cleared by their distinctive values: the term with second due day 65
        ' and the start rule with Mese1 8.
        Programma.Valore(Db, "DELETE FROM CondizioniPagamento WHERE Scadenza2 = 65 DELETE FROM CondizioniPagamentoDecorrenza WHERE Mese1 = 8")
        Schermo.Completa(Sub() Clicca(menu.Command12))
        Dim f As CondizioniPagamento = Schermo.Aperta(Of CondizioniPagamento)()
        Schermo.Completa(Sub()
                             ' The type and the start are picked, and the two due days 35 and 65
                             ' are typed. Descrizione is emptied, then entered, and Enter is
                             ' pressed there.
                             Scegli(f.IdTipoRimessa, "Bonifico")
                             Scegli(f.IDDecorrenza, "Fine mese")
                             f.Scadenza1.Text = "35"
                             f.Scadenza2.Text = "65"
                             f.Descrizione.Text = ""
                             Evento(f.Descrizione, "OnEnter")
                             Schermo.Tasto(f.Descrizione, ChrW(13))
                         End Sub)
        ' The stored description is built from the choices ("Bonifico a 35-65 Fine mese"), and
        ' NRrate is 2 for the two due days. The two picks are stored as their ids.
        Assert.Equal("Bonifico a 35-65 Fine mese|2|2|3", Programma.Valore(Db, "SELECT CONCAT(Descrizione, '|', NRrate, '|', IDDecorrenza, '|', IdTipoRimessa) FROM CondizioniPagamento WHERE Scadenza1 = 35 AND Scadenza2 = 65"))
        ' F3, raised as KeyUp on the start combo, opens the CondizioniPagamentoDecorrenza form.
        Schermo.Completa(Sub() Evento(f.IDDecorrenza, "OnKeyUp", New KeyEventArgs(Keys.F3)))
        Dim d As CondizioniPagamentoDecorrenza = Schermo.Aperta(Of CondizioniPagamentoDecorrenza)()
        Schermo.Completa(Sub()
                             ' Day 10 and month 8 are typed. The "x" put in Descrizione does not
                             ' survive: the stored text is built from the day and the month, and
                             ' month 8 is written out as Agosto.
                             d.GiornoScadenza.Text = "10"
                             d.Mese1.Text = "8"
                             d.Descrizione.Text = "x"
                             Evento(d.Descrizione, "OnEnter")
                             Schermo.Tasto(d.Descrizione, ChrW(13))
                         End Sub)
        Assert.Equal("Sc.il 10 del mese escluso Agosto", Programma.Valore(Db, "SELECT Descrizione FROM CondizioniPagamentoDecorrenza WHERE GiornoScadenza = 10 AND Mese1 = 8"))
        Schermo.Completa(Sub() d.Chiudi.PerformClick())
        ' The payment form is fetched again with Aperta and closed through its own Chiudi button.
        Schermo.Completa(Sub() Schermo.Aperta(Of CondizioniPagamento)().Chiudi.PerformClick())
    End Sub

    ''' <summary>
    ''' Renames a job function in the grid, and checks that blank function rows are removed when the
    ''' form closes.
    ''' </summary>
    <Fact>
    Public Sub AJobFunctionIsRenamedAndBlankOnesPurgedOnClosing()
        Dim menu As Avvio_Anagrafica = MenuAnagrafica()
        ' A blank function row is seeded next to "Tesoriere" so that the purge on closing can be
        ' seen.
        Programma.Valore(Db, "DELETE FROM Funzione WHERE DescrizioneFunzione LIKE N'Tesoriere%' INSERT INTO Funzione (DescrizioneFunzione) VALUES (N''), (N'Tesoriere')")
        Schermo.Completa(Sub() Clicca(menu.Command13))
        Dim f As Frm_funzione = Schermo.Aperta(Of Frm_funzione)()
        Schermo.Completa(Sub()
                             Riga(f.DataGrid1, "DescrizioneFunzione", "Tesoriere")
                             ' The rename is committed by Riscrivi's EndEdit. Afterwards exactly
                             ' one "Tesoriere…" row must remain, carrying the new name; HAVING
                             ' makes the count query return no row otherwise.
                             Riscrivi(f.DataGrid1, "DescrizioneFunzione", "Tesoriere Prova")
                         End Sub)
        Assert.Equal(1, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM Funzione WHERE DescrizioneFunzione LIKE N'Tesoriere%' HAVING MAX(DescrizioneFunzione) = N'Tesoriere Prova'")))
        ' Closing with Command4 must leave no function with an empty description.
        Schermo.Completa(Sub() f.Command4.PerformClick())
        Assert.Equal(0, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM Funzione WHERE DescrizioneFunzione = N''")))
    End Sub

    ''' <summary>
    ''' Links a contact type to a ledger account by picking it in the combo, then restores the
    ''' seeded link.
    ''' </summary>
    <Fact>
    Public Sub AContactTypeIsLinkedToALedgerAccount()
        Dim menu As Avvio_Anagrafica = MenuAnagrafica()
        ' Type 10 is pointed at another group before the test and again after it, so that the pick
        ' is a visible change and later tests find the seeded value.
        Programma.Valore(Db, "UPDATE tipoanagrafica SET IdGruppo = 107001 WHERE IdTipoAnagrafica = 10")
        Schermo.Completa(Sub() Clicca(menu.Command30))
        Dim f As BaseContatti = Schermo.Aperta(Of BaseContatti)()
        Schermo.Completa(Sub()
                             ' Double-clicking loads type 10, and the pick alone must store 36001.
                             DoppioClic(f.DataGrid2, "IdTipoAnagrafica", 10)
                             Scegli(f.DataCombo3, "Clienti")
                         End Sub)
        Assert.Equal(36001, CInt(Programma.Valore(Db, "SELECT IdGruppo FROM tipoanagrafica WHERE IdTipoAnagrafica = 10")))
        Programma.Valore(Db, "UPDATE tipoanagrafica SET IdGruppo = 107001 WHERE IdTipoAnagrafica = 10")
        Schermo.Completa(Sub() f.Command4.PerformClick())
    End Sub

    ''' <summary>
    ''' Works through the organisation data form: opening it on an empty table, refusing a save
    ''' without a name, saving the address and then the tax regime, and reading everything back on
    ''' reopening.
    ''' </summary>
    <Fact>
    Public Sub TheOrganisationDataAreSavedAndAMissingNameRefused()
        Dim menu As Avvio_Anagrafica = MenuAnagrafica()
        ' DatiAzienda is emptied so that the form opens with no data, and opening it must show no
        ' message at all.
        Programma.Valore(Db, "DELETE FROM DatiAzienda")
        Assert.Empty(Schermo.Completa(Sub() Clicca(menu.Button1)))
        Dim f As FrmDatiAzienda = Schermo.Aperta(Of FrmDatiAzienda)()
        ' The payment-term combo's texts are read through GetItemText. It must list as many items
        ' as CondizioniPagamento has rows and include the alphabetically first description.
        Dim termini As String() = Schermo.Leggi(Function() f.DCPagamento1.Items.Cast(Of Object)().Select(Function(x) f.DCPagamento1.GetItemText(x)).ToArray())
        Assert.Equal(CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM CondizioniPagamento")), termini.Length)
        Assert.Contains(CStr(Programma.Valore(Db, "SELECT MIN(Descrizione) FROM CondizioniPagamento")), termini)
        Dim messaggi As List(Of String) = Schermo.Completa(Sub()
                                                               ' In this form the save is done by CmdCancel's
                                                               ' click, as the checks show. An empty name must give
                                                               ' S_WrongData alone and write no nameless row.
                                                               f.Nomesocietà.Text = ""
                                                               f.CmdCancel.PerformClick()
                                                           End Sub)
        Assert.Equal({TeldaRio.S_WrongData()}, messaggi)
        Assert.Equal(0, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM DatiAzienda WHERE nome IS NULL OR nome = N''")))
        Assert.Empty(Schermo.Completa(Sub()
                                          ' With the name, address, town and province set, the
                                          ' save shows no message. The town is stored with the
                                          ' province in parentheses, "Napoli (NA)", next to
                                          ' country IT.
                                          f.Nomesocietà.Text = "Associazione Prova"
                                          f.Indirizzo.Text = "Via Prova 9"
                                          Scegli(f.DataCombo1, "Napoli")
                                          f.statooprovincia.Text = "NA"
                                          f.CmdCancel.PerformClick()
                                      End Sub))
        Assert.Equal("Via Prova 9|Napoli (NA)|IT", Programma.Valore(Db, "SELECT CONCAT(Via, '|', città, '|', IdPaese) FROM DatiAzienda WHERE nome = N'Associazione Prova'"))
        ' Saved with no tax regime, the data open again and are saved with one.
        Schermo.Completa(Sub() Clicca(Schermo.Aperta(Of Avvio_Anagrafica)().Button1))
        ' f now refers to the instance shown by the reopening, not the one used before.
        f = Schermo.Aperta(Of FrmDatiAzienda)()
        ' A town then typed over the picked one, not picked from the list, keeps the postcode and
        ' province typed for it.
        Schermo.Completa(Sub()
                             ' Picking Napoli fills in a postcode and a province, which are then
                             ' overtyped. The town text is then replaced by a name not in the list
                             ' and Leave is raised, so the typed postcode and province must
                             ' survive and be stored with that name.
                             Scegli(f.DataCombo1, "Napoli")
                             f.Cap.Text = "81100"
                             f.statooprovincia.Text = "CE"
                             f.DataCombo1.Focus()
                             f.DataCombo1.Text = "Casale Prova"
                             Evento(f.DataCombo1, "OnLeave")
                             ' The regime picked as "Ordinario" must be stored as RF01, next to
                             ' the typed legal representative.
                             Scegli(f.DcFisco, "Ordinario")
                             f.RappresentanteLegale.Text = "Anna Rossi"
                             f.CmdCancel.PerformClick()
                         End Sub)
        Assert.Equal("RF01|Anna Rossi", Programma.Valore(Db, "SELECT CONCAT(RegimeFiscale, '|', RappresentanteLegale) FROM DatiAzienda WHERE nome = N'Associazione Prova'"))
        Assert.Equal("Casale Prova (CE)|81100", Programma.Valore(Db, "SELECT CONCAT(città, '|', cap) FROM DatiAzienda WHERE nome = N'Associazione Prova'"))
        ' Reopening the form must show the saved legal representative and country, read together
        ' through Schermo.Leggi and joined with "|".
        Schermo.Completa(Sub() Clicca(Schermo.Aperta(Of Avvio_Anagrafica)().Button1))
        f = Schermo.Aperta(Of FrmDatiAzienda)()
        Assert.Equal("Anna Rossi|IT", Schermo.Leggi(Function() f.RappresentanteLegale.Text & "|" & f.IdPaese.Text))
        Schermo.Completa(Sub() f.Command4.PerformClick())
    End Sub

    ''' <summary>
    ''' Renames a sector in FrmSettori's grid, and checks that the rename replaces the row rather
    ''' than adding one.
    ''' </summary>
    <Fact>
    Public Sub AnActivitySectorIsRenamed()
        Dim menu As Avvio_Anagrafica = MenuAnagrafica()
        ' A fresh "Settore Prova" is seeded after any earlier copies are removed.
        Programma.Valore(Db, "DELETE FROM settori WHERE Tipo LIKE N'Settore Prova%' INSERT INTO settori (Tipo) VALUES (N'Settore Prova')")
        Schermo.Completa(Sub() Clicca(menu.Button7))
        Dim f As FrmSettori = Schermo.Aperta(Of FrmSettori)()
        Schermo.Completa(Sub()
                             Riga(f.DataGrid1, "Tipo", "Settore Prova")
                             Riscrivi(f.DataGrid1, "Tipo", "Settore Prova Bis")
                         End Sub)
        ' MAX with HAVING COUNT(*) = 1 returns a value only when exactly one matching row remains,
        ' so both the rename and the absence of a second row are checked.
        Assert.Equal("Settore Prova Bis", Programma.Valore(Db, "SELECT MAX(Tipo) FROM settori WHERE Tipo LIKE N'Settore Prova%' HAVING COUNT(*) = 1"))
        Schermo.Completa(Sub() f.Command4.PerformClick())
    End Sub

    ''' <summary>
    ''' The chart's error search must list the accounts that share a code.
    ''' </summary>
    <Fact>
    Public Sub TheErrorSearchListsAccountsWithADuplicatedCode()
        Dim menu As Avvio_Anagrafica = MenuAnagrafica()
        ' The copy with IDGruppo 999001 takes every code column from 36001 and differs only in
        ' dettagli, so the two accounts share all their codes.
        Programma.Valore(Db, "DELETE FROM gruppicoge WHERE dettagli = N'Clienti doppio' " &
                         "INSERT INTO gruppicoge (IDGruppo, IdMacro, gruppi, sottogruppi, dettagli, category, number, number1, budgetitem, IDBilETS, IDBilCee) " &
                         "SELECT 999001, IdMacro, gruppi, sottogruppi, N'Clienti doppio', category, number, number1, budgetitem, IDBilETS, IDBilCee FROM gruppicoge WHERE IDGruppo = 36001")
        Schermo.Completa(Sub() Clicca(menu.Button4))
        Dim f As Classificazione_coge = Schermo.Aperta(Of Classificazione_coge)()
        Schermo.Completa(Sub()
                             ' Raising Click on Check1 switches the grid to the search. The
                             ' Sottoconto texts are then read, skipping the new-row placeholder
                             ' and sorted, so that the comparison with the two names does not
                             ' depend on the grid's order.
                             Evento(f.Check1, "OnClick")
                         End Sub)
        Dim conti As String() = Schermo.Leggi(Function() f.DataGrid1.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).Select(Function(r) CStr(r.Cells("Sottoconto").Value)).OrderBy(Function(x) x).ToArray())
        Assert.Equal({"Clienti", "Clienti doppio"}, conti)
        ' The copy is removed before closing so that other chart tests do not see a duplicated
        ' code.
        Programma.Valore(Db, "DELETE FROM gruppicoge WHERE dettagli = N'Clienti doppio'")
        Schermo.Completa(Sub() f.Close())
    End Sub

    ''' <summary>
    ''' Finalising the chart with Command13 pads the account codes, gives new accounts their
    ''' IDGruppo, and makes the budget accounts and titles of the current year's running projects.
    ''' </summary>
    <Fact>
    Public Sub FinalisingTheChartPadsTheCodesAndMakesTheProjectsBudgets()
        Dim menu As Avvio_Anagrafica = MenuAnagrafica()
        ' The current year is used throughout. Its conti and all of contititoli are deleted, so
        ' that Command13 must rebuild them.
        Dim anno As Integer = Year(Today)
        ' The new account is inserted with IDGruppo 0 and an unpadded budgetitem "2.2.9", as if it
        ' had never been finalised.
        Programma.Valore(Db, "DELETE FROM conti WHERE Anno = " & anno & " DELETE FROM contititoli DELETE FROM gruppicoge WHERE dettagli = N'Clienti nuovo' " &
                         "INSERT INTO gruppicoge (IDGruppo, IdMacro, gruppi, sottogruppi, dettagli, category, number, number1, budgetitem, IDBilETS, IDBilCee) VALUES (0, 1, N'Crediti', N'Crediti verso clienti', N'Clienti nuovo', N'2', 2, 9, N'2.2.9', 2, 2)")
        Schermo.Completa(Sub() Clicca(menu.Button4))
        Dim f As Classificazione_coge = Schermo.Aperta(Of Classificazione_coge)()
        ' After Command13 the account has IDGruppo = IdNum * 1000 + 1, and its code is padded to
        ' two, two and four digits, so "2.2.9" becomes "02.02.0009".
        Schermo.Completa(Sub() f.Command13.PerformClick())
        Assert.Equal("02.02.0009", Programma.Valore(Db, "SELECT budgetitem FROM gruppicoge WHERE dettagli = N'Clienti nuovo' AND IDGruppo = IdNum * 1000 + 1"))
        ' The seeded accounts keep their codes.
        Assert.Equal("02.02.0001", Programma.Valore(Db, "SELECT budgetitem FROM gruppicoge WHERE IDGruppo = 36001 AND number1 = 1"))
        ' At least one seeded project must be running in the year, with an area from 1 to 5;
        ' otherwise the next check would pass on an empty set. The next check then requires every
        ' such project to have conti for the year.
        Assert.True(CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM progetti WHERE YEAR(IdDateStart) <= " & anno & " AND YEAR(IdDateProroga) >= " & anno & " AND IdAreaBil BETWEEN 1 AND 5")) > 0)
        Assert.Equal(0, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM progetti p WHERE YEAR(IdDateStart) <= " & anno & " AND YEAR(IdDateProroga) >= " & anno & " AND IdAreaBil BETWEEN 1 AND 5 AND NOT EXISTS (SELECT * FROM conti c WHERE c.IdProgetto = p.id AND c.Anno = " & anno & ")")))
        ' contititoli, emptied above, must hold rows again after finalising.
        Assert.NotNull(Programma.Valore(Db, "SELECT TOP 1 budgetitem FROM contititoli"))
        Programma.Valore(Db, "DELETE FROM gruppicoge WHERE dettagli = N'Clienti nuovo'")
        ' After finalising, the registry menu must still be the open window.
        Assert.NotNull(Schermo.Aperta(Of Avvio_Anagrafica)())
    End Sub

    <Fact>
    Public Sub TheBudgetAccountsOfAYearAreMadeForTheRunningProjects()
        Dim menu As Avvio_Anagrafica = MenuAnagrafica()
        ' Seeds one project running in the test year and one that ended two years before it, both
        ' in area 1, so that the budget build can be seen including one and skipping the other.
        Programma.Valore(Db, "DELETE FROM conti WHERE Anno = 2030 DELETE FROM progetti WHERE titolobreve IN (N'Budget Prova', N'Budget Finito Prova') " &
                         "INSERT INTO progetti (id, titolobreve, Type, IdDateStart, IdDateEnd, IdDateProroga, IdAreaBil, IdSTato) VALUES (99901, N'Budget Prova', N'Progetto', '20300101', '20301231', '20301231', 1, 1) " &
                         "INSERT INTO progetti (id, titolobreve, Type, IdDateStart, IdDateEnd, IdDateProroga, IdAreaBil, IdSTato) VALUES (99906, N'Budget Finito Prova', N'Progetto', '20270101', '20281231', '20281231', 1, 1)")
        Schermo.Completa(Sub()
                             ' AnnoB holds the year that Button8 builds the budget accounts for.
                             menu.AnnoB.Text = "2030"
                             Clicca(menu.Button8)
                         End Sub)
        ' At least one of the running project's accounts must carry a ledger group.
        Assert.True(CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM conti WHERE Anno = 2030 AND IdProgetto = 99901 AND IdGruppo > 0")) > 0)
        ' A project that ended before the year gets none.
        Assert.Equal(0, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM conti WHERE Anno = 2030 AND IdProgetto = 99906")))
    End Sub

    <Fact>
    Public Sub EachRunningProjectGetsTheBudgetTitlesOfItsOwnArea()
        Dim menu As Avvio_Anagrafica = MenuAnagrafica()
        ' A title (category 99) that only area 2's statement line leads to.
        Programma.Valore(Db, "DELETE FROM conti WHERE Anno = 2030 DELETE FROM contititoli WHERE T1 = N'99' DELETE FROM progetti WHERE id IN (99901, 99907) " &
                         "DELETE FROM BilRendicontoGestionaleConn WHERE IdEcon = 99 DELETE FROM BilancioRiclETSConn WHERE Id = 99 DELETE FROM gruppicoge WHERE IDGruppo = 990001 " &
                         "INSERT INTO BilRendicontoGestionaleConn (IdEcon, IdGruppi_2, NomeConto_2) VALUES (99, N'B.9', N'Titoli Prova') " &
                         "INSERT INTO BilancioRiclETSConn (Id, IdModello, IdQuadro, IdEcon) VALUES (99, 1, 1, 99) " &
                         "INSERT INTO gruppicoge (IDGruppo, IdMacro, gruppi, sottogruppi, dettagli, category, number, number1, budgetitem, IDBilETS) VALUES (990001, 5, N'Oneri', N'Titoli Prova', N'Titoli Prova', N'99', 1, 1, N'99.01.0001', 99) " &
                         "INSERT INTO progetti (id, titolobreve, Type, IdDateStart, IdDateEnd, IdDateProroga, IdAreaBil, IdSTato) VALUES (99901, N'Budget Prova', N'Progetto', '20300101', '20301231', '20301231', 1, 1), " &
                         "(99907, N'Budget Area Prova', N'Progetto', '20300101', '20301231', '20301231', 2, 1)")
        ' Same build as in the previous test. Only the seeded area 2 project may receive the
        ' category 99 titles, since the seeded chain from the account to the statement line is set
        ' up for that area only.
        Schermo.Completa(Sub()
                             menu.AnnoB.Text = "2030"
                             Clicca(menu.Button8)
                         End Sub)
        ' Shared start of the count query; the project id is appended for each of the two checks.
        Dim titoli As String = "SELECT COUNT(*) FROM contititoli WHERE T1 = N'99' AND IdProgetto = "
        Assert.True(CInt(Programma.Valore(Db, titoli & "99907")) > 0)
        Assert.Equal(0, CInt(Programma.Valore(Db, titoli & "99901")))
        ' All seeded rows of the chain are removed again, so that category 99 leaves no titles or
        ' accounts behind for other budget tests.
        Programma.Valore(Db, "DELETE FROM contititoli WHERE T1 = N'99' DELETE FROM conti WHERE IdGruppo = 990001 DELETE FROM progetti WHERE id = 99907 " &
                         "DELETE FROM BilRendicontoGestionaleConn WHERE IdEcon = 99 DELETE FROM BilancioRiclETSConn WHERE Id = 99 DELETE FROM gruppicoge WHERE IDGruppo = 990001")
    End Sub

    ''' <summary>
    ''' Maps one VAT and one invoicing system account by picking ledger accounts, and puts back the
    ''' seeded values after each.
    ''' </summary>
    <Fact>
    Public Sub TheVatAndInvoicingSystemAccountsAreMapped()
        Dim menu As Avvio_Anagrafica = MenuAnagrafica()
        Schermo.Completa(Sub() Clicca(menu.Button10))
        Dim iva As BaseTabellaContiUtiliIva = Schermo.Aperta(Of BaseTabellaContiUtiliIva)()
        Schermo.Completa(Sub()
                             ' Double-clicking row 2 loads it, and picking "Iva acquisti" must
                             ' store 38001.
                             DoppioClic(iva.DataGrid2, "Id", 2)
                             Scegli(iva.DataCombo3, "Iva acquisti")
                         End Sub)
        Assert.Equal(38001, CInt(Programma.Valore(Db, "SELECT IdGruppo FROM IvaTabellaContiUtili WHERE ID = 2")))
        ' The seeded mapping is restored directly in the database before the form closes.
        Programma.Valore(Db, "UPDATE IvaTabellaContiUtili SET IdGruppo = 118001 WHERE ID = 2")
        Schermo.Completa(Sub() iva.Command4.PerformClick())
        Schermo.Completa(Sub() Clicca(Schermo.Aperta(Of Avvio_Anagrafica)().Button11))
        Dim fatture As BaseTabellaContiUtiliFatture = Schermo.Aperta(Of BaseTabellaContiUtiliFatture)()
        Schermo.Completa(Sub()
                             DoppioClic(fatture.DataGrid2, "Id", 7)
                             Scegli(fatture.DataCombo3, "Dipendenti e collaboratori")
                         End Sub)
        ' Picking "Dipendenti e collaboratori" for row 7 must store 90001, after which the seeded
        ' 88001 is put back.
        Assert.Equal(90001, CInt(Programma.Valore(Db, "SELECT IdGruppo FROM TabellaContiUtiliFatture WHERE ID = 7")))
        Programma.Valore(Db, "UPDATE TabellaContiUtiliFatture SET IdGruppo = 88001 WHERE ID = 7")
        Schermo.Completa(Sub() fatture.Command4.PerformClick())
    End Sub

    <Fact>
    Public Sub TheProjectListByAreaIsExportedToExcel()
        Dim menu As Avvio_Anagrafica = MenuAnagrafica()
        ' Salva runs the click and returns the path of the exported file, which must exist.
        Assert.True(IO.File.Exists(Salva(Sub() Clicca(menu.Button5), "ElencoProgettiProva")))
    End Sub

    <Fact>
    Public Sub TheRegistrySearchAndTheChartOfAccountsAreExportedToExcel()
        Dim menu As Avvio_Anagrafica = MenuAnagrafica()
        ' The registry search is exported first, then the chart of accounts opened from the menu.
        Schermo.Completa(Sub() Clicca(menu.Command9))
        Dim r As Ric_anagrafica = Schermo.Aperta(Of Ric_anagrafica)()
        Assert.True(IO.File.Exists(Salva(Sub() r.Command8.PerformClick(), "RicAnagraficaProva")))
        Schermo.Completa(Sub() r.Close())
        Schermo.Completa(Sub() Clicca(Schermo.Aperta(Of Avvio_Anagrafica)().Button4))
        Dim c As Classificazione_coge = Schermo.Aperta(Of Classificazione_coge)()
        ' The chart's export is opened through Excel interop so that the cell contents can be
        ' read.
        Dim wb = New Microsoft.Office.Interop.Excel.Application().Workbooks.Open(Salva(Sub() c.Command8.PerformClick(), "PianoContiProva"))
        ' The account codes (column I) are kept as the text they are.
        Assert.Contains("02.02.0001", Enumerable.Range(1, 40).Select(Function(k) TryCast(wb.Worksheets(1).Cells(k, 9).Value, String)))
        ' The workbook is closed without saving.
        wb.Close(False)
        Schermo.Completa(Sub() c.Close())
    End Sub

    ''' <summary>
    ''' Closes and reopens a project by clicking its Chiuso cell in the menu grid, then edits it
    ''' through the form opened by a double-click.
    ''' </summary>
    <Fact>
    Public Sub AProjectIsClosedReopenedAndEdited()
        ' The project is seeded open (Chiuso 0), so the first click must close it and the second
        ' open it again.
        Programma.Valore(Db, "DELETE FROM progetti WHERE id = 99902 " &
                         "INSERT INTO progetti (id, titolobreve, Type, IdDateStart, IdDateEnd, IdDateProroga, IdAreaBil, IdSTato, Chiuso) VALUES (99902, N'Pozzi Vecchi', N'Progetto', '20300101', '20301231', '20301231', 1, 1, 0)")
        Dim menu As Avvio_Anagrafica = MenuAnagrafica()
        Schermo.Completa(Sub()
                             ' Activated is raised on the menu so that its Activated handling runs
                             ' before the grid is used.
                             Evento(menu, "OnActivated")
                             Riga(menu.DataGrid1, "ID", 99902)
                             ClickCella(menu.DataGrid1, "Chiuso")
                         End Sub)
        ' Any non-zero value counts as closed; the second click must set it back to exactly 0.
        Assert.NotEqual(0, CInt(Programma.Valore(Db, "SELECT Chiuso FROM progetti WHERE id = 99902")))
        Schermo.Completa(Sub()
                             Riga(menu.DataGrid1, "ID", 99902)
                             ClickCella(menu.DataGrid1, "Chiuso")
                         End Sub)
        Assert.Equal(0, CInt(Programma.Valore(Db, "SELECT Chiuso FROM progetti WHERE id = 99902")))
        Schermo.Completa(Sub()
                             ' The double-click opens the Project form on this project, which must
                             ' show its short title.
                             DoppioClic(menu.DataGrid1, "ID", 99902)
                         End Sub)
        Dim f As Project = Schermo.Aperta(Of Project)()
        Assert.Equal("Pozzi Vecchi", Schermo.Leggi(Function() f.titolobreve.Text))
        Schermo.Completa(Sub()
                             f.titolobreve.Text = "Pozzi Nuovi"
                             f.Command1.PerformClick()
                         End Sub)
        ' Command1 saves the new title on the same row, and Command13 closes the form.
        Assert.Equal("Pozzi Nuovi", Programma.Valore(Db, "SELECT titolobreve FROM progetti WHERE id = 99902"))
        Schermo.Completa(Sub() f.Command13.PerformClick())
    End Sub

    ''' <summary>An edited project saved with a date that doesn't exist: the warning is shown and the form stays open with what was typed.</summary>
    <Fact>
    Public Sub AProjectSavedWithAWrongDateKeepsWhatWasTyped()
        ' A fresh project with a known title is seeded, so that the unchanged title can be checked
        ' after the refused save.
        Programma.Valore(Db, "DELETE FROM progetti WHERE id = 99905 " &
                         "INSERT INTO progetti (id, titolobreve, Type, IdDateStart, IdDateEnd, IdDateProroga, IdAreaBil, IdSTato, Chiuso) VALUES (99905, N'Pozzi Datati', N'Progetto', '20300101', '20301231', '20301231', 1, 1, 0)")
        Dim menu As Avvio_Anagrafica = MenuAnagrafica()
        Schermo.Completa(Sub()
                             Evento(menu, "OnActivated")
                             DoppioClic(menu.DataGrid1, "ID", 99905)
                         End Sub)
        Dim f As Project = Schermo.Aperta(Of Project)()
        Dim messaggi As List(Of String) = Schermo.Completa(Sub()
                                                               f.titolobreve.Text = "Pozzi Ridatati"
                                                               ' The typed date does not exist, so the save must
                                                               ' give S_WrongDate as its only message.
                                                               f.Iddateend.Text = "31/02/2030"
                                                               f.Command1.PerformClick()
                                                           End Sub)
        Assert.Equal(TeldaRio.S_WrongDate(), Assert.Single(messaggi))
        ' The form must still be open with the typed title, and the stored title must still be the
        ' old one.
        Assert.False(Schermo.Leggi(Function() f.IsDisposed))
        Assert.Equal("Pozzi Ridatati", Schermo.Leggi(Function() f.titolobreve.Text))
        Assert.Equal("Pozzi Datati", Programma.Valore(Db, "SELECT titolobreve FROM progetti WHERE id = 99905"))
        Schermo.Completa(Sub() f.Command13.PerformClick())
        Programma.Valore(Db, "DELETE FROM progetti WHERE id = 99905")
    End Sub

    ''' <summary>An edited project whose write the server refuses: the error is shown and the form stays open with what was typed, where it was closed as if saved.</summary>
    <Fact>
    Public Sub AProjectWhoseWriteIsRefusedIsShownAndKeptInTheForm()
        ' A fresh project is seeded, and it is removed at the end.
        Programma.Valore(Db, "DELETE FROM progetti WHERE id = 99918 " &
                         "INSERT INTO progetti (id, titolobreve, Type, IdDateStart, IdDateEnd, IdDateProroga, IdAreaBil, IdSTato, Chiuso) VALUES (99918, N'Pozzi Rifiutati', N'Progetto', '20300101', '20301231', '20301231', 1, 1, 0)")
        Dim menu As Avvio_Anagrafica = MenuAnagrafica()
        Schermo.Completa(Sub()
                             Evento(menu, "OnActivated")
                             DoppioClic(menu.DataGrid1, "ID", 99918)
                         End Sub)
        Dim f As Project = Schermo.Aperta(Of Project)()
        ' As with the account, the constraint is added only once the form is open, so that only
        ' the update fails. It is dropped in Finally, so a failure here does not break later
        ' project tests.
        Programma.Valore(Db, "ALTER TABLE progetti ADD CONSTRAINT CK_Rifiuto CHECK (kindofproject <> N'Rifiutato')")
        Dim messaggi As List(Of String)
        Try
            messaggi = Schermo.Completa(Sub()
                                            f.Kindofproject.Text = "Rifiutato"
                                            f.Command1.PerformClick()
                                        End Sub)
        Finally
            Programma.Valore(Db, "ALTER TABLE progetti DROP CONSTRAINT CK_Rifiuto")
        End Try
        ' One message naming the constraint is expected, and the form must stay open with the
        ' typed value.
        Assert.Contains("CK_Rifiuto", Assert.Single(messaggi))
        Assert.False(Schermo.Leggi(Function() f.IsDisposed))
        Assert.Equal("Rifiutato", Schermo.Leggi(Function() f.Kindofproject.Text))
        Schermo.Completa(Sub() f.Command13.PerformClick())
        Programma.Valore(Db, "DELETE FROM progetti WHERE id = 99918")
    End Sub

    ''' <summary>
    ''' Replaces a sede's currency from a start date. Postings dated from that date move to the new
    ''' currency, while the earlier balance is closed in the old currency and reopened in the new
    ''' one at the typed rate, each side balanced on a transitional group.
    ''' </summary>
    <Fact>
    Public Sub ACurrencyIsReplacedFromADateAndTheOldBalancesCarriedOver()
        ' Sede 7 gets two postings on account 99003 in currency 1008: A is dated after the start
        ' typed below and B before it. Row 16 of TabellaContiUtili is set to group 194001, which
        ' the conversion uses for its balancing lines.
        Programma.Valore(Db, "DELETE FROM elencosedi WHERE IdSede = 7 INSERT INTO elencosedi (IdSede, Città, IdStato) VALUES (7, N'Sede Prova', 1) " &
                         "DELETE FROM partitadoppia WHERE Description IN (N'Cambio Prova A', N'Cambio Prova B', N'Conversione Valuta ISO') DELETE FROM conti WHERE IdConto = 99003 " &
                         "INSERT INTO conti (IdConto, IdGruppo, IDMacro, IdProgetto, ANNO, NomeConto) VALUES (99003, 129001, 3, 101, 2030, N'Vendite Prova') " &
                         "INSERT INTO partitadoppia (NumeroTransazione, Description, IdSede, IdSedeAmm, IdSedeCompetenza, IdProgetto, IdConto, IdGruppo, IdValuta, DataTransazione, DataReport, ImportoDepositi, ImportoPrelievi, EuroDepositi, EuroPrelievi) VALUES " &
                         "(0, N'Cambio Prova A', 7, 7, 7, 101, 99003, 129001, 1008, '20310316', '20310316', 30, 0, 30, 0), (0, N'Cambio Prova B', 7, 7, 7, 101, 99003, 129001, 1008, '20300316', '20300316', 50, 0, 40, 0)" &
                         "DELETE FROM TabellaContiUtili WHERE Id = 16 INSERT INTO TabellaContiUtili (Id, Description, IdGruppo) VALUES (16, N'Conto transitorio', 194001)")
        Dim menu As Avvio_1 = Azienda.Apri(Ditta)
        Schermo.Completa(Sub() menu.Command6.PerformClick())
        Dim u As Avvio_utilities = Schermo.Aperta(Of Avvio_utilities)()
        Schermo.Completa(Sub() u.Command2.PerformClick())
        Dim f As CambiaIsoValuta = Schermo.Aperta(Of CambiaIsoValuta)()
        Dim messaggi As List(Of String) = Schermo.Completa(Sub()
                                                               Scegli(f.DCValute0, "CHF")
                                                               Scegli(f.DCValute1, "GBP")
                                                               Evento(f.DataInizio, "OnEnter")
                                                               f.DataInizio.Text = "01/03/2031"
                                                               f.Tasso.Text = "2"
                                                               ' Only sede 7 is ticked in ListView1, found by its
                                                               ' item text, so the change applies to that sede
                                                               ' alone.
                                                               f.ListView1.Items.Cast(Of ListViewItem)().First(Function(x) x.Text = "7").Checked = True
                                                               f.Command1.PerformClick()
                                                           End Sub, DialogResult.Yes, 90)
        ' The run must show exactly three messages, with every question answered Yes.
        Assert.Equal(3, messaggi.Count)
        ' A, dated after the start, moves to currency 1002, while B keeps 1008.
        Assert.Equal(1002, CInt(Programma.Valore(Db, "SELECT IdValuta FROM partitadoppia WHERE Description = N'Cambio Prova A'")))
        Assert.Equal(1008, CInt(Programma.Valore(Db, "SELECT IdValuta FROM partitadoppia WHERE Description = N'Cambio Prova B'")))
        ' Shared start of the balance query on account 99003; the currency id is appended for each
        ' check.
        Dim saldo As String = "SELECT SUM(ImportoDepositi - ImportoPrelievi) FROM partitadoppia WHERE Description = N'Conversione Valuta ISO' AND IdConto = 99003 AND IdValuta = "
        ' B's 50 is closed on 1008 with -50 and reopened on 1002 as 50 / 2 = 25 at the typed rate
        ' of 2.
        Assert.Equal(-50D, CDec(Programma.Valore(Db, saldo & "1008")))
        Assert.Equal(25D, CDec(Programma.Valore(Db, saldo & "1002")))
        ' Each pair's balancing line is on the transitional group.
        Dim conversione As String = "SELECT SUM(ImportoDepositi - ImportoPrelievi) FROM partitadoppia WHERE Description = N'Conversione Valuta ISO' AND COALESCE(IdConto, 0) = 0 AND IdGruppo = 194001 AND IdValuta = "
        ' The transitional lines mirror those amounts: +50 on 1008 and -25 on 1002, so each
        ' currency's pair sums to zero.
        Assert.Equal(50D, CDec(Programma.Valore(Db, conversione & "1008")))
        Assert.Equal(-25D, CDec(Programma.Valore(Db, conversione & "1002")))
        Schermo.Completa(Sub() f.Command35.PerformClick())
    End Sub

    <Fact>
    Public Sub ASectorIsRenamedInTheTranslationTable()
        ' A sector to be translated is seeded after both names are cleared, so that the final
        ' check sees only this run's row.
        Programma.Valore(Db, "DELETE FROM settori WHERE Tipo IN (N'Settore Tradotto', N'Settore Da Tradurre') INSERT INTO settori (Tipo) VALUES (N'Settore Da Tradurre')")
        Dim menu As Avvio_1 = Azienda.Apri(Ditta)
        Schermo.Completa(Sub() menu.Command6.PerformClick())
        Dim u As Avvio_utilities = Schermo.Aperta(Of Avvio_utilities)()
        Schermo.Completa(Sub() u.Command3.PerformClick())
        Dim f As TraduciTabelle = Schermo.Aperta(Of TraduciTabelle)()
        Schermo.Completa(Sub()
                             Riga(f.DataGrid1, "Tipo", "Settore Da Tradurre")
                             Riscrivi(f.DataGrid1, "Tipo", "Settore Tradotto")
                         End Sub)
        ' Exactly one of the two names must remain, and it is the new one, which shows the row was
        ' renamed rather than copied.
        Assert.Equal("Settore Tradotto", Programma.Valore(Db, "SELECT MAX(Tipo) FROM settori WHERE Tipo IN (N'Settore Tradotto', N'Settore Da Tradurre') HAVING COUNT(*) = 1"))
        Schermo.Completa(Sub() f.Close())
        Assert.NotNull(Schermo.Aperta(Of Avvio_utilities)())
        Schermo.Completa(Sub() u.Command7.PerformClick())
    End Sub

    ''' <summary>The lines the Access stand-in logged while the action ran.</summary>
    Private Shared Function Access(ByVal azione As Action) As String()
        ' The log sits under the work directory, and each call looks at only the lines added while
        ' the action ran.
        Dim log As String = IO.Path.Combine(Programma.Radice, "work/output/access.log")
        ' When the log is missing beforehand, counting starts at 0. It must exist once the action
        ' has run, because ReadAllLines throws otherwise.
        Dim prima As Integer = If(IO.File.Exists(log), IO.File.ReadAllLines(log).Length, 0)
        Schermo.Completa(azione)
        ' Skipping the earlier count leaves just this action's lines, in the order they were
        ' written.
        Return IO.File.ReadAllLines(log).Skip(prima).ToArray()
    End Function

    <Fact>
    Public Sub TheRegistryListsAreAskedOfAccess()
        Dim menu As Avvio_Anagrafica = MenuAnagrafica()
        ' Each menu button is paired with the report name it must open.
        For Each c In {Tuple.Create(menu.Command20, "Contatti"), Tuple.Create(menu.Command17, "ContattiCompatto"), Tuple.Create(menu.Command21, "ContattiTipo")}
            ' The tab on each side of the name means "Contatti" matches only that report, not
            ' "ContattiCompatto" or "ContattiTipo".
            Assert.Contains(Access(Sub() Clicca(c.Item1)), Function(r) r.Contains("OpenReport") AndAlso r.Contains(vbTab & c.Item2 & vbTab))
        Next
    End Sub

    ''' <summary>
    ''' Builds a project's budget, edits two cells, checks the totals, prints it, and compares it
    ''' with the report view and the budget view.
    ''' </summary>
    <Fact>
    Public Sub AProjectsBudgetIsRefreshedEditedAndPrinted()
        ' A fresh project is seeded for its own year, whose conti are cleared first, so that every
        ' account counted below is this run's.
        Programma.Valore(Db, "DELETE FROM conti WHERE Anno = 2031 DELETE FROM progetti WHERE titolobreve = N'Budget Stampa' " &
                         "INSERT INTO progetti (id, titolobreve, Type, IdDateStart, IdDateEnd, IdDateProroga, IdAreaBil, IdSTato, Chiuso) VALUES (99903, N'Budget Stampa', N'Progetto', '20310101', '20311231', '20311231', 1, 1, 0)")
        Dim menu As Avvio_Anagrafica = MenuAnagrafica()
        Schermo.Completa(Sub()
                             Evento(menu, "OnActivated")
                             ' Button8 builds the year's accounts. The project and year are then
                             ' picked, and Command7 opens its budget.
                             menu.AnnoB.Text = "2031"
                             Clicca(menu.Button8)
                             Scegli(menu.DcProg1, "Budget Stampa")
                             menu.AnnoC.Text = "2031"
                             Clicca(menu.Command7)
                         End Sub)
        Dim b As Gestione_budget = Schermo.Aperta(Of Gestione_budget)()
        ' Declared outside the lambdas so the values read inside Completa stay available to the
        ' queries after it.
        Dim conto As Object = Nothing, voce As Object = Nothing
        Schermo.Completa(Sub()
                             ' The first row's IdConto and ContoReport are kept, to find the same
                             ' account in the database and in the view later.
                             Dim r As DataGridViewRow = b.DataGrid1.Rows(0)
                             conto = r.Cells("IdConto").Value
                             voce = r.Cells("ContoReport").Value
                             b.DataGrid1.CurrentCell = r.Cells("Budget3")
                             b.DataGrid1.BeginEdit(True)
                             b.DataGrid1.EditingControl.Text = "500"
                             b.DataGrid1.EndEdit()
                         End Sub)
        ' The value typed in Budget3 lands in conti.FirstBudget of that row's account.
        Assert.Equal(500D, CDec(Programma.Valore(Db, "SELECT FirstBudget FROM conti WHERE IdProgetto = 99903 AND Anno = 2031 AND IdConto = " & CStr(conto))))
        Assert.Equal(500D, CDec(Programma.Valore(Db, "SELECT SUM(FirstBudget) FROM conti WHERE IdProgetto = 99903 AND Anno = 2031")))   ' that cell alone
        ' An expense budget: the totals show income, expenses and the result (income less expenses).
        Schermo.Completa(Sub()
                             ' First throws when no row is named "Consulenze", so a missing
                             ' account fails here.
                             Dim r As DataGridViewRow = b.DataGrid1.Rows.Cast(Of DataGridViewRow)().First(Function(x) CStr(x.Cells("NomeConto").Value) = "Consulenze")
                             b.DataGrid1.CurrentCell = r.Cells("Budget3")
                             b.DataGrid1.BeginEdit(True)
                             b.DataGrid1.EditingControl.Text = "200"
                             b.DataGrid1.EndEdit()
                         End Sub)
        ' The totals are formatted with comma decimals: 500 as income, 200 as expenses, and the
        ' result 500 - 200 = 300.
        Assert.Equal({"500,00", "200,00", "300,00"}, Schermo.Leggi(Function() {b.BudgetVT.Text, b.BudgetOT.Text, b.BudgetTT.Text}))
        Schermo.Completa(Sub() b.Command4.PerformClick())
        menu = Schermo.Aperta(Of Avvio_Anagrafica)()
        ' Printing from ComBudget22 must log an OpenReport of the "Budget" report.
        Assert.Contains(Access(Sub() Clicca(menu.ComBudget22)), Function(r) r.Contains("OpenReport") AndAlso r.Contains(vbTab & "Budget" & vbTab))
        ' The report's view holds every account of the project's year: each finds its title by the padded code.
        Assert.Equal(CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM conti WHERE IdProgetto = 99903 AND Anno = 2031")),
                     CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM EstraiBudget WHERE TitoloBreve = N'Budget Stampa' AND ANNO = 2031")))
        ' The budget view of the project shows it too.
        Schermo.Completa(Sub() Clicca(menu.Button12))
        Dim v As Gestione_budgetVisualizza = Schermo.Aperta(Of Gestione_budgetVisualizza)()
        ' Single finds the row of the account edited first, by ContoReport, and its Budget must be
        ' the 500 typed.
        Assert.Equal(500D, Schermo.Leggi(Function() CDec(v.DataGrid1.Rows.Cast(Of DataGridViewRow)().Single(Function(x) CStr(x.Cells("ContoReport").Value) = CStr(voce)).Cells("Budget").Value)))
        Schermo.Completa(Sub() v.Close())
    End Sub

    ''' <summary>Runs the action, which asks for a file in the Open dialog, and picks the file given there, as the user does.</summary>
    Private Shared Sub ApriFile(ByVal azione As Action, ByVal file As String)
        ' Set inside the lambda once the dialog has been answered, and read by the loop to stop.
        Dim scelto As Boolean = False
        ' The action does not return while the modal dialog is up, so it is started with Avvia,
        ' and the dialog is answered from this loop.
        Schermo.Avvia(azione)
        ' Up to 300 tries, 200 ms apart, which is about one minute. If no dialog appears, the
        ' method returns without picking anything.
        For k = 1 To 300
            Schermo.Esegui(Sub()
                               ' The dialog is found among the visible open forms by its type name
                               ' "DialogForm".
                               Dim d As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.Visible AndAlso x.GetType().Name = "DialogForm")
                               If d Is Nothing Then Return
                               ' The first combo that is not a DropDownList is the editable
                               ' file-name box, so the path is typed there.
                               Schermo.Controlli(d).OfType(Of ComboBox)().First(Function(x) x.DropDownStyle <> ComboBoxStyle.DropDownList).Text = file
                               ' The button is matched with "&" removed from its text, accepting
                               ' either the "Open" or the "Apri" caption.
                               Schermo.Controlli(d).OfType(Of Button)().First(Function(x) x.Text.Replace("&", "") = "Open" OrElse x.Text.Replace("&", "") = "Apri").PerformClick()
                               scelto = True
                           End Sub)
            If scelto Then Return
            Threading.Thread.Sleep(200)
        Next
    End Sub

    ''' <summary>
    ''' Imports a month's exchange rates from a CSV file. A wrong code column must leave the month
    ''' as it was, while the right one must replace the month's rates.
    ''' </summary>
    <Fact>
    Public Sub AMonthsRatesAreImportedFromACsvFileAndAWrongCodeColumnRefused()
        ' Columns count from 1: Data, Paese, Valuta, ISO, Tasso. Column 4 thus holds the ISO code
        ' and column 5 the rate.
        Dim csv As String = IO.Path.Combine(Programma.Radice, "work", "output", "CambiProva.csv")
        IO.File.WriteAllLines(csv, {"Data,Paese,Valuta,ISO,Tasso,Inverso,Fonte", "01/03/2031,Stati Uniti,Dollaro,USD,1.0823,0.9240,BCE",
                                    "01/03/2031,Regno Unito,Sterlina,GBP,0.8567891,1.1671,BCE", "01/03/2031,Area Euro,Euro,EUR,1,1,BCE"})
        ' The cogedati folder under the work directory is created first; CreateDirectory does
        ' nothing when it already exists.
        IO.Directory.CreateDirectory(IO.Path.Combine(Programma.Radice, "work", "C:", "coge", "cogedati"))
        ' A CHF rate is seeded for the month so that the checks can see whether an import keeps
        ' the month's rates or replaces them.
        Programma.Valore(Db, "DELETE FROM CambiUic WHERE Inizio = '20310301' INSERT INTO CambiUic (IsoValuta, Inizio, Fine, Tasso) VALUES ('CHF', '20310301', '20310331', 0.9)")
        Dim menu As Avvio_Anagrafica = MenuAnagrafica()
        ApriFile(Sub() Clicca(menu.Button9), csv)
        Dim f As CambiUicImportaCsv = Schermo.Attiva(Schermo.Aperta(Of CambiUicImportaCsv)())
        Dim m As List(Of String) = Schermo.Completa(Sub()
                                                        f.Inizio.Text = "01/03/2031"
                                                        f.Fine.Text = "31/03/2031"
                                                        ' Column 3 holds currency names, not codes, so no
                                                        ' line matches. The import must end with S_NoRcd,
                                                        ' and the seeded CHF row must remain the only one
                                                        ' for the month.
                                                        f.CValuta.Text = "3"
                                                        Schermo.Tasto(f.CValuta, ChrW(13))
                                                        f.CTasso.Text = "5"
                                                        Schermo.Tasto(f.CTasso, ChrW(13))
                                                        f.Command1.PerformClick()
                                                    End Sub)
        Assert.Equal(TeldaRio.S_NoRcd(), m.Last())
        Assert.Equal(1, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM CambiUic WHERE Inizio = '20310301'")))
        m = Schermo.Completa(Sub()
                                 ' With column 4 the codes match and no message is shown.
                                 f.CValuta.Text = "4"
                                 Schermo.Tasto(f.CValuta, ChrW(13))
                                 f.CTasso.Text = "5"
                                 Schermo.Tasto(f.CTasso, ChrW(13))
                                 f.Command1.PerformClick()
                             End Sub)
        Assert.Empty(m)
        ' The month must then hold exactly the USD and GBP rates: the seeded CHF row is gone, the
        ' EUR line adds no row, and 0.8567891 is stored as 0.8568, rounded to four decimals.
        Assert.Equal("GBP 0.8568|USD 1.0823", Programma.Valore(Db, "SELECT CONCAT(MIN(CONCAT(IsoValuta, ' ', Tasso)), '|', MAX(CONCAT(IsoValuta, ' ', Tasso))) FROM CambiUic WHERE Inizio = '20310301' AND Fine = '20310331' HAVING COUNT(*) = 2"))
    End Sub

    <Fact>
    Public Sub ARateColumnLeftAsABareNumberIsReportedAndTheMonthsRatesKept()
        Dim csv As String = IO.Path.Combine(Programma.Radice, "work", "output", "CambiProvaNumero.csv")
        IO.File.WriteAllLines(csv, {"Data,Paese,Valuta,ISO,Tasso,Inverso,Fonte", "01/04/2031,Stati Uniti,Dollaro,USD,1.0823,0.9240,BCE"})
        IO.Directory.CreateDirectory(IO.Path.Combine(Programma.Radice, "work", "C:", "coge", "cogedati"))
        ' A CHF rate is seeded for the month, and it must survive the refused import.
        Programma.Valore(Db, "DELETE FROM CambiUic WHERE Inizio = '20310401' INSERT INTO CambiUic (IsoValuta, Inizio, Fine, Tasso) VALUES ('CHF', '20310401', '20310430', 0.9)")
        Dim menu As Avvio_Anagrafica = MenuAnagrafica()
        ApriFile(Sub() Clicca(menu.Button9), csv)
        Dim f As CambiUicImportaCsv = Schermo.Attiva(Schermo.Aperta(Of CambiUicImportaCsv)())
        ' The rate column is typed as its number and Enter is not pressed, so it names no column.
        Dim m As List(Of String) = Schermo.Completa(Sub()
                                                        f.Inizio.Text = "01/04/2031"
                                                        f.Fine.Text = "30/04/2031"
                                                        f.CValuta.Text = "4"
                                                        Schermo.Tasto(f.CValuta, ChrW(13))
                                                        f.CTasso.Text = "5"
                                                        f.Command1.PerformClick()
                                                    End Sub)
        ' One message is expected. The month must still hold only CHF, and the form must stay
        ' open.
        Assert.Single(m)
        Assert.Equal("CHF", Programma.Valore(Db, "SELECT MIN(IsoValuta) FROM CambiUic WHERE Inizio = '20310401' HAVING COUNT(*) = 1"))
        Assert.True(Schermo.Leggi(Function() f.Visible))
        Schermo.Completa(Sub() f.Close())
    End Sub

    ''' <summary>The supplier error search's debts and instalments of the supplier named, as "debts|instalments".</summary>
    Friend Shared Function DebitiScadenze(ByVal f As FrmCercaErroriFornitori, ByVal nome As String) As String
        ' Read through Schermo.Leggi. Single throws unless exactly one row of DataGrid3 has this
        ' name.
        Return Schermo.Leggi(Function()
                                 Dim r As DataGridViewRow = f.DataGrid3.Rows.Cast(Of DataGridViewRow)().Single(Function(x) CStr(x.Cells("NomeSocietà").Value) = nome)
                                 ' Both values go through CInt before being joined, so a debt of
                                 ' 200 with instalments of 150 gives "200|150".
                                 Return CInt(r.Cells("Debiti").Value) & "|" & CInt(r.Cells("Scadenze").Value)
                             End Function)
    End Function

    <Fact>
    Public Sub TheErrorSearchesSetEachContactsInvoicesAgainstItsSchedule()
        ' Seeds one client with credits of 100 and receipts of 60, and one supplier with a debt of
        ' 200 and a scheduled payment of 150. The payment is tied to the supplier's latest debt
        ' through MAX(IdDebito).
        Programma.Valore(Db, "DELETE FROM contatti WHERE IdContatto IN (900011, 900012) " &
                         "INSERT INTO contatti (IdContatto, NomeSocietà, IdTipoAnagrafica, IdSede) VALUES (900011, N'Cliente Scadenze Prova', 1, 1), (900012, N'Fornitore Scadenze Prova', 2, 1) " &
                         "DELETE FROM ClientiCrediti WHERE IdFornitore = 900011 DELETE FROM ClientiIncassi WHERE IdFornitore = 900011 " &
                         "INSERT INTO ClientiCrediti (IdFornitore, ImportoDebito) VALUES (900011, 100) INSERT INTO ClientiIncassi (IdFornitore, ImportoPagamento, ImportoPagato) VALUES (900011, 60, 0) " &
                         "DELETE FROM FornitoriPagamenti WHERE IdFornitore = 900012 DELETE FROM FornitoriDebiti WHERE IdFornitore = 900012 " &
                         "INSERT INTO FornitoriDebiti (IdFornitore, ImportoDebito) VALUES (900012, 200) " &
                         "INSERT INTO FornitoriPagamenti (IdFornitore, IdDebito, ImportoPagamento, ImportoPagato) SELECT 900012, MAX(IdDebito), 150, 0 FROM FornitoriDebiti WHERE IdFornitore = 900012")
        Dim menu As Avvio_1 = Azienda.Apri(Ditta)
        Schermo.Completa(Sub() menu.Command6.PerformClick())
        Dim u As Avvio_utilities = Schermo.Aperta(Of Avvio_utilities)()
        Schermo.Completa(Sub() u.Command9.PerformClick())
        Dim c As FrmCercaErroriClienti = Schermo.Aperta(Of FrmCercaErroriClienti)()
        ' The client's Differenza must be 100 - 60 = 40.
        Assert.Equal(40D, Schermo.Leggi(Function() CDec(c.DataGrid3.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CStr(r.Cells("NomeSocietà").Value) = "Cliente Scadenze Prova").Cells("Differenza").Value)))
        Schermo.Completa(Sub() c.Command4.PerformClick())
        ' The Utilities menu is fetched again after the client form closes, and its Command6 opens
        ' the supplier search.
        u = Schermo.Aperta(Of Avvio_utilities)()
        Schermo.Completa(Sub() u.Command6.PerformClick())
        Dim f As FrmCercaErroriFornitori = Schermo.Aperta(Of FrmCercaErroriFornitori)()
        ' The supplier's debts and instalments are listed separately as 200 and 150.
        Assert.Equal("200|150", DebitiScadenze(f, "Fornitore Scadenze Prova"))
        Schermo.Completa(Sub() f.Command4.PerformClick())
    End Sub

    <Fact>
    Public Sub ARecordFoundByItsNameIsEdited()
        ' A fresh supplier with a known address is seeded so that it can be found by name and its
        ' edit checked.
        Programma.Valore(Db, "DELETE FROM contatti WHERE IdContatto = 900021 INSERT INTO contatti (IdContatto, NomeSocietà, IdTipoAnagrafica, IdStato, IdSede, Città, Indirizzo) VALUES (900021, N'Ricerca Prova Srl', 2, 1, 1, N'Roma', N'Via Vecchia 1')")
        Dim menu As Avvio_Anagrafica = MenuAnagrafica()
        Schermo.Completa(Sub() Clicca(menu.Command9))
        Dim r As Ric_anagrafica = Schermo.Aperta(Of Ric_anagrafica)()
        Schermo.Completa(Sub()
                             r.Nome.Text = "Ricerca Prova"
                             ' Enter in Nome runs the search, and the double-click opens the
                             ' record found.
                             Schermo.Tasto(r.Nome, ChrW(13))
                             DoppioClic(r.DataGrid1, "IdContatto", 900021)
                         End Sub)
        ' The form returned by Attiva is the one whose fields are read and edited below.
        Dim f As Anagrafica = Schermo.Attiva(Schermo.Aperta(Of Anagrafica)())
        Assert.Equal("Via Vecchia 1", Schermo.Leggi(Function() f.Indirizzo.Text))
        ' Under Mono the window manager may activate the form after it has shown the record: its Activated handler then
        ' empties the town (it reloads it from C_Id, which the record doesn't set), and the user picks it again.
        Schermo.Completa(Sub()
                             ScegliVoce(f.DataCombo1, "Roma")
                             f.Indirizzo.Text = "Via Nuova 2"
                             f.Command9.PerformClick()
                         End Sub)
        Assert.Equal("Via Nuova 2", Programma.Valore(Db, "SELECT Indirizzo FROM contatti WHERE IdContatto = 900021"))
        Schermo.Completa(Sub() f.Close())
        ' After the registry form closes, the search form must be open again, and it is then
        ' closed too.
        r = Schermo.Aperta(Of Ric_anagrafica)()
        Schermo.Completa(Sub() r.Close())
    End Sub

    <Fact>
    Public Sub AUserWithNoNameOrTheFirstWithoutAdministratorIsNotSaved()
        ' (a user with every right is made through this screen by StartTests; none is left here, so the company keeps its open login)
        Programma.Valore(Db, "DELETE FROM AbilitazioneAccessi")
        Dim menu As Avvio_Anagrafica = MenuAnagrafica()
        Schermo.Completa(Sub() Clicca(menu.Button2))
        Dim f As Login = Schermo.Aperta(Of Login)()
        ' With an empty name, neither Command1 nor the save may show a message or write a user.
        Assert.Empty(Schermo.Completa(Sub()
                                          f.txtNomeUtente.Text = ""
                                          Schermo.Tasto(f.txtNomeUtente, ChrW(13))
                                          f.Command1.PerformClick()
                                          f.cmdUpdate.PerformClick()
                                      End Sub))
        Assert.Equal(0, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM AbilitazioneAccessi")))
        ' The first user saved without the administrator right must be refused with the message
        ' below, and still no user may be stored.
        Dim messaggi As List(Of String) = Schermo.Completa(Sub()
                                                               f.txtNomeUtente.Text = "Utente Prova"
                                                               Schermo.Tasto(f.txtNomeUtente, ChrW(13))
                                                               f.txtAdministrator.CheckState = CheckState.Unchecked
                                                               f.txtA_Inserisci.CheckState = CheckState.Checked
                                                               f.cmdUpdate.PerformClick()
                                                           End Sub)
        Assert.Equal({"Occorre inserire almeno un amministratore di sistema! Operazione annullata"}, messaggi)
        Assert.Equal(0, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM AbilitazioneAccessi")))
        Schermo.Completa(Sub() f.Close())
    End Sub

    <Fact>
    Public Sub AUsersRightsAreChangedAndTheUserDeleted()
        Dim menu As Avvio_Anagrafica = MenuAnagrafica()
        ' Seeds one administrator and one plain user, so that the edit and the delete leave an
        ' administrator in place.
        Programma.Valore(Db, "DELETE FROM AbilitazioneAccessi INSERT INTO AbilitazioneAccessi (NomeUtente, Administrator, A_Inserisci, A_Cancella, A_Iva, A_Bilancio, A_Personale, A_PFinanza, A_Synchro, A_EmettiPagamenti, A_Progetta, Disabilita) " &
                         "VALUES (N'capoprova', 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 0), (N'utenteprova', 0, 1, 0, 0, 0, 0, 0, 0, 0, 0, 0)")
        ' The plain user's IdNum is read to select its row in the grid.
        Dim id As Object = Programma.Valore(Db, "SELECT IdNum FROM AbilitazioneAccessi WHERE NomeUtente = N'utenteprova'")
        ' (the users are removed whatever happens, so the company keeps its open login)
        Try
            Schermo.Completa(Sub() Clicca(menu.Button2))
            Dim f As Login = Schermo.Aperta(Of Login)()
            Schermo.Completa(Sub()
                                 ' Clicking the selected row loads the user into the fields, Enter
                                 ' is pressed in the name, A_Iva is ticked and the change is
                                 ' saved.
                                 Riga(f.DataGrid1, "IdNum", id)
                                 Evento(f.DataGrid1, "OnClick")
                                 Schermo.Tasto(f.txtNomeUtente, ChrW(13))
                                 f.txtA_Iva.CheckState = CheckState.Checked
                                 f.cmdUpdate.PerformClick()
                             End Sub)
            ' Both users remain, and the edited one has both rights.
            Assert.Equal(2, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM AbilitazioneAccessi")))
            Assert.Equal(1, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM AbilitazioneAccessi WHERE A_Inserisci = 1 AND A_Iva = 1 AND IdNum = " & id.ToString())))
            ' Ctrl+D, raised as KeyUp on the grid and answered Yes, deletes the selected user
            ' after the question below.
            Dim messaggi As List(Of String) = Schermo.Completa(Sub()
                                                                   Riga(f.DataGrid1, "IdNum", id)
                                                                   Evento(f.DataGrid1, "OnClick")
                                                                   Evento(f.DataGrid1, "OnKeyUp", New KeyEventArgs(Keys.Control Or Keys.D))
                                                               End Sub, DialogResult.Yes)
            Assert.Equal({"Vuoi cancellare utenteprova?"}, messaggi)
            Assert.Equal("capoprova", Programma.Valore(Db, "SELECT GROUP_CONCAT(NomeUtente) FROM AbilitazioneAccessi"))
            Schermo.Completa(Sub() f.Close())
        Finally
            ' Runs even when an assertion fails, so no user rows are left behind.
            Programma.Valore(Db, "DELETE FROM AbilitazioneAccessi")
        End Try
    End Sub

    ''' <summary>Ctrl+D on the only administrator is refused as the save refuses it; a user deleted leaves the grid and the form.</summary>
    <Fact>
    Public Sub TheOnlyAdministratorIsNotDeletedAndADeletedUserIsNoLongerShown()
        Dim menu As Avvio_Anagrafica = MenuAnagrafica()
        ' Same seed as in the previous test: one administrator and one plain user.
        Programma.Valore(Db, "DELETE FROM AbilitazioneAccessi INSERT INTO AbilitazioneAccessi (NomeUtente, Administrator, A_Inserisci, A_Cancella, A_Iva, A_Bilancio, A_Personale, A_PFinanza, A_Synchro, A_EmettiPagamenti, A_Progetta, Disabilita) " &
                         "VALUES (N'capoprova', 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 0), (N'utenteprova', 0, 1, 0, 0, 0, 0, 0, 0, 0, 0, 0)")
        Try
            Schermo.Completa(Sub() Clicca(menu.Button2))
            Dim f As Login = Schermo.Aperta(Of Login)()
            ' Each call selects the named user, loads it with a click, and presses Ctrl+D,
            ' answering Yes. It returns the messages shown.
            Dim cancella = Function(nome As String) Schermo.Completa(Sub()
                                                                         Riga(f.DataGrid1, "NomeUtente", nome)
                                                                         Evento(f.DataGrid1, "OnClick")
                                                                         Evento(f.DataGrid1, "OnKeyUp", New KeyEventArgs(Keys.Control Or Keys.D))
                                                                     End Sub, DialogResult.Yes)
            ' Deleting the only administrator gives the same message as a save without one, and
            ' only the plain user can be deleted.
            Assert.Equal({"Occorre inserire almeno un amministratore di sistema! Operazione annullata"}, cancella("capoprova"))
            Assert.Equal({"Vuoi cancellare utenteprova?"}, cancella("utenteprova"))
            Assert.Equal("capoprova", Programma.Valore(Db, "SELECT GROUP_CONCAT(NomeUtente) FROM AbilitazioneAccessi"))
            ' After the delete, the name field is empty and the user no longer appears in the
            ' grid.
            Assert.Equal("", Schermo.Leggi(Function() f.txtNomeUtente.Text))
            Assert.DoesNotContain("utenteprova", Schermo.Leggi(Function() f.DataGrid1.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells("NomeUtente").Value)).ToList()))
            Schermo.Completa(Sub() f.Close())
        Finally
            Programma.Valore(Db, "DELETE FROM AbilitazioneAccessi")
        End Try
    End Sub

    <Fact>
    Public Sub TheManagementReportsClassificationIsShown()
        Dim menu As Avvio_Anagrafica = MenuAnagrafica()
        Schermo.Completa(Sub() Clicca(menu.Button25))
        Dim f As VisualizzaClRendGestional = Schermo.Aperta(Of VisualizzaClRendGestional)()
        ' Each row's "A" and "Attività di interesse generale" values are joined with a space, so
        ' "A.2 Servizi" must be one row.
        Assert.Contains("A.2 Servizi", Schermo.Leggi(Function() f.DataGrid1.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells("A").Value & " " & r.Cells("Attività di interesse generale").Value).ToList()))
        Schermo.Completa(Sub() f.Command4.PerformClick())
    End Sub

    <Fact>
    Public Sub ANewRecordIsSavedWithoutThePreviousRecordsBankCodes()
        Dim menu As Avvio_Anagrafica = MenuAnagrafica()
        ' Clears both records from earlier runs so that each lookup below finds only this run's
        ' row.
        Programma.Valore(Db, "DELETE FROM contatti WHERE nomesocietà LIKE N'Nuovo Prova%'")
        Schermo.Completa(Sub() Clicca(menu.Command8))
        Dim f As Anagrafica = Schermo.Aperta(Of Anagrafica)()
        Schermo.Completa(Sub()
                             f.Nomesocietà.Text = "Nuovo Prova Uno"
                             Scegli(f.DataCombo1, "Roma")
                             Scegli(f.DataTipoAnagr, "Fornitori")
                             ' Cin is typed only for the first record.
                             f.Cin.Text = "K"
                             f.Command9.PerformClick()
                         End Sub)
        Schermo.Completa(Sub()
                             ' Command2 starts the next record on the same form, and its save must
                             ' not carry over the first record's Cin.
                             f.Command2.PerformClick()
                             f.Nomesocietà.Text = "Nuovo Prova Due"
                             Scegli(f.DataCombo1, "Roma")
                             Scegli(f.DataTipoAnagr, "Fornitori")
                             f.Command9.PerformClick()
                         End Sub)
        Assert.Equal("K", Programma.Valore(Db, "SELECT Cin FROM contatti WHERE nomesocietà = N'Nuovo Prova Uno'"))
        ' COALESCE makes a NULL and an empty Cin both compare equal to "".
        Assert.Equal("", Programma.Valore(Db, "SELECT COALESCE(Cin, N'') FROM contatti WHERE nomesocietà = N'Nuovo Prova Due'"))
        Schermo.Completa(Sub() f.Close())
    End Sub

    <Fact>
    Public Sub TheBudgetBalancesInEuroAreShownAndTheMenuComesBack()
        Azienda.Crea(Ditta)
        ' A fresh project is seeded for its own year, whose accounts are cleared first.
        Programma.Valore(Db, "DELETE FROM conti WHERE Anno = 2033 DELETE FROM progetti WHERE titolobreve = N'Saldi Prova' " &
                         "INSERT INTO progetti (id, titolobreve, Type, IdDateStart, IdDateEnd, IdDateProroga, IdAreaBil, IdSTato, Chiuso) VALUES (99904, N'Saldi Prova', N'Progetto', '20330101', '20331231', '20331231', 1, 1, 0)")
        Dim menu As Avvio_Anagrafica = MenuAnagrafica()
        Schermo.Completa(Sub()
                             ' Button8 builds the year's accounts, as the menu's user would before
                             ' reading balances.
                             Evento(menu, "OnActivated")
                             menu.AnnoB.Text = "2033"
                             Clicca(menu.Button8)
                         End Sub)
        ' MIN(ContoReport) picks one report line of the project, so the update and the lookup
        ' below use the same line.
        Dim voce As String = CStr(Programma.Valore(Db, "SELECT MIN(ContoReport) FROM conti WHERE IdProgetto = 99904 AND Anno = 2033"))
        ' A budget of 500 and two spending columns of 120 and 30 are set on that line only.
        Programma.Valore(Db, "UPDATE conti SET FirstBudget = 500, Revisions = 0, Speso2 = 120, Speso8 = 30 WHERE IdProgetto = 99904 AND Anno = 2033 AND ContoReport = N'" & voce & "'")
        Schermo.Completa(Sub() Scegli(menu.DcProg1, "Saldi Prova"))
        ' Button13 must open the balances without any message.
        Dim messaggi As List(Of String) = Schermo.Completa(Sub() Clicca(menu.Button13))
        Assert.Empty(messaggi)
        Dim s As GestioneBudgetVisualizzaSaldi = Schermo.Aperta(Of GestioneBudgetVisualizzaSaldi)()
        ' Budget, and what is left of it after the year's spending (500 - 120 - 30).
        Assert.Equal({500D, 350D}, Schermo.Leggi(Function()
                                                     ' The remainder is 500 - 120 - 30 = 350.
                                                     Dim r As DataGridViewRow = s.DataGrid2.Rows.Cast(Of DataGridViewRow)().Single(Function(x) CStr(x.Cells("Contoreport").Value) = voce)
                                                     Return {CDec(r.Cells("budget").Value), CDec(r.Cells("Differenza").Value)}
                                                 End Function))
        Schermo.Completa(Sub() s.Close())
        ' After the balances close, the registry menu must be the open window again.
        Assert.NotNull(Schermo.Aperta(Of Avvio_Anagrafica)())
    End Sub

    <Fact>
    Public Sub AnActivitySectorIsAddedInTheGridsNewRow()
        Dim menu As Avvio_Anagrafica = MenuAnagrafica()
        Programma.Valore(Db, "DELETE FROM settori WHERE Tipo = N'Settore Nuovo Prova'")
        Schermo.Completa(Sub() Clicca(menu.Button7))
        Dim f As FrmSettori = Schermo.Aperta(Of FrmSettori)()
        Schermo.Completa(Sub()
                             ' Making a cell of the grid's new-row placeholder current lets the
                             ' edit below add a row instead of changing an existing one.
                             f.DataGrid1.CurrentCell = f.DataGrid1.Rows(f.DataGrid1.NewRowIndex).Cells("Tipo")
                             Riscrivi(f.DataGrid1, "Tipo", "Settore Nuovo Prova")
                         End Sub)
        ' Exactly one row with the new name must be stored.
        Assert.Equal(1, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM settori WHERE Tipo = N'Settore Nuovo Prova'")))
        Schermo.Completa(Sub() f.Command4.PerformClick())
    End Sub

End Class
