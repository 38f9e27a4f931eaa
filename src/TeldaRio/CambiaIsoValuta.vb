' Moves accounting records at chosen administrative sites from one currency to another, and
' carries the old-currency balances over into the new currency from a start date. The user picks
' the old currency in DCValute0, the new one in DCValute1, a start date and a rate, then checks
' sites in ListView1, which Ridimensiona fills at load. Command1_Click collects the checked site
' IDs, can rewrite the currency of records after the date in several tables, then groups
' partitadoppia balances dated before it. For each group it calls Aggiorna_Lgg, which reads the
' current row of the shared rrcd1 recordset and adds four partitadoppia rows. C_ValutaVecchia and
' C_Valuta are set by the combo events, and Inizio/Fine collect the first and last transaction
' numbers for the final message.
#Region "Imports"
Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic
#End Region
Partial Friend Class CambiaIsoValuta
	Inherits System.Windows.Forms.Form
#Region "Dichiarazioni"
	''' <summary>
	''' ID of the currency being replaced; set from DCValute0 and used in every WHERE/HAVING filter
	''' and to exclude that currency from DCValute1.
	''' </summary>
	Dim C_ValutaVecchia As Double
	''' <summary>
	''' ID of the target currency, set from DCValute1 and written into the updated tables and the
	''' new-currency rows.
	''' </summary>
	Dim C_Valuta As Double
	''' <summary>
	''' Index of the last checked site in Command1_Click's array c; stays -1 when nothing is
	''' checked.
	''' </summary>
	Dim P_Arr As Double
	''' <summary>
	''' Class-level loop counter shared by Command1_Click and Ridimensiona, so a loop in one must
	''' not be nested inside the other.
	''' </summary>
	Dim i As Integer
    Dim ImportoConVirgola As String
    Dim valida As Boolean
    Dim Val_Data As String
