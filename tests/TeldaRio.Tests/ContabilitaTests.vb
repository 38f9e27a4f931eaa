' Drives the accounting module end to end through its forms, then checks the result with SQL on
' the partitadoppia table and related tables of the database named by Db. Shared routines build
' the common states: Contabilita opens the accounting menu, Riga types one entry line, Registra
' posts a two-line entry and returns its number, Correggi opens an entry's correction form,
' Movimenti posts an entry and opens the movements view on it, and Chiusura prepares a year for
' closing. The calls must follow the screens' order: the company is opened, then a menu, then a
' form, and each next form is picked up with Schermo.Aperta after the click that shows it.
' Schermo.Completa runs UI actions and returns the texts of the messages shown, which many
' assertions compare. Rows inserted straight into the database carry distinctive descriptions or
' numbers, so they can be deleted again before the assertions run.
Imports Xunit
Imports System.Windows.Forms

Public Class ContabilitaTests

    ''' <summary>
    ''' Database that every setup statement and check in the class is sent to, always passed as the
    ''' first argument of Programma.Valore.
    ''' </summary>
    Private Const Db As String = "CogeETSProvaContabilita"

    ''' <summary>One line typed in the entry form: group (and its contact, if any), description, currency, amounts and Enter.</summary>
    Friend Shared Sub Riga(ByVal f As I_partita_doppia_ConValuta, ByVal gruppo As Integer, ByVal testo As String, ByVal dare As String, ByVal avere As String, Optional ByVal valuta As Integer = 1001, Optional ByVal importo As String = "", Optional ByVal contatto As Integer = 0)
        ' Lines typed here always have RadioButton1 checked before the group is chosen; the
        ' cost-accounts case below clicks RadioButton3 instead and gets a different list in
        ' DCBItem.
        f.RadioButton1.Checked = True
        Scegli(f.DCBItem, gruppo)
        ' Confirms that the pick took: the text shown in the combo must equal the text of its
        ' selected item.
        Assert.Equal(f.DCBItem.GetItemText(f.DCBItem.SelectedItem), f.DCBItem.Text)
        ' In a single-line If, the statements joined by colons all depend on the condition, so
        ' OnEnter is raised and the contact chosen only when a contact other than 0 is given, as
        ' when a user enters the combo and then picks from it.
        If contatto <> 0 Then Evento(f.DataCombo2, "OnEnter") : Scegli(f.DataCombo2, contatto)
        Scrivi(f.Descrizione, testo)
        ' The currency is set on every line and defaults to 1001; the dollar cases pass 1003.
        Scegli(f.DataCombo3, valuta)
        Assert.Equal(f.DataCombo3.GetItemText(f.DataCombo3.SelectedItem), f.DataCombo3.Text)
        ' A non-empty debit string picks the side. For example, Riga(f, 50001, "Versamento", "40",
        ' "") writes into ImportoDepositi and Eurodepositi, while Riga(f, 51001, "Versamento", "",
        ' "40") writes into ImportoPrelievi and Europrelievi.
        Dim i As TextBox = If(dare <> "", f.ImportoDepositi, f.ImportoPrelievi)
        ' The original-currency amount is typed only when given, as in the dollar entry's "110";
        ' otherwise only the euro field is filled.
        If importo <> "" Then Scrivi(i, importo)
        Dim e As TextBox = If(dare <> "", f.Eurodepositi, f.Europrelievi)
        ' The euro amount is typed last; by the summary above, this is where the line is
        ' completed, so the group, contact, description and currency must already be set.
        Scrivi(e, If(dare <> "", dare, avere))
    End Sub

    ''' <summary>
    ''' Opens the test company, clicks Command4 on its main menu and returns the accounting menu
    ''' that appears. Tests that later need the main menu repeat these steps inline so they can keep
    ''' it.
    ''' </summary>
    Private Shared Function Contabilita() As Avvio_contabilita
        Dim menu As Avvio_1 = Azienda.Apri("ProvaContabilita")
        Schermo.Completa(Sub() menu.Command4.PerformClick())
        Return Schermo.Aperta(Of Avvio_contabilita)()
    End Function

    ''' <summary>Posts a cash withdrawal of the amount through the entry form; returns its number.</summary>
    Private Shared Function Registra(ByVal m As Avvio_contabilita, ByVal euro As String, Optional ByVal valuta As Integer = 1001, Optional ByVal importo As String = "") As Integer
        ' Command5 on the accounting menu opens the entry form that is picked up on the next line.
        Schermo.Completa(Sub() m.Command5.PerformClick())
        Dim f As I_partita_doppia_ConValuta = Schermo.Aperta(Of I_partita_doppia_ConValuta)()
        Schermo.Completa(Sub()
                             ' The entry is always dated 15 March of the current year. A date in
                             ' 2019 is refused with S_WrongDate in the closed-year case below.
                             Scrivi(f.Data, "15/03/" & Year(Today))
                             ' The invoice date copies the posting date's text, so the two dates
                             ' always match.
                             Scrivi(f.DataFattura, f.Data.Text)
                             ' The two lines carry the same euro amount, a deposit on group 50001
                             ' and a withdrawal on group 51001, so the entry balances. With valuta
                             ' and importo given, both lines also share the currency and the
                             ' original amount.
                             Riga(f, 50001, "Prelievo contanti", euro, "", valuta, importo)
                             Riga(f, 51001, "Prelievo contanti", "", euro, valuta, importo)
                         End Sub, DialogResult.Yes)
        ' After Command4 closes the form the entry is in the table. Its number is taken as the
        ' highest NumeroTransazione, so this relies on the new entry getting the highest number
        ' and on nothing else posting in the meantime.
        Schermo.Completa(Sub() f.Command4.PerformClick())
        Return CInt(Programma.Valore(Db, "SELECT MAX(NumeroTransazione) FROM partitadoppia"))
    End Function

    Private Shared Function Somma(ByVal colonna As String, ByVal n As Integer) As Decimal
        ' Sums one column over every line of entry n. For example, after Registra(m, "100") the
        ' EuroDepositi sum is 100, because only the 50001 line carries a deposit.
        Return CDec(Programma.Valore(Db, "SELECT SUM(" & colonna & ") FROM partitadoppia WHERE NumeroTransazione = " & n))
    End Function

    ''' <summary>Opens the entry's correction form from the corrections list; returns it.</summary>
    Private Shared Function Correggi(ByVal m As Avvio_contabilita, ByVal n As Integer) As M_Partitadoppia_Errori
        ' Command8 opens the corrections list. The double-click then selects entry n's row, and
        ' Command3 opens the correction form for it, which is returned.
        Schermo.Completa(Sub() m.Command8.PerformClick())
        Dim c As Correzione_contabilità = Schermo.Aperta(Of Correzione_contabilità)()
        Schermo.Completa(Sub()
                             DoppioClic(c.DataGrid1, "NumeroTransazione", n)
                             c.Command3.PerformClick()
                         End Sub)
        Return Schermo.Aperta(Of M_Partitadoppia_Errori)()
    End Function

    <Fact>
    Public Sub AnEntryIsPostedCorrectedAndDeleted()
        ' Posts an entry, raises both of its amounts in the correction form, and then deletes it
        ' from the corrections list, checking the table after each step.
        Dim m As Avvio_contabilita = Contabilita()
        Dim n As Integer = Registra(m, "100")
        ' One entry of two lines: a deposit of 100 and a withdrawal of 100.
        Assert.Equal(2, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM partitadoppia WHERE NumeroTransazione = " & n)))
        Assert.Equal(100D, Somma("EuroDepositi", n))
        ' Counts the entry's lines whose IdSedeCompetenza is missing or differs from IDSede. It
        ' must stay 0 after posting and after correcting.
        Dim senzaSede As String = "SELECT COUNT(*) FROM partitadoppia WHERE NumeroTransazione = " & n & " AND (IdSedeCompetenza IS NULL OR IdSedeCompetenza <> IDSede)"
        Assert.Equal(0, CInt(Programma.Valore(Db, senzaSede)))

        ' Both sides are raised from 100 to 150, so the corrected entry still balances. The dollar
        ' case below shows that raising only one side makes the save fail with S_WrongBalance.
        Dim e As M_Partitadoppia_Errori = Correggi(m, n)
        Schermo.Completa(Sub()
                                                                  DoppioClic(e.DataGrid1, "euroDepositi", 100)
                                                                  e.Eurodepositi.Text = "150" : Schermo.Tasto(e.Eurodepositi, ChrW(13))
                                                                  DoppioClic(e.DataGrid1, "euroPrelievi", 100)
                                                                  e.Europrelievi.Text = "150" : Schermo.Tasto(e.Europrelievi, ChrW(13))
                                                                  e.Command1.PerformClick()
                                                              End Sub, DialogResult.Yes)
        ' Each side now sums to 150, which shows the correction rewrote both lines and did not add
        ' new ones.
        Assert.Equal(150D, Somma("EuroDepositi", n))
        Assert.Equal(150D, Somma("EuroPrelievi", n))
        Assert.Equal(0, CInt(Programma.Valore(Db, senzaSede)))

        ' After the save, the corrections list is the open form again. Command2, answered Yes,
        ' deletes the selected entry, and none of its lines remain.
        Dim c As Correzione_contabilità = Schermo.Aperta(Of Correzione_contabilità)()
        Schermo.Completa(Sub()
                             DoppioClic(c.DataGrid1, "NumeroTransazione", n)
                             c.Command2.PerformClick()
                         End Sub, DialogResult.Yes)
        Assert.Equal(0, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM partitadoppia WHERE NumeroTransazione = " & n)))
    End Sub

    <Fact>
    Public Sub ThePostedEntryIsSeenInTheMovementsViewWithItsBalance()
        ' The same steps as Contabilita, but the main menu is kept because its Command7 opens the
        ' views menu later on.
        Dim menu As Avvio_1 = Azienda.Apri("ProvaContabilita")
        Schermo.Completa(Sub() menu.Command4.PerformClick())
        Dim m As Avvio_contabilita = Schermo.Aperta(Of Avvio_contabilita)()
        Dim n As Integer = Registra(m, "1200")
        ' Command33 is clicked on the accounting menu before the main menu's Command7 opens the
        ' views menu. Movimenti follows the same order.
        Schermo.Completa(Sub() m.Command33.PerformClick())
        Schermo.Completa(Sub() menu.Command7.PerformClick())
        Dim v As Avvio_contabilita_Visualizzazioni = Schermo.Aperta(Of Avvio_contabilita_Visualizzazioni)()
        Schermo.Completa(Sub() v.Command14.PerformClick())
        Dim f As MovimentiFiltri_Pd = Schermo.Aperta(Of MovimentiFiltri_Pd)()
        ' Setting the start and end numbers to n restricts the search to this one entry, so the
        ' grid shows its two lines.
        Schermo.Completa(Sub()
                                                                  f.N_Inizio.Text = CStr(n) : f.N_Fine.Text = CStr(n)
                                                                  f.Command2.PerformClick()
                                                              End Sub)
        Assert.Equal(2, Schermo.Leggi(Function() f.DataGrid1.Rows.Count))
        ' An income line of the entry for project 103 (area 2), as the entry form posts it, for the balances.
        Programma.Valore(Db, "INSERT INTO partitadoppia (NumeroTransazione, DataTransazione, DataFattura, IdSede, IdValuta, Description, IDGruppo, IdConto, IdProgetto, IDMacro, IDQuadro, IDAreaBil, ImportoDepositi, ImportoPrelievi, EuroDepositi, EuroPrelievi) " &
                         "SELECT NumeroTransazione, DataTransazione, DataFattura, IdSede, IdValuta, N'Vendita saldi', 129001, 0, 103, 3, 5, 2, 0, 70, 0, 70 FROM partitadoppia WHERE NumeroTransazione = " & n & " AND IDGruppo = 50001")
        ' With Check13 ticked, the search also fills DataGrid2, whose rows are read below by their
        ' BudgetItem and Euro cells.
        Schermo.Completa(Sub()
                             f.Check13.Checked = True
                             f.Command2.PerformClick()
                         End Sub)
        ' The 03.01.0001 row shows the entry's 1200 deposit. The inserted income line is on group
        ' 129001, so it does not change this row.
        Dim cassa As DataGridViewRow = Schermo.Leggi(Function() f.DataGrid2.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells("BudgetItem").Value) = "03.01.0001"))
        Assert.Equal(1200D, CDec(cassa.Cells("Euro").Value))
        ' The income row is shown once, not once for each of the five balance areas.
        Dim vendite As List(Of Decimal) = Schermo.Leggi(Function() f.DataGrid2.Rows.Cast(Of DataGridViewRow)().Where(Function(r) CStr(r.Cells("BudgetItem").Value) = "07.01.0001").Select(Function(r) CDec(r.Cells("Euro").Value)).ToList())
        ' From a start date after the year's first day, still by project (Check10, ticked by default).
        Assert.Empty(Schermo.Completa(Sub()
                                          f.Check10.Checked = True
                                          f.DataInizio.Text = "02/01/" & Year(Today)
                                          f.Command2.PerformClick()
                                      End Sub))
        ' From 2 January the 15 March entry still falls in range, so the row keeps its 1200.
        cassa = Schermo.Leggi(Function() f.DataGrid2.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells("BudgetItem").Value) = "03.01.0001"))
        Assert.Equal(1200D, CDec(cassa.Cells("Euro").Value))
        ' The extra line is deleted before the assertions, so a failing assertion cannot leave it
        ' behind for other cases. The income values were already read into vendite.
        Programma.Valore(Db, "DELETE FROM partitadoppia WHERE Description = N'Vendita saldi'")
        Assert.Single(vendite)
        ' The income line has 0 in deposits and 70 in withdrawals, so the row shows 0 - 70 = -70.
        Assert.Equal(-70D, vendite(0))
        ' Salva runs the export click and returns the path of the file it writes under the given
        ' name, and that file is opened in Excel.
        Dim file As String = Salva(Sub() f.Command8.PerformClick(), "MovimentiFiltri_Pd")
        ' The pasted "1.200,00" is a number in the workbook, beside the code "03.01.0001" kept as text.
        Dim wb = New Microsoft.Office.Interop.Excel.Application().Workbooks.Open(file)
        ' Values are compared as Object, so the type counts: column 8 must hold the text
        ' "03.01.0001", and column 14 must hold the Double 1200.0.
        Assert.Equal(Of Object)("03.01.0001", wb.Worksheets(1).Cells(1, 8).Value)
        Assert.Equal(Of Object)(1200.0, wb.Worksheets(1).Cells(1, 14).Value)
        ' Close(False) closes the workbook without saving it.
        wb.Close(False)
        ' Command18 closes the movements view, as at the end of the other movements cases.
        Schermo.Completa(Sub() f.Command18.PerformClick())
    End Sub

    ''' <summary>Balances from a start date after the year's first day, by counterparty (Check14): the income half shows no counterparty, so two contacts' income lines make one row.</summary>
    <Fact>
    Public Sub TheBalancesByCounterpartyFromADateShowAnIncomeRowOnce()
        ' n is filled through Movimenti's ByRef parameter with the number of the 40 entry it
        ' posts.
        Dim n As Integer
        Dim f As MovimentiFiltri_Pd = Movimenti("40", n)
        ' Each string supplies IdContatto followed by the deposit and withdrawal amounts, first
        ' original and then euro, so contacts 915101 and 915102 get income withdrawals of 30 and
        ' 45 on group 129001.
        For Each c As String In {"915101, 0, 30, 0, 30", "915102, 0, 45, 0, 45"}
            Programma.Valore(Db, "INSERT INTO partitadoppia (NumeroTransazione, DataTransazione, DataFattura, IdSede, IdValuta, Description, IDGruppo, IdConto, IdProgetto, IDMacro, IDQuadro, IDAreaBil, IdContatto, ImportoDepositi, ImportoPrelievi, EuroDepositi, EuroPrelievi) " &
                             "SELECT NumeroTransazione, DataTransazione, DataFattura, IdSede, IdValuta, N'Vendita contatti', 129001, 0, 103, 3, 5, 2, " & c & " FROM partitadoppia WHERE NumeroTransazione = " & n & " AND IDGruppo = 50001")
        Next
        ' Check13 turns on the balances, Check14 groups them by counterparty, and the start date
        ' is after the first day of the year. Together these are the case the summary describes.
        Dim messaggi As List(Of String) = Schermo.Completa(Sub()
                                                                f.Check13.Checked = True
                                                                f.Check14.Checked = True
                                                                f.DataInizio.Text = "02/01/" & Year(Today)
                                                                f.Command2.PerformClick()
                                                            End Sub)
        Dim vendite As List(Of Decimal) = Schermo.Leggi(Function() f.DataGrid2.Rows.Cast(Of DataGridViewRow)().Where(Function(r) CStr(r.Cells("BudgetItem").Value) = "07.01.0001").Select(Function(r) CDec(r.Cells("Euro").Value)).ToList())
        ' The inserted lines are deleted and the view is closed before any assertion, so a failure
        ' leaves neither behind.
        Programma.Valore(Db, "DELETE FROM partitadoppia WHERE Description = N'Vendita contatti'")
        Schermo.Completa(Sub() f.Command18.PerformClick())
        Assert.Empty(messaggi)
        ' The two income lines make a single row of -(30 + 45) = -75. Separate rows per contact
        ' would show -30 and -45.
        Assert.Equal({-75D}, vendite)
    End Sub

    <Fact>
    Public Sub TheErrorSearchListsAnUnbalancedEntryAndCtrlDDeletesIt()
        Dim m As Avvio_contabilita = Contabilita()
        ' The number is 9000 plus the table's current row count; with 120 rows, for example, the
        ' entry gets 9120.
        Dim n As Integer = 9000 + CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM partitadoppia"))
        Programma.Valore(Db, "INSERT INTO partitadoppia (NumeroTransazione, DataTransazione, DataFattura, IDGruppo, IdValuta, ImportoDepositi, ImportoPrelievi, EuroDepositi, EuroPrelievi, IDSede, Description) " &
                         "VALUES (" & n & ", '" & Year(Today) & "0316', '" & Year(Today) & "0316', 50001, 1001, 30, 0, 30, 0, 1, N'Sbilanciata')")
        ' Command9 opens the error search. Its Check1 OnClick is raised directly, and the grid
        ' must then list entry n.
        Schermo.Completa(Sub() m.Command9.PerformClick())
        Dim f As Find_error = Schermo.Aperta(Of Find_error)()
        Schermo.Completa(Sub() Evento(f.Check1, "OnClick"))
        Schermo.Completa(Sub()
                             DoppioClic(f.DataGrid1, "NumeroTransazione", n)
                         End Sub)
        Dim e As M_Partitadoppia_Errori = Schermo.Aperta(Of M_Partitadoppia_Errori)()
        ' The single line has deposits of 30 and withdrawals of 0, so the correction form shows a
        ' euro imbalance of 30.
        Assert.Equal(30D, Schermo.Leggi(Function() CDec(e.saldoeuro.Text)))
        ' Command4 closes the correction form and brings back the error search, which is picked up
        ' again.
        Schermo.Completa(Sub() e.Command4.PerformClick())
        f = Schermo.Aperta(Of Find_error)()
        Schermo.Completa(Sub()
                                                            ' The box is cleared and its OnClick raised again
                                                            ' before Ctrl+D is sent on the
                                                            ' Description-independent NumeroTransazione cell of
                                                            ' entry n's row. The Yes answer confirms the
                                                            ' deletion, after which no line of n is left.
                                                            f.Check1.Checked = False
                                                            Evento(f.Check1, "OnClick")
                                                            f.DataGrid1.CurrentCell = f.DataGrid1.Rows.Cast(Of DataGridViewRow)().First(Function(r) CInt(r.Cells("NumeroTransazione").Value) = n).Cells("NumeroTransazione")
                                                            Evento(f.DataGrid1, "OnKeyUp", New KeyEventArgs(Keys.Control Or Keys.D))
                                                        End Sub, DialogResult.Yes)
        Assert.Equal(0, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM partitadoppia WHERE NumeroTransazione = " & n)))
    End Sub

    <Fact>
    Public Sub AWrongLineIsDeletedFromTheEntryAndTheRestPosted()
        Dim m As Avvio_contabilita = Contabilita()
        ' COALESCE gives 0 for an empty table, so the check n > prima still works when no entry
        ' exists yet.
        Dim prima As Integer = CInt(Programma.Valore(Db, "SELECT COALESCE(MAX(NumeroTransazione), 0) FROM partitadoppia"))
        Schermo.Completa(Sub() m.Command5.PerformClick())
        Dim f As I_partita_doppia_ConValuta = Schermo.Aperta(Of I_partita_doppia_ConValuta)()
        Schermo.Completa(Sub()
                             Scrivi(f.Data, "15/03/" & Year(Today))
                             Scrivi(f.DataFattura, f.Data.Text)
                             ' Three lines are typed: deposits of 40 and 5 and a withdrawal of 40.
                             ' As typed, the entry is off by 5.
                             Riga(f, 50001, "Versamento", "40", "")
                             Riga(f, 50001, "Riga errata", "5", "")
                             Riga(f, 51001, "Versamento", "", "40")
                             ' The current cell is moved to the 5 line, so Command3 works on that
                             ' line.
                             f.DataGrid1.CurrentCell = f.DataGrid1.Rows.Cast(Of DataGridViewRow)().First(Function(r) CDec(r.Cells("euroDepositi").Value) = 5D).Cells("Description")
                         End Sub)
        ' Command3, answered Yes, removes the current line. Command4 then posts the remaining
        ' 40/40 entry.
        Schermo.Completa(Sub() f.Command3.PerformClick(), DialogResult.Yes)
        Schermo.Completa(Sub() f.Command4.PerformClick())
        Dim n As Integer = CInt(Programma.Valore(Db, "SELECT MAX(NumeroTransazione) FROM partitadoppia"))
        Assert.True(n > prima)
        ' Only two lines remain, with 40 on each side, so the removed line was not posted.
        Assert.Equal(2, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM partitadoppia WHERE NumeroTransazione = " & n)))
        Assert.Equal(40D, Somma("EuroDepositi", n))
        Assert.Equal(40D, Somma("EuroPrelievi", n))
    End Sub

    <Fact>
    Public Sub ADollarEntryKeepsItsDollarAndEuroAmounts()
        Dim m As Avvio_contabilita = Contabilita()
        ' The posted entry has 100 in euro and 110 in currency 1003 on each of its two lines.
        Dim n As Integer = Registra(m, "100", 1003, "110")
        Assert.Equal(110D, Somma("ImportoDepositi", n))
        Assert.Equal(110D, Somma("ImportoPrelievi", n))
        Assert.Equal(100D, Somma("EuroDepositi", n))
        ' Every line of the entry keeps currency 1003.
        Assert.Equal(0, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM partitadoppia WHERE IdValuta <> 1003 AND NumeroTransazione = " & n)))
        ' Its deposit's euro raised in the correction, the dollars still balance but the euro don't: the save is refused.
        Dim e As M_Partitadoppia_Errori = Correggi(m, n)
        ' Raising the euro deposit to 150 leaves the dollars at 110 and 110 but the euro at 150
        ' and 100. Saving then shows only the S_WrongBalance message.
        Assert.Equal({TeldaRio.S_WrongBalance()}, Schermo.Completa(Sub()
                                                                     DoppioClic(e.DataGrid1, "euroDepositi", 100)
                                                                     e.Eurodepositi.Text = "150" : Schermo.Tasto(e.Eurodepositi, ChrW(13))
                                                                     e.Command1.PerformClick()
                                                                 End Sub, DialogResult.Yes))
        ' The deposit still sums to 100, so the refused save wrote nothing.
        Assert.Equal(100D, Somma("EuroDepositi", n))
        ' The correction form is closed first and then the corrections list, which becomes the
        ' open form again.
        Schermo.Completa(Sub() e.Close())
        Dim c As Correzione_contabilità = Schermo.Aperta(Of Correzione_contabilità)()
        Schermo.Completa(Sub() c.Close())
    End Sub

    ''' <summary>A sale of 200 cashed in 2021, the year after the company's last closed one (31/12/2020), on a project of area 1.</summary>
    Private Shared Function Chiusura(ByVal m As Avvio_contabilita) As ChiusuraBilancio
        ' The closing marks its date as the last closed one (contatorepd.IdDate): 2021 is opened again.
        Programma.Valore(Db, "UPDATE contatorepd SET IdDate = '20201231' DELETE FROM partitadoppia WHERE DataTransazione < '20220102' " &
                         "INSERT INTO partitadoppia (NumeroTransazione, DataTransazione, DataFattura, IDGruppo, IdConto, IdProgetto, IDMacro, IDAreaBil, IDGruppi, IdValuta, ImportoDepositi, ImportoPrelievi, EuroDepositi, EuroPrelievi, IDSede, IdContatto, Description) VALUES " &
                         "(8001, '20210630', '20210630', 50001, 0, 0, 1, 0, 'C.IV', 1001, 200, 0, 200, 0, 1, 0, N'Vendita'), " &
                         "(8001, '20210630', '20210630', 129001, 0, 102, 3, 1, 'A.1', 1001, 0, 200, 0, 200, 1, 0, N'Vendita')")
        ' The statement above removes every line dated before 2 January 2022, including any lines
        ' a previous closing left on 1 January 2022, so each run starts from entry 8001 alone.
        ' Command63 then opens the closing form for 31/12/2021.
        Schermo.Completa(Sub() m.Command63.PerformClick())
        Dim c As ChiusuraBilancio = Schermo.Aperta(Of ChiusuraBilancio)()
        Schermo.Completa(Sub()
                             Scrivi(c.DataDefinitiva, "31/12/2021")
                         End Sub)
        Return c
    End Function

    Private Shared Function Saldo(ByVal gruppo As Integer, ByVal fino As String) As Decimal
        ' Returns deposits minus withdrawals for one group, up to and including the given date, or
        ' 0 when no line matches. For example, group 50001 up to 20211231 gives 200 - 0 = 200
        ' before the closing.
        Return CDec(Programma.Valore(Db, "SELECT COALESCE(SUM(EuroDepositi - EuroPrelievi), 0) FROM partitadoppia WHERE IdGruppo = " & gruppo & " AND DataTransazione <= '" & fino & "'"))
    End Function

    <Fact>
    Public Sub TheYearIsClosedAndItsAssetsReopenedTheNextDay()
        Dim c As ChiusuraBilancio = Chiusura(Contabilita())
        ' Command6 leaves two rows in the table named Chiusura followed by the machine name, which
        ' is read on the UI thread through Schermo.Leggi.
        Schermo.Completa(Sub() c.Command6.PerformClick())
        Assert.Equal(2, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM Chiusura" & Schermo.Leggi(Function() NomePc))))
        ' Command7, answered Yes, closes the year. Both groups then balance to 0 at 31 December
        ' 2021. On 1 January 2022, group 50001 is back at 200 while the income group 129001 stays
        ' at 0, and contatorepd's IdDate moves to the closing date.
        Schermo.Completa(Sub() c.Command7.PerformClick(), DialogResult.Yes)
        Assert.Equal(0D, Saldo(50001, "20211231"))
        Assert.Equal(0D, Saldo(129001, "20211231"))
        Assert.Equal(200D, Saldo(50001, "20220101"))
        Assert.Equal(0D, Saldo(129001, "20220101"))
        Assert.Equal(New Date(2021, 12, 31), CDate(Programma.Valore(Db, "SELECT IdDate FROM contatorepd")))
        Schermo.Completa(Sub() c.Command1.PerformClick())
    End Sub

    <Fact>
    Public Sub TheYearsResultIsPostedToTheAreasEquity()
        ' All accounts of 2021 are replaced by a single account, 902101, on group 184001 for
        ' project 102, the project of entry 8001's income line.
        Programma.Valore(Db, "DELETE FROM conti WHERE ANNO = 2021 " &
                         "INSERT INTO conti (IdConto, IdGruppo, IDMacro, IdProgetto, ANNO, NomeConto) VALUES (902101, 184001, 6, 102, 2021, N'Utile 2021')")
        Dim c As ChiusuraBilancio = Chiusura(Contabilita())
        ' Command4 and then Command13, answered Yes, post the year's result. The 200 of the sale
        ' ends up as +200 on group 184001 and -200 on group 79001.
        Schermo.Completa(Sub() c.Command4.PerformClick())
        Schermo.Completa(Sub() c.Command13.PerformClick(), DialogResult.Yes)
        Assert.Equal(200D, Saldo(184001, "20211231"))
        Assert.Equal(-200D, Saldo(79001, "20211231"))
        Schermo.Completa(Sub() c.Command1.PerformClick())
    End Sub

    ''' <summary>Numbers in the grid of the error search.</summary>
    Private Shared Function Numeri(ByVal g As DataGridView) As List(Of Integer)
        ' Reads the NumeroTransazione of every grid row on the UI thread. The callers check
        ' membership only, so other rows already in the database do not matter.
        Return Schermo.Leggi(Function() g.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CInt(r.Cells("NumeroTransazione").Value)).ToList())
    End Function

    <Fact>
    Public Sub TheErrorSearchFindsEachKindOfFaultAndExportsItsList()
        Dim a As String = Year(Today) & "0316"
        Dim c As String = "(NumeroTransazione, DataTransazione, DataFattura, IDGruppo, IdConto, IdProgetto, IdContatto, IdValuta, ImportoDepositi, ImportoPrelievi, EuroDepositi, EuroPrelievi, IDSede, Description) VALUES "
        ' Entries 7001 to 7009 and account 902601 are deleted first, so reruns start clean. The
        ' entries then inserted are: 7001 in currency 1003 with 110 against 100; 7002 with a line
        ' on group 0; 7003 with account 902601, which belongs to project 102, posted on project
        ' 103; 7004 on group 103001 with no contact; and 7005 with contact 1 on group 50001.
        Programma.Valore(Db, "DELETE FROM partitadoppia WHERE NumeroTransazione BETWEEN 7001 AND 7009 DELETE FROM conti WHERE IdConto = 902601 " &
                         "INSERT INTO conti (IdConto, IdGruppo, IDMacro, IdProgetto, ANNO, NomeConto) VALUES (902601, 150001, 5, 102, " & Year(Today) & ", N'Consulenze 102') " &
                         "INSERT INTO partitadoppia " & c &
                         "(7001, '" & a & "', '" & a & "', 50001, 0, 0, 0, 1003, 110, 0, 100, 0, 1, N'Dollari'), (7001, '" & a & "', '" & a & "', 51001, 0, 0, 0, 1003, 0, 100, 0, 100, 1, N'Dollari'), " &
                         "(7002, '" & a & "', '" & a & "', 0, 0, 0, 0, 1001, 20, 0, 20, 0, 1, N'Senza gruppo'), (7002, '" & a & "', '" & a & "', 50001, 0, 0, 0, 1001, 0, 20, 0, 20, 1, N'Senza gruppo'), " &
                         "(7003, '" & a & "', '" & a & "', 150001, 902601, 103, 0, 1001, 30, 0, 30, 0, 1, N'Altro progetto'), (7003, '" & a & "', '" & a & "', 50001, 0, 0, 0, 1001, 0, 30, 0, 30, 1, N'Altro progetto'), " &
                         "(7004, '" & a & "', '" & a & "', 103001, 0, 0, 0, 1001, 0, 40, 0, 40, 1, N'Senza fornitore'), (7004, '" & a & "', '" & a & "', 50001, 0, 0, 0, 1001, 40, 0, 40, 0, 1, N'Senza fornitore'), " &
                         "(7005, '" & a & "', '" & a & "', 50001, 0, 0, 1, 1001, 50, 0, 50, 0, 1, N'Contatto'), (7005, '" & a & "', '" & a & "', 51001, 0, 0, 0, 1001, 0, 50, 0, 50, 1, N'Contatto')")
        Dim m As Avvio_contabilita = Contabilita()
        Schermo.Completa(Sub() m.Command9.PerformClick())
        Dim f As Find_error = Schermo.Aperta(Of Find_error)()
        ' Each tuple holds a box, the grid it fills, and an entry that grid must list. Entry 7003
        ' is expected in two grids and 7002 in three.
        Dim attese = New List(Of Tuple(Of CheckBox, DataGridView, Integer)) From {
            Tuple.Create(f.Check2, f.DataGrid2, 7001), Tuple.Create(f.Check3, f.DataGrid3, 7002), Tuple.Create(f.Check4, f.DataGrid4, 7003),
            Tuple.Create(f.Check5, f.DataGrid5, 7003), Tuple.Create(f.Check6, f.DataGrid6, 7004), Tuple.Create(f.Check7, f.DataGrid7, 7005),
            Tuple.Create(f.Check9, f.DataGrid9, 7002), Tuple.Create(f.Check10, f.DataGrid10, 7002)}
        For Each t In attese
            ' The box's OnClick is raised and its grid must then contain the expected number.
            ' Other numbers may appear as well.
            Schermo.Completa(Sub() Evento(t.Item1, "OnClick"))
            Assert.Contains(t.Item3, Numeri(t.Item2))
        Next
        ' DataGrid10 lists 7002 but must not list the dollar entry 7001.
        Assert.DoesNotContain(7001, Numeri(f.DataGrid10))
        Assert.True(IO.File.Exists(Salva(Sub() f.Command8.PerformClick(), "Find_error")))
        ' Button2 shows exactly one message, "Fatto!!!". It then sets IDMacro to 2 on 7004's
        ' 103001 line and to 5 on 7003's 902601 line, the IDMacro given to that account in conti.
        Dim messaggi As List(Of String) = Schermo.Completa(Sub() f.Button2.PerformClick())
        Assert.Equal("Fatto!!!", messaggi.Single())
        Assert.Equal(2, CInt(Programma.Valore(Db, "SELECT IDMacro FROM partitadoppia WHERE NumeroTransazione = 7004 AND IdGruppo = 103001")))
        Assert.Equal(5, CInt(Programma.Valore(Db, "SELECT IDMacro FROM partitadoppia WHERE NumeroTransazione = 7003 AND IdConto = 902601")))
        Schermo.Completa(Sub() f.Command4.PerformClick())
    End Sub

    ''' <summary>
    ''' Runs the action, which opens a file through the Open dialog: types the file's path and
    ''' clicks Open, as the user does; answers Yes to the messages shown; returns their texts.
    ''' </summary>
    Private Shared Function ApriFile(ByVal azione As Action, ByVal file As String) As List(Of String)
        ' A thin wrapper: the work is done by Schermo.Dialogo, with Yes as the answer.
        Return Schermo.Dialogo(azione, file, DialogResult.Yes)
    End Function

    <Fact>
    Public Sub JournalRowsAreImportedFromASpreadsheetAndTheWrongOnesGoBackToExcel()
        ' The workbook is written under the program's work/output folder, and the import then
        ' reads it from there.
        Dim file As String = IO.Path.Combine(Programma.Radice, "work", "output", "PrimaNotaProva.xlsx")
        Dim x As New Microsoft.Office.Interop.Excel.Application()
        Dim w As Object = x.Workbooks.Add()
        Dim s As Object = w.Worksheets(1)
        ' Two rows of 18 cells, written from sheet row 2 so row 1 stays empty. The first row is in
        ' currency "Euro" and the second in "XYZ", and only the first is expected to post.
        Dim righe As Object()() = {
            New Object() {1, "10/04/" & Year(Today), "10/04/" & Year(Today), "", "03.01.0001", "", "", "Import prova", "R1", "Euro", 25, 25, 25, 25, "", "03.02.0001", "", ""},
            New Object() {2, "11/04/" & Year(Today), "11/04/" & Year(Today), "", "03.01.0001", "", "", "Import errata", "R2", "XYZ", 9, 9, 9, 9, "", "03.02.0001", "", ""}}
        For r = 0 To 1
            For c = 0 To 17
                ' Empty strings are skipped, so those cells stay blank instead of holding an empty
                ' text. Numbers go in as numbers.
                If CStr(righe(r)(c)) <> "" Then s.Cells(r + 2, c + 1).Value = righe(r)(c)
            Next
        Next
        ' SaveCopyAs writes the file without changing the open workbook, and Quit then ends that
        ' Excel instance.
        w.SaveCopyAs(file)
        x.Quit()
        ' Lines left by an earlier run of the import are removed, so the sums below count only
        ' this run's lines.
        Programma.Valore(Db, "DELETE FROM partitadoppia WHERE Description IN (N'Import prova', N'Import errata')")
        Dim m As Avvio_contabilita = Contabilita()
        ApriFile(Sub() m.Button1.PerformClick(), file)
        Dim f As ContabilizzaXlsPn = Schermo.Aperta(Of ContabilizzaXlsPn)()
        ' The import form lists both spreadsheet rows before posting.
        Assert.Equal(2, Schermo.Leggi(Function() f.DataGrid2.Rows.Count))
        ' Command1, answered Yes, posts the rows, and the last message reports the registrations.
        ' The valid row gives 25 in deposits on group 50001 and 25 in withdrawals on group 51001,
        ' with each line's competence site equal to its site.
        Dim messaggi As List(Of String) = Schermo.Completa(Sub() f.Command1.PerformClick(), DialogResult.Yes)
        Assert.StartsWith("Registrazioni tra in Nr.", messaggi.Last())
        Assert.Equal(25D, CDec(Programma.Valore(Db, "SELECT SUM(EuroDepositi) FROM partitadoppia WHERE Description = N'Import prova' AND IdGruppo = 50001")))
        Assert.Equal(25D, CDec(Programma.Valore(Db, "SELECT SUM(EuroPrelievi) FROM partitadoppia WHERE Description = N'Import prova' AND IdGruppo = 51001")))
        Assert.Equal(0, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM partitadoppia WHERE Description = N'Import prova' AND (IdSedeCompetenza IS NULL OR IdSedeCompetenza <> IDSede)")))
        ' The "XYZ" row is not posted and is the only row left in the grid. Command4 then exports
        ' it to the ErroriImportazione file.
        Assert.Equal(0, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM partitadoppia WHERE Description = N'Import errata'")))
        Assert.Equal(1, Schermo.Leggi(Function() f.DataGrid2.Rows.Count))
        Assert.True(IO.File.Exists(Salva(Sub() f.Command4.PerformClick(), "ErroriImportazione")))
    End Sub

    <Fact>
    Public Sub TheJournalTemplateIsFilledWithTheLookupListsOfTheYear()
        Dim m As Avvio_contabilita = Contabilita()
        ' A pool thread checks every 100 ms, up to 600 times (about 60 seconds), for a visible
        ' form titled "Anno da elaborare" and answers it with OK. Setting DialogResult on a modal
        ' form closes it, which lets the Button2 click below go on.
        Threading.Tasks.Task.Run(Sub()
                                     For k = 1 To 600
                                         Dim domanda As Form = Schermo.Aperte().FirstOrDefault(Function(x) x.Visible AndAlso x.Text = "Anno da elaborare")
                                         If domanda IsNot Nothing Then domanda.DialogResult = DialogResult.OK : Return
                                         Threading.Thread.Sleep(100)
                                     Next
                                 End Sub)
        ' The template is saved under a name that ends with the current year.
        Dim file As String = Salva(Sub() m.Button2.PerformClick(), "PrimaNota_Std_" & Year(Today))
        Dim wb = New Microsoft.Office.Interop.Excel.Application().Workbooks.Open(file)
        Dim filtri = wb.Worksheets("Filtri")
        ' In the Filtri sheet, cell (2, 1) must hold the first BudgetItem in sort order, and cell
        ' (2, 6) the first project short title.
        Assert.Equal(CStr(Programma.Valore(Db, "SELECT TOP 1 BudgetItem FROM Gruppicoge ORDER BY BudgetItem")), CStr(filtri.Cells(2, 1).Value))
        Assert.Equal(CStr(Programma.Valore(Db, "SELECT TOP 1 Titolobreve FROM Progetti ORDER BY Titolobreve")), CStr(filtri.Cells(2, 6).Value))
        wb.Close(False)
    End Sub

    ''' <summary>Posts a cash withdrawal of the amount and opens the movements view on its number.</summary>
    Private Shared Function Movimenti(ByVal euro As String, ByRef n As Integer) As MovimentiFiltri_Pd
        Dim menu As Avvio_1 = Azienda.Apri("ProvaContabilita")
        Schermo.Completa(Sub() menu.Command4.PerformClick())
        Dim m As Avvio_contabilita = Schermo.Aperta(Of Avvio_contabilita)()
        ' A ByRef parameter cannot be used inside a lambda in Visual Basic, so the number is kept
        ' in the local k for the lambdas below and copied to n.
        Dim k As Integer = Registra(m, euro)
        n = k
        Schermo.Completa(Sub() m.Command33.PerformClick())
        Schermo.Completa(Sub() menu.Command7.PerformClick())
        Schermo.Completa(Sub() Schermo.Aperta(Of Avvio_contabilita_Visualizzazioni)().Command14.PerformClick())
        Dim f As MovimentiFiltri_Pd = Schermo.Aperta(Of MovimentiFiltri_Pd)()
        Schermo.Completa(Sub()
                             ' With Check13 cleared, only the movements grid is filled, restricted
                             ' to entry k's two lines.
                             f.Check13.Checked = False
                             f.N_Inizio.Text = CStr(k) : f.N_Fine.Text = CStr(k)
                             f.Command2.PerformClick()
                         End Sub)
        Return f
    End Function

    ''' <summary>Ctrl and the key typed on the movements grid, on the row of the group given.</summary>
    Private Shared Sub Ctrl(ByVal f As MovimentiFiltri_Pd, ByVal gruppo As Integer, ByVal tasto As Keys)
        ' Selects the Description cell of the first row on the given group and raises OnKeyUp with
        ' Control plus the key. The cases use D to delete, X to untick all, P to print, J to copy
        ' and L to balance.
        f.DataGrid1.CurrentCell = f.DataGrid1.Rows.Cast(Of DataGridViewRow)().First(Function(r) CInt(r.Cells("IdGruppo").Value) = gruppo).Cells("Description")
        Evento(f.DataGrid1, "OnKeyUp", New KeyEventArgs(Keys.Control Or tasto))
    End Sub

    <Fact>
    Public Sub TheMovementsViewTicksALineShowsTheTickedOnesAndUnticksThemAll()
        Dim n As Integer
        Dim f As MovimentiFiltri_Pd = Movimenti("80", n)
        Schermo.Completa(Sub()
                             ' A left click on the Spunta cell of the 50001 line is simulated,
                             ' which ticks that line in the table.
                             Dim r As DataGridViewRow = f.DataGrid1.Rows.Cast(Of DataGridViewRow)().First(Function(x) CInt(x.Cells("IdGruppo").Value) = 50001)
                             f.DataGrid1.CurrentCell = r.Cells("Spunta")
                             Evento(f.DataGrid1, "OnCellMouseClick", New DataGridViewCellMouseEventArgs(r.Cells("Spunta").ColumnIndex, r.Index, 1, 1, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)))
                         End Sub)
        Assert.Equal(1, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM partitadoppia WHERE Spunta <> 0 AND NumeroTransazione = " & n)))
        Schermo.Completa(Sub()
                             ' With Check3 set, the search shows only the ticked line, and SaldoE
                             ' gives its 80 deposit.
                             f.Check3.Checked = True
                             f.Command2.PerformClick()
                         End Sub)
        Assert.Equal(1, Schermo.Leggi(Function() f.DataGrid1.Rows.Count))
        Assert.Equal(80D, Schermo.Leggi(Function() CDec(f.SaldoE.Text)))
        ' Ctrl+X, answered Yes, clears the tick from every line of the entry.
        Schermo.Completa(Sub() Ctrl(f, 50001, Keys.X), DialogResult.Yes)
        Assert.Equal(0, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM partitadoppia WHERE Spunta <> 0 AND NumeroTransazione = " & n)))
        Schermo.Completa(Sub()
                             f.Check3.Checked = False
                             f.Command18.PerformClick()
                         End Sub)
    End Sub

    <Fact>
    Public Sub FromTheMovementsViewAnEntryIsShownPrintedOpenedAndDeleted()
        Dim n As Integer
        Dim f As MovimentiFiltri_Pd = Movimenti("90", n)
        ' A line of another site under the same number, there only while the entry's detail loads, stays out of it
        ' (in one step on the UI thread, as the movements grid reloads when its form is activated).
        Schermo.Completa(Sub()
                             f.DataGrid1.CurrentCell = f.DataGrid1.Rows(0).Cells("Description")
                             Programma.Valore(Db, "INSERT INTO partitadoppia (NumeroTransazione, Description, IdSede, IdProgetto, IdConto, IdGruppo, IdValuta, DataTransazione, Definito, SezIva, ImportoDepositi, ImportoPrelievi, EuroDepositi, EuroPrelievi) " &
                                 "VALUES (" & n & ", N'Altra sede', 2, 101, 0, 50001, 1001, '" & Year(Today) & "-03-15', 0, 0, 5, 0, 5, 0)")
                             f.Command4.PerformClick()
                             Programma.Valore(Db, "DELETE FROM partitadoppia WHERE Description = N'Altra sede'")
                         End Sub)
        ' Command4 opens the entry's detail, which shows just its own two lines at 90 and 90. The
        ' 5 line of site 2 is not counted.
        Dim s As Sm_Conti = Schermo.Aperta(Of Sm_Conti)()
        Assert.Equal(2, Schermo.Leggi(Function() s.DataGrid1.Rows.Count))
        Assert.Equal(90D, Schermo.Leggi(Function() CDec(s.Eurodare.Text)))
        Assert.Equal(90D, Schermo.Leggi(Function() CDec(s.Euroavere.Text)))
        Schermo.Completa(Sub() s.Command1.PerformClick())
        f = Schermo.Aperta(Of MovimentiFiltri_Pd)()
        Dim log As String = IO.Path.Combine(Programma.Radice, "work", "output", "access.log")
        ' The log's length before printing is kept, so only the text written after it is searched.
        ' A missing log counts as length 0.
        Dim prima As Long = If(IO.File.Exists(log), New IO.FileInfo(log).Length, 0)
        Schermo.Completa(Sub() Ctrl(f, 50001, Keys.P))
        Assert.Contains("StampaRicevutaTabella", IO.File.ReadAllText(log).Substring(CInt(prima)))
        ' A double-click on the first row opens the entry's correction form with both lines.
        Schermo.Completa(Sub()
                             f.DataGrid1.CurrentCell = f.DataGrid1.Rows(0).Cells("Description")
                             Evento(f.DataGrid1, "OnDoubleClick")
                         End Sub)
        Dim c As M_Partitadoppia_Errori = Schermo.Aperta(Of M_Partitadoppia_Errori)()
        Assert.Equal(2, Schermo.Leggi(Function() c.DataGrid1.Rows.Count))
        Schermo.Completa(Sub() c.Command4.PerformClick())
        f = Schermo.Aperta(Of MovimentiFiltri_Pd)()
        ' Ctrl+D, answered Yes, deletes the entry, and none of its lines remain.
        Schermo.Completa(Sub() Ctrl(f, 50001, Keys.D), DialogResult.Yes)
        Assert.Equal(0, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM partitadoppia WHERE NumeroTransazione = " & n)))
        Schermo.Completa(Sub() f.Command18.PerformClick())
    End Sub

    ''' <summary>Ctrl+D on an entry whose deletion fails on the server (the depreciation table it also clears is away): the error is shown, and the entry is still there.</summary>
    <Fact>
    Public Sub AMovementsViewDeletionThatFailsIsShown()
        Dim n As Integer
        Dim f As MovimentiFiltri_Pd = Movimenti("70", n)
        ' Renaming the table makes the server-side deletion fail. The Finally block renames it
        ' back even if Completa throws, so later cases find the table again.
        Programma.Valore(Db, "EXEC sp_rename 'CespitiAmmortamenti', 'CespitiAmmortamentiVia'")
        Dim messaggi As List(Of String)
        Try
            messaggi = Schermo.Completa(Sub() Ctrl(f, 50001, Keys.D), DialogResult.Yes)
        Finally
            Programma.Valore(Db, "EXEC sp_rename 'CespitiAmmortamentiVia', 'CespitiAmmortamenti'")
        End Try
        ' Two messages are shown, and the entry keeps both of its lines.
        Assert.Equal(2, messaggi.Count)
        Assert.Equal(2, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM partitadoppia WHERE NumeroTransazione = " & n)))
        Schermo.Completa(Sub() f.Command18.PerformClick())
    End Sub

    <Fact>
    Public Sub TheBankAndCashReconciliationWorkbooksAreMadeForAnAccount()
        ' The account list holds the groups with a sub-account number (Number1), which the chart's finalising sets.
        Programma.Valore(Db, "UPDATE gruppicoge SET Number1 = 1 WHERE IDGruppo = 51001 AND Number1 IS NULL")
        Dim n As Integer
        Dim f As MovimentiFiltri_Pd = Movimenti("60", n)
        Schermo.Completa(Sub()
                             ' Account 51001 over the whole current year, with TabPage6 selected
                             ' before either reconciliation button is clicked.
                             Scegli(f.DataConti, 51001)
                             f.DataInizio.Text = "01/01/" & Year(Today)
                             f.DataFine.Text = "31/12/" & Year(Today)
                             f.TabControl1.SelectedTab = f.TabPage6
                         End Sub)
        ' The expected file name is built from "Riconciliazione_", then the cleaned first 40
        ' characters of the account's text, then the currency's text. It is read on the UI thread.
        Dim nome As String = Schermo.Leggi(Function() "Riconciliazione_" & TeldaRio.ModuliUniversali.Controlla_stringa(Mid(f.DataConti.Text, 1, 40)) & f.DCValute.Text)
        ' Command24 and Button3 each produce a file under that same name.
        Assert.True(IO.File.Exists(Salva(Sub() f.Command24.PerformClick(), nome)))
        Assert.True(IO.File.Exists(Salva(Sub() f.Button3.PerformClick(), nome)))
        Schermo.Completa(Sub() f.Command18.PerformClick())
    End Sub

    <Fact>
    Public Sub TheSuppliersLedgerShowsItsEntriesAndBalance()
        ' The supplier's lines with no project (0), as the entry and VAT forms post them.
        Dim a As String = Year(Today) & "0320"
        Dim c As String = "(IDTransazione, NumeroTransazione, DataTransazione, DataFattura, IDGruppo, IdConto, IdProgetto, IdSedeCompetenza, IdContatto, IdValuta, ImportoDepositi, ImportoPrelievi, EuroDepositi, EuroPrelievi, IDSede, Description) VALUES "
        ' Earlier rows of contact 915001 are cleared first. The invoice F1 then adds a debt of 100
        ' and a withdrawal of 100 on group 103001, and its payment a deposit of 40.
        Programma.Valore(Db, "DELETE FROM contatti WHERE IdContatto = 915001 DELETE FROM fornitoridebiti WHERE IDFornitore = 915001 DELETE FROM partitadoppia WHERE IdContatto = 915001 " &
                         "INSERT INTO contatti (IdContatto, NomeSocietà, IdTipoAnagrafica) VALUES (915001, N'Fornitore Partitario', 2) " &
                         "INSERT INTO fornitoridebiti (IDFornitore, idTransazione, DataEmissione, ImportoDebito, numerofattura) VALUES (915001, 7101001, '" & a & "', 100, N'F1') " &
                         "INSERT INTO partitadoppia " & c & "(7101001, 7101, '" & a & "', '" & a & "', 103001, 0, 0, 1, 915001, 1001, 0, 100, 0, 100, 1, N'Fattura F1'), " &
                         "(7102001, 7102, '" & a & "', '" & a & "', 103001, 0, 0, 1, 915001, 1001, 40, 0, 40, 0, 1, N'Pagamento F1')")
        Dim menu As Avvio_1 = Azienda.Apri("ProvaContabilita")
        ' Command16 opens the due-dates menu, and its Command13 opens the invoice picker. With
        ' Check1 cleared and the supplier chosen, Command2 opens the ledger.
        Schermo.Completa(Sub() menu.Command16.PerformClick())
        Dim s As Avvio_Scadenziario = Schermo.Aperta(Of Avvio_Scadenziario)()
        Schermo.Completa(Sub() s.Command13.PerformClick())
        Dim f As Scegli_Fatture = Schermo.Aperta(Of Scegli_Fatture)()
        Schermo.Completa(Sub()
                             f.Check1.Checked = False
                             Scegli(f.DataCombo1, 915001)
                             f.Command2.PerformClick()
                         End Sub)
        Dim p As Partitario = Schermo.Aperta(Of Partitario)()
        ' The ledger lists the invoice and then the payment, in that order.
        Assert.Equal({7101, 7102}, Schermo.Leggi(Function() p.DataGrid1.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CInt(r.Cells("NumeroTransazione").Value)).ToArray()))
        ' The balance is the payment's 40 minus the invoice's 100, which is -60.
        Assert.Equal(-60D, Schermo.Leggi(Function() CDec(p.s_euro.Text)))
        Schermo.Completa(Sub()
                             p.Command18.PerformClick()
                             f.Command4.PerformClick()
                         End Sub)
    End Sub

    ''' <summary>The account number of the session's bank and of a contact, as the bank file's lines take it: its leading zeros and letters kept.</summary>
    <Fact>
    Public Sub ABanksAccountNumberIsReadAsItIsWritten()
        ' Opens the company so the session used by the two account-number functions is set up.
        Azienda.Apri("ProvaContabilita")
        Programma.Valore(Db, "DELETE FROM contatti WHERE IdContatto IN (915201, 915202) " &
                         "INSERT INTO contatti (IdContatto, NomeSocietà, IdTipoAnagrafica, ccorrente) VALUES (915201, N'Banca Conto', 1, N'000012345678'), (915202, N'Banca Lettere', 1, N'CC0012345678')")
        Dim conti As String() = Schermo.Leggi(Function()
                                                  ' Id_banca is set on the UI thread only for the two
                                                  ' calls and is reset to 0 afterwards, so later cases
                                                  ' do not see it.
                                                  Id_banca = 915201
                                                  Dim r As String() = {F_MioCcorrente(), F_SuoCcorrente(915202)}
                                                  Id_banca = 0
                                                  Return r
                                              End Function)
        ' Both numbers come back exactly as stored: the leading zeros of "000012345678" and the
        ' letters of "CC0012345678" are kept.
        Assert.Equal({"000012345678", "CC0012345678"}, conti)
    End Sub

    <Fact>
    Public Sub TheEntryFormRefusesADateOfAClosedYearAndALineWithoutDescription()
        Dim m As Avvio_contabilita = Contabilita()
        Schermo.Completa(Sub() m.Command5.PerformClick())
        Dim f As I_partita_doppia_ConValuta = Schermo.Aperta(Of I_partita_doppia_ConValuta)()
        Dim t As List(Of String) = Schermo.Completa(Sub()
                                                        ' A 2019 date gives the single message S_WrongDate.
                                                        Scrivi(f.Data, "15/03/2019")
                                                    End Sub)
        Assert.Equal({TeldaRio.S_WrongDate()}, t)
        t = Schermo.Completa(Sub()
                                 Scrivi(f.Data, "15/03/" & Year(Today))
                                 Scrivi(f.DataFattura, f.Data.Text)
                                 ' A line with an empty description gives S_NonCompleto and adds
                                 ' no row to the grid.
                                 Riga(f, 50001, "", "10", "")
                             End Sub)
        Assert.Equal({TeldaRio.S_NonCompleto()}, t)
        Assert.Equal(0, Schermo.Leggi(Function() f.DataGrid1.Rows.Count))
        ' Lines whose dollars balance while their euro don't: the entry is refused.
        Dim ultimo As Integer = CInt(Programma.Valore(Db, "SELECT MAX(NumeroTransazione) FROM partitadoppia"))
        t = Schermo.Completa(Sub()
                                 ' In currency 1003 the two lines carry 110 each, but in euro they
                                 ' carry 100 against 90.
                                 Riga(f, 50001, "Cambio", "100", "", 1003, "110")
                                 Riga(f, 51001, "Cambio", "", "90", 1003, "110")
                                 f.Command1.PerformClick()
                             End Sub, DialogResult.Yes)
        ' Saving gives only S_WrongBalance, and the highest entry number is unchanged, so nothing
        ' was posted.
        Assert.Equal({TeldaRio.S_WrongBalance()}, t)
        Assert.Equal(ultimo, CInt(Programma.Valore(Db, "SELECT MAX(NumeroTransazione) FROM partitadoppia")))
        Schermo.Completa(Sub() f.Command4.PerformClick())
    End Sub

    ''' <summary>The entry form's "Saldo Conto" of a picked group leaves out the lines of the closed year (to contatorepd's IdDate).</summary>
    <Fact>
    Public Sub TheEntryFormsBalanceOfAGroupLeavesOutTheClosedYear()
        Dim m As Avvio_contabilita = Contabilita()
        Schermo.Completa(Sub() m.Command5.PerformClick())
        Dim f As I_partita_doppia_ConValuta = Schermo.Aperta(Of I_partita_doppia_ConValuta)()
        ' Fills the date, picks group 50001 with RadioButton1, and raises OnLeave on the combo. It
        ' then reads the group's balance from Saldo1. The same lambda gives the balance both
        ' before and after the insert.
        Dim saldo As Func(Of Decimal) = Function()
                                            Schermo.Completa(Sub()
                                                                 Scrivi(f.Data, "15/03/" & Year(Today))
                                                                 f.RadioButton1.Checked = True
                                                                 Scegli(f.DCBItem, 50001)
                                                                 Evento(f.DCBItem, "OnLeave")
                                                             End Sub)
                                            Return Schermo.Leggi(Function() CDec(f.Saldo1.Text))
                                        End Function
        Dim prima As Decimal = saldo()
        ' Entry 7401 puts a deposit of 1000 on group 50001, dated exactly contatorepd's IdDate.
        ' The balance must not change, so a line on that date is treated as part of the closed
        ' year.
        Programma.Valore(Db, "DELETE FROM partitadoppia WHERE NumeroTransazione = 7401 " &
                         "INSERT INTO partitadoppia (IDTransazione, NumeroTransazione, DataTransazione, IDGruppo, IdConto, IdProgetto, IdContatto, IdValuta, ImportoDepositi, ImportoPrelievi, EuroDepositi, EuroPrelievi, IDSede, Description) " &
                         "SELECT 7401001, 7401, IdDate, 50001, 0, 0, 0, 1001, 1000, 0, 1000, 0, 1, N'Cassa chiusa' FROM contatorepd")
        ' The Finally block deletes the line and closes the form, answering Yes, even when the
        ' comparison fails.
        Try
            Assert.Equal(prima, saldo())
        Finally
            Programma.Valore(Db, "DELETE FROM partitadoppia WHERE NumeroTransazione = 7401")
            Schermo.Completa(Sub() f.Command4.PerformClick(), DialogResult.Yes)
        End Try
    End Sub

    <Fact>
    Public Sub AVatEntryIsOpenedFromTheMovementsView()
        Dim a As String = Year(Today) & "0316"
        Dim c As String = "(IDTransazione, NumeroTransazione, DataTransazione, DataFattura, IDGruppo, IdConto, IdProgetto, IdContatto, IdValuta, ImportoDepositi, ImportoPrelievi, EuroDepositi, EuroPrelievi, IDSede, IdSedeCompetenza, SezIva, TipoIva, NumeroFattura, NumeroFatturaAcquisto, TraIva, IdMacro, IdQuadro, IdGruppi, IDModulo, Description) VALUES "
        ' Entry 7301 has three lines: a 122 withdrawal for supplier 915002 on group 103001, a cost
        ' of 100 and VAT of 22. Since 122 = 100 + 22, the entry balances.
        Programma.Valore(Db, "DELETE FROM contatti WHERE IdContatto = 915002 DELETE FROM partitadoppia WHERE NumeroTransazione = 7301 " &
                         "INSERT INTO contatti (IdContatto, NomeSocietà, IdTipoAnagrafica) VALUES (915002, N'Fornitore Iva Movimenti', 2) " &
                         "INSERT INTO partitadoppia " & c & "(7301001, 7301, '" & a & "', '" & a & "', 103001, 0, 0, 915002, 1001, 0, 122, 0, 122, 1, 1, 1, N'A', 7301, N'FM-1', 1, 2, 2, N'D.7', 1, N'Fattura FM-1'), " &
                         "(7301002, 7301, '" & a & "', '" & a & "', 150001, 0, 0, 0, 1001, 100, 0, 100, 0, 1, 1, 1, N'A', 7301, N'FM-1', 2, 4, 3, N'B.7', 1, N'Fattura FM-1'), " &
                         "(7301003, 7301, '" & a & "', '" & a & "', 38001, 0, 0, 0, 1001, 22, 0, 22, 0, 1, 1, 1, N'A', 7301, N'FM-1', 99, 1, 1, N'C.II', 1, N'Fattura FM-1')")
        Dim menu As Avvio_1 = Azienda.Apri("ProvaContabilita")
        Schermo.Completa(Sub() menu.Command7.PerformClick())
        Schermo.Completa(Sub() Schermo.Aperta(Of Avvio_contabilita_Visualizzazioni)().Command14.PerformClick())
        Dim f As MovimentiFiltri_Pd = Schermo.Aperta(Of MovimentiFiltri_Pd)()
        Schermo.Completa(Sub()
                             f.Check13.Checked = False
                             f.N_Inizio.Text = "7301" : f.N_Fine.Text = "7301"
                             f.Command2.PerformClick()
                         End Sub)
        ' A double-click on the supplier line opens the entry in the M_Iva form rather than in the
        ' correction form. Aperta is given 10 here, and its result is checked for Nothing.
        Schermo.Completa(Sub() DoppioClic(f.DataGrid1, "IDTransazione", 7301001))
        Dim m As M_Iva = Schermo.Aperta(Of M_Iva)(10)
        Assert.NotNull(m)
        ' The form shows all three lines and the invoice number "FM-1".
        Assert.Equal(3, Schermo.Leggi(Function() m.DataGrid1.Rows.Count))
        Assert.Equal("FM-1", Schermo.Leggi(Function() m.NumeroFattura.Text))
        Schermo.Completa(Sub() m.Command4.PerformClick())
        Programma.Valore(Db, "DELETE FROM partitadoppia WHERE NumeroTransazione = 7301")
    End Sub

    <Fact>
    Public Sub TheMovementsViewCopiesALineAndBalancesATickedOneIntoANewEntry()
        Dim n As Integer
        ' The amount is typed with a comma as the decimal separator, and it reads back below as
        ' 572.3.
        Dim f As MovimentiFiltri_Pd = Movimenti("572,30", n)
        ' The entry form's lines are read from this table, whose name is built from "templgg" and
        ' the machine name.
        Dim t As String = "templgg" & Schermo.Leggi(Function() TeldaRio.ApriSql.NomePc)
        ' Ctrl+J: the cash line goes to the entry form with its amounts emptied, its reference naming the entry it came from.
        Assert.Empty(Schermo.Completa(Sub() Ctrl(f, 50001, Keys.J)))
        Dim p As I_partita_doppia_ConValuta = Schermo.Aperta(Of I_partita_doppia_ConValuta)()
        Assert.Equal("G/C " & n, CStr(Programma.Valore(Db, "SELECT Ref_Nr FROM " & t & " WHERE IDGruppo = 50001")))
        Assert.Equal(0D, CDec(Programma.Valore(Db, "SELECT EuroDepositi + EuroPrelievi FROM " & t & " WHERE IDGruppo = 50001")))
        Schermo.Completa(Sub() p.Command4.PerformClick())
        ' Ctrl+L on the ticked cash line alone: a withdrawal of its balance, 572,30, balances it.
        f = Schermo.Aperta(Of MovimentiFiltri_Pd)()
        ' The cash line is ticked, and only ticked lines are shown, so Ctrl+L works on that line
        ' alone.
        Schermo.Completa(Sub()
                             Dim r As DataGridViewRow = f.DataGrid1.Rows.Cast(Of DataGridViewRow)().First(Function(x) CInt(x.Cells("IdGruppo").Value) = 50001)
                             f.DataGrid1.CurrentCell = r.Cells("Spunta")
                             Evento(f.DataGrid1, "OnCellMouseClick", New DataGridViewCellMouseEventArgs(r.Cells("Spunta").ColumnIndex, r.Index, 1, 1, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)))
                             f.Check3.Checked = True
                             f.Command2.PerformClick()
                         End Sub)
        ' Ctrl+L gives a line with a 572.3 withdrawal, which offsets the cash line's 572,30
        ' deposit.
        Assert.Empty(Schermo.Completa(Sub() Ctrl(f, 50001, Keys.L)))
        p = Schermo.Aperta(Of I_partita_doppia_ConValuta)()
        Assert.Equal("G/C " & n, CStr(Programma.Valore(Db, "SELECT Ref_Nr FROM " & t & " WHERE IDGruppo = 50001")))
        Assert.Equal(572.3D, CDec(Programma.Valore(Db, "SELECT EuroPrelievi FROM " & t & " WHERE IDGruppo = 50001")))
        Schermo.Completa(Sub() p.Command4.PerformClick())
        f = Schermo.Aperta(Of MovimentiFiltri_Pd)()
        ' Ctrl+X, answered Yes, removes the tick, and then the view is closed.
        Schermo.Completa(Sub() Ctrl(f, 50001, Keys.X), DialogResult.Yes)
        Schermo.Completa(Sub()
                             f.Check3.Checked = False
                             f.Command18.PerformClick()
                         End Sub)
    End Sub

    ''' <summary>The entry form's cost option lists the project's cost accounts of the year, as the registry menu makes them from the chart's cost groups.</summary>
    <Fact>
    Public Sub TheEntryFormsCostOptionListsTheProjectsCostAccounts()
        Dim menu As Avvio_1 = Azienda.Apri("ProvaContabilita")
        Dim anno As Integer = Year(Today)
        ' The year's accounts are made only when project 101 has none for the current year.
        ' Button8 on the registry menu's TabPage4 builds them from AnnoB.
        If CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM conti WHERE Anno = " & anno & " AND IdProgetto = 101")) = 0 Then
            Schermo.Completa(Sub() menu.Command1.PerformClick())
            Dim a As Avvio_Anagrafica = Schermo.Aperta(Of Avvio_Anagrafica)()
            Schermo.Completa(Sub()
                                 ' The tab is selected through its parent TabControl.
                                 CType(a.TabPage4.Parent, TabControl).SelectedTab = a.TabPage4
                                 a.AnnoB.Text = CStr(anno)
                                 a.Button8.PerformClick()
                                 a.Close()
                             End Sub)
        End If
        Dim m As Avvio_contabilita = Contabilita()
        Schermo.Completa(Sub() m.Command5.PerformClick())
        Dim f As I_partita_doppia_ConValuta = Schermo.Aperta(Of I_partita_doppia_ConValuta)()
        Schermo.Completa(Sub()
                             Scrivi(f.Data, "15/03/" & anno)
                             ' RadioButton3 and project 101 are chosen, and then DCBItem gets
                             ' focus. The list it then holds is read on the next line.
                             f.RadioButton3.PerformClick()
                             Scegli(f.DcProgetto, 101)
                             f.DCBItem.Focus()
                         End Sub)
        Dim voci As String() = Schermo.Leggi(Function() f.DCBItem.Items.Cast(Of Object)().Select(Function(x) f.DCBItem.GetItemText(x)).ToArray())
        ' The form is closed before the checks, so a failing assertion does not leave it open.
        Schermo.Completa(Sub() f.Command4.PerformClick(), DialogResult.Yes)
        ' At least one item mentions "Consulenze", and none mentions "Vendite".
        Assert.Contains(voci, Function(v) v.Contains("Consulenze"))
        Assert.DoesNotContain(voci, Function(v) v.Contains("Vendite"))
    End Sub

End Class
