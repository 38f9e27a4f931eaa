' Loads the pending exchange differences into DataGrid1 once the form is shown and posts them when
' Command1 is clicked. Pressing Enter in a date box checks the date with Formatta_data, and a
' change to either period date reloads the list through Ridimensiona. For each grid row, Command1
' reads the stored row, takes a new journal number and writes two partitadoppia rows through rrcd4
' using ScriviRiga. rrcd4 must be open before ScriviRiga is called, so it is opened and closed
' once per row.
Option Strict Off
Option Explicit On

Imports ADODB

''' <summary>
''' Posts the exchange differences CalcolaDiffCambi left in PartitaDoppiaDiffCambi for the period
''' DataInizio-DataFine (rows with transaction number -1 and a difference): each one becomes a
''' journal transaction, the account and contact adjusted in euro against the exchange gain or loss
''' account (TabellaContiUtili 18/19, Id_GruppoDifferenzaCambio). A posted row keeps its new
''' transaction number, so it is not offered again.
''' </summary>
Friend Class DifferenzeCambiRegistra
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Read right after Formatta_data in Data_KeyPress. When it is False, the box text is selected
    ''' and the list is not reloaded.
    ''' </summary>
    Private valida As Boolean
    Private Val_Data As String

    Private Const SqlDifferenze As String = "SELECT D.IdNum, Pr.TitoloBreve AS Progetto, C.NomeConto AS Conto, K.NomeSocietà AS Contatto," &
        " V.Descrizione AS Valuta, D.EuroCont AS [Saldo contabile], D.EuroDepositiInforEuro - D.EuroPrelieviInforEuro AS [Saldo al cambio]," &
        " D.DiffCambioInforEuro AS Differenza" &
        " FROM PartitaDoppiaDiffCambi D LEFT JOIN progetti Pr ON Pr.id = D.IdProgetto LEFT JOIN conti C ON C.idconto = D.IdConto" &
        " LEFT JOIN contatti K ON K.idcontatto = D.IdContatto LEFT JOIN Valute V ON V.id = D.IdValuta" &
        " WHERE D.NumeroTransazione = -1 AND D.DataTransazione BETWEEN @p0 AND @p1 AND D.DiffCambioInforEuro <> 0 AND D.Definito = 0" &
        " ORDER BY Pr.TitoloBreve, C.NomeConto"

    Private Sub DifferenzeCambiRegistra_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Descrizione.Text = "Differenza Cambio"
    End Sub

    ' CalcolaDiffCambi fills the dates after Show, so the list is read once the form is on screen.
    Private Sub DifferenzeCambiRegistra_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        If IsNt(DataReg.Text) Then DataReg.Text = DataFine.Text
        Ridimensiona()
    End Sub

    Private Sub Ridimensiona()
        ' If either date does not parse, the grid keeps whatever it showed before.
        If IsDate(DataInizio.Text) = False Or IsDate(DataFine.Text) = False Then Exit Sub
        On Error GoTo L0
        CaricaGrigliaParam(DataGrid1, SqlDifferenze, CDate(DataInizio.Text), CDate(DataFine.Text))
        DataGrid1.Columns("IdNum").Visible = False
        Dim Totale As Decimal = 0
        ' The query drops zero and null differences, so every cell holds a number. For example,
        ' 12.50 and -3.20 give a total of 9.30.
        For Each r As DataGridViewRow In DataGrid1.Rows
            Totale += r.Cells("Differenza").Value
        Next
        TotaleDiff.Text = FormatNumber(Totale, 2)
        Exit Sub
L0:
        MsgBox(Err.Description)
    End Sub

    Private Sub Data_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DataInizio.KeyPress, DataFine.KeyPress, DataReg.KeyPress
        ' Only Enter (code 13) triggers the check, so typing is never interrupted.
        If Asc(eventArgs.KeyChar) <> 13 Then Exit Sub
        Dim Casella As TextBox = eventSender
        Val_Data = Casella.Text
        Formatta_data(Val_Data, valida)
        If valida = False Then
            Casella.SelectAll()
            Exit Sub
        End If
        Casella.Text = Val_Data
        ' DataReg only sets the posting date and does not filter the list, so no reload is needed.
        If Casella IsNot DataReg Then Ridimensiona()
    End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        If AB_Inserisci = False Then MsgBox(S_NonAutorizzato) : Exit Sub
        If IsDate(DataReg.Text) = False Then
            MsgBox(S_WrongDate, MsgBoxStyle.Critical)
            DataReg.Focus()
            Exit Sub
        End If
        If ControllaDate(CDate(DataReg.Text)) = False Then
            MsgBox(S_WrongDate, MsgBoxStyle.Critical)
            DataReg.Focus()
            Exit Sub
        End If
        If DataGrid1.Rows.Count = 0 Then MsgBox(S_NoRcd) : Exit Sub
        If MsgBox(S_Sicuro, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.No Then Exit Sub

        Me.Cursor = Cursors.WaitCursor
        ' Inizio keeps the first journal number used and NUMEROTRANSAZIONE the last, so Nr_Record
        ' can show the range.
        Dim Inizio As Double = 0, NUMEROTRANSAZIONE As Double
        ' L0 ends with Resume Next, so after an error its message is shown and posting goes on
        ' with the next statement and the remaining rows.
        On Error GoTo L0
        For Each r As DataGridViewRow In DataGrid1.Rows
            ' The amounts are re-read by IdNum from the table, so posting uses the stored values
            ' and not the grid's cells.
            Dim D As DataRow = TabellaParam("SELECT * FROM PartitaDoppiaDiffCambi WHERE IdNum = @p0", r.Cells("IdNum").Value).Rows(0)
            Dim Diff As Decimal = D("DiffCambioInforEuro")
            AggiornaProgressivoPrimaNota(NUMEROTRANSAZIONE)
            If Inizio = 0 Then Inizio = NUMEROTRANSAZIONE
            ' ScriviRiga adds its rows through rrcd4. The recordset is closed after both lines,
            ' because ADODB raises an error when Open is called on one that is already open.
            rrcd4.Open("select * from partitadoppia where idtransazione = 0", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            ' The account takes the difference in Dare when its euro value grows, in Avere when it
            ' falls; the exchange account takes the opposite side.
            ScriviRiga(D, D("IdConto"), D("IdGruppo"), D("IdContatto"), Diff, NUMEROTRANSAZIONE)
            Dim Gruppo As Double = Id_GruppoDifferenzaCambio(-Diff)
            ' For example, Diff = 50 puts eurodepositi 50 on the account and europrelievi 50 on
            ' the exchange account, so the transaction balances. The exchange line has contact 0.
            ScriviRiga(D, ContoDelGruppo(Gruppo, D("IdProgetto")), Gruppo, 0, -Diff, NUMEROTRANSAZIONE)
            rrcd4.Close()
            EseguiSqlParam("UPDATE PartitaDoppiaDiffCambi SET NumeroTransazione = @p0 WHERE IdNum = @p1", NUMEROTRANSAZIONE, D("IdNum"))
        Next
        Me.Cursor = Cursors.Default
        Nr_Record.Text = Inizio & " - " & NUMEROTRANSAZIONE
        MsgBox(S_Done)
        ' Posted rows now carry a real transaction number, so the reload no longer lists them.
        Ridimensiona()
        Exit Sub
L0:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    ' The account of a group in the project, else in the common project 101.
    Private Function ContoDelGruppo(ByVal Gruppo As Double, ByVal Progetto As Object) As Object
        ' Accounts of the row's own project sort first, then project 101, then any other, and the
        ' first one is taken.
        Dim T As DataTable = TabellaParam("SELECT idconto FROM conti WHERE idgruppo = @p0 ORDER BY CASE WHEN idprogetto = @p1 THEN 0 WHEN idprogetto = 101 THEN 1 ELSE 2 END", Gruppo, Progetto)
        ' With no account in the group, 0 is written as the account.
        If T.Rows.Count = 0 Then Return 0
        Return T.Rows(0)(0)
    End Function

    ' One journal row in euro only: a positive amount in Dare (eurodepositi), a negative one in Avere.
    Private Sub ScriviRiga(ByVal D As DataRow, ByVal Conto As Object, ByVal Gruppo As Object, ByVal Contatto As Object, ByVal Importo As Decimal, ByVal NUMEROTRANSAZIONE As Double)
        With rrcd4
            .AddNew()
            .Fields("dataTransazione").Value = DataReg.Text
            .Fields("dataFattura").Value = DataReg.Text
            .Fields("DataReport").Value = DataReg.Text
            ' Both lines describe the adjusted account from D, and the text is cut to 60
            ' characters.
            .Fields("Description").Value = Strings.Left(Descrizione.Text & " " & CaricaValore("conti", "nomeconto", "idconto", D("IdConto")), 60)
            .Fields("Ref_Nr").Value = ""
            .Fields("idconto").Value = Conto
            .Fields("idGruppo").Value = Gruppo
            .Fields("idContatto").Value = Contatto
            .Fields("IdProgetto").Value = D("IdProgetto")
            .Fields("IdSedeCompetenza").Value = D("IdSedeCompetenza")
            .Fields("IdSedeAmm").Value = D("IdSedeAmm")
            .Fields("IdValuta").Value = D("IdValuta")
            ' Only euro columns carry the amount: the currency amounts and DValuta/AValuta stay 0
            ' and TassoCambio is 1.
            .Fields("importodepositi").Value = 0
            .Fields("importoprelievi").Value = 0
            .Fields("eurodepositi").Value = IIf(Importo > 0, Importo, 0)
            .Fields("europrelievi").Value = IIf(Importo < 0, -Importo, 0)
            .Fields("DValuta").Value = 0
            .Fields("AValuta").Value = 0
            .Fields("Definito").Value = True
            .Fields("Correzione").Value = False
            .Fields("Spunta").Value = False
            .Fields("idsede").Value = Id_sedeglobale
            .Fields("numerotransazione").Value = NUMEROTRANSAZIONE
            .Fields("Darerendiconto").Value = 0
            .Fields("AvereRendiconto").Value = 0
            ' The ISO code comes from the project's report currency, not from the row's IdValuta.
            .Fields("IsoValuta").Value = F_ValutaIso(F_ValutaReport(D("IdProgetto")))
            .Fields("TassoCambio").Value = 1
            .Update()
        End With
    End Sub

    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Me.Close()
    End Sub

    Private Sub DifferenzeCambiRegistra_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Errors are ignored, so a failure in Back_Form does not stop the form from closing.
        On Error Resume Next
        Id_Progetto = 0
        Back_Form()
    End Sub
End Class
