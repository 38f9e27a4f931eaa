' The form lists pending Ri.Ba. entries from ClientiRiba in a grid and lets the user toggle which
' ones to emit. On confirmation it writes a fixed-layout distinta text file and does the matching
' database bookkeeping. Command2_Click reserves a distinta number, builds the file path and calls
' CreaRiba and then Emissione. Emissione writes the header, then for each customer and due-date
' group it marks the source rows, appends seven records, inserts a ribadistinte row and posts a
' PartitaDoppia movement; the trailer and a total posting follow. The builders share form fields
' and the open rrcd0/rrcd1 rows, so the call order matters.
Imports System.Data.SqlClient

Friend Class RibaEmissione1
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Reassigned in Ridimensiona from cs.CreateCommand and disposed once the grid's DataTable is
    ''' loaded.
    ''' </summary>
    Private Command As New SqlCommand
    ''' <summary>
    ''' PosStart1 and PosDgv1 hold the first displayed row and the current row index, so
    ''' Ridimensiona can restore scroll and selection after a reload.
    ''' </summary>
    Private PosStart1 As Double
    Private PosDgv1 As Double
    ''' <summary>
    ''' Keeps the text of the last grid query.
    ''' </summary>
    Dim StringaExportDataGrid1 As String

    Dim C_Stato As Double
    Dim valida As Boolean
    Private dirSelected As String
    ''' <summary>
    ''' Running Ri.Ba. number across distinte: read from tabellariba id 1, incremented once per
    ''' group, and written back at the end of Emissione.
    ''' </summary>
    Dim NumeroRiba As Integer
    ''' <summary>
    ''' Progressive of the group within the current distinta (1, 2, 3...), printed in every record
    ''' of that group.
    ''' </summary>
    Dim NumeroRibaDistinta As Integer
    Dim NumeroRibaInizio As Integer
    ''' <summary>
    ''' Distinta number taken from tabellariba id 3. It appears in the file name, the ribadistinte
    ''' rows and the print step.
    ''' </summary>
    Dim NumeroDistinta As Double
    ''' <summary>
    ''' Accumulates "number del date - " for each invoice of the current group; CaricaTI50 trims the
    ''' trailing separator.
    ''' </summary>
    Dim NumeroFattura As String
    ''' <summary>
    ''' Counts the ribadistinte rows inserted; the trailer uses it for both the Ri.Ba. count and the
    ''' record count.
    ''' </summary>
    Dim QuanteRiba As Integer
    ''' <summary>
    ''' ccorrente, CodAbi and CodCab are the company bank's codes, filled and zero-padded by
    ''' CaricaTIRB before any detail record is built.
    ''' </summary>
    Dim ccorrente As String
    Dim CodAbi As String
    Dim CodCab As String
    Dim CodiceSia As String
    ''' <summary>
    ''' Customer id right-aligned to 12 characters by RSet in Emissione.
    ''' </summary>
    Dim idCliente As String
    Dim DataComodo As Date
    ''' <summary>
    ''' Passed to AggiornaProgressivoPrimaNota, then stamped as the transaction id on ClientiRiba,
    ''' clientiincassi, ribadistinte and PartitaDoppia rows, so all movements of one distinta share
    ''' it.
    ''' </summary>
    Dim iii As Double
    Dim StringaFattura As String
    ''' <summary>
    ''' Company name set in CaricaTI20 and cut to 20 characters in CaricaTI51, so CaricaTI20 must
    ''' run first.
    ''' </summary>
    Dim Firma As String
    ''' <summary>
    ''' File name without the folder; its first 20 characters go into both the header and the
    ''' trailer.
    ''' </summary>
    Dim StringaDistinta As String
    Private StatusStrip1 As New System.Windows.Forms.StatusStrip
    Private FilterStatusLabel As New System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents ShowAllLabel As New System.Windows.Forms.ToolStripStatusLabel("Show &All")

    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        ' Each guard exits silently: a bank group, a date and a non-negative amount are required.
        If IsNothing.IsNt(Id_GruppoBanca) Then Exit Sub
        If IsNothing.IsNt(Data.Text) Then Exit Sub
        If IsNothing.IsNt(ImportoEmissione.Text) Then Exit Sub
        If CDbl(ImportoEmissione.Text) < 0 Then Exit Sub
        If Not IsDate(Data.Text) Then Exit Sub

        ' Choosing no folder exits before the distinta counter is touched.
        dirSelected = ScegliFolder.BrowseFolder(Me.Handle.ToInt32, "Selezionare la cartella per il salvataggio della distinta")
        If IsNothing.IsNt(dirSelected) Then Exit Sub
        ' Collapses doubled backslashes so the path join below yields single separators.
        Stringa = Replace(dirSelected, "\\", "\")

        ' Reserves the next distinta number by incrementing Valore under a pessimistic lock,
        ' before confirmation, so the proposed name can show it.
        sql = "select * from tabellariba where id = 3"
        rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        NumeroDistinta = rrcd0.Fields("Valore").Value + 1
        rrcd0.Fields("Valore").Value = NumeroDistinta
        rrcd0.Update()
        rrcd0.Close()

        ' The year, month and day are not zero-padded, so month 3 day 5 appends "35" and month 12
        ' day 1 appends "121". The counter is padded to six digits, so 42 becomes "000042".
        dirSelected = Stringa & "\" & Combo1.Text & Year(Today) & Month(Today) & DateAndTime.Day(Today) & "_" & Format(NumeroDistinta, "000000") & ".txt"
        StringaDistinta = Combo1.Text & Year(Today) & Month(Today) & DateAndTime.Day(Today) & "_" & Format(NumeroDistinta, "000000") & ".txt"

        ' On Cancel the reserved number is handed back by decrementing the same counter, and
        ' nothing is written.
        If MsgBox("Nome Distinta:" & dirSelected, MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
        Else
            sql = "select * from tabellariba where id = 3"
            rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            NumeroDistinta = rrcd0.Fields("Valore").Value - 1
            rrcd0.Fields("Valore").Value = NumeroDistinta
            rrcd0.Update()
            rrcd0.Close()

            Exit Sub
        End If
        ' Runs before Emissione, which appends every record; RibaT is closed and released only
        ' after all records are written.
        CreaRiba(dirSelected)
        Emissione()
        RibaT.Close()
        RibaT = Nothing
        ' Prepares print data for this distinta number, then opens the DistintaStampa report.
        EmissioneFattura.CreaStampaDistintaRiba(NumeroDistinta)
        AccessReport(Percorso_db, "DistintaStampa", 2)
        ' From here on, errors are ignored while the grid and total are refreshed and the form
        ' closes.
        On Error Resume Next
        Ridimensiona()
        CalcolaTotale() 'Chiama
        Me.Close()


    End Sub
    Private Sub Emissione()
        ' Precondition checks that repeat the caller's, since every later step depends on the
        ' folder, amount and bank group.
        If IsNothing.IsNt(dirSelected) Then Exit Sub
        If IsNothing.IsNt(ImportoEmissione.Text) Then Exit Sub
        If IsNothing.IsNt(Id_GruppoBanca) Then Exit Sub

        ' Counters restart for every emission, so numbering inside the distinta always begins at
        ' 1.
        TotaleDistinta.Text = 0
        NumeroRiba = 0
        QuanteRiba = 0

        NumeroRibaDistinta = 0

        ' DateSerial rolls over, so day 31 plus one becomes the 1st of the next month.
        DataComodo = DateSerial(Year(Data.Text), Month(Data.Text), DateAndTime.Day(Data.Text) + 1)
        ' Groups pending rows (emetti = 1, not presented) per customer and due date and sums the
        ' amounts, so two invoices sharing a customer and due date become one Ri.Ba. HAVING drops
        ' groups whose total is not positive. MAX picks one invoice number and date for the
        ' ribadistinte row.
        sql = "SELECT     "
        sql &= vbCrLf & " IdFornitore AS IdFornitore, "
        sql &= vbCrLf & " DataScadenza AS DataScadenza, "
        sql &= vbCrLf & " CAST(SUM(ImportoPagamento)  AS decimal(18, 2)) AS ImportoPagamento, "
        sql &= vbCrLf & " MAX(NumeroFattura) AS NumeroFattura, "
        sql &= vbCrLf & " MAX(DataEmissione) AS DataEmissione, "
        sql &= vbCrLf & " MAX(DataFattura) AS DataFattura, "
        sql &= vbCrLf & " COUNT(IdFornitore) AS conta"
        sql &= vbCrLf & " From "
        sql &= vbCrLf & " ClientiRiba"
        sql &= vbCrLf & " WHERE     "
        sql &= vbCrLf & " (emetti =1) and (Presentata =0 or Presentata is null) "
        sql &= vbCrLf & " GROUP BY "
        sql &= vbCrLf & " IdFornitore, "
        sql &= vbCrLf & " DataScadenza"
        sql &= vbCrLf & " having "
        sql &= vbCrLf & " SUM(ImportoPagamento)  > 0"
        sql &= vbCrLf & " order by "
        sql &= vbCrLf & " DataScadenza,  "
        sql &= vbCrLf & " idfornitore  "


        rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' With no eligible group it only reports and exits; no transaction number, header or
        ' counter update happens.
        If rrcd1.EOF Then
            MsgBox(S_NoRcd)
            Close_rrcd()
            Exit Sub
        End If

        AggiornaProgressivoPrimaNota(iii)

        ' The header is written once, before the loop, and it also fills CodAbi, CodCab and
        ' ccorrente, which CaricaTI14 needs.
        CaricaTIRB()
        sql = "select * from datiazienda"
        rrcd20.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        CodiceSia = rrcd20.Fields("CodiceSia").Value
        rrcd20.Close()

        ' Starts from the last used number; each group gets the next one.
        sql = "select * from tabellariba where  id = 1"
        rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        NumeroRiba = rrcd0.Fields("Valore").Value
        NumeroRibaInizio = NumeroRiba + 1
        NumeroRibaDistinta = 0
        rrcd0.Close()
        ' Opened directly on the table so one row per group can be appended with AddNew.
        rrcd2.Open("ribadistinte", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Do Until rrcd1.EOF
            ' A second check on the group total, so non-positive sums never get a number or
            ' records.
            If rrcd1.Fields("ImportoPagamento").Value < 0 Or rrcd1.Fields("ImportoPagamento").Value = 0 Then
            Else
                NumeroRiba = NumeroRiba + 1
                NumeroRibaDistinta = NumeroRibaDistinta + 1
                ' For example, id 57 becomes ten spaces followed by "57".
                idCliente = RSet(rrcd1.Fields("idFornitore").Value, 12)

                ' rrcd0 stays on this customer row through the whole group. CaricaTI14,
                ' CaricaTI30, CaricaTI40 and the ribadistinte insert read its bank and address
                ' fields; it is closed only after Aggiorna.
                sql = "select * from contatti where idcontatto = " & rrcd1.Fields("idFornitore").Value
                rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

                ' Reloads the detail rows of this group so each can be stamped as presented.
                sql = "select * from "
                sql &= vbCrLf & " ClientiRiba Where"

                sql = sql & vbCrLf & " idFornitore = " & rrcd1.Fields("idFornitore").Value
                sql = sql & vbCrLf & " and"
                sql = sql & vbCrLf & " DataScadenza = " & StringaData(rrcd1.Fields("DataScadenza").Value)
                sql = sql & vbCrLf & " and "
                sql = sql & vbCrLf & " Presentata =0 "
                sql = sql & vbCrLf & " and "
                sql = sql & vbCrLf & " emetti =1 "

                rrcd20.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                NumeroFattura = ""
                ' Each detail row gets the riba number, the customer bank, today's date and the
                ' transaction id. Its clientiincassi row, matched through IdScadenziario, gets the
                ' same transaction id. ADO saves the pending edits when MoveNext leaves the row.
                Do Until rrcd20.EOF
                    With rrcd20

                        .Fields("NumeroRiba").Value = NumeroRiba
                        ' This On Error Resume Next stays in force for the rest of Emissione, so
                        ' later failures are skipped rather than raised.
                        On Error Resume Next
                        .Fields("Abi").Value = rrcd0.Fields("Abi").Value
                        .Fields("Cab").Value = rrcd0.Fields("Cab").Value
                        .Fields("Banca").Value = rrcd0.Fields("Banca").Value
                        .Fields("presentata").Value = True
                        .Fields("Datapresentazione").Value = Today
                        .Fields("IdBanca").Value = Id_GruppoBanca
                        .Fields("NumeroRiba").Value = NumeroRiba
                        .Fields("idtransazione").Value = iii

                        ' For example, invoices 12 and 15 give "12 del <date> - 15 del <date> - ".
                        NumeroFattura = NumeroFattura & .Fields("NumeroFattura").Value & " del " & .Fields("DataFattura").Value & " - "
                        sql = "update clientiincassi set idtransazione =" & iii
                        sql = sql & vbCrLf & " where "
                        sql = sql & vbCrLf & " id = " & rrcd20.Fields("IdScadenziario").Value
                        EseguiSqlComm(sql)

                    End With


                    rrcd20.MoveNext()
                Loop

                rrcd20.Close()

                ' The order is required: CaricaTI14 sets R14B, which records 20 to 70 copy, and
                ' CaricaTI20 sets Firma, which CaricaTI51 uses. Seven records are written per
                ' group.
                CaricaTI14()
                CaricaTI20()
                CaricaTI30()
                CaricaTI40()
                CaricaTI50()
                CaricaTI51()
                CaricaTI70()

                With rrcd2

                    ' One row per group, holding the company's bank codes alongside the customer's
                    ' bank and the rounded group amount.
                    .AddNew()
                    .Fields("NumeroDistinta").Value = NumeroDistinta
                    .Fields("DataDistinta").Value = Today
                    .Fields("MioABI").Value = CodAbi
                    .Fields("MioCAB").Value = CodCab
                    .Fields("MioCCorrente").Value = ccorrente
                    .Fields("CodiceSia").Value = CodiceSia
                    .Fields("NumeroRiba").Value = NumeroRiba
                    .Fields("idFornitore").Value = rrcd1.Fields("idFornitore").Value
                    .Fields("NumeroFattura").Value = rrcd1.Fields("NumeroFattura").Value
                    .Fields("DataFattura").Value = rrcd1.Fields("DataFattura").Value
                    .Fields("DataScadenza").Value = rrcd1.Fields("DataScadenza").Value
                    .Fields("ImportoRiba").Value = Math.Round(rrcd1.Fields("ImportoPagamento").Value, 2)
                    .Fields("Abi").Value = rrcd0.Fields("Abi").Value
                    .Fields("Cab").Value = rrcd0.Fields("Cab").Value
                    .Fields("ccorrente").Value = rrcd0.Fields("ccorrente").Value
                    .Fields("Banca").Value = rrcd0.Fields("Banca").Value
                    .Fields("idBancaSbf").Value = Id_GruppoBanca
                    .Fields("numerotransazione").Value = iii
                    .Fields("NFatture").Value = NumeroFattura
                    .Update()
                    QuanteRiba = QuanteRiba + 1

                End With

                ' Aggiorna reads rrcd1's current row, so it must run before MoveNext.
                Aggiorna()
                rrcd0.Close()

                ' The running total adds the same rounded group amounts written to the file; the
                ' trailer and AggiornaTotale read it back from the text box.
                TotaleDistinta.Text = CDbl(TotaleDistinta.Text) + Math.Round(rrcd1.Fields("ImportoPagamento").Value, 2)


            End If

            rrcd1.MoveNext()
        Loop

        ' The trailer comes after the loop because it needs the final QuanteRiba and total.
        CaricaTIEF()
        AggiornaTotale()
        Close_rrcd()

        ' Stores the last number used, so the next emission continues from it.
        sql = "select * from tabellariba where id = 1"
        rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        rrcd0.Fields("Valore").Value = NumeroRiba
        rrcd0.Update()
        rrcd0.Close()
    End Sub

    ''' <summary>
    ''' Posts one PartitaDoppia deposit for the whole distinta, equal to TotaleDistinta, against the
    ''' bank group's linked account and tagged with transaction iii. Errors are ignored.
    ''' </summary>
    Private Sub AggiornaTotale()
        On Error Resume Next
        Dim Stringa As String

        Stringa = "Select * from PartitaDoppia"

        rrcd4.Open(Stringa, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)


        rrcd4.AddNew()

        rrcd4.Fields("dataTransazione").Value = Today
        rrcd4.Fields("DataReport").Value = Today
        rrcd4.Fields("Description").Value = "Presentata distinta Ri.Ba. "

        rrcd4.Fields("eurodepositi").Value = TotaleDistinta.Text
        rrcd4.Fields("europrelievi").Value = 0
        rrcd4.Fields("idContatto").Value = 0
        rrcd4.Fields("idGruppo").Value = Id_GruppoBanca
        rrcd4.Fields("IdConto").Value = Conto_Collegato(rrcd4.Fields("idGruppo").Value)
        rrcd4.Fields("numerotransazione").Value = iii
        rrcd4.Fields("IdSede").Value = Id_sedeglobale
        rrcd4.Fields("DValuta").Value = 0
        rrcd4.Fields("AValuta").Value = 0
        ' The currency amount columns copy the euro amounts only when the new row's IdValuta is
        ' 1001.
        If rrcd4.Fields("IdValuta").Value = 1001 Then

            rrcd4.Fields("importodepositi").Value = rrcd4.Fields("eurodepositi").Value
            rrcd4.Fields("importoprelievi").Value = rrcd4.Fields("europrelievi").Value
        End If
        rrcd4.Fields("DValuta").Value = rrcd4.Fields("importodepositi").Value * 0
        rrcd4.Fields("AValuta").Value = rrcd4.Fields("importoprelievi").Value * 0


        ' The new row is saved through Cn_rcd1Update before the recordset is closed.
        Cn_rcd1Update(rrcd4)
        rrcd4.Close()


    End Sub

    ''' <summary>
    ''' Posts one PartitaDoppia withdrawal per group for the rounded group amount, with the customer
    ''' as contact and the due date as report date. It reads rrcd1's current row.
    ''' </summary>
    Private Sub Aggiorna()
        On Error Resume Next
        Dim Stringa As String
        Dim cont As Integer

        ' If ControllaDate rejects today, no posting is made for this group, but the file records
        ' and ribadistinte row already exist.
        If ControllaDate(Today) = False Then MsgBox(S_WrongDate, MsgBoxStyle.Critical) : Exit Sub
        Stringa = "Select * from PartitaDoppia"
        sql = "SELECT "
        sql &= vbCrLf & " tipoanagrafica.IdTipoAnagrafica,"
        sql &= vbCrLf & " tipoanagrafica.TipoAnagrafe, "
        sql &= vbCrLf & " tipoanagrafica.IDConto, "
        sql &= vbCrLf & " tipoanagrafica.IdGruppo, "
        sql &= vbCrLf & " contatti.IdContatto "
        sql &= vbCrLf & " FROM "
        sql &= vbCrLf & " contatti "
        sql &= vbCrLf & " INNER JOIN tipoanagrafica "
        sql &= vbCrLf & " ON contatti.IdTipoAnagrafica = tipoanagrafica.IdTipoAnagrafica"
        ' Looks up the customer's account through their registry type.
        sql = sql & vbCrLf & " where idcontatto = " & rrcd1.Fields("idFornitore").Value
        rrcd21.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        cont = rrcd21.Fields("idconto").Value
        rrcd21.Close()

        rrcd4.Open(Stringa, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        rrcd4.AddNew()
        rrcd4.Fields("dataTransazione").Value = Today
        rrcd4.Fields("Description").Value = "Emessa Ri.Ba. Scad " & rrcd1.Fields("DataScadenza").Value
        rrcd4.Fields("eurodepositi").Value = 0

        rrcd4.Fields("europrelievi").Value = Math.Round(rrcd1.Fields("ImportoPagamento").Value, 2)
        rrcd4.Fields("idContatto").Value = rrcd1.Fields("idFornitore").Value
        rrcd4.Fields("idconto").Value = cont
        rrcd4.Fields("IdConto").Value = Conto_Collegato(rrcd4.Fields("idGruppo").Value)
        rrcd4.Fields("DataReport").Value = rrcd1.Fields("DataScadenza").Value


        rrcd4.Fields("numerotransazione").Value = iii
        rrcd4.Fields("IdSede").Value = Id_sedeglobale
        rrcd4.Fields("DValuta").Value = 0
        rrcd4.Fields("AValuta").Value = 0
        If rrcd4.Fields("IdValuta").Value = 1001 Then

            rrcd4.Fields("importodepositi").Value = rrcd4.Fields("eurodepositi").Value
            rrcd4.Fields("importoprelievi").Value = rrcd4.Fields("europrelievi").Value
        End If
        rrcd4.Fields("DValuta").Value = rrcd4.Fields("importodepositi").Value * 0
        rrcd4.Fields("AValuta").Value = rrcd4.Fields("importoprelievi").Value * 0


        Cn_rcd1Update(rrcd4)
        rrcd4.Close()

    End Sub

    ''' <summary>
    ''' Builds record "14" for the current group from rrcd1 (amount, due date) and rrcd0 (customer
    ''' bank), plus the company bank codes.
    ''' </summary>
    Private Sub CaricaTI14()
        TI14.Filler3 = " "
        TI14.R14A = "14"
        TI14.R14B = "000000"
        ' Overwrites the default with the 7-digit group progressive, so the third group gives
        ' "0000003".
        TI14.R14B = Format(NumeroRibaDistinta, "0000000")
        TI14.R14C = TIRB.RRBD
        TI14.R14D = Space(6)
        ' Due date as ddmmyy: two digits each for the day and month, then the last two digits of
        ' the year.
        TI14.R14E = Format(DateAndTime.Day(rrcd1.Fields("DataScadenza").Value), "00") & Format(Month(rrcd1.Fields("DataScadenza").Value), "00") & Microsoft.VisualBasic.Right(Format(Year(rrcd1.Fields("DataScadenza").Value), "0000"), 2)
        TI14.R14F = "30000"
        TI14.R14N = Space(5)
        TI14.R14O = Space(5)
        On Error Resume Next
        Dim impo As Decimal
        Dim Stringa As String

        ' Converts to cents, so 1234.5 gives 123450; Int drops any remaining fraction.
        impo = Int(Math.Round(rrcd1.Fields("ImportoPagamento").Value, 2) * 100)
        Stringa = impo
        TI14.R14G = Format(Stringa, "0000000000000")
        TI14.R14H = "-"
        TI14.R14I = Format(CodAbi, "00000")
        TI14.R14L = Format(CodCab, "00000")
        TI14.R14M = Format(ccorrente, "000000000000")
        TI14.R14N = Format(rrcd0.Fields("Abi").Value, "00000")
        TI14.R14O = Format(rrcd0.Fields("Cab").Value, "00000")
        TI14.R14P = Space(12)
        TI14.R14T = CodiceSia
        TI14.R14U = "0"
        ' R14U is "4" when a CodiceSia exists and "0" otherwise.
        If IsNothing.IsNt(CodiceSia) = False Then
            TI14.R14U = "4"
        End If
        TI14.R14Q = Format(idCliente, "0000000000000000")
        TI14.R14S = Space(6)
        TI14.R14R = "E"
        Aggiungi("TI14R")
    End Sub


    ''' <summary>
    ''' Builds record "20" with the company name split into two 24-character parts, plus street and
    ''' city from datiazienda.
    ''' </summary>
    Private Sub CaricaTI20()
        On Error Resume Next
        TI20.filler4 = ""
        TI20.R20A = "20"
        ' Records 20 to 70 copy the 14 record's progressive so all seven lines of a group share
        ' it.
        TI20.R20B = RSet(TI14.R14B & "", Len(TI20.R20B & ""))
        TI20.R20C1 = Space(24)
        TI20.R20C2 = Space(24)
        TI20.R20C3 = Space(24)
        TI20.R20C4 = Space(24)

        sql = "select * from datiazienda"
        rrcd20.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        CodiceSia = rrcd20.Fields("CodiceSia").Value
        ' A 30-character name goes as characters 1–24 then 25–30; anything past 48 is dropped.
        TI20.R20C1 = Mid(rrcd20.Fields("nome").Value, 1, 24)
        TI20.R20C2 = Mid(rrcd20.Fields("nome").Value, 25, 24)
        Firma = rrcd20.Fields("nome").Value
        TI20.R20C3 = Mid(rrcd20.Fields("Via").Value, 1, 24)
        TI20.R20C4 = Mid(rrcd20.Fields("città").Value, 1, 24)
        rrcd20.Close()
        TI20.filler5 = Space(14)

        Aggiungi("TI20R")

    End Sub


    ''' <summary>
    ''' Builds record "30" with the customer's name in two 30-character parts and a fiscal id.
    ''' </summary>
    Private Sub CaricaTI30()
        TI30.filler6 = " "
        TI30.R30A = "30"
        TI30.R30B = RSet(TI14.R14B & "", Len(TI30.R30B & ""))
        TI30.R30C1 = Space(30)
        TI30.R30C2 = Space(30)

        TI30.R30C1 = Mid(rrcd0.Fields("nomesocietà").Value, 1, 30)
        TI30.R30C2 = Mid(rrcd0.Fields("nomesocietà").Value, 31, 30)
        TI30.R30C3 = Space(16)
        ' The VAT number is used when present; otherwise the fiscal code is used.
        If IsNothing.IsNt(rrcd0.Fields("PartitaIva").Value) = False Then
            TI30.R30C3 = rrcd0.Fields("PartitaIva").Value
        Else
            TI30.R30C3 = rrcd0.Fields("Codicefiscale").Value
        End If
        TI30.filler7 = Space(50)
        Aggiungi("TI30R")

    End Sub


    ''' <summary>
    ''' Builds record "40" with the customer address cut to 30 characters, the postal code and the
    ''' city cut to 25.
    ''' </summary>
    Private Sub CaricaTI40()
        On Error Resume Next
        TI40.Filler8 = " "
        TI40.R40A = "40"
        TI40.R40B = RSet(TI14.R14B & "", Len(TI40.R40B & ""))
        TI40.R40C = Space(30)
        TI40.R40D = Space(5)
        TI40.R40E = Space(25)
        TI40.R40F = Space(30)

        TI40.R40C = Microsoft.VisualBasic.Left(rrcd0.Fields("indirizzo").Value, 30)
        TI40.R40D = rrcd0.Fields("cap").Value
        TI40.R40E = Microsoft.VisualBasic.Left(rrcd0.Fields("città").Value, 25)
        TI40.filler9 = Space(20)
        Aggiungi("TI40R")

    End Sub

    ''' <summary>
    ''' Builds record "50" from the invoice list of the group, plus the company fiscal code.
    ''' </summary>
    Private Sub CaricaTI50()
        On Error Resume Next
        TI50.filler10 = " "
        TI50.R50A = "50"
        TI50.R50B = RSet(TI14.R14B & "", Len(TI50.R50B & ""))
        ' Trim removes the final space, and taking Len of the untrimmed text minus 2 also drops
        ' the dash. For example, "A - " becomes "A ".
        Stringa = Microsoft.VisualBasic.Left(Trim(NumeroFattura), Len(NumeroFattura) - 2)
        TI50.R50C1 = Space(40)
        TI50.R50C2 = Space(40)
        ' Text under 40 characters fits the first field; longer text is split 40/40, and anything
        ' past 80 characters is lost.
        If Len(Stringa) < 40 Then
            TI50.R50C1 = Stringa
            TI50.R50C2 = Space(40)
        Else
            On Error Resume Next
            TI50.R50C1 = Mid(Stringa, 1, 40)
            TI50.R50C2 = Mid(Stringa, 41, 40)
        End If

        sql = "select * from datiazienda"
        rrcd20.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        TI50.Filler52 = rrcd20.Fields("Codicefiscale").Value
        rrcd20.Close()


        TI50.Filler51 = Space(10)
        TI50.Filler11 = Space(4)
        Aggiungi("TI50R")

    End Sub


    ''' <summary>
    ''' Builds record "51" with the group progressive, the first 20 characters of Firma, and the
    ''' invoice number and date picked by MAX in the grouping query.
    ''' </summary>
    Private Sub CaricaTI51()
        TI51.Filler12 = " "
        TI51.R51A = "51"
        TI51.R51B = RSet(TI14.R14B & "", Len(TI51.R51B & ""))
        TI51.R51C = FormatIntZero(9, NumeroRibaDistinta, "0")
        TI51.R51D = Mid(Firma, 1, 20)
        TI51.R51E = Space(15)
        TI51.R51F = Space(10)
        TI51.R51G = Space(6)
        TI51.R51H = Format(rrcd1.Fields("NumeroFattura").Value, "000000000")
        TI51.R51I = Format(DateAndTime.Day(rrcd1.Fields("DataFattura").Value), "00") & Format(Month(rrcd1.Fields("DataFattura").Value), "00") & Microsoft.VisualBasic.Right(Format(Year(rrcd1.Fields("DataFattura").Value), "0000"), 2)
        TI51.filler13 = Space(34)
        Aggiungi("TI51R")

    End Sub


    ''' <summary>
    ''' Closes each group's record set with type "70" and a 110-space filler.
    ''' </summary>
    Private Sub CaricaTI70()
        TI70.filler14 = " "
        TI70.R70A = "70"
        TI70.R70B = RSet(TI14.R14B & "", Len(TI70.R70B & ""))
        TI70.filler15 = Space(110)
        Aggiungi("TI70R")

    End Sub


    ''' <summary>
    ''' Builds the "RB" header. It reads the bank row whose normal, Sbf, Af or Ac account matches
    ''' Id_GruppoBanca; if several match, the first is used.
    ''' </summary>
    Private Sub CaricaTIRB()
        sql = "select * from banca where "
        sql = sql & vbCrLf & " idContoBanca = " & Id_GruppoBanca
        sql = sql & vbCrLf & " or idContoBancaSbf = " & Id_GruppoBanca
        sql = sql & vbCrLf & " or idContoBancaAf = " & Id_GruppoBanca
        sql = sql & vbCrLf & " or idContoBancaAc = " & Id_GruppoBanca
        rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        On Error Resume Next
        ' Codes are padded to 5 digits (account 12), dots are removed and spaces become zeros, so
        ' the fields stay numeric and fixed-width.
        CodAbi = Format(rrcd0.Fields("Abi").Value, "00000")
        CodCab = Format(rrcd0.Fields("Cab").Value, "00000")
        CodAbi = Replace(CodAbi, ".", "")
        CodCab = Replace(CodCab, ".", "")
        CodAbi = Replace(CodAbi, " ", "0")
        CodCab = Replace(CodCab, " ", "0")
        ccorrente = Format(rrcd0.Fields("ccorrente").Value, "000000000000")
        ccorrente = Replace(ccorrente, ".", "")
        ccorrente = Replace(ccorrente, " ", "0")

        sql = "select * from datiazienda"
        rrcd20.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        CodiceSia = rrcd20.Fields("CodiceSia").Value
        rrcd20.Close()
        Dim dd20 As New ADODB.Recordset
        sql = "select * from datiazienda"
        dd20.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        CodiceSia = dd20.Fields("CodiceSia").Value

        dd20.Close()

        TIRB.filler1 = " "
        TIRB.RRBA = "RB"
        TIRB.RRBB = CodiceSia
        TIRB.RRBC = rrcd0.Fields("Abi").Value
        ' Today as ddmmyy, the same layout as the due dates.
        TIRB.RRBD = Format(DateAndTime.Day(Today), "00") & Format(Month(Today), "00") & Microsoft.VisualBasic.Right(Format(Year(Today), "00"), 2)
        TIRB.RRBE = Space(20)
        TIRB.RRBE = Mid((StringaDistinta), 1, 20)
        TIRB.RRBF = Space(6)
        TIRB.Filler2 = Space(68)
        TIRB.RRBG = "E"
        TIRB.Fil3 = Space(6)
        Aggiungi("TIRBR")
        ' rrcd0 is released here because Emissione reopens it on each customer row.
        rrcd0.Close()
    End Sub

    Private Sub AggiornaTIRB()

    End Sub
    ''' <summary>
    ''' Builds the "EF" trailer, reusing the header's SIA code, date and name. REFC takes the
    ''' company ABI from the last 14 record built.
    ''' </summary>
    Private Sub CaricaTIEF()
        TIEF.filler16 = " "
        TIEF.REFA = "EF"
        TIEF.REFB = TIRB.RRBB
        TIEF.REFC = TI14.R14I
        TIEF.REFD = TIRB.RRBD
        TIEF.REFE = Space(20)
        TIEF.REFE = Mid((StringaDistinta), 1, 20)
        TIEF.filler17 = Space(6)
        TIEF.REFF = Format(QuanteRiba, "0000000")
        TIEF.REFG = CStr(0)
        Dim LDec As Double
        Dim LCha As String

        ' The total in cents, so 1500.25 gives 150025.
        LDec = Int(Math.Round(CDbl(TotaleDistinta.Text) * 100))
        LCha = LDec
        TIEF.REFG = Format(LCha, "000000000000000")
        TIEF.REFH = "000000000000000"
        ' Header and trailer plus seven records per group: three Ri.Ba. give 2 + 21 = 23.
        LCha = 2 + (QuanteRiba * 7)
        TIEF.REFI = Format(LCha, "0000000")
        TIEF.filler18 = Space(14)
        TIEF.REFJ = "E"
        TIEF.filler19 = Space(16)

        Aggiungi("TIEFR")

    End Sub
    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Sums amounts not yet presented and flagged for emission. The aggregate returns a single row;
    ''' when it is null the error is ignored and the total stays 0.
    ''' </summary>
    Private Sub CalcolaTotale()


        sql = "SELECT     "
        sql = sql & vbCrLf & " Sum(ClientiRiba.ImportoPagamento) as ImportoDistinta"
        sql = sql & vbCrLf & " FROM         "
        sql = sql & vbCrLf & " contatti "
        sql = sql & vbCrLf & " INNER JOIN"
        sql = sql & vbCrLf & " ClientiRiba ON contatti.IdContatto = ClientiRiba.IdFornitore"
        sql = sql & vbCrLf & " Where ClientiRiba.DataPresentazione Is Null and ClientiRiba.Emetti = 1"
        rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Dim SumTotale As Decimal = 0
        Do Until rrcd0.EOF
            With rrcd0
                On Error Resume Next
                SumTotale = SumTotale + .Fields("ImportoDistinta").Value
            End With
            rrcd0.MoveNext()
        Loop
        rrcd0.Close()
        TotaleDistinta.Text = FormatNumber(SumTotale, 2)
    End Sub
    Private Sub DataGrid1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataGrid1.DoubleClick
        If IsNothing.IsNt(DataGrid1.Rows.Count) Then Exit Sub
        On Error Resume Next
        ' Saves the scroll and row position so a later reload can restore them.
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid1.CurrentRow.Index
        If IsNothing.IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(0).Value) = False Then

        End If

    End Sub

    Private Sub DataGrid1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp
        On Error Resume Next
        If DataGrid1 Is Nothing Then Exit Sub

        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid1.CurrentRow.Index
        ' F12 clears every auto-filter and resets the row height.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F12 Then
            Call DataGridViewAutoFilterColumnHeaderCell.RemoveFilter(DataGrid1)
            DataGrid1.RowTemplate.Height = 19
            Exit Sub

        End If

        If IsNothing.IsNt(DataGrid1.Rows.Count) Then Exit Sub

        On Error Resume Next
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid1.CurrentRow.Index

        ' Both S and N toggle the flag: 0 becomes 1 and any other value becomes 0. The grid and
        ' total are then reloaded.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.S Or eventArgs.KeyCode = Keys.N Then

            On Error Resume Next
            If DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("emetti").Value = 0 Then
                sql = "update clientiriba set emetti = 1 where id = " & DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("id").Value
            Else
                sql = "update clientiriba set emetti = 0 where id = " & DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("id").Value
            End If
            EseguiSqlComm(sql)

            On Error Resume Next
            Ridimensiona()
            CalcolaTotale() 'Chiama

        End If
    End Sub
    ''' <summary>
    ''' Redefines the Estrazioneribadistinta view for one distinta number and date, then opens the
    ''' report on it. The drop's error is ignored when the view does not yet exist.
    ''' </summary>
    Private Sub StampaDistinta(ByRef numero As Integer, ByRef dataDistinta As Date)
        sql = " SELECT "
        sql = sql & vbCrLf & " *"
        sql = sql & vbCrLf & " FROM         "
        sql = sql & vbCrLf & " ribadistinte "
        sql = sql & vbCrLf & " where "


        sql = sql & vbCrLf & " NumeroDistinta = " & numero
        sql = sql & vbCrLf & " and"
        sql = sql & vbCrLf & " dataDistinta = " & StringaData(dataDistinta)
        On Error Resume Next
        EseguiSqlComm("drop view Estrazioneribadistinta ")
        On Error Resume Next
        EseguiSqlComm("create view [Estrazioneribadistinta] as (" & sql & ")")
        RefreshLinks()

        Me.Cursor = System.Windows.Forms.Cursors.AppStarting
        AccessReport(Percorso_db, "DistintaStampa", 2)
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub RibaEmissione1_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Ridimensiona()  'Chiama

        DataGrid1.Focus()
    End Sub
    Private Sub RibaEmissione1_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        ' Releases the shared recordsets before handing control back through TreatForms.Back_Form.
        Close_rrcd()
        TreatForms.Back_Form()
    End Sub
    Private Sub Ridimensiona()
        On Error Resume Next

        ' Lists rows not yet presented. Column positions follow this SELECT order, which the
        ' index-based formatting below relies on: 0 is the name and 6 is the hidden id.
        sql = "SELECT     "
        sql = sql & vbCrLf & " TOP 100 PERCENT "
        sql = sql & vbCrLf & " contatti.NomeSocietà, "
        sql = sql & vbCrLf & " ClientiRiba.NumeroFattura, "
        sql = sql & vbCrLf & " ClientiRiba.DataFattura, "
        sql = sql & vbCrLf & " ClientiRiba.DataScadenza, "
        sql = sql & vbCrLf & " ClientiRiba.ImportoPagamento , "
        sql = sql & vbCrLf & " ClientiRiba.Emetti,"
        sql = sql & vbCrLf & " ClientiRiba.id"
        sql = sql & vbCrLf & " FROM         "
        sql = sql & vbCrLf & " contatti "
        sql = sql & vbCrLf & " INNER JOIN"
        sql = sql & vbCrLf & " ClientiRiba ON contatti.IdContatto = ClientiRiba.IdFornitore"
        sql = sql & vbCrLf & " Where (ClientiRiba.DataPresentazione Is Null) or Clientiriba.presentata =0 "
        sql = sql & vbCrLf & " ORDER BY "
        sql = sql & vbCrLf & " ClientiRiba.NumeroFattura, "
        sql = sql & vbCrLf & " ClientiRiba.DataFattura, "
        sql = sql & vbCrLf & " ClientiRiba.DataScadenza"

        Apri_Cs()
        Elenco = New DataTable
        ' The command is created from cs after Apri_Cs, and cs is closed once the DataTable holds
        ' the rows.
        Command = cs.CreateCommand
        Command.CommandText = sql
        StringaExportDataGrid1 = Command.CommandText

        Elenco.Clear()
        Elenco.Load(Command.ExecuteReader)

        Command.Dispose()
        DataGrid1.InitializeLifetimeService()
        Dim source As New BindingSource(Elenco, Nothing)
        DataGrid1.ReadOnly = False
        DataGrid1.DataSource = source
        If Not DataGrid1.DataSource Is Nothing Then

            For Each column As DataGridViewColumn In DataGrid1.Columns
                ' Every column gets an auto-filter header cell, which F12 in KeyUp clears.
                column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
                column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)
            Next
        End If
        DataGrid1.RowTemplate.Height = 19
        cs.Close()

        DataGrid1.ReadOnly = True


        On Error Resume Next

        For i = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(i).ReadOnly = True
        Next

        DataGrid1.Columns(0).Visible = True
        DataGrid1.Columns(0).HeaderText = "Nome "
        DataGrid1.Columns(0).Width = 480

        For i = 4 To 4
            DataGrid1.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            DataGrid1.Columns(i).Width = 110
            DataGrid1.Columns(i).DefaultCellStyle.Format = "#,##0.00"
        Next
        ' This loop runs after the previous one, so column 4 ends at width 120, not 110.
        For i = 1 To 4
            DataGrid1.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            DataGrid1.Columns(i).Width = 120

            DataGrid1.Columns(i).Visible = True
        Next
        DataGrid1.Columns(1).HeaderText = "N.Fatt."
        DataGrid1.Columns(2).HeaderText = "Data F."
        DataGrid1.Columns(3).HeaderText = "Scadenza"
        DataGrid1.Columns(4).HeaderText = "Importo"

        DataGrid1.Columns(5).HeaderText = "Emetti"
        DataGrid1.Columns(5).Width = 70

        DataGrid1.Columns(6).Visible = False
        CalcolaTotale() 'Chiama


        On Error Resume Next
        DataGrid1.Rows(0).Selected = False
        ' Restores the saved scroll and selection; if the reload has fewer rows, the error is
        ' ignored.
        If IsNothing.IsNt(PosDgv1) = False Then
            DataGrid1.FirstDisplayedScrollingRowIndex = PosStart1
            DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid1.Rows(0).Selected = False
            DataGrid1.Rows(PosDgv1).Selected = True
        End If
    End Sub

End Class
