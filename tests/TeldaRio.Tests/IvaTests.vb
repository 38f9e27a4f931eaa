Imports Xunit
Imports System.Reflection
Imports System.Windows.Forms

Public Class IvaTests

    Private Const Db As String = "CogeETSProvaIva"

    ''' <summary>The VAT menu of the company ProvaIva, with one supplier in its registry.</summary>
    Private Function MenuIva() As Avvio_Iva
        Dim menu As Avvio_1 = Azienda.Apri("ProvaIva")
        If Programma.Valore(Db, "SELECT COUNT(*) FROM contatti WHERE IdContatto = 9001") = 0 Then
            Programma.Valore(Db, "INSERT INTO contatti (IdContatto, NomeSocietà, IdTipoAnagrafica, IdPagamento) VALUES (9001, N'Fornitore Iva', 2, 1)")
        End If
        Schermo.Completa(Sub() menu.Command14.PerformClick())
        Return Schermo.Aperta(Of Avvio_Iva)()
    End Function

    ''' <summary>A choice from a list, as the user commits it (its SelectionChangeCommitted handlers run).</summary>
    Private Sub Scegli(ByVal lista As ComboBox, ByVal valore As Object)
        lista.Focus()
        lista.SelectedValue = valore
        GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(lista, New Object() {EventArgs.Empty})
    End Sub

    Private Sub Scrivi(ByVal campo As TextBox, ByVal testo As String)
        campo.Focus()
        campo.Text = testo
        Schermo.Tasto(campo, ChrW(13))
    End Sub

    ''' <summary>Posts, through I_Iva, a purchase invoice of 1,000 + 22% VAT dated 15/01/2026; returns its number and the messages shown.</summary>
    Private Function Fattura(ByVal iva As Avvio_Iva, ByRef messaggi As List(Of String)) As String
        Schermo.Completa(Sub()
                             iva.SSTab1.SelectedIndex = 0
                             iva.Command1.PerformClick()
                         End Sub)
        Dim f As I_Iva = Schermo.Aperta(Of I_Iva)()
        Dim numero As String = "F-" & (Now.Ticks Mod 1000000)
        Schermo.Completa(Sub()
                             f.Combo4.Focus() : f.Combo4.SelectedIndex = 0 : Schermo.Tasto(f.Combo4, ChrW(13))
                             Schermo.Tasto(f.DCSezionale, ChrW(13))
                             Scrivi(f.Data, "15/01/2026")
                             Scegli(f.C_intesta, 9001)
                             Scegli(f.ComboBox1, 1)
                             Scrivi(f.DataFattura, "10/01/2026")
                             Scrivi(f.NumeroFattura, numero)
                             Scegli(f.DataCombo3, 1001)
                             Scrivi(f.TotFEuro, "1220")
                             ' One cost line at 22%: the VAT line is added by the form.
                             Scegli(f.DCIvaTrattamento, 2)
                             f.RadioButton1.PerformClick()
                             Scegli(f.DCBItem, 150001)
                             Scrivi(f.Descrizione, "Consulenza gennaio")
                             Schermo.Tasto(f.Ref_Nr, ChrW(13))
                             Scrivi(f.Eurodepositi, "1000")
                         End Sub)
        Assert.Equal("0,00", Schermo.Leggi(Function() f.SaldoEuro.Text))
        messaggi = Schermo.Completa(Sub() f.Command1.PerformClick())
        Schermo.Esegui(Sub() f.Close())
        Return numero
    End Function

    ''' <summary>Double-clicks the grid's first row whose column holds the value, as the user does.</summary>
    Private Sub Riga(ByVal griglia As DataGridView, ByVal colonna As String, ByVal valore As Decimal)
        For Each r As DataGridViewRow In griglia.Rows
            If IsNumeric(r.Cells(colonna).Value) AndAlso CDec(r.Cells(colonna).Value) = valore Then
                For Each cella As DataGridViewCell In r.Cells
                    If cella.Visible Then griglia.CurrentCell = cella : Exit For
                Next
                GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(griglia, New Object() {EventArgs.Empty})
                Return
            End If
        Next
        Throw New InvalidOperationException("No row with " & colonna & " = " & valore)
    End Sub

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
    End Sub

    ''' <summary>T-B43: the invoice is found in I_iva_Modifica, the supplier's invoice number is changed in M_Iva, and the save writes it back.</summary>
    <Fact>
    Public Sub AnInvoiceIsCorrectedAndItsLinesWrittenBack()
        Dim iva As Avvio_Iva = MenuIva()
        Dim numero As String = Fattura(iva, Nothing)
        Dim righe As String = " FROM partitadoppia WHERE NumeroFatturaAcquisto = N'" & numero & "'"
        Dim transazione As Integer = CInt(Programma.Valore(Db, "SELECT NumeroTransazione" & righe & " AND TraIva = 1"))
        Schermo.Completa(Sub() iva.Command2.PerformClick())
        Dim m As I_iva_Modifica = Schermo.Aperta(Of I_iva_Modifica)()
        Schermo.Completa(Sub()
                             m.Combo4.Focus() : m.Combo4.SelectedIndex = 0 : Schermo.Tasto(m.Combo4, ChrW(13))
                             Scegli(m.DCSezionale, 1D)
                             Schermo.Tasto(m.Numero_Ricerca, ChrW(13))
                             Riga(m.DataGrid1, "NumeroTransazione", transazione)
                             m.Command2.PerformClick()
                         End Sub)
        Dim c As M_Iva = Schermo.Aperta(Of M_Iva)()
        Dim corretto As String = numero & "/C"
        Dim messaggi As List(Of String) = Schermo.Completa(Sub()
                                                               ' The header line (the supplier's 1,220): its invoice number is corrected.
                                                               Riga(c.DataGrid1, "euroPrelievi", 1220D)
                                                               Scrivi(c.NumeroFattura, corretto)
                                                               Scrivi(c.TotFEuro, "1220")
                                                               c.Command1.PerformClick()
                                                           End Sub)
        Assert.Empty(messaggi)
        Dim nuove As String = " FROM partitadoppia WHERE NumeroFatturaAcquisto = N'" & corretto & "'"
        Assert.Equal(0, CInt(Programma.Valore(Db, "SELECT COUNT(*)" & righe)))
        Assert.Equal(3, CInt(Programma.Valore(Db, "SELECT COUNT(*)" & nuove & " AND NumeroTransazione = " & transazione)))
        Assert.Equal(1220D, CDec(Programma.Valore(Db, "SELECT EuroPrelievi" & nuove & " AND TraIva = 1 AND IdContatto = 9001")))
        ' All three lines keep the invoice's register number.
        Assert.Equal(1, CInt(Programma.Valore(Db, "SELECT COUNT(DISTINCT NumeroFattura)" & nuove & " AND NumeroFattura > 0")))
        Assert.False(Schermo.Leggi(Function() c.Visible))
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

    ''' <summary>T-B53: the purchase register of the year is printed: StampaIva lists the invoice, and the Access report is asked for.</summary>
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
        Schermo.Completa(Sub()
                             r.Combo4.Focus() : r.Combo4.SelectedIndex = 0 : Schermo.Tasto(r.Combo4, ChrW(13))
                             Scegli(r.DCSezionale, 1D)
                             r.Anno.Text = "2026"
                             r.Command1.PerformClick()
                         End Sub)
        Assert.Contains(vbTab & "StampaRegistroIva" & vbTab, Rapporti(prima))
        Assert.True(CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM StampaIva WHERE Descrizione LIKE N'N.Fatt." & numero & " del %'")) > 0)
        Schermo.Esegui(Sub() r.Close())
    End Sub

    ''' <summary>The settlements' form (menu's second tab, "Liquidazione Periodica") for January 2026, after one more invoice.</summary>
    Private Function Liquidazioni() As I_IvaPreparaStampe
        Dim iva As Avvio_Iva = MenuIva()
        Fattura(iva, Nothing)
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

    ''' <summary>The purchase VAT of January (at least this invoice's 220 deductible on 1,000 at 22%).</summary>
    Private Sub SettlementHoldsTheVat()
        Assert.True(CDec(Programma.Valore(Db, "SELECT SUM(AIvaDeducibile) FROM liquidazioneiva WHERE Aliquota = 22")) >= 220D)
        Assert.True(CDec(Programma.Valore(Db, "SELECT SUM(AImponibileEuro) FROM liquidazioneiva WHERE Aliquota = 22")) >= 1000D)
    End Sub

    ''' <summary>T-B49: the provisional periodic settlement of January is computed into liquidazioneiva and its Access report asked for.</summary>
    <Fact>
    Public Sub ThePeriodicSettlementHoldsTheInvoiceVat()
        Dim p As I_IvaPreparaStampe = Liquidazioni()
        Dim prima As Long = Segno()
        Schermo.Completa(Sub() p.Command6.PerformClick())
        Assert.Matches("\tLiquidazioneIvaEuro(ND)?\t", Rapporti(prima))
        SettlementHoldsTheVat()
        Schermo.Esegui(Sub() p.Close())
    End Sub

    ''' <summary>T-B50: the provisional annual settlement of 2026 (ElaboraAnnuale, then ElaboraIntraAnnuale).</summary>
    <Fact>
    Public Sub TheAnnualSettlementHoldsTheInvoiceVat()
        Dim p As I_IvaPreparaStampe = Liquidazioni()
        Dim prima As Long = Segno()
        Schermo.Completa(Sub() p.Command7.PerformClick())
        Assert.Matches("\tLiquidazioneIvaRiepilogoEuro(ND)?\t", Rapporti(prima))
        SettlementHoldsTheVat()
        Schermo.Esegui(Sub() p.Close())
    End Sub

    ''' <summary>T-B47: the default VAT treatment of cash takings is stored when chosen in TraivaCorrispettivi.</summary>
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

End Class
