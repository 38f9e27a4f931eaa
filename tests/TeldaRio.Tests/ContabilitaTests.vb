Imports Xunit
Imports System.Reflection
Imports System.Windows.Forms

Public Class ContabilitaTests

    Private Const Db As String = "CogeETSProvaContabilita"

    ''' <summary>The user picks the item of that value in the combo (its SelectionChangeCommitted handlers run).</summary>
    Private Shared Sub Scegli(ByVal combo As ComboBox, ByVal valore As Object)
        combo.Focus()
        combo.SelectedValue = valore
        GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(combo, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>One line typed in the entry form: group, description, currency, amounts and Enter.</summary>
    Private Shared Sub Riga(ByVal f As I_partita_doppia_ConValuta, ByVal gruppo As Integer, ByVal testo As String, ByVal dare As String, ByVal avere As String, Optional ByVal valuta As Integer = 1001, Optional ByVal importo As String = "")
        f.RadioButton1.Checked = True
        Scegli(f.DCBItem, gruppo)
        f.Descrizione.Focus() : f.Descrizione.Text = testo : Schermo.Tasto(f.Descrizione, ChrW(13))
        Scegli(f.DataCombo3, valuta)
        Dim i As TextBox = If(dare <> "", f.ImportoDepositi, f.ImportoPrelievi)
        If importo <> "" Then i.Focus() : i.Text = importo : Schermo.Tasto(i, ChrW(13))
        Dim e As TextBox = If(dare <> "", f.Eurodepositi, f.Europrelievi)
        e.Focus() : e.Text = If(dare <> "", dare, avere) : Schermo.Tasto(e, ChrW(13))
    End Sub

    Private Shared Sub Clic(ByVal c As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {EventArgs.Empty})
    End Sub

    Private Shared Function Contabilita() As Avvio_contabilita
        Dim menu As Avvio_1 = Azienda.Apri("ProvaContabilita")
        Schermo.Completa(Sub() menu.Command4.PerformClick())
        Return Schermo.Aperta(Of Avvio_contabilita)()
    End Function

    ''' <summary>A double-click on the grid row whose column holds the value.</summary>
    Private Shared Sub DoppioClic(ByVal g As DataGridView, ByVal colonna As String, ByVal valore As Object)
        Dim r As DataGridViewRow = g.Rows.Cast(Of DataGridViewRow)().First(Function(x) CDbl(x.Cells(colonna).Value) = CDbl(valore))
        g.CurrentCell = r.Cells(colonna)
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(g, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>Posts a cash withdrawal of the amount through the entry form; returns its number.</summary>
    Private Shared Function Registra(ByVal m As Avvio_contabilita, ByVal euro As String, Optional ByVal valuta As Integer = 1001, Optional ByVal importo As String = "") As Integer
        Schermo.Completa(Sub() m.Command5.PerformClick())
        Dim f As I_partita_doppia_ConValuta = Schermo.Aperta(Of I_partita_doppia_ConValuta)()
        Schermo.Completa(Sub()
                             f.Data.Focus() : f.Data.Text = "15/03/" & Year(Today) : Schermo.Tasto(f.Data, ChrW(13))
                             f.DataFattura.Focus() : f.DataFattura.Text = f.Data.Text : Schermo.Tasto(f.DataFattura, ChrW(13))
                             Riga(f, 50001, "Prelievo contanti", euro, "", valuta, importo)
                             Riga(f, 51001, "Prelievo contanti", "", euro, valuta, importo)
                         End Sub, DialogResult.Yes)
        Schermo.Completa(Sub() f.Command4.PerformClick())
        Return CInt(Programma.Valore(Db, "SELECT MAX(NumeroTransazione) FROM partitadoppia"))
    End Function

    Private Shared Function Somma(ByVal colonna As String, ByVal n As Integer) As Decimal
        Return CDec(Programma.Valore(Db, "SELECT SUM(" & colonna & ") FROM partitadoppia WHERE NumeroTransazione = " & n))
    End Function

    <Fact>
    Public Sub AnEntryIsPostedCorrectedAndDeleted()
        Dim m As Avvio_contabilita = Contabilita()
        Dim n As Integer = Registra(m, "100")
        Assert.Equal(2, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM partitadoppia WHERE NumeroTransazione = " & n)))
        Assert.Equal(100D, Somma("EuroDepositi", n))

        Schermo.Completa(Sub() m.Command8.PerformClick())
        Dim c As Correzione_contabilità = Schermo.Aperta(Of Correzione_contabilità)()
        Schermo.Completa(Sub()
                             DoppioClic(c.DataGrid1, "NumeroTransazione", n)
                             c.Command3.PerformClick()
                         End Sub)
        Dim e As M_Partitadoppia_Errori = Schermo.Aperta(Of M_Partitadoppia_Errori)()
        Schermo.Completa(Sub()
                                                                  DoppioClic(e.DataGrid1, "euroDepositi", 100)
                                                                  e.Eurodepositi.Text = "150" : Schermo.Tasto(e.Eurodepositi, ChrW(13))
                                                                  DoppioClic(e.DataGrid1, "euroPrelievi", 100)
                                                                  e.Europrelievi.Text = "150" : Schermo.Tasto(e.Europrelievi, ChrW(13))
                                                                  e.Command1.PerformClick()
                                                              End Sub, DialogResult.Yes)
        Assert.Equal(150D, Somma("EuroDepositi", n))
        Assert.Equal(150D, Somma("EuroPrelievi", n))

        c = Schermo.Aperta(Of Correzione_contabilità)()
        Schermo.Completa(Sub()
                             DoppioClic(c.DataGrid1, "NumeroTransazione", n)
                             c.Command2.PerformClick()
                         End Sub, DialogResult.Yes)
        Assert.Equal(0, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM partitadoppia WHERE NumeroTransazione = " & n)))
    End Sub

    <Fact>
    Public Sub ThePostedEntryIsSeenInTheMovementsViewWithItsBalance()
        Dim menu As Avvio_1 = Azienda.Apri("ProvaContabilita")
        Schermo.Completa(Sub() menu.Command4.PerformClick())
        Dim m As Avvio_contabilita = Schermo.Aperta(Of Avvio_contabilita)()
        Dim n As Integer = Registra(m, "70")
        Schermo.Completa(Sub() m.Command33.PerformClick())
        Schermo.Completa(Sub() menu.Command7.PerformClick())
        Dim v As Avvio_contabilita_Visualizzazioni = Schermo.Aperta(Of Avvio_contabilita_Visualizzazioni)()
        Schermo.Completa(Sub() v.Command14.PerformClick())
        Dim f As MovimentiFiltri_Pd = Schermo.Aperta(Of MovimentiFiltri_Pd)()
        Schermo.Completa(Sub()
                                                                  f.N_Inizio.Text = CStr(n) : f.N_Fine.Text = CStr(n)
                                                                  f.Command2.PerformClick()
                                                              End Sub)
        Assert.Equal(2, Schermo.Leggi(Function() f.DataGrid1.Rows.Count))
        Schermo.Completa(Sub()
                             f.Check13.Checked = True
                             f.Command2.PerformClick()
                         End Sub)
        Dim cassa As DataGridViewRow = Schermo.Leggi(Function() f.DataGrid2.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells("BudgetItem").Value) = "3.1"))
        Assert.Equal(70D, CDec(cassa.Cells("Euro").Value))
        Dim file As String = Salva(Sub() f.Command8.PerformClick(), "MovimentiFiltri_Pd")
        Assert.True(IO.File.Exists(file))
    End Sub

    <Fact>
    Public Sub TheErrorSearchListsAnUnbalancedEntryAndCtrlDDeletesIt()
        Dim m As Avvio_contabilita = Contabilita()
        Dim n As Integer = 9000 + CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM partitadoppia"))
        Programma.Valore(Db, "INSERT INTO partitadoppia (NumeroTransazione, DataTransazione, DataFattura, IDGruppo, IdValuta, ImportoDepositi, ImportoPrelievi, EuroDepositi, EuroPrelievi, IDSede, Description) " &
                         "VALUES (" & n & ", '" & Year(Today) & "0316', '" & Year(Today) & "0316', 50001, 1001, 30, 0, 30, 0, 1, N'Sbilanciata')")
        Schermo.Completa(Sub() m.Command9.PerformClick())
        Dim f As Find_error = Schermo.Aperta(Of Find_error)()
        Schermo.Completa(Sub() Clic(f.Check1))
        Schermo.Completa(Sub()
                             DoppioClic(f.DataGrid1, "NumeroTransazione", n)
                         End Sub)
        Dim e As M_Partitadoppia_Errori = Schermo.Aperta(Of M_Partitadoppia_Errori)()
        Assert.Equal(30D, Schermo.Leggi(Function() CDec(e.saldoeuro.Text)))
        Schermo.Completa(Sub() e.Command4.PerformClick())
        f = Schermo.Aperta(Of Find_error)()
        Schermo.Completa(Sub()
                                                            f.Check1.Checked = False
                                                            Clic(f.Check1)
                                                            f.DataGrid1.CurrentCell = f.DataGrid1.Rows.Cast(Of DataGridViewRow)().First(Function(r) CInt(r.Cells("NumeroTransazione").Value) = n).Cells("NumeroTransazione")
                                                            GetType(Control).GetMethod("OnKeyUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.DataGrid1, New Object() {New KeyEventArgs(Keys.Control Or Keys.D)})
                                                        End Sub, DialogResult.Yes)
        Assert.Equal(0, CInt(Programma.Valore(Db, "SELECT COUNT(*) FROM partitadoppia WHERE NumeroTransazione = " & n)))
    End Sub

End Class
