' Builds temporary copies of one order and its VAT totals, in tables whose names end with NomePc.
' CreaOrdine first rewrites dashes in detail descriptions. It then copies every detail line of the
' order, joined with its header and VAT treatment, into Ordine plus NomePc, filling empty shipping
' and administration fields from the main address. Those rows are summed into TotaliIva plus
' NomePc, incomplete totals are deleted, reimbursement charges from ordinepiede are written onto
' the order rows, and VAT is recomputed on each total. The shared recordsets rrcd0 and rrcd1 and
' the string sql are reused at every step, so each recordset must be closed before it is reopened.
Imports ADODB
Imports TeldaRio.ModuliUniversali
Partial Module EmissioneFattura
	''' <summary>
	''' NumeroFattura is the order id used in both order queries and is concatenated into the SQL
	''' text as a number. An error anywhere shows a message and execution goes on at the next
	''' statement, so a failed step does not stop the later ones.
	''' </summary>
	Public Sub CreaOrdine(ByRef NumeroFattura As Double, ByRef DataFattura As Date)
        ' Counts the detail rows copied into the temp order table, starting from 0.
        Dim Conta As Double
        ' Stays in force for the whole sub except while the bank is read during the row copy.
        On Error GoTo ErrorHandler
        ' Picks every description with a double dash, across all orders and not only
        ' NumeroFattura, and rewrites it in place. Double dashes become a space, then one trailing
        ' dash becomes a space. For example "abc---" becomes "abc -" and then "abc  ".
        sql = "select descrizione from OrdineDettaglio where descrizione like '%--%'"
10:     rrcd0.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        '
11:     Do While rrcd0.EOF = False
12:         rrcd0.Fields("descrizione").Value = Replace(rrcd0.Fields("descrizione").Value, "--", " ")
13:         If Right(rrcd0.Fields("descrizione").Value, 1) = "-" Then rrcd0.Fields("descrizione").Value = Left(CStr(rrcd0.Fields("descrizione").Value), Len(CStr(rrcd0.Fields("descrizione").Value)) - 1) & " "
14:         rrcd0.Update()
            '
15:         rrcd0.MoveNext()
        Loop
        '
16:     rrcd0.Close()
        '
17:     sql = "Select "
18:     sql = sql & vbCrLf & " OrdineIntestazione.*,"
        sql = sql & vbCrLf & " OrdineDettaglio.QuantitàOrdinata, "
        sql = sql & vbCrLf & " OrdineDettaglio.Quantità, "
        sql = sql & vbCrLf & " OrdineDettaglio.QuantitàConsegnata, "
        sql = sql & vbCrLf & " OrdineDettaglio.Prezzo,"
        ' Each amount is quantity times price less the line discount percent, rounded to 2
        ' decimals. For example, 3 at 10.00 with ScontoArt 20 gives 3*10*80/100 = 24.00.
        ' Imponibile uses the ordered quantity, InConsegna uses Quantità and Consegnata uses the
        ' delivered quantity.
        sql = sql & vbCrLf & " ROUND(OrdineDettaglio.QuantitàOrdinata * OrdineDettaglio.Prezzo * (100-OrdineDettaglio.ScontoArt)/100 , 2) AS Imponibile, "
        sql = sql & vbCrLf & " ROUND(OrdineDettaglio.Quantità * OrdineDettaglio.Prezzo  * (100-OrdineDettaglio.ScontoArt)/100 , 2) As InConsegna, "
        sql = sql & vbCrLf & " ROUND(OrdineDettaglio.QuantitàConsegnata * OrdineDettaglio.Prezzo * (100-OrdineDettaglio.ScontoArt)/100, 2) AS Consegnata, "
        sql = sql & vbCrLf & " OrdineDettaglio.AliquotaIva,"
        sql = sql & vbCrLf & " OrdineDettaglio.TraIva AS TrattamentoIva, "
        sql = sql & vbCrLf & " OrdineDettaglio.QuotaDeduzione, "
        sql = sql & vbCrLf & " OrdineDettaglio.descrizione, "
        sql = sql & vbCrLf & " OrdineDettaglio.idArticolo, "
        sql = sql & vbCrLf & " OrdineDettaglio.unmisura,"
        sql = sql & vbCrLf & " OrdineDettaglio.ScontoArt,"
        ' Both percentages go into one division by 10000: with the example above and AliquotaIva
        ' 22, 3*10*80*22/10000 = 5.28. This column is not copied, because each temp row gets Iva
        ' 0.
        sql = sql & vbCrLf & " ROUND(OrdineDettaglio.QuantitàOrdinata * OrdineDettaglio.Prezzo * (100-OrdineDettaglio.ScontoArt) * OrdineDettaglio.AliquotaIva / 10000, 2) AS Iva, "
        ' Every line gets position 1, which later serves as a grouping and ordering key for the
        ' VAT totals.
        sql = sql & vbCrLf & " 1 AS Posizione,"
        sql = sql & vbCrLf & " IvaTrattamento.Tipo, "
        sql = sql & vbCrLf & " IvaTrattamento.Sigla,IvaTrattamento.Descrizione as DesTraiva, "
        sql = sql & vbCrLf & " IvaTipoTrattamento.Sigla AS TipoTrattamento"
        sql = sql & vbCrLf & " FROM "
        ' Nested inner joins: the header joins its detail lines on idordine, and that pair joins
        ' IvaTrattamento on TraIva. A detail line whose TraIva has no IvaTrattamento row, or whose
        ' treatment type has no IvaTipoTrattamento row, is therefore left out.
        sql = sql & vbCrLf & " IvaTipoTrattamento"
        sql = sql & vbCrLf & " INNER JOIN"
        sql = sql & vbCrLf & " IvaTrattamento "
        sql = sql & vbCrLf & " ON IvaTipoTrattamento.Tipo = IvaTrattamento.Tipo "
        sql = sql & vbCrLf & " INNER JOIN"
        sql = sql & vbCrLf & " OrdineIntestazione"
        sql = sql & vbCrLf & " INNER JOIN"
        sql = sql & vbCrLf & " OrdineDettaglio "
        sql = sql & vbCrLf & " ON OrdineIntestazione.idordine = OrdineDettaglio.idordine "
        sql = sql & vbCrLf & " ON IvaTrattamento.IdNum = OrdineDettaglio.TraIva"
        sql = sql & vbCrLf & " where "
        ' If the order returns no rows, the copy and grouping are skipped and control reaches
        ' CalcolaFatture.
        sql = sql & vbCrLf & " OrdineIntestazione.Idordine = " & NumeroFattura
        '
        Call ApriTabT()
        '
20:     rrcd0.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
21:     rrcd1.Open("Ordine" & NomePc, cn_temp, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        '
22:     If rrcd0.EOF = True Then
            '
        Else
24:         Do While rrcd0.EOF = False
                ' Each result row becomes one temp row, so header data such as address, payment,
                ' carrier and dates repeat on every detail line. Shipping and administration
                ' fields are copied first. Wherever IsNt is True for a copied value, it is
                ' replaced with the matching name or address of the main header. TassoCambio is
                ' fixed at 1 and ImportoEuro takes the discounted Imponibile.
                With rrcd1
25:                 .AddNew()
                    '
26:                 .Fields("Idordine").Value = rrcd0.Fields("Idordine").Value
27:                 .Fields("Idordine").Value = rrcd0.Fields("Idordine").Value
28:                 .Fields("idContatto").Value = rrcd0.Fields("idContatto").Value
                    '
29:                 .Fields("ScontoCliente").Value = rrcd0.Fields("ScontoCliente").Value
                    '
30:                 .Fields("nomesocietà").Value = F_RagioneSociale(.Fields("idContatto").Value)
                    '
31:                 .Fields("Indirizzo").Value = rrcd0.Fields("Indirizzo").Value
32:                 .Fields("città").Value = rrcd0.Fields("città").Value
33:                 .Fields("statooprovincia").Value = rrcd0.Fields("statooprovincia").Value
34:                 .Fields("cap").Value = rrcd0.Fields("cap").Value
35:                 .Fields("IdStato").Value = rrcd0.Fields("IdStato").Value
                    '
                    '
36:                 .Fields("NomeSocietàSpedizione").Value = rrcd0.Fields("NomeSocietàSpedizione").Value
37:                 .Fields("IndirizzoSpedizione").Value = rrcd0.Fields("IndirizzoSpedizione").Value
38:                 .Fields("CittàSpedizione").Value = rrcd0.Fields("CittàSpedizione").Value
39:                 .Fields("statooprovinciaSpedizione").Value = rrcd0.Fields("statooprovinciaSpedizione").Value
40:                 .Fields("CapSpedizione").Value = rrcd0.Fields("CapSpedizione").Value
41:                 .Fields("IdStatoSpedizione").Value = rrcd0.Fields("IdStatoSpedizione").Value
42:                 If IsNt(rrcd1.Fields("NomeSocietàSpedizione").Value) = True Then rrcd1.Fields("NomeSocietàSpedizione").Value = rrcd0.Fields("nomesocietà").Value
43:                 If IsNt(rrcd1.Fields("IndirizzoSpedizione").Value) = True Then rrcd1.Fields("IndirizzoSpedizione").Value = rrcd0.Fields("Indirizzo").Value
44:                 If IsNt(rrcd1.Fields("CittàSpedizione").Value) = True Then rrcd1.Fields("CittàSpedizione").Value = rrcd0.Fields("città").Value
45:                 If IsNt(rrcd1.Fields("statooprovinciaSpedizione").Value) = True Then rrcd1.Fields("statooprovinciaSpedizione").Value = rrcd0.Fields("statooprovincia").Value
46:                 If IsNt(rrcd1.Fields("CapSpedizione").Value) = True Then rrcd1.Fields("CapSpedizione").Value = rrcd0.Fields("cap").Value
47:                 If IsNt(rrcd1.Fields("IdStatoSpedizione").Value) = True Then rrcd1.Fields("IdStatoSpedizione").Value = rrcd0.Fields("IdStato").Value
                    '
                    '
48:                 .Fields("NomeSocietàAmministrazione").Value = rrcd0.Fields("NomeSocietàAmministrazione").Value
49:                 .Fields("IndirizzoAmministrazione").Value = rrcd0.Fields("IndirizzoAmministrazione").Value
50:                 .Fields("CittàAmministrazione").Value = rrcd0.Fields("CittàAmministrazione").Value
51:                 .Fields("statooprovinciaamministrazione").Value = rrcd0.Fields("statooprovinciaamministrazione").Value
52:                 .Fields("CapAmministrazione").Value = rrcd0.Fields("CapAmministrazione").Value
53:                 .Fields("IdStatoAmministrazione").Value = rrcd0.Fields("IdStatoAmministrazione").Value
54:                 If IsNt(rrcd1.Fields("NomeSocietàAmministrazione").Value) = True Then rrcd1.Fields("NomeSocietàAmministrazione").Value = rrcd0.Fields("nomesocietà").Value
55:                 If IsNt(rrcd1.Fields("IndirizzoAmministrazione").Value) = True Then rrcd1.Fields("IndirizzoAmministrazione").Value = rrcd0.Fields("Indirizzo").Value
56:                 If IsNt(rrcd1.Fields("CittàAmministrazione").Value) = True Then rrcd1.Fields("CittàAmministrazione").Value = rrcd0.Fields("città").Value
57:                 If IsNt(rrcd1.Fields("statooprovinciaamministrazione").Value) = True Then rrcd1.Fields("statooprovinciaamministrazione").Value = rrcd0.Fields("statooprovincia").Value
58:                 If IsNt(rrcd1.Fields("CapAmministrazione").Value) = True Then rrcd1.Fields("CapAmministrazione").Value = rrcd0.Fields("cap").Value
59:                 If IsNt(rrcd1.Fields("IdStatoAmministrazione").Value) = True Then rrcd1.Fields("IdStatoAmministrazione").Value = rrcd0.Fields("IdStato").Value
                    '
                    '
60:                 .Fields("DataOrdine").Value = rrcd0.Fields("DataOrdine").Value
61:                 .Fields("descrizione").Value = rrcd0.Fields("descrizione").Value
62:                 .Fields("TraIva").Value = rrcd0.Fields("TraIva").Value
63:                 .Fields("TassoCambio").Value = 1
64:                 .Fields("IDPagamento").Value = rrcd0.Fields("IDPagamento").Value
65:                 On Error Resume Next
                    '
66:                 .Fields("BancaAppoggio").Value = ""
67:                 Id_Cliente = .Fields("idContatto").Value
68:                 .Fields("BancaAppoggio").Value = LeggiBanca()
                    ' Restores the message handler after the bank lookup. BancaAppoggio is set to
                    ' an empty string first, so if LeggiBanca fails the field stays empty and the
                    ' row is still saved. Id_Cliente is set from the row's contact just before the
                    ' call.
                    On Error GoTo ErrorHandler
                    '
69:                 .Fields("Idordine").Value = rrcd0.Fields("Idordine").Value
70:                 .Fields("idtrasportatore").Value = rrcd0.Fields("idtrasportatore").Value
71:                 .Fields("DataConsegna").Value = rrcd0.Fields("DataConsegna").Value
72:                 .Fields("idtipoordine").Value = rrcd0.Fields("idtipoordine").Value
73:                 .Fields("idlistino").Value = rrcd0.Fields("idlistino").Value
74:                 .Fields("QuantitàOrdinata").Value = rrcd0.Fields("QuantitàOrdinata").Value
75:                 .Fields("quantità").Value = rrcd0.Fields("quantità").Value
76:                 .Fields("QuantitàConsegnata").Value = rrcd0.Fields("QuantitàConsegnata").Value
77:                 .Fields("Prezzo").Value = rrcd0.Fields("Prezzo").Value
78:                 .Fields("ImportoValuta").Value = 0
79:                 .Fields("ImportoEuro").Value = rrcd0.Fields("Imponibile").Value
80:                 .Fields("ImportoConsegna").Value = rrcd0.Fields("inconsegna").Value
81:                 .Fields("ImportoConsegnata").Value = rrcd0.Fields("Consegnata").Value
82:                 .Fields("AliquotaIva").Value = rrcd0.Fields("AliquotaIva").Value
83:                 .Fields("TraIva1").Value = rrcd0.Fields("TrattamentoIva").Value
84:                 .Fields("QuotaDeduzione").Value = rrcd0.Fields("QuotaDeduzione").Value
85:                 .Fields("idArticolo").Value = rrcd0.Fields("idArticolo").Value
86:                 .Fields("UnMisura").Value = rrcd0.Fields("UnMisura").Value
87:                 .Fields("ScontoArt").Value = rrcd0.Fields("ScontoArt").Value
88:                 .Fields("Posizione").Value = rrcd0.Fields("Posizione").Value
89:                 .Fields("tipo").Value = rrcd0.Fields("tipo").Value
90:                 .Fields("Sigla").Value = rrcd0.Fields("Sigla").Value
91:                 .Fields("destraiva").Value = rrcd0.Fields("destraiva").Value
92:                 .Fields("TipoTrattamento").Value = rrcd0.Fields("TipoTrattamento").Value
93:                 .Fields("Iva").Value = 0
94:                 .Update()
95:                 Conta = Conta + 1
				End With
96:             rrcd0.MoveNext()
            Loop
            '
97:         rrcd0.Close()
98:         rrcd1.Close()
            '
            '
99:         sql = "Select "
            ' Sums ImportoEuro for each position, VAT rate and treatment, giving one taxable
            ' amount per bucket. For example, two lines of 24.00 and 6.00 at 22 with the same
            ' treatment give one row with Imponibile 30.00.
            sql = sql & vbCrLf & " Round(sum (ImportoEuro),2) as Imponibile, "
            sql = sql & vbCrLf & " AliquotaIva, "
            sql = sql & vbCrLf & " Posizione,"
            sql = sql & vbCrLf & " Tipo, "
            sql = sql & vbCrLf & " Sigla, "
            sql = sql & vbCrLf & " DesTraiva, "
            sql = sql & vbCrLf & " TipoTrattamento"
            sql = sql & vbCrLf & " FROM "
            ' Reads the temp table just filled, over cn_temp rather than the main connection.
            sql = sql & vbCrLf & " Ordine" & NomePc
            sql = sql & vbCrLf & " group by"
            sql = sql & vbCrLf & " Posizione,"
            sql = sql & vbCrLf & " AliquotaIva, "
            sql = sql & vbCrLf & " Tipo, "
            sql = sql & vbCrLf & " Sigla, "
            sql = sql & vbCrLf & " DesTraiva, "
            sql = sql & vbCrLf & " TipoTrattamento"
            sql = sql & vbCrLf & " order by"
            sql = sql & vbCrLf & " Posizione,"
            sql = sql & vbCrLf & " Tipo, "
            sql = sql & vbCrLf & " Sigla, "
            sql = sql & vbCrLf & " AliquotaIva, "
            sql = sql & vbCrLf & " DesTraiva, "
            sql = sql & vbCrLf & " TipoTrattamento"
100:        rrcd0.Open(sql, cn_temp, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
101:        rrcd1.Open("TotaliIva" & NomePc, cn_temp, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            '
102:        If rrcd0.EOF = True Then GoTo CalcolaFatture
            '
            '
103:        Do While rrcd0.EOF = False
                ' Writes one TotaliIva row per group. For treatment "I", Iva here is Imponibile
                ' times AliquotaIva rounded to 2 decimals. The loop after CalcolaFatture
                ' recomputes Iva for every row of the table with the rate divided by 100, so that
                ' later value is the one kept.
                With rrcd1
104:                 .AddNew()
105:                 .Fields("Aliquota").Value = rrcd0.Fields("AliquotaIva").Value
106:                 .Fields("Imponibile").Value = rrcd0.Fields("Imponibile").Value
107:                 .Fields("tipo").Value = rrcd0.Fields("tipo").Value
108:                 .Fields("Sigla").Value = rrcd0.Fields("Sigla").Value
109:                 .Fields("destraiva").Value = rrcd0.Fields("destraiva").Value
110:                 .Fields("TipoTrattamento").Value = rrcd0.Fields("TipoTrattamento").Value
111:                 If .Fields("TipoTrattamento").Value = "I" Then
112:                     .Fields("Iva").Value = Math.Round(rrcd0.Fields("Imponibile").Value * rrcd0.Fields("AliquotaIva").Value, 2)
					Else
113:                     .Fields("Iva").Value = 0
				End If
114:             .Update()
				End With
115:             rrcd0.MoveNext()
            Loop
        End If
' Reached after the grouping, by the jump when grouping yields nothing, or directly when the order
' had no rows. The two Close calls below close whichever pair is open on that path: the grouping
' query and TotaliIva, or the order query and the Ordine temp table. The delete first removes
' totals whose sigla or tipo is null.
CalcolaFatture:
116:     sql = " delete from TotaliIva" & NomePc & " where sigla is null or tipo is null"
117:     Call EseguiSqlCommTmp(sql)
118:     rrcd0.Close()
119:     rrcd1.Close()
120:     sql = "Select "
        ' Sums ordinepiede.prezzo for each description of the same order. Only the two
        ' reimbursement descriptions tested below change anything.
        sql = sql & vbCrLf & " sum(ordinepiede.prezzo) as imponibile, "
        sql = sql & vbCrLf & " ordinepiede.Descrizione as Descrizione"
        sql = sql & vbCrLf & " FROM "
        sql = sql & vbCrLf & " ordinepiede "
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " Idordine = " & NumeroFattura
        sql = sql & vbCrLf & " group by"
        sql = sql & vbCrLf & " ordinepiede.Descrizione"
        ' This sets the message handler again. Errors are skipped silently only while the bank
        ' is read during the row copy.
        On Error GoTo ErrorHandler
        '
121:     rrcd0.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
122:     Do While rrcd0.EOF = False
            ' Holds the amount times 100. With at most two decimals this is a whole number, so the
            ' text built into the update has no decimal separator, whatever the locale. For
            ' example, 12.50 becomes 1250, is written as 1250 and is then divided by 100 in the
            ' database. Rows with a null Imponibile are skipped.
            Dim valore As Decimal
123:         If IsNt(rrcd0.Fields("Imponibile").Value) = True Then
			Else
124:             valore = rrcd0.Fields("Imponibile").Value * 100
125:             If rrcd0.Fields("descrizione").Value = "Rimborso Spese Spedizione" Then
126:                 sql = "update Ordine" & NomePc & " set RmborsoSpedizione = " & valore
                    ' There is no where clause, so every row of the temp order table gets the same
                    ' shipping reimbursement.
                    Call EseguiSqlCommTmp(sql)
127:                 sql = "update Ordine" & NomePc & " set RmborsoSpedizione = RmborsoSpedizione/100"
                    ' Divides in the database to undo the scaling done in valore.
                    Call EseguiSqlCommTmp(sql)
				End If
                '
128:             If rrcd0.Fields("descrizione").Value = "Rimborso Spese Incasso" Then
129:                 sql = "update Ordine" & NomePc & " set RmborsoIncasso = " & valore
                    ' Same scale-and-restore steps for the collection charge, again on every temp
                    ' order row.
                    Call EseguiSqlCommTmp(sql)
130:                 sql = "update Ordine" & NomePc & " set RmborsoIncasso = RmborsoIncasso/100"
                    Call EseguiSqlCommTmp(sql)
				End If
			End If
131:         rrcd0.MoveNext()
        Loop
        '
132:     Dim rstmp As Recordset
133:     rstmp = rrcd1
134:     sql = " select * from totaliiva" & NomePc
135:     rstmp.Open(sql, cn_temp, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
136:     Do While rstmp.EOF = False
137:         If rstmp.Fields("TipoTrattamento").Value = "I" Then
138:             rstmp.Fields("Iva").Value = Math.Round((rstmp.Fields("Imponibile").Value * rstmp.Fields("Aliquota").Value) / 100, 2)
			Else
139:             rstmp.Fields("Iva").Value = 0
			End If
			'
140:         rstmp.Update()
141:         rstmp.MoveNext()
        Loop
142:     rstmp = Nothing
143:     rrcd0.Close()
144:     rrcd1.Close()
        '
FineSub:
        '
145:     Call Close_rrcd()
		' Leaves before the handler; without this, the normal path would run into ErrorHandler.
		Exit Sub
ErrorHandler:
      ' Shows the error text. Resume Next then goes on with the statement after the one that
      ' failed, so the later steps still run.
      MsgBox(Err.Description)
      Resume Next
End Sub
End Module
