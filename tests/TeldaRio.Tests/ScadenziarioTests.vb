Imports Xunit
Imports System.Reflection
Imports System.Windows.Forms

Public Class ScadenziarioTests

    Private Const Db As String = "CogeETSProvaScadenze"

    Private Shared Function Menu() As Avvio_Scadenziario
        Dim m As Avvio_1 = Azienda.Apri("ProvaScadenze")
        Schermo.Completa(Sub()
                             If TeldaRio.My.MyProject.Forms.Avvio_Scadenziario.Visible Then TeldaRio.My.MyProject.Forms.Avvio_Scadenziario.Close()
                             m.Command16.PerformClick()
                         End Sub)
        Return Schermo.Aperta(Of Avvio_Scadenziario)()
    End Function

    ''' <summary>A user's event on a control (a combo's choice, a key released, a cell clicked).</summary>
    Private Shared Sub Evento(ByVal c As Control, ByVal nome As String, ByVal e As EventArgs)
        c.GetType().GetMethod(nome, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public, Nothing, New Type() {e.GetType()}, Nothing).Invoke(c, New Object() {e})
    End Sub

    ''' <summary>
    ''' Base data the set-up doesn't make: supplier 900001 (direct remittance, bank details), bank
    ''' account 51002 (also a contact, as the batch list joins it) and the supplier's invoice 77 of 122.00 in the ledger (journal number 9001); the schedules emptied.
    ''' </summary>
    Private Shared Sub Dati()
        Programma.Valore(Db, "DELETE FROM partitadoppia WHERE IDTransazione >= 900000 OR IdContatto = 900001 OR IdConto = 51001 " &
            "DELETE FROM contatti WHERE IdContatto IN (900001, 51002) DELETE FROM conti WHERE IdConto = 51002 UPDATE contatorepd SET Contatore = 9001 " &
            "DELETE FROM fornitoripagamenti DELETE FROM fornitoridebiti DELETE FROM fornitoriratepagamenti DELETE FROM FornitoriEmettiPagamenti " &
            "INSERT INTO contatti (IdContatto, NomeSocietà, IdTipoAnagrafica, IdSede, IdPagamento, ABI, CAB, CCORRENTE, Iban, Intestatario, Banca, StatoLiquidazione, Sel) " &
            "VALUES (900001, N'Fornitore Prova', 2, 1, 1, 3069, 1600, N'000012345678', N'IT60X0306901600000012345678', N'Fornitore Prova', N'Banca Uno', N'', 0) " &
            "INSERT INTO contatti (IdContatto, NomeSocietà, IdSede, StatoLiquidazione, Sel) VALUES (51002, N'Banca Prova', 1, N'', 0) " &
            "INSERT INTO conti (IdConto, IdGruppo, IDMacro, IdGruppi, IdProgetto, ContoReport, NomeConto, Seleziona) VALUES (51002, 51001, 3, N'C.IV', 1, N'3.2.1', N'Banca Prova', 0) " &
            "INSERT INTO partitadoppia (IDTransazione, NumeroTransazione, DataTransazione, DataFattura, IDGruppo, IDConto, IDContatto, Description, IdValuta, EuroDepositi, EuroPrelievi, ImportoDepositi, ImportoPrelievi, Spunta, Correzione, Definito, NumeroFatturaAcquisto, IdProgetto, IdPagamento, Loco, ReportLocked, Seleziona, IDSede, IdSedeCompetenza) " &
            "VALUES (900001, 9001, '20261110', '20261110', 103001, 0, 900001, N'Fattura 77 Fornitore Prova', 1001, 0, 122, 0, 122, 0, 0, 0, N'77', 1, 1, 0, 0, 0, 1, 1)")
    End Sub

    ''' <summary>The supplier's schedule rebuilt, then a batch of its instalment issued (Prepara Pagamenti); back on the menu.</summary>
    Private Shared Sub Distinta(ByVal s As Avvio_Scadenziario)
        ' Ricostruisci: the schedule is built from the ledger.
        Schermo.Completa(Sub() s.Command9.PerformClick(), DialogResult.Yes)
        Assert.Equal("122.00", CDec(Programma.Valore(Db, "SELECT ImportoPagamento FROM fornitoripagamenti WHERE IdFornitore = 900001")).ToString("0.00", Globalization.CultureInfo.InvariantCulture))
        ' Prepara Pagamenti: bank, due-by date, then the batch of the ticked rows.
        Schermo.Completa(Sub() s.Command4.PerformClick())
        Dim pe As PagamentiEmissione = Schermo.Aperta(Of PagamentiEmissione)()
        Schermo.Completa(Sub()
                             pe.DataCombo1.SelectedValue = 51002
                             Evento(pe.DataCombo1, "OnSelectionChangeCommitted", EventArgs.Empty)
                             pe.Data.Text = "14/12/2026"
                             Schermo.Tasto(pe.Data, ChrW(13))
                         End Sub)
        Assert.Equal("122,00", Schermo.Leggi(Function() pe.ImportoEmissione.Text))
        Schermo.Completa(Sub() pe.Command2.PerformClick())
        Dim p1 As PagamentiEmissione1 = Schermo.Aperta(Of PagamentiEmissione1)()
        Schermo.Completa(Sub()
                             Evento(p1.DataGrid1, "OnKeyUp", New KeyEventArgs(Keys.Z))
                         End Sub)
        Assert.Equal("122,00", Schermo.Leggi(Function() p1.TotaleDistinta.Text))
        Schermo.Completa(Sub() p1.Command2.PerformClick())
        Assert.Equal(1, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM FornitoriEmettiPagamenti WHERE IdFornitore = 900001 AND NumeroDistinta > 0 AND emetti = 1")))
        Assert.Equal(1, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM fornitoripagamenti WHERE IdFornitore = 900001 AND Bloccata = 1")))
        Assert.Same(pe, Schermo.Aperta(Of PagamentiEmissione)())
        Schermo.Completa(Sub() pe.Command4.PerformClick())
    End Sub

    <Fact>
    Public Sub ASupplierInvoiceIsScheduledPaidThroughABatchAndShownPaid()
        Dim s As Avvio_Scadenziario = Menu()
        Dati()
        Distinta(s)
        Dim m As List(Of String)
        ' Contabilizza Pagamenti: the batch's instalment ticked and posted on the bank.
        s = Schermo.Aperta(Of Avvio_Scadenziario)()
        Schermo.Completa(Sub() s.Command10.PerformClick())
        Dim r As ScadenziariRegistrazionePagamenti = Schermo.Aperta(Of ScadenziariRegistrazionePagamenti)()
        Schermo.Completa(Sub()
                             Dim c As Integer = r.DataGrid1.Columns("Seleziona").Index
                             r.DataGrid1.CurrentCell = r.DataGrid1.Rows(0).Cells(c)
                             Evento(r.DataGrid1, "OnCellMouseClick", New DataGridViewCellMouseEventArgs(c, 0, 1, 1, New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)))
                             r.DCBItem.SelectedValue = 51001
                             Evento(r.DCBItem, "OnSelectionChangeCommitted", EventArgs.Empty)
                             r.Iddata.Text = "14/12/2026"
                             r.Data_report.Text = "14/12/2026"
                             r.Ref_Nr.Text = "Distinta 1"
                         End Sub)
        Assert.Equal("122,00", Schermo.Leggi(Function() r.TotalePagamento.Text))
        m = Schermo.Completa(Sub() r.Command1.PerformClick())
        Assert.Contains("Fornitore Prova", String.Join(" | ", m))
        Assert.Equal("122.00", CDec(Programma.Valore(Db, "SELECT SUM(R.ImportoPagato) FROM fornitoriratepagamenti R INNER JOIN fornitoripagamenti F ON F.ID = R.IdRata WHERE F.IdFornitore = 900001")).ToString("0.00", Globalization.CultureInfo.InvariantCulture))
        Assert.Equal(2, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM partitadoppia WHERE NumeroTransazione <> 9001 AND (IdContatto = 900001 AND EuroDepositi = 122 OR IdConto = 51001 AND EuroPrelievi = 122)")))
        ' Seen as paid: the supplier's schedule (Gestione scadenze) and statement (Partitario).
        Schermo.Completa(Sub() r.Command7.PerformClick())
        s = Schermo.Aperta(Of Avvio_Scadenziario)()
        Schermo.Completa(Sub() s.Command12.PerformClick())
        Dim g As FrmFornitoriDebiti_C = Schermo.Aperta(Of FrmFornitoriDebiti_C)()
        Assert.Equal(0D, Schermo.Leggi(Function() CDec(g.DataGrid3.Rows.Cast(Of DataGridViewRow).First(Function(x) x.Cells(0).Value = 900001).Cells("Saldo").Value)))
        Schermo.Completa(Sub() g.Command4.PerformClick())
        s = Schermo.Aperta(Of Avvio_Scadenziario)()
        Schermo.Completa(Sub() s.Command13.PerformClick())
        Dim f As Scegli_Fatture = Schermo.Aperta(Of Scegli_Fatture)()
        Schermo.Completa(Sub()
                             f.Check1.Checked = False
                             f.DataCombo1.SelectedValue = 900001
                             Evento(f.DataCombo1, "OnSelectionChangeCommitted", EventArgs.Empty)
                         End Sub)
        Assert.Equal(122D, Schermo.Leggi(Function() CDec(f.DataGrid1.Rows(0).Cells("Pagato").Value)))
        Assert.Equal("0,00", Schermo.Leggi(Function() f.TotaleResiduo.Text))
        Schermo.Completa(Sub() f.Command4.PerformClick())
    End Sub

    <Fact>
    Public Sub EmettiPagamentiDeletesABatchAndFreesItsInstalments()
        Dim s As Avvio_Scadenziario = Menu()
        Dati()
        Distinta(s)
        s = Schermo.Aperta(Of Avvio_Scadenziario)()
        Schermo.Completa(Sub() s.Command14.PerformClick())
        Dim d As PagamentiDistintaModifica = Schermo.Aperta(Of PagamentiDistintaModifica)()
        Dim m As List(Of String) = Schermo.Completa(Sub()
                                                        d.DataGrid1.CurrentCell = d.DataGrid1.Rows(0).Cells(d.DataGrid1.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.Visible).Index)
                                                        Evento(d.DataGrid1, "OnDoubleClick", EventArgs.Empty)
                                                        d.Command1.PerformClick()
                                                    End Sub, DialogResult.Yes)
        Assert.Single(m)
        Assert.Equal(0, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM FornitoriEmettiPagamenti")))
        Assert.Equal(0, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM fornitoripagamenti WHERE Bloccata = 1")))
        Schermo.Completa(Sub() d.Command4.PerformClick())
    End Sub

    <Fact>
    Public Sub TheSchedulePrintsAskAccessForTheirReports()
        Dim s As Avvio_Scadenziario = Menu()
        Dim log As String = IO.Path.Combine(Programma.Radice, "work", "output", "access.log")
        Dim prima As Long = If(IO.File.Exists(log), New IO.FileInfo(log).Length, 0)
        Schermo.Completa(Sub()
                             s.Command39.PerformClick()
                             s.Command15.PerformClick()
                             s.SSTab1.SelectedIndex = 1
                             s.Command1.PerformClick()
                             s.Command6.PerformClick()
                             s.SSTab1.SelectedIndex = 0
                         End Sub)
        Dim nuovo As String = IO.File.ReadAllText(log).Substring(CInt(prima))
        For Each r As String In New String() {"FornitoriDebiti", "FornitoriDebitiPagamenti", "ClientiCrediti", "ClientiCreditiTutti"}
            Assert.Contains("OpenReport" & vbTab & "C:\coge\FilesETS\Ets.accdb" & vbTab & r & vbTab, nuovo)
        Next
    End Sub

    <Fact>
    Public Sub BloccaFattureBlocksAndFreesAnInvoiceWithItsInstalments()
        Dim s As Avvio_Scadenziario = Menu()
        Dati()
        Schermo.Completa(Sub() s.Command9.PerformClick(), DialogResult.Yes)
        Schermo.Completa(Sub() s.Command3.PerformClick())
        Dim b As FrmBloccaFatture = Schermo.Aperta(Of FrmBloccaFatture)()
        Dim Blocca As Action = Sub()
                                   b.DataGrid1.CurrentCell = b.DataGrid1.Rows(0).Cells(1)
                                   Evento(b.DataGrid1, "OnDoubleClick", EventArgs.Empty)
                               End Sub
        Schermo.Completa(Sub()
                             b.DataCombo1.SelectedValue = 2
                             Evento(b.DataCombo1, "OnSelectionChangeCommitted", EventArgs.Empty)
                             Blocca()
                         End Sub)
        Const Bloccate As String = "SELECT (SELECT SUM(Bloccata) FROM fornitoridebiti WHERE IdFornitore = 900001) + (SELECT SUM(Bloccata) FROM fornitoripagamenti WHERE IdFornitore = 900001)"
        Assert.Equal(2, CInt(Programma.Valore(Db, Bloccate)))
        Schermo.Completa(Blocca)
        Assert.Equal(0, CInt(Programma.Valore(Db, Bloccate)))
        Schermo.Completa(Sub() b.Command4.PerformClick())
    End Sub

End Class