#End Region
#Region "Variabili Progress Bar"
	''' <summary>
	''' Running value pushed into ProgressBar1, advanced by P for each grouped balance row.
	''' </summary>
	Private PP As Double
	''' <summary>
	''' Progress step per row: ProgressBar1.Maximum divided by the row count, e.g. 100 / 8 = 12.5.
	''' </summary>
	Private P As Double
	Dim imgPosition As Double
	''' <summary>
	''' First transaction number produced by Aggiorna_Lgg, assigned only while IsNt still reports it
	''' as unset.
	''' </summary>
	Dim Inizio As Integer
	''' <summary>
	''' Last transaction number produced, overwritten on every call to Aggiorna_Lgg.
	''' </summary>
	Dim Fine As Integer
	Public hHeaderFont As Double
#End Region
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		On Error Resume Next


        ' P_Arr doubles as count-minus-one and last index: two checked rows leave it at 1 with
        ' c(0) and c(1) filled.
        P_Arr = -1
        Dim Conto_arr As Double
        Dim c(0) As Double


        ' Item Text is the first column, idsede, as filled by Ridimensiona; only checked items
        ' reach the array.
        For i = 0 To ListView1.Items.Count - 1
            Conto_arr = 0
            Conto_arr = ListView1.Items.Item(i).Text
            If ListView1.Items.Item(i).Checked = True Then
                P_Arr = P_Arr + 1
                ' c starts with one slot, so the first checked site needs no ReDim; Preserve keeps
                ' earlier IDs when growing.
                If P_Arr > 0 Then ReDim Preserve c(P_Arr)
                c(P_Arr) = Conto_arr
            End If
        Next
        ' With no site checked there is no filter to build, so nothing is asked or changed.
        If P_Arr <= -1 Then


            Exit Sub

        End If
        If MsgBox(S_Salvo, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.No Then Exit Sub
		If IsNt(DataInizio.Text) Then Exit Sub
		If IsNt(C_Valuta) Then Exit Sub
		If IsNt(C_ValutaVecchia) Then Exit Sub
		If IsNt(Tasso.Text) Then Exit Sub
		' The start date must fall after F_DataEsercizio(); otherwise focus returns to the date
		' box for correction.
		If CDate(DataInizio.Text) <= F_DataEsercizio() Then
			MsgBox(S_WrongDate)
			DataInizio.Focus()
            Exit Sub
		
		End If
		' Answering No skips only the currency rewrite below; the balance carry-over after End If
		' still runs.
		If MsgBox(S_Rimpiazzo, MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then

			sql = " update"
			sql = sql & vbCrLf & " partitadoppia"
			sql = sql & vbCrLf & " set IdValuta=  " & CStr(C_Valuta)
			sql = sql & vbCrLf & " WHERE     "
            ' Only rows after the start date, currently in the old currency, at the checked sites
            ' are moved to the new currency.
            sql = sql & vbCrLf & " DataTransazione > " & MaggioreStringaData(CDate(DataInizio.Text))
			sql = sql & vbCrLf & " and  "
            sql = sql & vbCrLf & " (IdValuta = " & CStr(C_ValutaVecchia) & ")"
			sql = sql & vbCrLf & " and ("
            ' Builds the OR list of sites: every site but the last is followed by " or ", and the
            ' second loop adds the last without one. With c = {5, 8} the clause reads "( Idsedeamm
            ' = 5 or Idsedeamm = 8 )".
            For i = 0 To P_Arr - 1
                Dim Arr_ As Integer = c(i)
                sql = sql & vbCrLf & " Idsedeamm = " & CStr(Arr_)
                sql = sql & vbCrLf & " or "
            Next
            For i = P_Arr To P_Arr
                Dim Arr_ As Integer = c(i)
                sql = sql & vbCrLf & " Idsedeamm = " & CStr(Arr_)
            Next
            sql = sql & vbCrLf & " )"
            ' From here errors jump to DimeErrore, which shows the message and resumes at the next
            ' statement, so a failing update does not stop the later ones.
            On Error GoTo DimeErrore
            EseguiSqlComm(sql)
			' The same filter is applied to bustetesta by DataBusta.
			sql = " update"
			sql = sql & vbCrLf & " bustetesta"
			sql = sql & vbCrLf & " set IdValuta=  " & CStr(C_Valuta)
			sql = sql & vbCrLf & " WHERE     "
			sql = sql & vbCrLf & " DataBusta > " & MaggioreStringaData(CDate(DataInizio.Text))
			sql = sql & vbCrLf & " and  "
            sql = sql & vbCrLf & " (IdValuta = " & CStr(C_ValutaVecchia) & ")"
            sql = sql & vbCrLf & " and ("
            For i = 0 To P_Arr - 1
                Dim Arr_ As Integer = c(i)
                sql = sql & vbCrLf & " Idsedeamm = " & CStr(Arr_)
                sql = sql & vbCrLf & " or "
            Next
            For i = P_Arr To P_Arr
                Dim Arr_ As Integer = c(i)
                sql = sql & vbCrLf & " Idsedeamm = " & CStr(Arr_)
            Next
            sql = sql & vbCrLf & " )"
            On Error GoTo DimeErrore
            EseguiSqlComm(sql)
			' Payment rows in bustetestapagamento are filtered by Datapagamento.
			sql = " update"
			sql = sql & vbCrLf & " bustetestapagamento"
			sql = sql & vbCrLf & " set IdValuta=  " & CStr(C_Valuta)
			sql = sql & vbCrLf & " WHERE     "
			sql = sql & vbCrLf & " Datapagamento > " & MaggioreStringaData(CDate(DataInizio.Text))
			sql = sql & vbCrLf & " and  "
            sql = sql & vbCrLf & " (IdValuta = " & CStr(C_ValutaVecchia) & ")"
            sql = sql & vbCrLf & " and ("
            For i = 0 To P_Arr - 1
                Dim Arr_ As Integer = c(i)
                sql = sql & vbCrLf & " Idsedeamm = " & CStr(Arr_)
                sql = sql & vbCrLf & " or "
            Next
            For i = P_Arr To P_Arr
                Dim Arr_ As Integer = c(i)
                sql = sql & vbCrLf & " Idsedeamm = " & CStr(Arr_)
            Next
            sql = sql & vbCrLf & " )"
            On Error GoTo DimeErrore
            EseguiSqlComm(sql)
			' Purchases use DataTransazione, their payments below use Datapagamento.
			sql = " update"
			sql = sql & vbCrLf & " acquisti"
			sql = sql & vbCrLf & " set IdValuta=  " & CStr(C_Valuta)
			sql = sql & vbCrLf & " WHERE     "
			sql = sql & vbCrLf & " DataTransazione > " & MaggioreStringaData(CDate(DataInizio.Text))
			sql = sql & vbCrLf & " and  "
            sql = sql & vbCrLf & " (IdValuta = " & CStr(C_ValutaVecchia) & ")"
            sql = sql & vbCrLf & " and ("
            For i = 0 To P_Arr - 1
                Dim Arr_ As Integer = c(i)
                sql = sql & vbCrLf & " Idsedeamm = " & CStr(Arr_)
                sql = sql & vbCrLf & " or "
            Next
            For i = P_Arr To P_Arr
                Dim Arr_ As Integer = c(i)
                sql = sql & vbCrLf & " Idsedeamm = " & CStr(Arr_)
            Next
            sql = sql & vbCrLf & " )"
            On Error GoTo DimeErrore
            EseguiSqlComm(sql)
			sql = " update"
			sql = sql & vbCrLf & " acquistipagamenti"
			sql = sql & vbCrLf & " set IdValuta=  " & CStr(C_Valuta)
			sql = sql & vbCrLf & " WHERE     "
			sql = sql & vbCrLf & " Datapagamento > " & MaggioreStringaData(CDate(DataInizio.Text))
			sql = sql & vbCrLf & " and  "
            sql = sql & vbCrLf & " (IdValuta = " & CStr(C_ValutaVecchia) & ")"
            sql = sql & vbCrLf & " and ("
            For i = 0 To P_Arr - 1
                Dim Arr_ As Integer = c(i)
                sql = sql & vbCrLf & " Idsedeamm = " & CStr(Arr_)
                sql = sql & vbCrLf & " or "
            Next
            For i = P_Arr To P_Arr
                Dim Arr_ As Integer = c(i)
                sql = sql & vbCrLf & " Idsedeamm = " & CStr(Arr_)
            Next
            sql = sql & vbCrLf & " )"
            On Error GoTo DimeErrore
            EseguiSqlComm(sql)
			' Transfershq is updated twice, once per currency column: ValutaCaricata and Valuta
			' each change only where that column holds the old currency, independently of the
			' other.
			sql = " update"
			sql = sql & vbCrLf & " Transfershq"
			sql = sql & vbCrLf & " set ValutaCaricata=  " & CStr(C_Valuta)
			sql = sql & vbCrLf & " WHERE     "
			sql = sql & vbCrLf & " IdDate > " & MaggioreStringaData(CDate(DataInizio.Text))
			sql = sql & vbCrLf & " and  "
            sql = sql & vbCrLf & " (ValutaCaricata = " & CStr(C_ValutaVecchia) & ")"
            sql = sql & vbCrLf & " and ("
            For i = 0 To P_Arr - 1
                Dim Arr_ As Integer = c(i)
                sql = sql & vbCrLf & " Idsedeamm = " & CStr(Arr_)
                sql = sql & vbCrLf & " or "
            Next
            For i = P_Arr To P_Arr
                Dim Arr_ As Integer = c(i)
                sql = sql & vbCrLf & " Idsedeamm = " & CStr(Arr_)
            Next
            sql = sql & vbCrLf & " )"
            On Error GoTo DimeErrore
            EseguiSqlComm(sql)
			sql = " update"
			sql = sql & vbCrLf & " Transfershq"
			sql = sql & vbCrLf & " set Valuta=  " & CStr(C_Valuta)
			sql = sql & vbCrLf & " WHERE     "
			sql = sql & vbCrLf & " IdDate > " & MaggioreStringaData(CDate(DataInizio.Text))
			sql = sql & vbCrLf & " and  "
            sql = sql & vbCrLf & " (Valuta = " & CStr(C_ValutaVecchia) & ")"
            sql = sql & vbCrLf & " and ("
            For i = 0 To P_Arr - 1
                Dim Arr_ As Integer = c(i)
                sql = sql & vbCrLf & " Idsedeamm = " & CStr(Arr_)
                sql = sql & vbCrLf & " or "
            Next
            For i = P_Arr To P_Arr
                Dim Arr_ As Integer = c(i)
                sql = sql & vbCrLf & " Idsedeamm = " & CStr(Arr_)
            Next
            sql = sql & vbCrLf & " )"
            On Error GoTo DimeErrore
            EseguiSqlComm(sql)
        End If
        ' Groups the old-currency movements dated before the start date, for accounts whose conti
        ' row has IdMacro 2 or 3, at the checked sites. Each group is one balance that
        ' Aggiorna_Lgg carries into the new currency.
        sql = " select"
        sql = sql & vbCrLf & " IDConto, "
        sql = sql & vbCrLf & " IDContatto, "
        sql = sql & vbCrLf & " IdValuta, "
        sql = sql & vbCrLf & " SUM(ImportoDepositi) AS importodepositi, "
        sql = sql & vbCrLf & " SUM(ImportoPrelievi) AS ImportoPrelievi, "
        sql = sql & vbCrLf & " SUM(Europrelievi) AS EuroPrelievi, "
        sql = sql & vbCrLf & " SUM(EuroDepositi) AS Eurodepositi, "
        sql = sql & vbCrLf & " IdProgetto, "
        sql = sql & vbCrLf & " IdProgetto,"
        sql = sql & vbCrLf & " idgruppo, "
        sql = sql & vbCrLf & " IdSedeCompetenza, "
        sql = sql & vbCrLf & " idSedeAmm, "
        sql = sql & vbCrLf & " badge"
        sql = sql & vbCrLf & " From partitadoppia"
        sql = sql & vbCrLf & " WHERE     "
        sql = sql & vbCrLf & " DataTransazione < " & StringaData(CDate(DataInizio.Text))
        sql = sql & vbCrLf & " and " & " exists (select idconto from conti C where c.idconto = partitadoppia.idconto"
        sql = sql & vbCrLf & " and c.IdMacro between 2 and 3)"
        sql = sql & vbCrLf & " GROUP BY "
        sql = sql & vbCrLf & " IDConto, "
        sql = sql & vbCrLf & " IDContatto, "
        sql = sql & vbCrLf & " IdValuta, "
        sql = sql & vbCrLf & " IdProgetto, "
        sql = sql & vbCrLf & " IdProgetto,"
        sql = sql & vbCrLf & " idgruppo, "
        sql = sql & vbCrLf & " IdSedeCompetenza, "
        sql = sql & vbCrLf & " idSedeAmm, "
        sql = sql & vbCrLf & " badge"
        ' Currency and site filters sit in HAVING, on grouped columns, so the grouping itself is
        ' unaffected.
        sql = sql & vbCrLf & " Having "
        sql = sql & vbCrLf & " (IdValuta = " & CStr(C_ValutaVecchia) & ")"
        sql = sql & vbCrLf & " and ("
        For i = 0 To P_Arr - 1
            Dim Arr_ As Integer = c(i)
            sql = sql & vbCrLf & " Idsedeamm = " & CStr(Arr_)
            sql = sql & vbCrLf & " or "
        Next
        For i = P_Arr To P_Arr
            Dim Arr_ As Integer = c(i)
            sql = sql & vbCrLf & " Idsedeamm = " & CStr(Arr_)
        Next
        sql = sql & vbCrLf & " )"
        ' RR is the same object as rrcd1, which Aggiorna_Lgg reads, so each call sees the row RR
        ' is currently on; Aggiorna_Lgg must not move it.
        Dim RR As ADODB.Recordset = rrcd1
        RR.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
		If Not RR.EOF Then
			ProgressBar1.Visible = True
			PP = 0
			' MoveLast comes before RecordCount so the count is settled, then MoveFirst returns to
			' the first row for the loop.
			RR.MoveLast()
            P = ProgressBar1.Maximum / RR.RecordCount
			RR.MoveFirst()
		End If
		While Not RR.EOF
			Aggiorna_Lgg()
            ' Resets the bar when the next step would pass Maximum, as the sum of fractional steps
            ' can overshoot, e.g. 3 rows of 33.33 each.
            If PP + P > ProgressBar1.Maximum Then PP = 0
            PP = PP + P
			ProgressBar1.Value = PP
			RR.MoveNext()
		End While
		RR.Close()
		RR = Nothing
		' Reports the range of transaction numbers written, from Inizio to Fine.
		MsgBox(S_InfoRegTra & Inizio & S_InfoAnd & Fine)
		Close_rrcd()
        Exit Sub
DimeErrore: 
        MsgBox(Err.Description)
        Close_rrcd()
		Resume Next
	End Sub
	''' <summary>
	''' Writes the carry-over for the current rrcd1 row as two balanced pairs with the same fields.
	''' The first pair, in the old currency, posts the balance reversed on the account and the
	''' opposite on the group chosen by F_UsaCaEconomico. The second pair, in C_Valuta, posts the
	''' balance divided by the rate. Example: deposits 100 and withdrawals 40 with rate 2 give a
	''' withdrawal of 60 and a deposit of 60 in the old currency, then a deposit of 30 on the
	''' account and a withdrawal of 30 on the group in the new currency.
	''' </summary>
	Private Sub Aggiorna_Lgg()
		Dim importodepositi As Double
		Dim Np As Double
		Dim EuroDepositi As Double
		Dim rs As New ADODB.Recordset
		' The net balance is negated, so a positive balance (more deposits) gives a negative value
		' and is written as a withdrawal below.
		importodepositi = (rrcd1.Fields("importodepositi").Value - rrcd1.Fields("importoprelievi").Value) * - 1
		EuroDepositi = (rrcd1.Fields("eurodepositi").Value - rrcd1.Fields("europrelievi").Value) * - 1
		If IsNt(importodepositi) Then Exit Sub
        ' The value Np holds after this call becomes numerotransazione for both rows of the
        ' old-currency pair.
        AggiornaProgressivoPrimaNotaserie(Np)
		If IsNt(Inizio) Then Inizio = Np
		Fine = Np
		rs.Open("Partitadoppia", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
		rs.AddNew()
		rs.Fields("idContatto").Value = rrcd1.Fields("idContatto").Value
        rs.Fields("idconto").Value = rrcd1.Fields("idconto").Value
		' The group of the account row comes from Conto_Collegato for that account.
		rs.Fields("IdGruppo").Value = Conto_Collegato(rs.Fields("idconto").Value)
		rs.Fields("idprogetto").Value = rrcd1.Fields("idprogetto").Value
		rs.Fields("IdProgetto").Value = rrcd1.Fields("IdProgetto").Value
		rs.Fields("idsedecompetenza").Value = rrcd1.Fields("idsedecompetenza").Value
		rs.Fields("idsedeamm").Value = rrcd1.Fields("idsedeamm").Value
		rs.Fields("idsede").Value = id_sedeglobale
		rs.Fields("numerotransazione").Value = Np
		rs.Fields("Ref_Nr").Value = ""
		rs.Fields("IdValuta").Value = rrcd1.Fields("IdValuta").Value
		rs.Fields("DataReport").Value = DataInizio.Text
		rs.Fields("dataTransazione").Value = DataInizio.Text
		rs.Fields("dataFattura").Value = DataInizio.Text
		rs.Fields("Description").Value = "Conversione Valuta ISO"
		rs.Fields("Correzione").Value = 0
		rs.Fields("Spunta").Value = 0
		rs.Fields("definito").Value = 1
		' Exactly one side is filled by sign; a net of exactly zero fills neither branch, so the
		' amount fields keep whatever the new record holds.
		If importodepositi > 0 Then
			rs.Fields("importodepositi").Value = importodepositi
			rs.Fields("importoprelievi").Value = 0
			rs.Fields("eurodepositi").Value = EuroDepositi
			rs.Fields("europrelievi").Value = 0
		End If
		If importodepositi < 0 Then
			rs.Fields("importodepositi").Value = 0
			rs.Fields("importoprelievi").Value = importodepositi * - 1
			rs.Fields("eurodepositi").Value = 0
			rs.Fields("europrelievi").Value = EuroDepositi * - 1
		End If
		' Stays in force for the rest of the method, so any later field error is skipped silently.
		On Error Resume Next
		rs.Fields("DValuta").Value = 0
		rs.Fields("AValuta").Value = 0
		' For currency ID 1001 the local amounts are replaced by the euro amounts just set.
		If rs.Fields("IdValuta").Value = 1001 Then
			rs.Fields("importodepositi").Value = rs.Fields("eurodepositi").Value
			rs.Fields("importoprelievi").Value = rs.Fields("europrelievi").Value
		End If
		rs.Fields("DValuta").Value = rs.Fields("importodepositi").Value * 0
		rs.Fields("AValuta").Value = rs.Fields("importoprelievi").Value * 0
		rs.Update()
		' Counter-row of the first pair: no account or contact, mirrored amounts, same transaction
		' number.
		rs.AddNew()
		' The group comes from F_IdGruppoTransitorioE when F_UsaCaEconomico is set, otherwise from
		' F_IdGruppoTransitorio.
		If F_UsaCaEconomico Then
			rs.Fields("idGruppo").Value = F_IdGruppoTransitorioE
		Else
			rs.Fields("idGruppo").Value = F_IdGruppoTransitorio
		End If
		rs.Fields("idContatto").Value = 0
		rs.Fields("idprogetto").Value = rrcd1.Fields("idprogetto").Value
		rs.Fields("IdProgetto").Value = rrcd1.Fields("IdProgetto").Value
		rs.Fields("idsedecompetenza").Value = rrcd1.Fields("idsedecompetenza").Value
		rs.Fields("idsedeamm").Value = rrcd1.Fields("idsedeamm").Value
		rs.Fields("idsede").Value = id_sedeglobale
		rs.Fields("numerotransazione").Value = Np
		rs.Fields("Ref_Nr").Value = ""
		rs.Fields("IdValuta").Value = rrcd1.Fields("IdValuta").Value
		rs.Fields("DataReport").Value = DataInizio.Text
		rs.Fields("dataTransazione").Value = DataInizio.Text
		rs.Fields("dataFattura").Value = DataInizio.Text
		rs.Fields("Description").Value = "Conversione Valuta ISO"
		rs.Fields("Correzione").Value = 0
		rs.Fields("Spunta").Value = 0
		rs.Fields("definito").Value = 1
		If importodepositi > 0 Then
			rs.Fields("importodepositi").Value = 0
			rs.Fields("importoprelievi").Value = importodepositi
			rs.Fields("eurodepositi").Value = 0
			rs.Fields("europrelievi").Value = EuroDepositi
		End If
		If importodepositi < 0 Then
			rs.Fields("importodepositi").Value = importodepositi * - 1
			rs.Fields("importoprelievi").Value = 0
			rs.Fields("eurodepositi").Value = EuroDepositi * - 1
			rs.Fields("europrelievi").Value = 0
		End If
		On Error Resume Next
		rs.Fields("DValuta").Value = 0
		rs.Fields("AValuta").Value = 0
		If rs.Fields("IdValuta").Value = 1001 Then
			rs.Fields("importodepositi").Value = rs.Fields("eurodepositi").Value
			rs.Fields("importoprelievi").Value = rs.Fields("europrelievi").Value
		End If
		rs.Fields("DValuta").Value = rs.Fields("importodepositi").Value * 0
		rs.Fields("AValuta").Value = rs.Fields("importoprelievi").Value * 0
        rs.Update()
        ' New-currency amount is the un-negated balance divided by the rate in Tasso and rounded
        ' to 2 decimals; the euro amount is the un-negated euro balance, unchanged by the rate.
        importodepositi = Math.Round((rrcd1.Fields("importodepositi").Value - rrcd1.Fields("importoprelievi").Value) / CDbl(Tasso.Text), 2)
		EuroDepositi = rrcd1.Fields("eurodepositi").Value - rrcd1.Fields("europrelievi").Value
        ' A fresh number is taken, so the new-currency pair has its own transaction number, and
        ' Fine moves to it.
        AggiornaProgressivoPrimaNotaserie(Np)
		If IsNt(Inizio) Then Inizio = Np
		Fine = Np
		rs.AddNew()
		rs.Fields("idContatto").Value = rrcd1.Fields("idContatto").Value
		rs.Fields("idconto").Value = rrcd1.Fields("idconto").Value
		rs.Fields("IdGruppo").Value = Conto_Collegato(rs.Fields("idconto").Value)
		rs.Fields("idprogetto").Value = rrcd1.Fields("idprogetto").Value
		rs.Fields("IdProgetto").Value = rrcd1.Fields("IdProgetto").Value
		rs.Fields("idsedecompetenza").Value = rrcd1.Fields("idsedecompetenza").Value
		rs.Fields("idsedeamm").Value = rrcd1.Fields("idsedeamm").Value
		rs.Fields("idsede").Value = id_sedeglobale
		rs.Fields("numerotransazione").Value = Np
		rs.Fields("Ref_Nr").Value = ""
		rs.Fields("IdValuta").Value = C_Valuta
		rs.Fields("DataReport").Value = DataInizio.Text
		rs.Fields("dataTransazione").Value = DataInizio.Text
		rs.Fields("dataFattura").Value = DataInizio.Text
		rs.Fields("Description").Value = "Conversione Valuta ISO"
		rs.Fields("Correzione").Value = 0
		rs.Fields("Spunta").Value = 0
		rs.Fields("definito").Value = 1
		' The sign now follows the real balance, so a positive balance becomes a deposit on the
		' account in the new currency.
		If importodepositi > 0 Then
			rs.Fields("importodepositi").Value = importodepositi
			rs.Fields("importoprelievi").Value = 0
			rs.Fields("eurodepositi").Value = EuroDepositi
			rs.Fields("europrelievi").Value = 0
		End If
		If importodepositi < 0 Then
			rs.Fields("importodepositi").Value = 0
			rs.Fields("importoprelievi").Value = importodepositi * - 1
			rs.Fields("eurodepositi").Value = 0
			rs.Fields("europrelievi").Value = EuroDepositi * - 1
		End If
		rs.Update()
		' Counter-row of the second pair, on the same group rule as the first, with amounts
		' mirrored so the pair balances.
		rs.AddNew()
		If F_UsaCaEconomico Then
			rs.Fields("idGruppo").Value = F_IdGruppoTransitorioE
		Else
			rs.Fields("idGruppo").Value = F_IdGruppoTransitorio
		End If
		rs.Fields("idContatto").Value = 0
		rs.Fields("idprogetto").Value = rrcd1.Fields("idprogetto").Value
		rs.Fields("IdProgetto").Value = rrcd1.Fields("IdProgetto").Value
		rs.Fields("idsedecompetenza").Value = rrcd1.Fields("idsedecompetenza").Value
		rs.Fields("idsedeamm").Value = rrcd1.Fields("idsedeamm").Value
		rs.Fields("idsede").Value = id_sedeglobale
		rs.Fields("numerotransazione").Value = Np
		rs.Fields("Ref_Nr").Value = ""
		rs.Fields("IdValuta").Value = C_Valuta
		rs.Fields("DataReport").Value = DataInizio.Text
		rs.Fields("dataTransazione").Value = DataInizio.Text
		rs.Fields("dataFattura").Value = DataInizio.Text
		rs.Fields("Description").Value = "Conversione Valuta ISO"
		rs.Fields("Correzione").Value = 0
		rs.Fields("Spunta").Value = 0
		rs.Fields("definito").Value = 1
		If importodepositi > 0 Then
			rs.Fields("importodepositi").Value = 0
			rs.Fields("importoprelievi").Value = importodepositi
			rs.Fields("eurodepositi").Value = 0
			rs.Fields("europrelievi").Value = EuroDepositi
		End If
		If importodepositi < 0 Then
			rs.Fields("importodepositi").Value = importodepositi * - 1
			rs.Fields("importoprelievi").Value = 0
			rs.Fields("eurodepositi").Value = EuroDepositi * - 1
			rs.Fields("europrelievi").Value = 0
		End If
        rs.Update()
        rs.Close()
		Exit Sub
		Resume Next
	End Sub
	Private Sub Command35_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command35.Click
		Me.Close()
	End Sub
	''' <summary>
	''' Remembers the old currency and shows its description from the valute table, then moves on to
	''' the new-currency box.
	''' </summary>
	Private Sub DcValute0_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DCValute0.SelectionChangeCommitted
		If DCValute0.SelectedValue Is Nothing Then
			Exit Sub
		End If
		C_ValutaVecchia = CDbl(DCValute0.SelectedValue)
		DCValute0.Text = DCValute0.GetItemText(DCValute0.SelectedItem)
		If IsNt(C_ValutaVecchia) Then Exit Sub
		DCValute0.Text = CaricaValore("valute", "descrizione", "id", C_ValutaVecchia)
		DCValute1.Focus()
	End Sub
	Private Sub DcValute0_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCValute0.Enter
		With DCValute0
			' Selecting the whole text lets a new entry overwrite it.
			DCValute0.Select(0, Len(DCValute0.Text))
		End With
	End Sub
	''' <summary>
	''' On Enter the box shows the description of the last committed C_ValutaVecchia, so free text
	''' typed in the box is replaced.
	''' </summary>
	Private Sub DcValute0_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCValute0.KeyPress
        If Asc(e.KeyChar) <> 13 Then
            Return
        End If
		DCValute0.Text = CaricaValore("valute", "descrizione", "id", C_ValutaVecchia)
		DCValute1.Focus()
	End Sub
	''' <summary>
	''' Reloads both combos on leaving, so DCValute1 no longer offers the old currency just chosen.
	''' </summary>
	Private Sub DcValute0_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCValute0.Leave
		CaricaDcValute()
	End Sub
	''' <summary>
	''' Stores the target currency; only a committed list choice changes C_Valuta.
	''' </summary>
	Private Sub DcValute1_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DCValute1.SelectionChangeCommitted
		If DCValute1.SelectedValue Is Nothing Then
			Exit Sub
		End If
		C_Valuta = CDbl(DCValute1.SelectedValue)
		DCValute1.Text = DCValute1.GetItemText(DCValute1.SelectedItem)
		DataInizio.Focus()
	End Sub
	Private Sub DcValute1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCValute1.Enter
		With DCValute1
			DCValute1.Select(0, Len(DCValute1.Text))
		End With
	End Sub
	''' <summary>
	''' On Enter, shows the description of the stored C_Valuta in place of any typed text.
	''' </summary>
	Private Sub DcValute1_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCValute1.KeyPress
        If Asc(e.KeyChar) <> 13 Then
            Return
        End If
		DCValute1.Text = CaricaValore("valute", "descrizione", "id", C_Valuta)
		DataInizio.Focus()
	End Sub
	''' <summary>
	''' Fills the currency combos and the site list once; errors during load are ignored.
	''' </summary>
	Private Sub CambiaIsoValuta_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        On Error Resume Next
        CaricaDcValute()
        ListView1.Refresh()
        Ridimensiona()

	End Sub
	''' <summary>
	''' Rebuilds both combos: the old-currency list leaves out ID 1001, and the new-currency list
	''' leaves out the currently chosen old currency, so the two cannot match.
	''' </summary>
	Private Sub CaricaDcValute()
		If IsNt(C_Valuta) Then
			C_Valuta = 0
		End If
		If IsNt(C_ValutaVecchia) Then
			C_Valuta = 0
		End If
		sql = "select ID, descrizione from Valute where not id = 1001 order by descrizione"
		CaricaCB(DCValute0, sql, "Descrizione", "ID")
		On Error Resume Next
		DCValute0.Text = CaricaValore("valute", "descrizione", "id", C_ValutaVecchia)
        ' C_ValutaVecchia is put into the SQL as text; when it is 0 no real currency is excluded.
        sql = "select ID, descrizione from Valute where not id = " & C_ValutaVecchia & " order by descrizione"
		CaricaCB(DCValute1, sql, "Descrizione", "ID")
		On Error Resume Next
		DCValute1.Text = CaricaValore("valute", "descrizione", "id", C_Valuta)
	End Sub
	''' <summary>
	''' Every time the date box gets focus the rate resets to zero, so the rate must be entered
	''' after the date.
	''' </summary>
	Private Sub DataInizio_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataInizio.Enter
		Tasso.Text = "0,000000"
		With DataInizio
			.Select(0, Len(.Text))
		End With
	End Sub
	Private Sub DataInizio_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DataInizio.KeyPress
		Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))
		' Enter or Tab moves on to the rate box.
		If KeyAscii = 13 Or KeyAscii = 9 Then
			Tasso.Focus()
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	''' <summary>
	''' Formatta_data is given the typed text; afterwards Val_Data and valida are read. Invalid
	''' non-empty input keeps focus in the box with the text selected, and valid input is written
	''' back.
	''' </summary>
	Private Sub DataInizio_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataInizio.Leave
		Val_Data = DataInizio.Text
        Formatta_data(Val_Data, valida)
        If Not valida And Not IsNt(Val_Data) Then

            With DataInizio
                .Select(0, Len(.Text))
            End With

            DataInizio.Focus()
        End If
        If valida Then DataInizio.Text = Val_Data
	End Sub
	Private Sub CambiaIsoValuta_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
		Back_Form()
	End Sub
	Private Sub Tasso_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Tasso.Enter
		With Tasso
			.Select(0, Len(.Text))
		End With
	End Sub
	''' <summary>
	''' On Enter a numeric rate passes through ControllaVirgola and is shown with 6 decimals; any
	''' other input becomes 0. This text is the divisor Aggiorna_Lgg uses for new-currency amounts.
	''' </summary>
	Private Sub Tasso_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Tasso.KeyPress
		Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))
        If KeyAscii = 13 Then
            If IsNumeric(Tasso.Text) Then
                ImportoConVirgola = Tasso.Text
                ControllaVirgola(ImportoConVirgola)

                Tasso.Text = FormatNumber(ImportoConVirgola, 6)
            Else
                Tasso.Text = FormatNumber(0, 6)
            End If
        End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	''' <summary>
	''' Builds the same site list as Ridimensiona; nothing clears ListView1 first, so running both
	''' would add the columns and items twice.
	''' </summary>
	Private Sub RidimensionaBis()
		sql = "SELECT "
		sql = sql & vbCrLf & " E.idsede, "
		sql = sql & vbCrLf & " città"
		sql = sql & vbCrLf & " FROM partitadoppia  "
		sql = sql & vbCrLf & " inner JOIN elencosedi E "
		sql = sql & vbCrLf & " ON  partitadoppia.idsedeamm = e.idsede "
		sql = sql & vbCrLf & " where "
		sql = sql & vbCrLf & " not E.idsede= 1"
		sql = sql & vbCrLf & " GROUP BY "
		sql = sql & vbCrLf & " E.idsede, "
		sql = sql & vbCrLf & " città"
		sql = sql & vbCrLf & " ORDER BY "
		sql = sql & vbCrLf & " città"
		rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
		Dim colonne(2) As String
		Dim lvi0 As New ListViewItem
		ListView1.View = View.Details
		For i = 0 To rrcd0.Fields.Count - 1
			ListView1.Columns.Add(rrcd0.Fields(i).Name, 45, HorizontalAlignment.Left)
		Next
		ListView1.Columns(1).Width = 450
		ListView1.CheckBoxes = True
		ListView1.Columns.Add(Me.Text, 40, HorizontalAlignment.Left)
		On Error Resume Next
		On Error GoTo Errore
		With ListView1
			While Not rrcd0.EOF
				colonne(0) = rrcd0.Fields(0).Value
				colonne(1) = rrcd0.Fields(1).Value
				lvi0 = New ListViewItem(colonne)
				ListView1.Items.Add(lvi0)
				rrcd0.MoveNext()
			End While
		End With
		rrcd0.Close()
		ListView1.Refresh()
		Exit Sub
