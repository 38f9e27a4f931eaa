Option Strict Off
Option Explicit On

''' <summary>
''' Print of the accounting journal (libro giornale) for a period: every ledger row in date and
''' transaction order with a running number, Dare and Avere, and the totals carried from the last
''' definitive print (contatorepd: UltimoProgrLgg, TotaleDare, TotaleAvere, ultimadatalgg). The
''' print goes to Excel; a definitive print moves those counters on to the end of the period.
''' </summary>
Friend Class Lgg_stamparegistri
    Inherits System.Windows.Forms.Form

    Private valida As Boolean
    Dim Progressivo As Double, RipDare As Decimal, RipAvere As Decimal, UltimaData As Date

    Private Sub Lgg_stamparegistri_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        LeggiContatore()
        DataInizio.Text = IIf(UltimaData > DateSerial(1900, 1, 1), UltimaData.AddDays(1), DateSerial(Year(Today), 1, 1))
        DataFine.Text = Today
    End Sub

    ' What the last definitive print left (one row, as AggiornaProgressivoPrimaNota keeps it).
    Private Sub LeggiContatore()
        On Error Resume Next
        Dim T As DataTable = TabellaParam("SELECT COALESCE(UltimoProgrLgg, 0), COALESCE(TotaleDare, 0), COALESCE(TotaleAvere, 0), ultimadatalgg FROM contatorepd")
        If T.Rows.Count = 0 Then Exit Sub
        Progressivo = T.Rows(0)(0)
        RipDare = T.Rows(0)(1)
        RipAvere = T.Rows(0)(2)
        If Not IsDBNull(T.Rows(0)(3)) Then UltimaData = T.Rows(0)(3)
        UltimaStampa.Text = IIf(IsDBNull(T.Rows(0)(3)), "", Format(UltimaData, "dd/MM/yyyy")) & "  Nr. " & Progressivo
    End Sub

    Private Sub Ridimensiona()
        If IsDate(DataInizio.Text) = False Or IsDate(DataFine.Text) = False Then Exit Sub
        On Error GoTo L0
        sql = "SELECT P.DataTransazione AS Data, P.NumeroTransazione AS [Nr Reg.], COALESCE(C.ContoReport + ' ' + C.NomeConto, G.BudgetItem + ' ' + G.Dettagli) AS Conto,"
        sql = sql & " K.NomeSocietà AS Contatto, P.Description AS Descrizione, P.EuroDepositi AS Dare, P.EuroPrelievi AS Avere"
        sql = sql & " FROM partitadoppia P LEFT JOIN conti C ON C.idconto = P.IdConto LEFT JOIN contatti K ON K.idcontatto = P.IdContatto LEFT JOIN gruppicoge G ON G.IDGruppo = P.IdGruppo"
        sql = sql & " WHERE P.DataTransazione BETWEEN @p0 AND @p1 ORDER BY P.DataTransazione, P.NumeroTransazione, P.IdNum"
        Dim Tabella As DataTable = TabellaParam(sql, CDate(DataInizio.Text), CDate(DataFine.Text))
        ' The running number of each row goes on from the last one printed.
        Tabella.Columns.Add("Progr.", GetType(Integer)).SetOrdinal(0)
        Dim Dare, Avere As Decimal
        For n As Integer = 0 To Tabella.Rows.Count - 1
            Tabella.Rows(n)("Progr.") = Progressivo + n + 1
            If Not IsDBNull(Tabella.Rows(n)("Dare")) Then Dare += Tabella.Rows(n)("Dare")
            If Not IsDBNull(Tabella.Rows(n)("Avere")) Then Avere += Tabella.Rows(n)("Avere")
        Next
        MostraTabella(DataGrid1, Tabella)
        TotaleDare.Text = FormatNumber(Dare, 2)
        TotaleAvere.Text = FormatNumber(Avere, 2)
        ProgDare.Text = FormatNumber(RipDare + Dare, 2)
        ProgAvere.Text = FormatNumber(RipAvere + Avere, 2)
        Exit Sub
L0:
        MsgBox(Err.Description)
    End Sub

    Private Sub Data_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DataInizio.KeyPress, DataFine.KeyPress
        If Asc(eventArgs.KeyChar) <> 13 Then Exit Sub
        Dim Casella As TextBox = eventSender
        Val_Data = Casella.Text
        Formatta_data(Val_Data, valida)
        If valida = False Then Casella.SelectAll() : Exit Sub
        Casella.Text = Val_Data
        Ridimensiona()
    End Sub

    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        Ridimensiona()
    End Sub

    ''' <summary>
    ''' Stampa: the journal of the period to Excel. In definitive the period must start after the
    ''' last definitive print, and the counters are then moved on.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        If IsDate(DataInizio.Text) = False Or IsDate(DataFine.Text) = False Or CDate(DataInizio.Text) > CDate(DataFine.Text) Then
            MsgBox(S_WrongDate, MsgBoxStyle.Critical)
            DataInizio.Focus()
            Exit Sub
        End If
        If Check1.Checked And CDate(DataInizio.Text) <= UltimaData Then
            MsgBox(S_WrongDate, MsgBoxStyle.Critical)
            DataInizio.Focus()
            Exit Sub
        End If
        Ridimensiona()
        If DataGrid1.Rows.Count = 0 Then MsgBox(S_NoRcd) : Exit Sub
        Me.Cursor = Cursors.WaitCursor
        EsportaGrigliaXls(DataGrid1, "Libro Giornale dal " & DataInizio.Text & " al " & DataFine.Text & " - Riporto Dare " & FormatNumber(RipDare, 2) & " Avere " & FormatNumber(RipAvere, 2) & " - Totale Dare " & ProgDare.Text & " Avere " & ProgAvere.Text)
        Me.Cursor = Cursors.Default
        If Check1.Checked = False Then Exit Sub
        If MsgBox(S_Sicuro, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.No Then Exit Sub
        EseguiSqlParam("UPDATE contatorepd SET UltimoProgrLgg = @p0, TotaleDare = @p1, TotaleAvere = @p2, ultimadatalgg = @p3",
                       Progressivo + DataGrid1.Rows.Count, CDec(ProgDare.Text), CDec(ProgAvere.Text), CDate(DataFine.Text))
        LeggiContatore()
        Check1.Checked = False
        MsgBox(S_Done)
    End Sub

    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Me.Close()
    End Sub

    Private Sub Lgg_stamparegistri_FormClosed(ByVal eventSender As Object, ByVal eventArgs As FormClosedEventArgs) Handles Me.FormClosed
        Back_Form()
    End Sub
End Class
