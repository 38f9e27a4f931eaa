Imports Xunit
Imports System.Windows.Forms
Imports System.Data

Public Class IvaTests

    Private Const Db As String = "CogeETSProvaIva"

    ''' <summary>The VAT menu of the company ProvaIva, with one supplier in its registry.</summary>
    Private Function MenuIva(Optional ByVal ditta As String = "ProvaIva") As Avvio_Iva
        Dim menu As Avvio_1 = Azienda.Apri(ditta)
        ' TeldaRio's start (Avvio_1's Load, once a process) sets a new company's journal counter to 0;
        ' after a change of company in this process the same statement runs here.
        Programma.Valore("CogeETS" & ditta, "UPDATE contatorepd SET Contatore = 0 WHERE Contatore IS NULL")
        If Programma.Valore("CogeETS" & ditta, "SELECT COUNT(*) FROM contatti WHERE IdContatto = 9001") = 0 Then
            Programma.Valore("CogeETS" & ditta, "INSERT INTO contatti (IdContatto, NomeSocietà, IdTipoAnagrafica, IdPagamento) VALUES (9001, N'Fornitore Iva', 2, 1)")
        End If
        Schermo.Completa(Sub() menu.Command14.PerformClick())
        Return Schermo.Aperta(Of Avvio_Iva)()
    End Function

    ''' <summary>Posts, through I_Iva, a purchase invoice of 1,000 + 22% VAT dated 15/01/2026; returns its number (the prefix given and a serial) and the messages shown on entry and save.</summary>
    Private Function Fattura(ByVal iva As Avvio_Iva, ByRef messaggi As List(Of String), Optional ByVal data As String = "15/01/2026", Optional ByVal prefisso As String = "F-", Optional ByVal trattamento As Integer = 2, Optional ByVal totale As String = "1220") As String
        Schermo.Completa(Sub()
                             iva.SSTab1.SelectedIndex = 0
                             iva.Command1.PerformClick()
                         End Sub)
        Dim f As I_Iva = Schermo.Aperta(Of I_Iva)()
        Dim numero As String = prefisso & (Now.Ticks Mod 1000000)
        ' The cost goes to project 101's cost account (nature 5) of the invoice's year, as its budget accounts hold it.
        Dim anno As Integer = Year(CDate(data))
        Programma.Valore("CogeETS" & Schermo.Leggi(Function() TeldaRio.ApriSql.Nome_Azienda),
                         "DELETE FROM conti WHERE IdConto = " & (150000000 + anno) & " " &
                         "INSERT INTO conti (IdConto, IdGruppo, IDMacro, IdGruppi, IdProgetto, ANNO, ContoReport, NomeConto, FirstBudget) VALUES (" & (150000000 + anno) & ", 150001, 5, N'B.07', 101, " & anno & ", N'08.01.0001', N'Consulenze', 0)")
        messaggi = Schermo.Completa(Sub()
                             f.Combo4.Focus() : f.Combo4.SelectedIndex = 0 : Schermo.Tasto(f.Combo4, ChrW(13))
                             Schermo.Tasto(f.DCSezionale, ChrW(13))
                             Scrivi(f.Data, data)
                             Scegli(f.C_intesta, 9001)
                             Scegli(f.ComboBox1, 1)
                             Scrivi(f.DataFattura, data)
                             Scrivi(f.NumeroFattura, numero)
                             Scegli(f.DataCombo3, 1001)
                             Scrivi(f.TotFEuro, totale)
                             ' One cost line at 22%: the VAT line is added by the form.
                             Scegli(f.DCIvaTrattamento, trattamento)
                             f.RadioButton3.PerformClick()
                             Scegli(f.DcProgetto, 101)
                             f.DCBItem.Focus()
                             Scegli(f.DCBItem, 150000000 + anno)
                             Scrivi(f.Descrizione, "Consulenza gennaio")
                             Schermo.Tasto(f.Ref_Nr, ChrW(13))
                             Scrivi(f.Eurodepositi, "1000")
                         End Sub)
        Assert.Equal("0,00", Schermo.Leggi(Function() f.SaldoEuro.Text))
        messaggi.AddRange(Schermo.Completa(Sub() f.Command1.PerformClick()))
        Schermo.Esegui(Sub() f.Close())
        Return numero
    End Function

    ''' <summary>The lines without a code the balances view joins or totals on: such a line drops out of its balances and totals.</summary>
    Private Const SenzaCodici As String = " AND (IdModulo IS NULL OR IdQuadro IS NULL OR IdMacro IS NULL OR IdAreaBil IS NULL OR IdGruppi IS NULL)"

    <Fact>
    Public Sub APurchaseInvoiceIsPostedWithItsVat()
        Dim iva As Avvio_Iva = MenuIva()
        Dim messaggi As List(Of String) = Nothing
        Dim numero As String = Fattura(iva, messaggi)
        Assert.Contains(messaggi, Function(m) m.StartsWith("Fattura Nr. "))
        Dim righe As String = " FROM partitadoppia WHERE NumeroFatturaAcquisto = N'" & numero & "'"
        Assert.Equal(3, CInt(Programma.Valore(Db, "SELECT COUNT(*)" & righe)))
        Assert.Equal(220D, CDec(Programma.Valore(Db, "SELECT EuroDepositi" & righe & " AND TraIva = 99 AND IdGruppo = 38001")))
        Assert.Equal(1220D, CDec(Programma.Valore(Db, "SELECT EuroPrelievi" & righe & " AND TraIva = 1 AND IdContatto = 9001")))
        Assert.Equal(0, CInt(Programma.Valore(Db, "SELECT COUNT(*)" & righe & SenzaCodici)))
    End Sub

    ''' <summary>The company's partly deductible code (type 7): 22%, half of its VAT deductible; made if missing. Its IdNum.</summary>
    Private Function Parziale(ByVal db As String) As Integer
        If CInt(Programma.Valore(db, "SELECT COUNT(*) FROM IvaTrattamento WHERE Sigla = N'P_22'")) = 0 Then
            Programma.Valore(db, "INSERT INTO IvaTrattamento (Sigla, Tipo, Articolo, Aliquota, Descrizione, DetrazioneIva, QuotaDetrazione, Code) VALUES (N'P_22', 7, '0', 22, N'Iva 22% detr. 50%', 0, 50, '')")
        End If
        Return CInt(Programma.Valore(db, "SELECT IdNum FROM IvaTrattamento WHERE Sigla = N'P_22'"))
    End Function

    ''' <summary>At a partly deductible code, the deductible half of the VAT goes to the purchase VAT account and the rest to the line's cost account, with no message but the invoice's number.</summary>
    <Fact>
    Public Sub APartlyDeductiblePurchasePostsTheRestOfItsVatOnTheCost()
        Dim messaggi As List(Of String) = Nothing
        Dim numero As String = Fattura(MenuIva(), messaggi, trattamento:=Parziale(Db))
        Assert.Single(messaggi, Function(m) m.StartsWith("Fattura Nr. "))
        Dim righe As String = " FROM partitadoppia WHERE NumeroFatturaAcquisto = N'" & numero & "'"
        Assert.Equal(110D, CDec(Programma.Valore(Db, "SELECT EuroDepositi" & righe & " AND TraIva = 97 AND IdGruppo = 38001")))
        Assert.Equal(110D, CDec(Programma.Valore(Db, "SELECT EuroDepositi" & righe & " AND TraIva = 98 AND IdGruppo = 150001 AND IdProgetto = 101 AND IdAreaBil = 5")))
        Assert.Equal(0, CInt(Programma.Valore(Db, "SELECT COUNT(*)" & righe & SenzaCodici)))
    End Sub

    ''' <summary>The purchase entry found in I_iva_Modifica (register 1) and opened for correction in M_Iva.</summary>
    Private Function Correzione(ByVal iva As Avvio_Iva, ByVal transazione As Integer) As M_Iva
        Schermo.Completa(Sub() iva.Command2.PerformClick())
        Dim m As I_iva_Modifica = Schermo.Aperta(Of I_iva_Modifica)()
        Schermo.Completa(Sub()
                             m.Combo4.Focus() : m.Combo4.SelectedIndex = 0 : Schermo.Tasto(m.Combo4, ChrW(13))
                             Scegli(m.DCSezionale, 1D)
                             Schermo.Tasto(m.Numero_Ricerca, ChrW(13))
                             DoppioClic(m.DataGrid1, "NumeroTransazione", transazione)
                             m.Command2.PerformClick()
                         End Sub)
        Return Schermo.Aperta(Of M_Iva)()
    End Function

    ''' <summary>The invoice is found in I_iva_Modifica; in M_Iva its cost line's amount and the supplier's invoice number are changed, and the save writes the entry back with its new VAT line.</summary>
    <Fact>
    Public Sub AnInvoiceIsCorrectedAndItsLinesWrittenBack()
        Dim iva As Avvio_Iva = MenuIva()
        Dim numero As String = Fattura(iva, Nothing)
        Dim righe As String = " FROM partitadoppia WHERE NumeroFatturaAcquisto = N'" & numero & "'"
        Dim transazione As Integer = CInt(Programma.Valore(Db, "SELECT NumeroTransazione" & righe & " AND TraIva = 1"))
        Dim c As M_Iva = Correzione(iva, transazione)
        Dim corretto As String = numero & "/C"
        Dim messaggi As List(Of String) = Schermo.Completa(Sub()
                                                               ' The cost line 1,000 becomes 1,200: the form recomputes its VAT line.
                                                               DoppioClic(c.DataGrid1, "euroDepositi", 1000D)
                                                               Scrivi(c.Eurodepositi, "1200")
                                                               ' The header line (the supplier's 1,220): its invoice number and total are corrected.
                                                               DoppioClic(c.DataGrid1, "euroPrelievi", 1220D)
                                                               Scrivi(c.NumeroFattura, corretto)
                                                               Scrivi(c.TotFEuro, "1464")
                                                               c.Command1.PerformClick()
                                                           End Sub)
        Assert.Empty(messaggi)
        Dim nuove As String = " FROM partitadoppia WHERE NumeroFatturaAcquisto = N'" & corretto & "'"
        Assert.Equal(0, CInt(Programma.Valore(Db, "SELECT COUNT(*)" & righe)))
        Assert.Equal(3, CInt(Programma.Valore(Db, "SELECT COUNT(*)" & nuove & " AND NumeroTransazione = " & transazione)))
        Assert.Equal(1464D, CDec(Programma.Valore(Db, "SELECT EuroPrelievi" & nuove & " AND TraIva = 1 AND IdContatto = 9001")))
        Assert.Equal(264D, CDec(Programma.Valore(Db, "SELECT EuroDepositi" & nuove & " AND TraIva = 99 AND IdGruppo = 38001")))
        Assert.Equal(0, CInt(Programma.Valore(Db, "SELECT COUNT(*)" & nuove & SenzaCodici)))
        ' All three lines keep the invoice's register number.
        Assert.Equal(1, CInt(Programma.Valore(Db, "SELECT COUNT(DISTINCT NumeroFattura)" & nuove & " AND NumeroFattura > 0")))
        Assert.False(Schermo.Leggi(Function() c.Visible))
    End Sub

    ''' <summary>A partly deductible invoice corrected in M_Iva, its cost line 1,000 becoming 1,200: the VAT not deducted (132) goes again to the line's cost account, its group and project, with no message.</summary>
    <Fact>
    Public Sub ACorrectedPartlyDeductibleInvoicePostsTheRestOfItsVatOnTheCost()
        Dim iva As Avvio_Iva = MenuIva()
        Dim numero As String = Fattura(iva, Nothing, trattamento:=Parziale(Db))
        Dim righe As String = " FROM partitadoppia WHERE NumeroFatturaAcquisto = N'" & numero & "'"
        Dim c As M_Iva = Correzione(iva, CInt(Programma.Valore(Db, "SELECT NumeroTransazione" & righe & " AND TraIva = 1")))
        Assert.Empty(Schermo.Completa(Sub()
                                          DoppioClic(c.DataGrid1, "euroDepositi", 1000D)
                                          Scrivi(c.Eurodepositi, "1200")
                                          DoppioClic(c.DataGrid1, "euroPrelievi", 1220D)
                                          Scrivi(c.TotFEuro, "1464")
                                          c.Command1.PerformClick()
                                      End Sub))
        Assert.Equal(132D, CDec(Programma.Valore(Db, "SELECT EuroDepositi" & righe & " AND TraIva = 98 AND IdConto = 150002026 AND IdGruppo = 150001 AND IdProgetto = 101")))
    End Sub

    ''' <summary>The credit notes' correction list searched with a number that is no number (letters): the list of the year loads, as for 0, with no error.</summary>
    <Fact>
    Public Sub TheNotesCorrectionListTakesASearchThatIsNoNumber()
        MenuIva()
        Schermo.Completa(Sub() LoadForm("i_Nota_ModificaModifica", True))
        Dim n As I_Nota_ModificaModifica = Schermo.Aperta(Of I_Nota_ModificaModifica)()
        Schermo.Completa(Sub()
                             Scrivi(n.Anno, "2026")
                             Scrivi(n.Numero_Ricerca, "abc")
                         End Sub)
        Assert.Equal(8, Schermo.Leggi(Function() n.DataGrid1.Columns.Count))
        Schermo.Esegui(Sub() n.Close())
    End Sub

    ''' <summary>A note picked in the credit notes' correction list, then a search that finds none: a double-click on the empty list leaves the correction button off.</summary>
    <Fact>
    Public Sub AnEmptyNotesListPicksNoNote()
        MenuIva()
        Programma.Valore(Db, "DELETE FROM Notaintestazione WHERE IdNota = 9701 " &
                             "INSERT INTO Notaintestazione (IdNota, IdContatto, NumeroNota, DataNota, IdSede, NumeroTransazione) VALUES (9701, 9001, 1, '20260120', 1, 9701)")
        Try
            Schermo.Completa(Sub() LoadForm("i_Nota_ModificaModifica", True))
            Dim n As I_Nota_ModificaModifica = Schermo.Aperta(Of I_Nota_ModificaModifica)()
            Schermo.Completa(Sub()
                                 Scrivi(n.Anno, "2026")
                                 DoppioClic(n.DataGrid1, "idnota", 9701)
                             End Sub)
            Assert.True(Schermo.Leggi(Function() n.Command2.Enabled))
            Schermo.Completa(Sub()
                                 Scrivi(n.Numero_Ricerca, "99990")
                                 Evento(n.DataGrid1, "OnDoubleClick")
                             End Sub)
            Assert.Equal(0, Schermo.Leggi(Function() n.DataGrid1.Rows.Count))
            Assert.False(Schermo.Leggi(Function() n.Command2.Enabled))
            Schermo.Esegui(Sub() n.Close())
        Finally
            Programma.Valore(Db, "DELETE FROM Notaintestazione WHERE IdNota = 9701")
        End Try
    End Sub

    ''' <summary>An English client picks the purchase reversals' register (PR) in I_iva_Modifica: its search lists the AR entry.</summary>
    <Fact>
    Public Sub AnEnglishClientFindsThePurchaseReversals()
        Dim iva As Avvio_Iva = MenuIva()
        Dim numero As String = Fattura(iva, Nothing)
        Dim righe As String = " WHERE NumeroFatturaAcquisto = N'" & numero & "'"
        Programma.Valore(Db, "UPDATE partitadoppia SET TipoIva = 'AR'" & righe)
        Dim transazione As Integer = CInt(Programma.Valore(Db, "SELECT NumeroTransazione FROM partitadoppia" & righe & " AND TraIva = 1"))
        Dim lingua As String = Schermo.Leggi(Function() TeldaRio.ModuleTraduzioni.Id_LinguaClient)
        Schermo.Esegui(Sub() TeldaRio.ModuleTraduzioni.Id_LinguaClient = "EN")
        Try
            Schermo.Completa(Sub() iva.Command2.PerformClick())
            Dim m As I_iva_Modifica = Schermo.Aperta(Of I_iva_Modifica)()
            Schermo.Completa(Sub()
                                 m.Combo4.Focus() : m.Combo4.SelectedIndex = 2 : Schermo.Tasto(m.Combo4, ChrW(13))
                                 Scegli(m.DCSezionale, 1D)
                                 Schermo.Tasto(m.Numero_Ricerca, ChrW(13))
                             End Sub)
            Assert.Equal("PR", Schermo.Leggi(Function() m.Combo4.Text))
            Assert.True(Schermo.Leggi(Function() m.DataGrid1.Rows.Cast(Of DataGridViewRow)().Any(Function(r) CStr(r.Cells("NumeroTransazione").Value) = CStr(transazione))))
            Schermo.Esegui(Sub() m.Close())
        Finally
            Schermo.Esegui(Sub() TeldaRio.ModuleTraduzioni.Id_LinguaClient = lingua)
            Programma.Valore(Db, "DELETE FROM partitadoppia" & righe)
        End Try
    End Sub

    ''' <summary>The purchases' register (A) searched in I_iva_Modifica lists no purchase reversal (AR).</summary>
    <Fact>
    Public Sub ThePurchasesSearchListsNoReversal()
        Dim iva As Avvio_Iva = MenuIva()
        Dim righe As String = " WHERE NumeroFatturaAcquisto = N'" & Fattura(iva, Nothing) & "'"
        Programma.Valore(Db, "UPDATE partitadoppia SET TipoIva = 'AR'" & righe)
        Dim transazione As Integer = CInt(Programma.Valore(Db, "SELECT NumeroTransazione FROM partitadoppia" & righe & " AND TraIva = 1"))
        Try
            Schermo.Completa(Sub() iva.Command2.PerformClick())
            Dim m As I_iva_Modifica = Schermo.Aperta(Of I_iva_Modifica)()
            Schermo.Completa(Sub()
                                 m.Combo4.Focus() : m.Combo4.SelectedIndex = 0 : Schermo.Tasto(m.Combo4, ChrW(13))
                                 Scegli(m.DCSezionale, 1D)
                                 Schermo.Tasto(m.Numero_Ricerca, ChrW(13))
                             End Sub)
            Assert.False(Schermo.Leggi(Function() m.DataGrid1.Rows.Cast(Of DataGridViewRow)().Any(Function(r) CStr(r.Cells("NumeroTransazione").Value) = CStr(transazione))))
            Schermo.Esegui(Sub() m.Close())
        Finally
            Programma.Valore(Db, "DELETE FROM partitadoppia" & righe)
        End Try
    End Sub

    ''' <summary>Where the Access stand-in's log ends now: the report requests written after it are read by Rapporti.</summary>
    Private Function Segno() As Long
        Dim log As String = IO.Path.Combine(Programma.Radice, "work/output/access.log")
        Return If(IO.File.Exists(log), New IO.FileInfo(log).Length, 0)
    End Function

    Private Function Rapporti(ByVal segno As Long) As String
        Using f As New IO.FileStream(IO.Path.Combine(Programma.Radice, "work/output/access.log"), IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
            f.Seek(segno, IO.SeekOrigin.Begin)
            Return New IO.StreamReader(f).ReadToEnd()
        End Using
    End Function

    ''' <summary>The purchase register of the year is printed: StampaIva lists the invoice, and the Access report is asked for.</summary>
    <Fact>
    Public Sub TheYearVatRegisterListsTheInvoice()
        Dim iva As Avvio_Iva = MenuIva()
        Dim numero As String = Fattura(iva, Nothing)
        ' The prints are on the menu's second tab.
        Schermo.Completa(Sub()
                             iva.SSTab1.SelectedIndex = 1
                             iva.Command4.PerformClick()
                         End Sub)
        Dim r As I_iva_stamparegistri = Schermo.Aperta(Of I_iva_stamparegistri)()
        Dim prima As Long = Segno()
        Dim messaggi As List(Of String) = Schermo.Completa(Sub()
                                                               r.Combo4.Focus() : r.Combo4.SelectedIndex = 0 : Schermo.Tasto(r.Combo4, ChrW(13))
                                                               Scegli(r.DCSezionale, 1D)
                                                               r.Anno.Text = "2026"
                                                               r.Command1.PerformClick()
                                                           End Sub)
        ' Each invoice's VAT line finds its treatment by rate and deductible share: no "Errore in Iva" message.
        Assert.DoesNotContain(messaggi, Function(m) m.StartsWith("Errore in Iva"))
        Assert.Contains(vbTab & "StampaRegistroIva" & vbTab, Rapporti(prima))
        Assert.True(CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM StampaIva WHERE Descrizione LIKE N'N.Fatt." & numero & " del %'")) > 0)
        Schermo.Esegui(Sub() r.Close())
    End Sub

    ''' <summary>The settlements' form (menu's second tab, "Liquidazione Periodica") for January 2026, after two more invoices (one at the partly deductible code).</summary>
    Private Function Liquidazioni(Optional ByVal ditta As String = "ProvaIva") As I_IvaPreparaStampe
        Dim iva As Avvio_Iva = MenuIva(ditta)
        Fattura(iva, Nothing)
        Fattura(iva, Nothing, trattamento:=Parziale("CogeETS" & ditta))
        Schermo.Completa(Sub()
                             iva.SSTab1.SelectedIndex = 1
                             iva.Command3.PerformClick()
                         End Sub)
        Dim p As I_IvaPreparaStampe = Schermo.Aperta(Of I_IvaPreparaStampe)()
        Schermo.Esegui(Sub()
                           p.Mese.Text = "1"
                           p.Anno.Text = "2026"
                       End Sub)
        Return p
    End Function

    ''' <summary>The purchase VAT of January (at least this invoice's 220 deductible on 1,000 at 22%, and the partly deductible invoice's 1,000); in euro invoices the currency columns hold the euro amounts.</summary>
    Private Sub SettlementHoldsTheVat()
        Assert.True(CDec(Programma.Valore(Db, "SELECT SUM(AIvaDeducibile) FROM liquidazioneiva WHERE Aliquota = 22")) >= 220D)
        Assert.True(CDec(Programma.Valore(Db, "SELECT SUM(AImponibileEuro) FROM liquidazioneiva WHERE Aliquota = 22")) >= 1000D)
        ' The partly deductible line's taxable is kept apart by its share.
        Assert.True(CDec(Programma.Valore(Db, "SELECT SUM(AImponibileEuro) FROM liquidazioneiva WHERE QuotaDeduzione = 50 AND TraIva = " & Parziale(Db))) >= 1000D)
        Assert.Equal(0D, CDec(Programma.Valore(Db, "SELECT SUM(ABS(AImponibileValuta - AImponibileEuro) + ABS(VImponibileValuta - VImponibileEuro)) FROM liquidazioneiva")))
    End Sub

    ''' <summary>The provisional periodic settlement of January is computed into liquidazioneiva and its Access report asked for.</summary>
    <Fact>
    Public Sub ThePeriodicSettlementHoldsTheInvoiceVat()
        Dim p As I_IvaPreparaStampe = Liquidazioni()
        Dim prima As Long = Segno()
        Assert.Equal({"Deduco il credito dell'anno precedente?"}, Schermo.Completa(Sub() p.Command6.PerformClick()))
        Assert.Matches("\tLiquidazioneIvaEuro(ND)?\t", Rapporti(prima))
        SettlementHoldsTheVat()
        Schermo.Esegui(Sub() p.Close())
    End Sub

    ''' <summary>The provisional annual settlement of 2026 (ElaboraAnnuale, then ElaboraIntraAnnuale); the credit carried over is the one 2025 closed with.</summary>
    <Fact>
    Public Sub TheAnnualSettlementHoldsTheInvoiceVat()
        Dim p As I_IvaPreparaStampe = Liquidazioni()
        ' 2025 closed with a credit of 500; an earlier final run of 2026 left one of 900.
        Programma.Valore(Db, "DELETE FROM Ivamensile WHERE IdData IN ('20251231', '20261231') " &
                             "INSERT INTO Ivamensile (IdData, SaldoCredito) VALUES ('20251231', 500) " &
                             "INSERT INTO Ivamensile (IdData, SaldoCredito) VALUES ('20261231', 900)")
        Try
            Dim prima As Long = Segno()
            Assert.Equal({"Deduco il credito dell'anno precedente?"}, Schermo.Completa(Sub() p.Command7.PerformClick()))
            Assert.Matches("\tLiquidazioneIvaRiepilogoEuro(ND)?\t", Rapporti(prima))
            SettlementHoldsTheVat()
            Assert.Equal(500D, CDec(Programma.Valore(Db, "SELECT AIvaDeducibile FROM liquidazioneiva WHERE Sigla = N'AP'")))
        Finally
            Programma.Valore(Db, "DELETE FROM Ivamensile WHERE IdData IN ('20251231', '20261231')")
        End Try
        Schermo.Esegui(Sub() p.Close())
    End Sub

    ''' <summary>The default VAT treatment of cash takings is stored when chosen in TraivaCorrispettivi.</summary>
    <Fact>
    Public Sub TheTakingsDefaultTreatmentIsStored()
        Dim iva As Avvio_Iva = MenuIva()
        Schermo.Completa(Sub()
                             iva.SSTab1.SelectedIndex = 0
                             iva.Command9.PerformClick()
                         End Sub)
        Dim t As TraivaCorrispettivi = Schermo.Aperta(Of TraivaCorrispettivi)()
        For Each trattamento As Integer In {3, 2}
            Schermo.Completa(Sub() Scegli(t.DCTraiva, trattamento))
            Assert.Equal(trattamento, CInt(Programma.Valore(Db, "SELECT IdTipo FROM IvaTraCorrispettivi")))
        Next
        Assert.Equal(1, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM IvaTraCorrispettivi")))
        Schermo.Completa(Sub() Schermo.Tasto(t.DCTraiva, ChrW(13)))
        Assert.False(Schermo.Leggi(Function() t.Visible))
    End Sub

    ''' <summary>The project's revenue and cost accounts of 2026, as the registry menu makes a year's budget accounts (button "Genera i Budget dell'anno").</summary>
    Private Sub ContiDel2026()
        Dim menu As Avvio_1 = Azienda.Apri("ProvaIva")
        If CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM conti WHERE Anno = 2026 AND IdProgetto = 101 AND IdMacro = 3")) > 0 Then Return
        ' The year's accounts are made only for a project that has none yet (the purchases' own cost account aside).
        Programma.Valore(Db, "DELETE FROM conti WHERE Anno = 2026 AND IdProgetto = 101")
        Schermo.Completa(Sub() menu.Command1.PerformClick())
        Dim a As Avvio_Anagrafica = Schermo.Aperta(Of Avvio_Anagrafica)()
        Schermo.Completa(Sub()
                             CType(a.TabPage4.Parent, TabControl).SelectedTab = a.TabPage4
                             a.AnnoB.Text = "2026"
                             a.Button8.PerformClick()
                             a.Close()
                         End Sub)
    End Sub

    ''' <summary>Posts, through I_IvaCorrispettivi, the day's cash takings of 122 at 22% dated 20/01/2026 (project 101, its first revenue account), or at the date given; returns the messages shown.</summary>
    Private Function Corrispettivo(ByVal iva As Avvio_Iva, ByVal descrizione As String, Optional ByVal data As String = Nothing) As List(Of String)
        Schermo.Completa(Sub()
                             iva.SSTab1.SelectedIndex = 0
                             iva.Command8.PerformClick()
                         End Sub)
        Dim c As I_IvaCorrispettivi = Schermo.Aperta(Of I_IvaCorrispettivi)()
        Dim messaggi As List(Of String) = Schermo.Completa(Sub()
                                                               Scegli(c.DCSezionale, 1D)
                                                               Scrivi(c.DataCorrispettivo, "20/01/2026")
                                                               Scegli(c.DCBItem, 50001)
                                                               Scegli(c.DCProgetto, 101)
                                                               c.DCBitem1.Focus()
                                                               Scegli(c.DCBitem1, CType(c.DCBitem1.DataSource, DataTable).Rows(0)("IdConto"))
                                                               Scrivi(c.Descrizione, descrizione)
                                                               Scrivi(c.Eurodepositi, "122")
                                                               Scegli(c.DCTraiva, 2)
                                                               ' A date given is typed over the first one last, with no Enter.
                                                               If data IsNot Nothing Then c.DataCorrispettivo.Text = data
                                                               c.Command2.PerformClick()
                                                               c.Close()
                                                           End Sub)
        Return messaggi
    End Function

    ''' <summary>The takings are split into cash 122, revenue 100 and the takings' VAT 22 (IvaTabellaContiUtili row 4), with a takings number.</summary>
    <Fact>
    Public Sub TakingsArePostedWithTheirVat()
        ContiDel2026()
        Dim descrizione As String = "Incassi " & (Now.Ticks Mod 1000000)
        Dim messaggi As List(Of String) = Corrispettivo(MenuIva(), descrizione)
        Assert.Contains(messaggi, Function(m) m.StartsWith("Corrispettivo Nr."))
        Dim righe As String = " FROM partitadoppia WHERE TipoIva = 'C' AND Description = N'" & descrizione & "'"
        Assert.Equal(122D, CDec(Programma.Valore(Db, "SELECT EuroDepositi" & righe & " AND TraIva = 1 AND IdGruppo = 50001")))
        Assert.Equal(100D, CDec(Programma.Valore(Db, "SELECT EuroPrelievi" & righe & " AND TraIva = 2 AND IdProgetto = 101")))
        Assert.Equal(22D, CDec(Programma.Valore(Db, "SELECT EuroPrelievi" & righe & " AND TraIva = 99 AND IdGruppo = 118001")))
    End Sub

    ''' <summary>Takings whose VAT line was damaged are listed by the error search; a double-click opens them in I_IvaCorrispettiviCor, whose save rewrites them balanced, on their own date.</summary>
    <Fact>
    Public Sub UnbalancedTakingsAreFoundAndRewritten()
        ContiDel2026()
        Dim descrizione As String = "Incassi " & (Now.Ticks Mod 1000000)
        Dim iva As Avvio_Iva = MenuIva()
        Corrispettivo(iva, descrizione)
        Dim righe As String = " FROM partitadoppia WHERE TipoIva = 'C' AND Description = N'" & descrizione & "'"
        Dim transazione As Integer = CInt(Programma.Valore(Db, "SELECT NumeroTransazione" & righe & " AND TraIva = 1"))
        ' Later takings (26/03) are the section's last: the rewrite keeps the registration's own date, 20/01.
        Programma.Valore(Db, "UPDATE partitadoppia SET EuroPrelievi = 20 WHERE TipoIva = 'C' AND TraIva = 99 AND NumeroTransazione = " & transazione & " UPDATE ivasezionale SET UltimaDataCorrispettiviV = '20260326' WHERE id = 1")
        Schermo.Completa(Sub()
                             iva.SSTab1.SelectedIndex = 0
                             iva.Command10.PerformClick()
                         End Sub)
        Dim f As Find_error_Iva = Schermo.Aperta(Of Find_error_Iva)()
        ' Its list is rebuilt when the window is activated (as the user brings it to the front).
        Schermo.Esegui(Sub() f.Activate())
        For n As Integer = 1 To 100
            If Schermo.Leggi(Function() f.DataGrid1.Rows.Cast(Of DataGridViewRow)().Any(Function(r) CStr(r.Cells("NumeroTransazione").Value) = CStr(transazione))) Then Exit For
            Threading.Thread.Sleep(100)
            Schermo.Attendi()
        Next
        ' The takings' default treatment is now the 10% one: the rewrite keeps the registration's own 22%.
        Programma.Valore(Db, "UPDATE IvaTraCorrispettivi SET IdTipo = 3")
        Try
            Schermo.Completa(Sub() DoppioClic(f.DataGrid1, "NumeroTransazione", transazione))
            Dim c As I_IvaCorrispettiviCor = Schermo.Aperta(Of I_IvaCorrispettiviCor)()
            Assert.Empty(Schermo.Completa(Sub() c.Command2.PerformClick()))
        Finally
            Programma.Valore(Db, "UPDATE IvaTraCorrispettivi SET IdTipo = 2")
        End Try
        Assert.Equal(0D, CDec(Programma.Valore(Db, "SELECT SUM(EuroDepositi - EuroPrelievi)" & righe)))
        Assert.Equal(22D, CDec(Programma.Valore(Db, "SELECT EuroPrelievi" & righe & " AND TraIva = 99")))
        Assert.Equal(100D, CDec(Programma.Valore(Db, "SELECT EuroPrelievi" & righe & " AND TraIva = 2 AND Aliquota = 22")))
        Assert.Equal(New Date(2026, 1, 20), CDate(Programma.Valore(Db, "SELECT MAX(DataTransazione)" & righe)))
        ' The section's last takings date stays the later one.
        Assert.Equal(New Date(2026, 3, 26), CDate(Programma.Valore(Db, "SELECT UltimaDataCorrispettiviV FROM ivasezionale WHERE id = 1")))
    End Sub

    ''' <summary>A new treatment code (type Imponibile, 5%) is saved when its description is left; a sigla that doesn't start with its type's prefix is refused with the code's message and rebuilt.</summary>
    <Fact>
    Public Sub ATreatmentCodeIsSavedOnlyWithItsTypePrefix()
        Dim iva As Avvio_Iva = MenuIva()
        Programma.Valore(Db, "DELETE FROM IvaTrattamento WHERE Descrizione = N'Imponibile 5%'")
        Schermo.Completa(Sub()
                             iva.SSTab1.SelectedIndex = 0
                             iva.Button1.PerformClick()
                         End Sub)
        Dim t As I_TrattamentoIva = Schermo.Aperta(Of I_TrattamentoIva)()
        Dim messaggi As List(Of String) = Schermo.Completa(Sub()
                                                               Scegli(t.Combo4, 2)
                                                               Scrivi(t.Aliquota, "5")
                                                               t.Sigla.Text = "X5"
                                                               t.Descrizione.Focus()
                                                               t.Combo4.Focus()
                                                           End Sub)
        Assert.Equal({S_WrongData}, messaggi)
        Assert.Equal("I_5", Schermo.Leggi(Function() t.Sigla.Text))
        Assert.Equal(0, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM IvaTrattamento WHERE Descrizione = N'Imponibile 5%'")))
        Schermo.Completa(Sub()
                             t.Descrizione.Focus()
                             t.Combo4.Focus()
                         End Sub)
        Assert.Equal(5D, CDec(Programma.Valore(Db, "SELECT Aliquota FROM IvaTrattamento WHERE Descrizione = N'Imponibile 5%' AND Sigla = N'I_5' AND Tipo = 2")))
        Schermo.Esegui(Sub() t.Close())
    End Sub

    ''' <summary>The VAT registrations view ("Visualizzazione Sezionali Iva") lists the invoice with its total.</summary>
    <Fact>
    Public Sub TheRegistrationsViewListsTheInvoice()
        Dim iva As Avvio_Iva = MenuIva()
        Dim numero As String = Fattura(iva, Nothing)
        Schermo.Completa(Sub()
                             iva.SSTab1.SelectedIndex = 0
                             iva.Command14.PerformClick()
                         End Sub)
        Dim v As Iva_Visualizza = Schermo.Aperta(Of Iva_Visualizza)()
        Dim totale As Object = Schermo.Leggi(Function() v.DataGrid1.Rows.Cast(Of DataGridViewRow)().
                                                 Where(Function(r) CStr(r.Cells("NumeroFatturaAcquisto").Value) = numero).
                                                 Select(Function(r) r.Cells("TotaleFattura").Value).FirstOrDefault())
        Assert.Equal(1220D, CDec(totale))
        Schermo.Esegui(Sub() v.Close())
    End Sub

    ' The final prints move the registers' dates on: they run on a company of their own.
    Private Const Definitivo As String = "ProvaIvaDef"
    Private Const DbDef As String = "CogeETSProvaIvaDef"

    ''' <summary>The final periodic settlement of January 2026 stores the month's VAT balance in Ivamensile, moves the registers' last dates to 1 February and asks for its report.</summary>
    <Fact>
    Public Sub TheFinalPeriodicSettlementStoresTheMonthAndMovesTheRegisters()
        Dim p As I_IvaPreparaStampe = Liquidazioni(Definitivo)
        Programma.Valore(DbDef, "DELETE FROM Ivamensile WHERE IdData = '20260131'")
        Dim prima As Long = Segno()
        Assert.Equal({"Deduco il credito dell'anno precedente?"}, Schermo.Completa(Sub() p.Command9.PerformClick(), DialogResult.No))
        Assert.Matches("\tLiquidazioneIvaEuro(ND)?\t", Rapporti(prima))
        Assert.True(CDec(Programma.Valore(DbDef, "SELECT Credito FROM Ivamensile WHERE IdData = '20260131'")) >= 220D)
        Assert.Equal(New Date(2026, 2, 1), CDate(Programma.Valore(DbDef, "SELECT UltimaDataAcquisti FROM ivasezionale WHERE id = 1")))
        Assert.Equal(New Date(2026, 2, 1), CDate(Programma.Valore(DbDef, "SELECT UltimaDataCorrispettiviV FROM ivasezionale WHERE id = 1")))
        Schermo.Esegui(Sub() p.Close())
    End Sub

    ''' <summary>The final annual settlement of 2026, run in the window of January's final periodic one, stores the year's balance at 31 December and moves the settlement date there.</summary>
    <Fact>
    Public Sub TheFinalAnnualSettlementStoresTheYear()
        Dim p As I_IvaPreparaStampe = Liquidazioni(Definitivo)
        Programma.Valore(DbDef, "DELETE FROM Ivamensile WHERE IdData = '20261231'")
        Schermo.Completa(Sub() p.Command9.PerformClick(), DialogResult.No)
        Dim prima As Long = Segno()
        Assert.Equal({"Deduco il credito dell'anno precedente?"}, Schermo.Completa(Sub() p.Command8.PerformClick(), DialogResult.No))
        Assert.Matches("\tLiquidazioneIvaRiepilogoEuro(ND)?\t", Rapporti(prima))
        Assert.True(CDec(Programma.Valore(DbDef, "SELECT Credito FROM Ivamensile WHERE IdData = '20261231'")) >= 220D)
        Assert.Equal(New Date(2026, 12, 31), CDate(Programma.Valore(DbDef, "SELECT IdDataRiepilogativo FROM contatorepd")))
        ' Run again, it overwrites the year's row and adds no second one.
        Schermo.Completa(Sub() p.Command8.PerformClick(), DialogResult.No)
        Assert.Equal(1, CInt(Programma.Valore(DbDef, "SELECT COUNT(*) FROM Ivamensile WHERE IdData = '20261231'")))
        Schermo.Esegui(Sub() p.Close())
    End Sub

    ''' <summary>The purchase register of the month after the last final print, printed in final: the invoice of that month is in the final register (stampaIvaOr<PC>) with its VAT, and the register's last printed date, number and page move on.</summary>
    <Fact>
    Public Sub TheFinalMonthRegisterMovesTheRegisterOn()
        Dim iva As Avvio_Iva = MenuIva(Definitivo)
        Dim ultima As Date = CDate(Programma.Valore(DbDef, "SELECT UltimaDataAcquistiR FROM ivasezionale WHERE id = 1"))
        Dim mese As Date = DateSerial(Year(ultima), Month(ultima) + 1, 1)
        Dim progressivo As Integer = CInt(Programma.Valore(DbDef, "SELECT UltimoProgressivoAcquisti FROM ivasezionale WHERE id = 1"))
        ' A number of 14 characters: with the supplier's name the description runs past 45.
        Dim numero As String = Fattura(iva, Nothing, mese.AddDays(14).ToString("dd/MM/yyyy"), "FR-2026-")
        ' An exempt purchase of the month on two articles: 600 at ES10, 400 at art. 15 (a code the set-up doesn't make).
        If CInt(Programma.Valore(DbDef, "SELECT COUNT(*) FROM IvaTrattamento WHERE Sigla = N'ES15'")) = 0 Then
            Programma.Valore(DbDef, "INSERT INTO IvaTrattamento (Sigla, Tipo, Articolo, Aliquota, Descrizione, DetrazioneIva, QuotaDetrazione, Code) VALUES (N'ES15', 4, '15', 0, N'Esente art. 15', 0, 0, 'N4')")
        End If
        Dim es As Integer = CInt(Programma.Valore(DbDef, "SELECT IdNum FROM IvaTrattamento WHERE Sigla = N'ES10'"))
        Dim esente As String = Fattura(iva, Nothing, mese.AddDays(15).ToString("dd/MM/yyyy"), "ES-", es, "1000")
        Const Colonne As String = "NumeroTransazione, DataTransazione, DataFattura, IdGruppo, IdConto, IdProgetto, IdContatto, IdModulo, IdQuadro, IdMacro, IdAreaBil, IdGruppi, Description, IdValuta, TassoCambio, SezIva, TipoIva, NumeroFattura, NumeroFatturaAcquisto, IdSede, IdPagamento, "
        Programma.Valore(DbDef, "UPDATE partitadoppia SET EuroDepositi = 600, ImportoDepositi = 600 WHERE NumeroFatturaAcquisto = N'" & esente & "' AND TraIva = " & es & " " &
            "INSERT INTO partitadoppia (" & Colonne & "TraIva, Aliquota, EuroDepositi, ImportoDepositi, EuroPrelievi, ImportoPrelievi) SELECT " & Colonne &
            "(SELECT IdNum FROM IvaTrattamento WHERE Sigla = N'ES15'), 15, 400, 400, 0, 0 FROM partitadoppia WHERE NumeroFatturaAcquisto = N'" & esente & "' AND TraIva = " & es)
        Schermo.Completa(Sub()
                             iva.SSTab1.SelectedIndex = 1
                             iva.Command4.PerformClick()
                         End Sub)
        Dim r As I_iva_stamparegistri = Schermo.Aperta(Of I_iva_stamparegistri)()
        Dim prima As Long = Segno()
        ' Ticking "Stampa Definitiva" fills in the period due.
        Schermo.Completa(Sub()
                             r.Combo4.Focus() : r.Combo4.SelectedIndex = 0 : Schermo.Tasto(r.Combo4, ChrW(13))
                             Scegli(r.DCSezionale, 1D)
                             r.Check1.Focus()
                             Evento(r.Check1, "OnClick")
                         End Sub)
        Assert.Equal(CStr(mese.Month), Schermo.Leggi(Function() r.Mese.Text))
        Assert.Empty(Schermo.Completa(Sub() r.Command6.PerformClick()))
        Assert.Contains(vbTab & "StampaRegistroIvaOR" & vbTab, Rapporti(prima))
        Dim stampa As String = "stampaIvaOr" & Schermo.Leggi(Function() TeldaRio.ApriSql.NomePc)
        Assert.Equal(220D, CDec(Programma.Valore(DbDef, "SELECT IvaDeducibile FROM " & stampa & " WHERE Descrizione LIKE N'%N.Fatt. " & numero & " del %'")))
        Assert.Equal(1000D, CDec(Programma.Valore(DbDef, "SELECT ImponibileEuro FROM " & stampa & " WHERE Descrizione LIKE N'%N.Fatt. " & numero & " del %'")))
        ' The exempt invoice lists each article with its amount.
        Assert.Equal("10:600.00,15:400.00", Programma.Valore(DbDef, "SELECT GROUP_CONCAT(CONCAT(ArtEs, ':', CAST(Esente AS DECIMAL(18,2))) ORDER BY ArtEs) FROM " & stampa & " WHERE Esente IS NOT NULL AND Progressivo = (SELECT Progressivo FROM " & stampa & " WHERE Descrizione LIKE N'%N.Fatt. " & esente & " del %')"))
        Assert.Equal(mese.AddMonths(1).AddDays(-1), CDate(Programma.Valore(DbDef, "SELECT UltimaDataAcquistiR FROM ivasezionale WHERE id = 1")))
        Assert.True(CInt(Programma.Valore(DbDef, "SELECT UltimoProgressivoAcquisti FROM ivasezionale WHERE id = 1")) > progressivo)
        Assert.True(CInt(Programma.Valore(DbDef, "SELECT UltimaPaginaAcquisti FROM ivasezionale WHERE id = 1")) > 0)
        Schermo.Esegui(Sub() r.Close())
    End Sub

    ''' <summary>The final register of the month after the last final print, its first invoice left without an invoice date: the build stops on it, the error is shown and the register's last printed date stays where it was.</summary>
    <Fact>
    Public Sub AFinalMonthRegisterThatFailsLeavesTheRegisterWhereItWas()
        Dim iva As Avvio_Iva = MenuIva(Definitivo)
        Dim ultima As Date = CDate(Programma.Valore(DbDef, "SELECT UltimaDataAcquistiR FROM ivasezionale WHERE id = 1"))
        Dim numero As String = Fattura(iva, Nothing, DateSerial(Year(ultima), Month(ultima) + 1, 1).ToString("dd/MM/yyyy"))
        Programma.Valore(DbDef, "UPDATE partitadoppia SET DataFattura = NULL WHERE NumeroFatturaAcquisto = N'" & numero & "'")
        Schermo.Completa(Sub()
                             iva.SSTab1.SelectedIndex = 1
                             iva.Command4.PerformClick()
                         End Sub)
        Dim r As I_iva_stamparegistri = Schermo.Aperta(Of I_iva_stamparegistri)()
        Schermo.Completa(Sub()
                             r.Combo4.Focus() : r.Combo4.SelectedIndex = 0 : Schermo.Tasto(r.Combo4, ChrW(13))
                             Scegli(r.DCSezionale, 1D)
                             r.Check1.Focus()
                             Evento(r.Check1, "OnClick")
                         End Sub)
        Dim messaggi As List(Of String) = Schermo.Completa(Sub() r.Command6.PerformClick())
        Programma.Valore(DbDef, "DELETE FROM partitadoppia WHERE NumeroFatturaAcquisto = N'" & numero & "'")
        Assert.Single(messaggi)
        Assert.Equal(ultima, CDate(Programma.Valore(DbDef, "SELECT UltimaDataAcquistiR FROM ivasezionale WHERE id = 1")))
        Schermo.Esegui(Sub() r.Close())
    End Sub

    ''' <summary>Sales: an invoice to a customer of 1,000 + 22% on the project's revenue account gets a sales number, its VAT on the sales VAT account (IvaTabellaContiUtili row 2).</summary>
    <Fact>
    Public Sub ASalesInvoiceIsPostedWithItsVat()
        ContiDel2026()
        Dim iva As Avvio_Iva = MenuIva()
        If Programma.Valore(Db, "SELECT COUNT(*) FROM contatti WHERE IdContatto = 9002") = 0 Then
            Programma.Valore(Db, "INSERT INTO contatti (IdContatto, NomeSocietà, IdTipoAnagrafica, IdPagamento) VALUES (9002, N'Cliente Iva', 1, 1)")
        End If
        Schermo.Completa(Sub()
                             iva.SSTab1.SelectedIndex = 0
                             iva.Command1.PerformClick()
                         End Sub)
        Dim f As I_Iva = Schermo.Aperta(Of I_Iva)()
        Dim numero As String = "V-" & (Now.Ticks Mod 1000000)
        Dim messaggi As List(Of String) = Schermo.Completa(Sub()
                                                               f.Combo4.Focus() : f.Combo4.SelectedIndex = 2 : Schermo.Tasto(f.Combo4, ChrW(13))
                                                               Schermo.Tasto(f.DCSezionale, ChrW(13))
                                                               Scrivi(f.Data, "16/01/2026")
                                                               Scegli(f.C_intesta, 9002)
                                                               Scegli(f.ComboBox1, 1)
                                                               Scrivi(f.DataFattura, "16/01/2026")
                                                               Scrivi(f.NumeroFattura, numero)
                                                               Scegli(f.DataCombo3, 1001)
                                                               Scrivi(f.TotFEuro, "1220")
                                                               Scegli(f.DCIvaTrattamento, 2)
                                                               f.RadioButton2.PerformClick()
                                                               Scegli(f.DcProgetto, 101)
                                                               f.DCBItem.Focus()
                                                               Scegli(f.DCBItem, CType(f.DCBItem.DataSource, DataTable).Rows(0)("IdConto"))
                                                               Scrivi(f.Descrizione, "Vendita gennaio")
                                                               Schermo.Tasto(f.Ref_Nr, ChrW(13))
                                                               Scrivi(f.Eurodepositi, "0")
                                                               Scrivi(f.Europrelievi, "1000")
                                                           End Sub)
        Assert.Equal("0,00", Schermo.Leggi(Function() f.SaldoEuro.Text))
        messaggi = Schermo.Completa(Sub() f.Command1.PerformClick())
        Schermo.Esegui(Sub() f.Close())
        Assert.Contains(messaggi, Function(m) m.StartsWith("Fattura Nr. "))
        Dim righe As String = " FROM partitadoppia WHERE TipoIva = 'V' AND NumeroFatturaAcquisto = N'" & numero & "'"
        Assert.Equal(1220D, CDec(Programma.Valore(Db, "SELECT EuroDepositi" & righe & " AND TraIva = 1 AND IdContatto = 9002 AND IdGruppo = 36001")))
        Assert.Equal(1000D, CDec(Programma.Valore(Db, "SELECT EuroPrelievi" & righe & " AND TraIva = 2 AND IdProgetto = 101 AND IdConto > 0")))
        Assert.Equal(220D, CDec(Programma.Valore(Db, "SELECT EuroPrelievi" & righe & " AND TraIva = 99 AND IdGruppo = 118001")))
        Assert.Equal(1, CInt(Programma.Valore(Db, "SELECT COUNT(DISTINCT NumeroFattura)" & righe & " AND NumeroFattura > 0")))
    End Sub

    ''' <summary>The refusals the VAT jobs rest on: invoice entry while a VAT account is not mapped, takings dated in a closed year, an annual settlement with no year.</summary>
    <Fact>
    Public Sub TheVatJobsRefuseWhatTheyCannotPost()
        ContiDel2026()
        Dim iva As Avvio_Iva = MenuIva()
        Programma.Valore(Db, "UPDATE IvaTabellaContiUtili SET IdGruppo = NULL WHERE ID = 4")
        Try
            Assert.Equal({"Caricare i conti dell'Iva!!"}, Schermo.Completa(Sub()
                                                                              iva.SSTab1.SelectedIndex = 0
                                                                              iva.Command1.PerformClick()
                                                                          End Sub))
        Finally
            Programma.Valore(Db, "UPDATE IvaTabellaContiUtili SET IdGruppo = 118001 WHERE ID = 4")
        End Try
        Assert.Null(Schermo.Aperta(Of I_Iva)(0))
        Dim descrizione As String = "Incassi " & (Now.Ticks Mod 1000000)
        Dim messaggi As List(Of String) = Corrispettivo(iva, descrizione, "31/12/2020")
        Assert.NotEmpty(messaggi)
        Assert.All(messaggi, Sub(m) Assert.Equal("Data Errata! ", m))
        Assert.Equal(0, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM partitadoppia WHERE Description = N'" & descrizione & "'")))
        Schermo.Completa(Sub()
                             iva.SSTab1.SelectedIndex = 1
                             iva.Command3.PerformClick()
                         End Sub)
        Dim p As I_IvaPreparaStampe = Schermo.Aperta(Of I_IvaPreparaStampe)()
        Assert.Equal({"Seleziona l'anno"}, Schermo.Completa(Sub()
                                                                 p.Anno.Text = ""
                                                                 p.Command7.PerformClick()
                                                                 p.Close()
                                                             End Sub))
    End Sub

    ''' <summary>An exempt purchase (code ES10, the article's number in the rate box) stores the article as the line's rate and posts no VAT.</summary>
    <Fact>
    Public Sub AnExemptPurchaseIsPostedWithItsArticle()
        Dim iva As Avvio_Iva = MenuIva()
        Dim messaggi As List(Of String) = Nothing
        Dim es As Integer = CInt(Programma.Valore(Db, "SELECT IdNum FROM IvaTrattamento WHERE Sigla = N'ES10'"))
        Dim numero As String = Fattura(iva, messaggi, trattamento:=es, totale:="1000")
        Assert.Contains(messaggi, Function(m) m.StartsWith("Fattura Nr. "))
        Dim righe As String = " FROM partitadoppia WHERE NumeroFatturaAcquisto = N'" & numero & "'"
        Assert.Equal(10D, CDec(Programma.Valore(Db, "SELECT Aliquota" & righe & " AND TraIva = " & es)))
        Assert.Equal(0, CInt(Programma.Valore(Db, "SELECT COUNT(*)" & righe & " AND TraIva > 97")))
    End Sub

End Class