Errore: 
		MsgBox(Err.Description)
		Resume Next
	End Sub
	''' <summary>
	''' Lists each site, except idsede 1, that appears as idsedeamm in partitadoppia, once per site
	''' and sorted by city. The item Text is idsede, which Command1_Click reads from checked rows.
	''' </summary>
	Private Sub Ridimensiona()


        sql = "SELECT "
        sql = sql & vbCrLf & " E.idsede, "
        sql = sql & vbCrLf & " città"
        sql = sql & vbCrLf & " FROM partitadoppia  "
        sql = sql & vbCrLf & " inner JOIN elencosedi E "
        sql = sql & vbCrLf & " ON  partitadoppia.idsedeamm = e.idsede "
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " not E.idsede= 1"
        sql = sql & vbCrLf & " GROUP BY "
        sql = sql & vbCrLf & " E.idsede, "
        sql = sql & vbCrLf & " città"
        sql = sql & vbCrLf & " ORDER BY "
        sql = sql & vbCrLf & " città"
		rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockReadOnly)
		Dim colonne(2) As String
		Dim lvi0 As New ListViewItem
		ListView1.View = View.Details
		' One column per query field, named after it, then a wider city column and a last column
		' titled with the form's caption.
		For i = 0 To rrcd0.Fields.Count - 1
			ListView1.Columns.Add(rrcd0.Fields(i).Name, 45, HorizontalAlignment.Left)
		Next
		ListView1.Columns(1).Width = 450
		ListView1.CheckBoxes = True
		ListView1.Columns.Add(Me.Text, 40, HorizontalAlignment.Left)
		On Error Resume Next
		' Replaces the Resume Next just set, so a bad row shows its error and the loop goes on
		' with the next statement.
		On Error GoTo Errore
		With ListView1
			While Not rrcd0.EOF
				' colonne has three slots, so every item also gets an empty third cell under the
				' caption column.
				colonne(0) = rrcd0.Fields(0).Value
                colonne(1) = rrcd0.Fields(1).Value
                lvi0 = New ListViewItem(colonne)
				ListView1.Items.Add(lvi0)
				rrcd0.MoveNext()
			End While
		End With
		rrcd0.Close()
        ListView1.Refresh()


        Exit Sub
Errore: 
		MsgBox(Err.Description)
		Resume Next
	End Sub
End Class
