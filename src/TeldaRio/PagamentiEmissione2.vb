' Builds a supplier payment batch for one bank and writes it as a fixed-layout text file, then
' prints it. The grid lists the batch's rows, and key presses set or clear each row's Emetti mark.
' Command2_Click runs the whole issue in order: unmarked rows are dropped, dates are stamped, the
' file name is confirmed, then Emissione writes the records and the report is printed. Emissione
' writes a PC header through CaricaTIRB, then eight records per supplier and due-date group
' through the CaricaTI* routines, then an EF trailer through CaricaTIEF. These routines share
' state through form fields and the open recordsets rrcd0, rrcd1 and rrcd20, so they must run in
' that order.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports ADODB
Partial Friend Class PagamentiEmissione2
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Rows shown in DataGrid1. Ridimensiona replaces this table on each reload.
    ''' </summary>
    Public WithEvents Elenco As New DataTable
	Private Command01 As New SqlCommand
    ''' <summary>
    ''' Index of the current grid row, saved by the grid handlers so that Ridimensiona can select
    ''' the same row again after a reload.
    ''' </summary>
    Private PosDgv1 As Integer
    ''' <summary>
    ''' First visible grid row, saved together with PosDgv1 so that the scroll position survives a
    ''' reload.
    ''' </summary>
    Private PosStart1 As Integer
    ''' <summary>
    ''' Holds the text of the last query loaded into the grid.
    ''' </summary>
    Private StringaExportDataGrid1 As String
	Dim C_Stato As Double
	Dim valida As Boolean
	Dim dirSelected As String
    ''' <summary>
    ''' Both counters are reset together in Emissione and go up together for each payment written,
    ''' so within one run they hold the same value.
    ''' </summary>
    Dim NumeroPagamento, NumeroPagamentoDistinta As Double
    ''' <summary>
    ''' Progress bar step and running position. P is the bar maximum divided by the row count, and
    ''' PP wraps to zero once it would pass the maximum.
    ''' </summary>
    Dim PP, P As Decimal
	Dim NumeroPagamentoInizio As Double
	''' <summary>
	''' Written into each row added to PagamentoDistintaDefinitiva. The cancel path of
	''' Command2_Click reads it from tabellariba and writes it back lowered by one.
	''' </summary>
	Dim NumeroDistinta As Double
	''' <summary>
	''' Built per payment as every invoice number joined with " del ", its invoice date and " - ".
	''' It is saved as NFatture and split into the 50 record.
	''' </summary>
	Dim NumeroFattura As String
	''' <summary>
	''' Counts the payments written. The trailer uses it for the payment count and for the record
	''' total.
	''' </summary>
	Dim QuantePagamento As Double
	''' <summary>
	''' Own bank codes loaded by CaricaTIRB, zero-padded to 5, 5 and 12 digits.
	''' </summary>
	Dim ccorrente, CodAbi, CodCab As String
	Dim CodiceSia As String
	Dim idCliente As String
	Dim DataComodo As Date
	Dim iii As Double
	Dim StringaFattura As String
	''' <summary>
	''' Company name set in CaricaTI20; CaricaTI60 uses its first 20 characters.
	''' </summary>
	Dim Firma As String
	''' <summary>
	''' File name without the folder. Its first 20 characters go into the header and the trailer.
	''' </summary>
	Dim StringaDistinta As String
	''' <summary>
	''' Used only by CaricaTi16 to read the bank's IBAN.
	''' </summary>
	Dim rcd As New ADODB.Recordset
    Private StatusStrip1 As New StatusStrip
    Private FilterStatusLabel As New ToolStripStatusLabel
    Private WithEvents ShowAllLabel As New ToolStripStatusLabel("Show &All")

    ''' <summary>
    ''' Checks that a bank is set, the amount is not negative and both dates are valid, putting
    ''' focus on the first bad date. It then trims and stamps the batch, asks for the output folder
    ''' and file name, and only on OK writes the file, closes objStreamWriter, prints and closes the
    ''' form.
    ''' </summary>
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        If IsNt(Id_banca) Then Exit Sub
        If IsNt(ImportoEmissione.Text) Then Exit Sub
        If CDbl(ImportoEmissione.Text) < 0 Then Exit Sub
        If Not IsDate(Data.Text) Then
            Data.Focus()
            Exit Sub
        End If
        If IsNt(Data.Text) Then
            Data.Focus()
            Exit Sub
        End If
        If Not IsDate(DataValuta.Text) Then
            DataValuta.Focus()
            Exit Sub
        End If
        If IsNt(DataValuta.Text) Then
            DataValuta.Focus()
            Exit Sub
        End If

        ' First pass over the unmarked rows of this batch. For each one the matching
        ' FornitoriPagamenti row is unblocked through IdScadenziario, then the row itself is
        ' deleted, so only marked rows stay in the batch.
        rrcd1.Open("select * from FornitoriEmettiPagamenti where emetti = 0 and numerodistinta=" & Id_Distinta, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ProgressBar1.Visible = True
        If rrcd1.EOF = False Then
            rrcd1.MoveLast()
            PP = 0
            P = 0
            ' MoveLast comes first so that RecordCount is filled in for a keyset cursor. For
            ' example, a maximum of 100 and 4 rows gives a step of 25 per row.
            P = ProgressBar1.Maximum / rrcd1.RecordCount
            rrcd1.MoveFirst()
        End If
        Do While rrcd1.EOF = False
            sql = "update fornitoripagamenti set bloccata =0 where id = " & rrcd1.Fields("IdScadenziario").Value
            EseguiSqlComm(sql)
            rrcd1.Update()
            ' The row is deleted only after its scheduled payment has been unblocked, so each
            ' scheduled payment is released before its batch row goes.
            rrcd1.Delete(ADODB.AffectEnum.adAffectCurrent)

            If (PP + P) > ProgressBar1.Maximum Then PP = 0
            PP = PP + P
            ProgressBar1.Value = PP
            rrcd1.MoveNext()
        Loop
        rrcd1.Close()
        ProgressBar1.Visible = False

        ' Second pass over the rows that remain. Each one gets the presentation date and value
        ' date typed on the form.
        rrcd1.Open("select * from FornitoriEmettiPagamenti where numerodistinta=" & Id_Distinta, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ProgressBar1.Visible = True
        If rrcd1.EOF = False Then
            rrcd1.MoveLast()
            PP = 0
            P = 0
            P = ProgressBar1.Maximum / rrcd1.RecordCount
            rrcd1.MoveFirst()
        End If
        Do While rrcd1.EOF = False
            rrcd1.Fields("Datapresentazione").Value = Data.Text
            rrcd1.Fields("DataValuta").Value = DataValuta.Text
            rrcd1.Update()

            If (PP + P) > ProgressBar1.Maximum Then PP = 0
            PP = PP + P
            ProgressBar1.Value = PP
            rrcd1.MoveNext()
        Loop
        rrcd1.Close()

        ' From here to the end of the method, any runtime error moves on to the next statement
        ' instead of stopping the issue.
        On Error Resume Next
        Ridimensiona()

        ' Both earlier passes have already been saved, so the prompts below come after the
        ' unmarked rows are gone and the dates are stamped.
        dirSelected = BrowseFolder(Me.Handle.ToInt32, "Selezionare la cartella per il salvataggio della distinta")
        If IsNt(dirSelected) Then Exit Sub
        ' The name is the bank text from Combo1, then year, month and day without zero padding,
        ' then "_" and the batch number padded to nine digits (42 becomes 000000042), then ".txt".
        Stringa = Replace(dirSelected, "\\", "\")
        dirSelected = Stringa & "\" & Combo1.Text & Year(Today) & Month(Today) & DateAndTime.Day(Today) & "_" & Format(Id_Distinta, "000000000") & ".txt"
        StringaDistinta = Combo1.Text & Year(Today) & Month(Today) & DateAndTime.Day(Today) & "_" & Format(Id_Distinta, "000000000") & ".txt"

        ' On Cancel, the counter in tabellariba row id 4 is lowered by one and nothing is written.
        If Not MsgBox("Nome Distinta:" & dirSelected, MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
            sql = "select * from tabellariba where id = 4"
            rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            NumeroDistinta = rrcd0.Fields("Valore").Value - 1
            rrcd0.Fields("Valore").Value = NumeroDistinta
            rrcd0.Update()
            rrcd0.Close()
            Exit Sub
        End If

        ' CreaPagamento gets the full path. Emissione then writes the records, and objStreamWriter
        ' is closed only after Emissione returns.
        CreaPagamento(dirSelected)
        Emissione()
        objStreamWriter.Close()

        On Error Resume Next
        Ridimensiona()
        ' Runs after Emissione, so the box shows the sum of marked rows from CalcolaTotale. The
        ' trailer has already taken its total from the running sum kept during Emissione.
        CalcolaTotale()
        StampaDistinta()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Writes the payment records. Counters and the on-screen total start from zero, so the trailer
    ''' figures only cover this run.
    ''' </summary>
    Private Sub Emissione()
        If IsNt(ImportoEmissione.Text) Then Exit Sub
        If IsNt(Id_banca) Then Exit Sub

        TotaleDistinta.Text = 0
        NumeroPagamento = 0
        QuantePagamento = 0
        NumeroPagamentoDistinta = 0
        ' DateSerial rolls a day past the end of the month over into the next month, so DataComodo
        ' is always the day after Data.
        DataComodo = DateSerial(Year(CDate(Data.Text)), Month(CDate(Data.Text)), DateAndTime.Day(CDate(Data.Text)) + 1)

        ' This makes one payment per supplier and due date. Marked rows (emetti = 1) of this batch
        ' are grouped and summed, so negative rows reduce the payment of the same supplier and
        ' date, and groups with a zero or negative sum are left out. Earlier batches keep their
        ' mark, so they are left out by their number.
        sql = "SELECT     "
        sql = sql & vbCrLf & " IdFornitore AS IdFornitore, "
        sql = sql & vbCrLf & " DataScadenza AS DataScadenza, "
        sql = sql & vbCrLf & " CAST(SUM(ImportoPagamento)  AS decimal(18, 2)) AS ImportoPagamento, "
        sql = sql & vbCrLf & " MAX(NumeroFattura) AS NumeroFattura, "
        sql = sql & vbCrLf & " MAX(DataEmissione) AS DataEmissione, "
        sql = sql & vbCrLf & " MAX(DataFattura) AS DataFattura, "
        sql = sql & vbCrLf & " COUNT(IdFornitore) AS conta"
        sql = sql & vbCrLf & " From "
        sql = sql & vbCrLf & " FornitoriEmettiPagamenti"
        sql = sql & vbCrLf & " WHERE     "
        sql = sql & vbCrLf & " (emetti =1) "
        sql = sql & vbCrLf & " and numerodistinta = " & Id_Distinta
        sql = sql & vbCrLf & " GROUP BY "
        sql = sql & vbCrLf & " IdFornitore, "
        sql = sql & vbCrLf & " DataScadenza"
        sql = sql & vbCrLf & " having "
        sql = sql & vbCrLf & " SUM(ImportoPagamento)  > 0"
        sql = sql & vbCrLf & " order by "
        sql = sql & vbCrLf & " idfornitore,  "
        sql = sql & vbCrLf & " DataScadenza  "
        rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' With no group left after grouping, a message is shown and no header or trailer is
        ' written.
        If rrcd1.EOF Then
            MsgBox(S_Info_NoInvoices())
            Close_rrcd()
            Exit Sub
        End If

        ' CaricaTIRB must come before the loop, because CaricaTI10 and the trailer read the header
        ' date and own bank codes it sets.
        CaricaTIRB()

        sql = "select * from datiazienda"
        rrcd20.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        CodiceSia = rrcd20.Fields("CodiceSia").Value
        rrcd20.Close()

        ' Opened once for the whole run. One row is appended per payment.
        rrcd2.Open("PagamentoDistintaDefinitiva", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Do While rrcd1.EOF = False
            ' Guard on the group amount. Zero or negative sums skip the payment, leave its numbers
            ' unused and write no records for it.
            If rrcd1.Fields("ImportoPagamento").Value < 0 Or rrcd1.Fields("ImportoPagamento").Value = 0 Then
            Else
                NumeroPagamento = NumeroPagamento + 1
                NumeroPagamentoDistinta = NumeroPagamentoDistinta + 1
                ' The supplier id is right-aligned to 12 characters. CaricaTI10 passes it through
                ' Val, which skips the leading spaces.
                idCliente = RSet(rrcd1.Fields("idFornitore").Value, 12)

                ' The supplier contact stays open in rrcd0 while CaricaTI10 to CaricaTI70 read its
                ' bank data, name, address and IBAN. It is closed only after the
                ' PagamentoDistintaDefinitiva row is written.
                sql = "select * from contatti where idcontatto = " & rrcd1.Fields("idFornitore").Value
                rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

                sql = "select * from "
                sql = sql & vbCrLf & " FornitoriEmettiPagamenti Where"
                sql = sql & vbCrLf & " idFornitore = " & rrcd1.Fields("idFornitore").Value
                sql = sql & vbCrLf & " and"
                sql = sql & vbCrLf & " DataScadenza = " & StringaData(rrcd1.Fields("DataScadenza").Value)
                sql = sql & vbCrLf & " and "
                sql = sql & vbCrLf & " Presentata =0 "
                sql = sql & vbCrLf & " and "
                sql = sql & vbCrLf & " emetti =1 "
                sql = sql & vbCrLf & " and numerodistinta = " & Id_Distinta
                ' Picks the rows of this group still not presented. Each one gets the payment
                ' number, supplier bank, presentation flag, today's date and bank id, and its
                ' invoice goes into NumeroFattura.
                rrcd20.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                NumeroFattura = ""
                Do While rrcd20.EOF = False
                    With rrcd20
                        .Fields("NumeroPagamento").Value = NumeroPagamento
                        ' From here on in Emissione, a missing field or failing call is skipped
                        ' and the run goes on.
                        On Error Resume Next
                        .Fields("Abi").Value = rrcd0.Fields("Abi").Value
                        .Fields("Cab").Value = rrcd0.Fields("Cab").Value
                        .Fields("Banca").Value = rrcd0.Fields("Banca").Value
                        .Fields("presentata").Value = True
                        .Fields("Datapresentazione").Value = Today
                        .Fields("IdBanca").Value = Id_banca
                        .Fields("NumeroPagamento").Value = NumeroPagamento
                        .Fields("idtransazione").Value = iii
                        NumeroFattura = NumeroFattura & .Fields("NumeroFattura").Value & " del " & .Fields("DataFattura").Value & " - "
                    End With
                    rrcd20.MoveNext()
                Loop
                rrcd20.Close()

                ' Each payment is written as eight records in this fixed order: 10, 16, 17, 20,
                ' 30, 40, 50, 70. The trailer's record total relies on that count of eight.
                CaricaTI10()
                CaricaTi16()
                CaricaTi17()
                CaricaTI20()
                CaricaTI30()
                CaricaTI40()
                CaricaTI50()
                CaricaTI70()

                With rrcd2
                    .AddNew()
                    .Fields("NumeroDistinta").Value = NumeroDistinta
                    .Fields("DataDistinta").Value = Today
                    .Fields("MioABI").Value = CodAbi
                    .Fields("MioCAB").Value = CodCab
                    .Fields("MioCCorrente").Value = ccorrente
                    .Fields("CodiceSia").Value = CodiceSia
                    .Fields("NumeroPagamento").Value = NumeroPagamento
                    .Fields("idFornitore").Value = rrcd1.Fields("idFornitore").Value
                    .Fields("NumeroFattura").Value = rrcd1.Fields("NumeroFattura").Value
                    .Fields("DataFattura").Value = rrcd1.Fields("DataFattura").Value
                    .Fields("DataScadenza").Value = rrcd1.Fields("DataScadenza").Value
                    .Fields("ImportoPagamento").Value = Math.Round(rrcd1.Fields("ImportoPagamento").Value, 2)
                    .Fields("Abi").Value = rrcd0.Fields("Abi").Value
                    .Fields("Cab").Value = rrcd0.Fields("Cab").Value
                    .Fields("ccorrente").Value = rrcd0.Fields("ccorrente").Value
                    .Fields("Banca").Value = rrcd0.Fields("Banca").Value
                    .Fields("idBancaSbf").Value = Id_banca
                    .Fields("numerotransazione").Value = 0
                    ' Keeps the list of every invoice in the group. NumeroFattura above holds only
                    ' the highest invoice number of the group.
                    .Fields("NFatture").Value = NumeroFattura
                    .Update()
                    QuantePagamento = QuantePagamento + 1
                End With
                rrcd0.Close()

                ' Adds the amount rounded to cents. CaricaTIEF turns this running total into the
                ' trailer amount.
                TotaleDistinta.Text = CDec(TotaleDistinta.Text) + Math.Round(rrcd1.Fields("ImportoPagamento").Value, 2)
            End If
            rrcd1.MoveNext()
        Loop

        ' The trailer is written after the loop because it needs the final payment count and
        ' total.
        CaricaTIEF()
        Close_rrcd()
        AggiornaTIRB()
    End Sub

    ''' <summary>
    ''' Builds the 10 record for the current payment from rrcd1 (group row), rrcd0 (supplier
    ''' contact) and the own bank codes.
    ''' </summary>
    Private Sub CaricaTI10()
        TPG10.Filler3 = " "
        TPG10.R10A = "10"
        TPG10.R10B = "000000"
        ' This replaces the value set on the line above. It is the payment's number padded to
        ' seven digits, so payment 3 becomes 0000003, and records 16 to 70 copy it.
        TPG10.R10B = Format(NumeroPagamentoDistinta, "0000000")
        TPG10.R10C = TPGPG.RRBD
        TPG10.R10D = Space(6)
        ' The due date is written as day, month and two-digit year, each zero-padded.
        TPG10.R10E = Format(DateAndTime.Day(rrcd1.Fields("DataScadenza").Value), "00") & Format(Month(rrcd1.Fields("DataScadenza").Value), "00") & Strings.Right(Format(Year(rrcd1.Fields("DataScadenza").Value), "0000"), 2)
        TPG10.R10F = "48000"
        On Error Resume Next
        Dim importo As Decimal
        Dim testoImporto As String
        ' The amount goes into whole cents: 1234.5 rounds to 1234.50, becomes 123450 and is padded
        ' to 0000000123450.
        importo = Int(Math.Round(rrcd1.Fields("ImportoPagamento").Value, 2) * 100)
        testoImporto = importo
        TPG10.R10G = Format(Val(testoImporto), "0000000000000")
        TPG10.R10H = "-"
        TPG10.R10I = Format(Val(CodAbi), "00000")
        TPG10.R10L = Format(Val(CodCab), "00000")
        TPG10.R10M = Format(Val(ccorrente), "000000000000")
        TPG10.R10N = Format(rrcd0.Fields("Abi").Value, "00000")
        TPG10.R10O = Format(rrcd0.Fields("Cab").Value, "00000")
        TPG10.R10P = Space(12)
        TPG10.R10V = CodiceSia
        TPG10.R10U = "0"
        If Not IsNt(CodiceSia) Then
            ' R10U is "4" when IsNt(CodiceSia) is false, and "0" otherwise.
            TPG10.R10U = "4"
        End If
        TPG10.R10Q = Format(Val(idCliente), "0000000000000000")
        TPG10.R10S = Space(6)
        TPG10.R10R = "E"
        AggiungiPagamento("TPG10R")
    End Sub

    ''' <summary>
    ''' The 16 record carries the IBAN of the issuing bank, read fresh for each payment. The Finally
    ''' block closes rcd even when reading the field fails, so the next payment can open it again.
    ''' </summary>
    Private Sub CaricaTi16()
        TPG16.R16A = ""
        TPG16.R16B = "16"
        TPG16.R16C = RSet(TPG10.R10B, 7)
        sql = "select * from contatti where idcontatto = " & Id_banca
        rcd.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Try
            TPG16.R16E = rcd.Fields("IBAN").Value
        Finally
            rcd.Close()
        End Try
        TPG16.R16L = Space(83)
        AggiungiPagamento("TPG16R")
    End Sub

    ''' <summary>
    ''' The 17 record carries the supplier's IBAN, so rrcd0 must already hold the supplier contact.
    ''' </summary>
    Private Sub CaricaTi17()
        TPG17.R17A = ""
        TPG17.R17B = "17"
        TPG17.R17C = RSet(TPG10.R10B, 7)
        TPG17.R17E = rrcd0.Fields("IBAN").Value
        TPG17.R17K = Space(83)
        AggiungiPagamento("TPG17R")
    End Sub

    ''' <summary>
    ''' Builds the 20 record from the company data. Under On Error Resume Next, any field that
    ''' cannot be read keeps the blank default set just above.
    ''' </summary>
    Private Sub CaricaTI20()
        On Error Resume Next
        TPG20.R20A = ""
        TPG20.R20B = "20"
        TPG20.R20C = RSet(TPG10.R10B, 7)
        TPG20.R20D = Space(30)
        TPG20.R20E = Space(30)
        TPG20.R20F = Space(30)
        sql = "select * from datiazienda"
        rrcd20.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        CodiceSia = rrcd20.Fields("CodiceSia").Value
        TPG20.R20D = Mid(rrcd20.Fields("nome").Value, 1, 30)
        TPG20.R20E = Mid(rrcd20.Fields("nome").Value, 31, 60)
        ' CaricaTI60 reads this value.
        Firma = rrcd20.Fields("nome").Value
        TPG20.R20E = Mid(rrcd20.Fields("Via").Value, 1, 30)
        TPG20.R20F = Mid(rrcd20.Fields("città").Value, 1, 30)
        TPG20.R20G = Mid(rrcd20.Fields("Codicefiscale").Value, 1, 30)
        rrcd20.Close()
        TPG20.R20H = Space(4)
        AggiungiPagamento("TPG20R")
    End Sub

    ''' <summary>
    ''' The 30 record holds the supplier name split into two 30-character parts. If IsNt finds no
    ''' fiscal code, the VAT number is used instead.
    ''' </summary>
    Private Sub CaricaTI30()
        TPG30.R30A = " "
        TPG30.R30B = "30"
        TPG30.R30C = RSet(TPG10.R10B, 7)
        TPG30.R30D = Space(30)
        TPG30.R30E = Space(30)
        TPG30.R30F = Space(30)
        TPG30.R30D = Mid(rrcd0.Fields("nomesocietà").Value, 1, 30)
        TPG30.R30E = Mid(rrcd0.Fields("nomesocietà").Value, 31, 30)
        TPG30.R30G = Space(16)
        If Not IsNt(rrcd0.Fields("Codicefiscale").Value) Then
            TPG30.R30G = rrcd0.Fields("Codicefiscale").Value
        Else
            TPG30.R30G = rrcd0.Fields("PartitaIva").Value
        End If
        TPG30.R30H = Space(4)
        AggiungiPagamento("TPG30R")
    End Sub

    ''' <summary>
    ''' The 40 record holds the supplier address, postal code and city, cut to 30 and 25 characters.
    ''' </summary>
    Private Sub CaricaTI40()
        On Error Resume Next
        TPG40.Filler8 = " "
        TPG40.R40A = "40"
        TPG40.R40B = RSet(TPG10.R10B, 7)
        TPG40.R40C = Space(30)
        TPG40.R40D = Space(5)
        TPG40.R40E = Space(25)
        TPG40.R40F = Space(30)
        TPG40.R40C = Strings.Left(rrcd0.Fields("indirizzo").Value, 30)
        TPG40.R40D = rrcd0.Fields("cap").Value
        TPG40.R40E = Strings.Left(rrcd0.Fields("città").Value, 25)
        TPG40.filler9 = Space(20)
        AggiungiPagamento("TPG40R")
    End Sub

    ''' <summary>
    ''' The 50 record spreads the invoice list over up to three 30-character fields.
    ''' </summary>
    Private Sub CaricaTI50()
        On Error Resume Next
        TPG50.filler10 = " "
        TPG50.R50A = "50"
        TPG50.R50B = RSet(TPG10.R10B, 7)
        ' NumeroFattura ends with " - ". Trim drops the last space, and taking two fewer
        ' characters than the untrimmed length then drops the "-".
        Stringa = Strings.Left(Trim(NumeroFattura), Len(NumeroFattura) - 2)
        TPG50.R50C = Space(30)
        TPG50.R50D = Space(30)
        TPG50.R50E = Space(30)
        TPG50.R50F = Space(20)
        ' A text of 31 to 60 characters fills two fields and one of 30 or less fills one. A longer
        ' text fills all three, so 75 characters split as 30, 30 and 15, and anything past 90 is
        ' not written.
        If Len(Stringa) < 61 And Len(Stringa) > 30 Then
            TPG50.R50C = Mid(Stringa, 1, 30)
            TPG50.R50D = Mid(Stringa, 31, 60)
            TPG50.R50E = Space(30)
        ElseIf Len(Stringa) < 31 Then
            TPG50.R50C = Mid(Stringa, 1, 30)
            TPG50.R50D = Space(30)
            TPG50.R50E = Space(30)
        Else
            On Error Resume Next
            TPG50.R50C = Mid(Stringa, 1, 30)
            TPG50.R50D = Mid(Stringa, 31, 30)
            TPG50.R50E = Mid(Stringa, 61, 30)
        End If
        AggiungiPagamento("TPG50R")
    End Sub

    ''' <summary>
    ''' The 60 record uses the signature from CaricaTI20 and the invoice number and date of the
    ''' current group row, which are the MAX values from the grouping query.
    ''' </summary>
    Private Sub CaricaTI60()
        TPG60.Filler12 = " "
        TPG60.R60A = "60"
        TPG60.R60B = RSet(TPG10.R10B, Len(TPG60.R60B))
        TPG60.R60C = FormatIntZero(9, CInt(NumeroPagamentoDistinta), "0")
        TPG60.R60D = Mid(Firma, 1, 20)
        TPG60.R60E = Space(15)
        TPG60.R60F = Space(10)
        TPG60.R60G = Space(6)
        TPG60.R60H = Format(rrcd1.Fields("NumeroFattura").Value, "000000000")
        TPG60.R60I = Format(DateAndTime.Day(rrcd1.Fields("DataFattura").Value), "00") & Format(Month(rrcd1.Fields("DataFattura").Value), "00") & Strings.Right(Format(Year(rrcd1.Fields("DataFattura").Value), "0000"), 2)
        TPG60.filler13 = Space(34)
        AggiungiPagamento("TPG60R")
    End Sub

    ''' <summary>
    ''' The 70 record carries only the payment number and 110 spaces.
    ''' </summary>
    Private Sub CaricaTI70()
        TPG70.filler14 = " "
        TPG70.R70A = "70"
        TPG70.R70B = RSet(TPG10.R10B, 7)
        TPG70.filler15 = Space(110)
        AggiungiPagamento("TPG70R")
    End Sub

    ''' <summary>
    ''' Loads the issuing bank's codes and writes the PC header. The bank contact is opened in rrcd0
    ''' and closed again at the end, before the loop reopens rrcd0 for each supplier.
    ''' </summary>
    Private Sub CaricaTIRB()
        sql = "select * from contatti where "
        sql = sql & vbCrLf & " idContatto = " & Id_banca
        rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        On Error Resume Next
        CodAbi = Format(rrcd0.Fields("Abi").Value, "00000")
        CodCab = Format(rrcd0.Fields("Cab").Value, "00000")
        ' After formatting, any dots are removed and any spaces become zeros, so the codes contain
        ' only digits.
        CodAbi = Replace(CodAbi, ".", "")
        CodCab = Replace(CodCab, ".", "")
        CodAbi = Replace(CodAbi, " ", "0")
        CodCab = Replace(CodCab, " ", "0")
        ccorrente = Format(Val(rrcd0.Fields("ccorrente").Value), "000000000000")
        ccorrente = Replace(ccorrente, ".", "")
        ccorrente = Replace(ccorrente, " ", "0")

        sql = "select * from datiazienda"
        rrcd20.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        CodiceSia = rrcd20.Fields("CodiceSia").Value
        rrcd20.Close()

        Dim datiAzienda As New ADODB.Recordset
        sql = "select * from datiazienda"
        datiAzienda.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        CodiceSia = datiAzienda.Fields("CodiceSia").Value
        datiAzienda.Close()

        TPGPG.filler1 = " "
        TPGPG.RRBA = "PC"
        TPGPG.RRBB = CodiceSia
        TPGPG.RRBC = Format(F_MioAbi(), "00000")
        ' Today's date as day, month and the last two digits of the year. CaricaTI10 and the
        ' trailer copy this same value.
        TPGPG.RRBD = Format(DateAndTime.Day(Today), "00") & Format(Month(Today), "00") & Strings.Right(Format(Year(Today), "00"), 2)
        TPGPG.RRBE = Space(20)
        TPGPG.RRBE = Mid(StringaDistinta, 1, 20)
        TPGPG.RRBF = Space(6)
        TPGPG.Filler2 = Space(68)
        TPGPG.RRBG = "E"
        TPGPG.Fil3 = Space(6)
        AggiungiPagamento("TPGPGR")
        rrcd0.Close()
    End Sub

    Private Sub AggiornaTIRB()
    End Sub

    ''' <summary>
    ''' Writes the EF trailer, repeating the SIA code, date and name from the header and the own ABI
    ''' from the last 10 record.
    ''' </summary>
    Private Sub CaricaTIEF()
        TPGEF.filler16 = " "
        TPGEF.REFA = "EF"
        TPGEF.REFB = TPGPG.RRBB
        TPGEF.REFC = TPG10.R10I
        TPGEF.REFD = TPGPG.RRBD
        TPGEF.REFE = Space(20)
        TPGEF.REFE = Mid(StringaDistinta, 1, 20)
        TPGEF.filler17 = Space(6)
        TPGEF.REFF = Format(QuantePagamento, "0000000")
        TPGEF.REFG = CStr(0)
        ' The total goes into cents and is padded to 15 digits, so 250.75 becomes 000000000025075.
        Dim totale As Double = Int(CDec(TotaleDistinta.Text) * 100)
        Dim testoTotale As String = totale
        TPGEF.REFG = "000000000000000"
        TPGEF.REFH = Format(Val(testoTotale), "000000000000000")
        ' Record total is header plus trailer plus eight per payment, so 3 payments give 26,
        ' written as 0000026.
        testoTotale = 2 + QuantePagamento * 8
        TPGEF.REFI = Format(Val(testoTotale), "0000000")
        TPGEF.filler18 = Space(24)
        TPGEF.REFJ = "E"
        TPGEF.filler19 = Space(6)
        AggiungiPagamento("TPGEFR")
    End Sub
	
    ''' <summary>
    ''' Unblocks the scheduled payment of every unmarked row, with no filter on batch number, then
    ''' closes the form. Unlike Command2_Click, it deletes no batch rows.
    ''' </summary>
    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        rrcd1.Open("select * from FornitoriEmettiPagamenti  where emetti = 0", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ProgressBar1.Visible = True
        If rrcd1.EOF = False Then
            rrcd1.MoveLast()
            PP = 0
            P = 0
            P = ProgressBar1.Maximum / rrcd1.RecordCount
            rrcd1.MoveFirst()
        End If
        Do While rrcd1.EOF = False
            sql = "update fornitoripagamenti set bloccata =0 where id = " & rrcd1.Fields("IdScadenziario").Value
            EseguiSqlComm(sql)

            If (PP + P) > ProgressBar1.Maximum Then PP = 0
            PP = PP + P
            ProgressBar1.Value = PP
            rrcd1.MoveNext()
        Loop
        rrcd1.Close()
        ProgressBar1.Visible = False
        Me.Close()
    End Sub
	
	''' <summary>
	''' This sums all rows of the batch marked Emetti = 1. With none marked, SUM is NULL, the
	''' addition fails and is skipped, and the total shows zero.
	''' </summary>
	Private Sub CalcolaTotale()
		sql ="SELECT     "
		sql = sql & vbCrLf & " Sum(FornitoriEmettiPagamenti.ImportoPagamento) as ImportoDistinta"
		sql = sql & vbCrLf & " FROM         "
		sql = sql & vbCrLf & " FornitoriEmettiPagamenti"
		sql = sql & vbCrLf & " Where  FornitoriEmettiPagamenti.Emetti = 1"
		sql = sql & vbCrLf & " and numerodistinta = " & Id_Distinta
		rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
		Dim importo As Decimal
		
		importo = 0
        Do While rrcd0.EOF = False
            With rrcd0
                On Error Resume Next
                importo = importo + .Fields("ImportoDistinta").Value
            End With
            rrcd0.MoveNext()
        Loop 
		
		rrcd0.Close()
		
		' The total is shown with two decimals. Emissione resets this box to zero and builds its
		' own running sum from it.
		TotaleDistinta.Text = FormatNumber(importo,2)
	End Sub
	
	''' <summary>
	''' Selects the whole text when the field gets focus, so typing replaces the date.
	''' </summary>
	Private Sub Data_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Data.Enter
		With Data
			.Select(0, Len(.Text))
		End With
	End Sub
	
	Private Sub Data_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Data.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' Enter (13) or Tab (9) sends the typed text to Formatta_data. If it is not valid the text
		' is selected again, and if it is valid the result from Val_Data replaces it and the total
		' is recomputed.
		If KeyAscii = 13 Or KeyAscii = 9 Then
			Val_Data = Data.Text
			Formatta_data(Val_Data, valida)
			If valida = False Then
				Data.SelectionStart = 0
				Data.SelectionLength = Len(Data.Text)
				Data.Focus()
			Else
				Data.Text = Val_Data
				CalcolaTotale()
				DataValuta.Focus()
			End If
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub DataValuta_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataValuta.Enter
		With DataValuta
			.Select(0, Len(.Text))
		End With
	End Sub
	
	Private Sub DataValuta_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DataValuta.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		If KeyAscii = 13 Or KeyAscii = 9 Then
			Val_Data = DataValuta.Text
			Formatta_data(Val_Data, valida)
			If valida = False Then
				DataValuta.SelectionStart = 0
				DataValuta.SelectionLength = Len(DataValuta.Text)
				DataValuta.Focus()
			Else
				DataValuta.Text = Val_Data
				CalcolaTotale()
			End If
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	''' <summary>
	''' Only saves the grid position; the cursor change has no other effect here.
	''' </summary>
	Private Sub DataGrid1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataGrid1.DoubleClick
        If IsNt(DataGrid1.Rows.Count) Then Exit Sub

        On Error Resume Next
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid1.CurrentRow.Index

        If IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(0).Value) = False Then
            Cursor = System.Windows.Forms.Cursors.AppStarting
            Cursor = System.Windows.Forms.Cursors.Default
        End If
    End Sub

    Private Sub DataGrid1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp
        On Error Resume Next
        If DataGrid1 Is Nothing Then Exit Sub

        ' The position is saved before any reload so that Ridimensiona can put back the scroll and
        ' the selection.
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid1.CurrentRow.Index

        If eventArgs.KeyCode = Keys.F12 Then
            ' F12 removes every column filter and resets the row height, without reloading data.
            DataGridViewAutoFilterColumnHeaderCell.RemoveFilter(DataGrid1)
            DataGrid1.RowTemplate.Height = 19
            Exit Sub
        End If

        If IsNt(DataGrid1.Rows.Count) Then Exit Sub

        On Error Resume Next
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid1.CurrentRow.Index
        If eventArgs.KeyCode = Keys.S Then
            ' S marks the current row and N unmarks it, by IdNum. Z and X mark or unmark every row
            ' of the batch in FornitoriEmettiPagamenti. Each change reloads the grid and the total.
            sql = "update FornitoriEmettiPagamenti set emetti = 1 where IdNum = " & DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IdNum").Value
            EseguiSqlComm(sql)
            Ridimensiona()
            On Error Resume Next
            CalcolaTotale()
        End If
        If eventArgs.KeyCode = Keys.N Then
            On Error Resume Next
            sql = "update FornitoriEmettiPagamenti set emetti = 0 where IdNum = " & DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IdNum").Value
            EseguiSqlComm(sql)
            On Error Resume Next
            Ridimensiona()
            On Error Resume Next
            CalcolaTotale()
        End If
        If eventArgs.KeyCode = Keys.Z Then
            On Error Resume Next
            sql = "update FornitoriEmettiPagamenti set emetti = 1 where numerodistinta = " & Id_Distinta
            EseguiSqlComm(sql)
            On Error Resume Next
            Ridimensiona()
            On Error Resume Next
            CalcolaTotale()
        End If
        If eventArgs.KeyCode = Keys.X Then
            On Error Resume Next
            sql = "update FornitoriEmettiPagamenti set emetti = 0 where numerodistinta = " & Id_Distinta
            EseguiSqlComm(sql)
            On Error Resume Next
            Ridimensiona()
            CalcolaTotale()
        End If

    End Sub
	
	''' <summary>
	''' Rebuilds the Estrazionepagamentidistinta view so that it selects all rows of this batch,
	''' then refreshes links and opens the DistintaPagamentiStampa report. Dropping the view first
	''' is needed because creating it again would fail if it already existed.
	''' </summary>
	Private Sub StampaDistinta()
		sql =" SELECT "
        sql = sql & vbCrLf & " *"
		sql = sql & vbCrLf & " FROM         "
        sql = sql & vbCrLf & " FornitoriEmettiPagamenti "
		sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " NumeroDistinta = " & Id_Distinta
		On Error Resume Next
		EseguiSqlComm("drop view Estrazionepagamentidistinta ") 
		On Error Resume Next
		EseguiSqlComm("create view [Estrazionepagamentidistinta] as (" & sql & ")") 
		RefreshLinks() 
		Cursor = System.Windows.Forms.Cursors.AppStarting
		Call AccessReport(Percorso_db, "DistintaPagamentiStampa", 2)
		Cursor = System.Windows.Forms.Cursors.Default
	End Sub
	
	Private Sub PagamentiEmissione2_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		On Error Resume Next
        Close_rrcd()
        Back_Form()
	End Sub
	
	''' <summary>
	''' Reloads the grid through the SqlClient connection and rebuilds its layout, so it can be
	''' called after any change to the batch.
	''' </summary>
	Private Sub Ridimensiona()
        On Error Resume Next
		sql = "SELECT     "
        sql = sql & vbCrLf & " TOP 100 PERCENT "
        sql = sql & vbCrLf & " contatti.NomeSocietà, "
		sql = sql & vbCrLf & " FornitoriEmettiPagamenti.NumeroFattura, "
		sql = sql & vbCrLf & " FornitoriEmettiPagamenti.DataFattura, "
		sql = sql & vbCrLf & " FornitoriEmettiPagamenti.DataScadenza, "
        sql = sql & vbCrLf & " FornitoriEmettiPagamenti.ImportoPagamento , "
		sql = sql & vbCrLf & " FornitoriEmettiPagamenti.Emetti,"
        sql = sql & vbCrLf & " FornitoriEmettiPagamenti.IdNum"
		sql = sql & vbCrLf & " FROM         "
		sql = sql & vbCrLf & " contatti "
		sql = sql & vbCrLf & " INNER JOIN"
		' The inner join shows only rows whose supplier exists in contatti.
		sql = sql & vbCrLf & " FornitoriEmettiPagamenti ON contatti.IdContatto = FornitoriEmettiPagamenti.IdFornitore"
		sql = sql & vbCrLf & " Where "
		sql = sql & vbCrLf & " numerodistinta = " & Id_Distinta
        sql = sql & vbCrLf & " ORDER BY "
		sql = sql & vbCrLf & " FornitoriEmettiPagamenti.NumeroFattura, "
		sql = sql & vbCrLf & " FornitoriEmettiPagamenti.DataFattura, "
		sql = sql & vbCrLf & " FornitoriEmettiPagamenti.DataScadenza"
		
		Call Apri_Cs()
        Elenco = New DataTable()
        Command01 = cs.CreateCommand()
        Command01.CommandText = sql
        StringaExportDataGrid1 = Command01.CommandText
        Elenco.Clear()
        Elenco.Load(Command01.ExecuteReader())
        Command01.Dispose()
        Me.DataGrid1.InitializeLifetimeService()
        Dim mBindingSource As New System.Windows.Forms.BindingSource(Elenco, Nothing)
        DataGrid1.ReadOnly = False
        DataGrid1.DataSource = mBindingSource
        If Not DataGrid1.DataSource Is Nothing Then
            Dim c As DataGridViewColumn
            For Each c In DataGrid1.Columns
                ' Each header is wrapped in an auto-filter cell, which the F12 key in
                ' DataGrid1_KeyUp can clear.
                c.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(c.HeaderCell)
                c.DefaultCellStyle.Font = New Drawing.Font("Microsoft Sans Serif", 10.2! _
                , Drawing.GraphicsUnit.Pixel)
            Next c
        End If
        DataGrid1.RowTemplate.Height = 19
        cs.Close()

        DataGrid1.ReadOnly = True

        For i = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(i).ReadOnly = True
        Next i

        ' Column indexes follow the SELECT order: 0 name, 1 invoice number, 2 invoice date, 3 due
        ' date, 4 amount, 5 Emetti, 6 IdNum.
        DataGrid1.Columns(0).Visible = True
        DataGrid1.Columns(0).HeaderText = "Nome "
        DataGrid1.Columns(0).Width = 480


        For i = 4 To 4
            DataGrid1.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            DataGrid1.Columns(i).Width = 110
            DataGrid1.Columns(i).DefaultCellStyle.Format = "#,##0.00"
        Next i


        ' Runs after the amount format is set, so column 4 ends with a width of 120, not 110.
        For i = 1 To 4
            DataGrid1.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            DataGrid1.Columns(i).Width = 120
            DataGrid1.Columns(i).Visible = True
        Next i
        DataGrid1.Columns(1).HeaderText = "N.Fatt."
        DataGrid1.Columns(2).HeaderText = "Data F."
        DataGrid1.Columns(3).HeaderText = "Scadenza"
        DataGrid1.Columns(4).HeaderText = "Importo"
        DataGrid1.Columns(5).HeaderText = "Emetti"
        DataGrid1.Columns(5).Width = 70

        ' IdNum stays in the grid, hidden, because the S and N keys read it to mark or unmark a
        ' row.
        DataGrid1.Columns(6).Visible = False

        On Error Resume Next
        DataGrid1.Rows(0).Selected = False

        ' Restores the scroll and the selected row saved by the grid handlers.
        If Not IsNt(PosDgv1) Then
            DataGrid1.FirstDisplayedScrollingRowIndex = PosStart1
            DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid1.Rows(0).Selected = False
            DataGrid1.Rows(PosDgv1).Selected = True
        End If
    End Sub

    ''' <summary>
    ''' Shows the bank's company name in Combo1, which also becomes the start of the output file
    ''' name, then loads the grid and the total.
    ''' </summary>
    Private Sub PagamentiEmissione2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Combo1.Text = CaricaValore("contatti", "nomesocietà", "idcontatto", Id_banca)
        DataGrid1.Focus()
        On Error Resume Next

        Ridimensiona()
        CalcolaTotale()
    End Sub
End Class
