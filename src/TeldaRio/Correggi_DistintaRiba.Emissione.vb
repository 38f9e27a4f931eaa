' Builds fixed-width riba records for one distinta and creates two statement views in the
' database. Emissione reads the Ribadistinte rows of Id_Distinta in numeroriba order. For each row
' with a positive amount it opens the matching contatti row in rrcd0 and calls CaricaTI14 through
' CaricaTI70 in a fixed order. CaricaTIRB runs before the loop and CaricaTIEF after it. The record
' routines share the current rrcd1 row, NumeroRibaDistinta and the TI14 fields already loaded. The
' module creates the customer and supplier statement views only when they do not yet exist.
Imports ADODB

Partial Friend Class Correggi_DistintaRiba
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Fills the type 50 record. R50B copies TI14.R14B, so CaricaTI14 must run first, as Emissione
    ''' ensures. On Error Resume Next skips any failing step silently and still appends the record.
    ''' </summary>
    Private Sub CaricaTI50()

        On Error Resume Next

        ScritturaRiba.TI50.filler10 = " ".ToCharArray
        ScritturaRiba.TI50.R50A = "50".ToCharArray()
        ScritturaRiba.TI50.R50B = RSet(Mid$(ScritturaRiba.TI14.R14B, 1, Len(ScritturaRiba.TI50.R50B)), Len(ScritturaRiba.TI50.R50B)).ToCharArray

        ' Hyphens are removed only from the last two characters of NFatture. "12-13-" becomes
        ' "12-1" & "3", giving "12-13". Math.Max keeps Left from getting a negative length when
        ' the value has fewer than two characters.
        Stringa = Trim(rrcd1.Fields("NFatture").Value)
        Stringa = Strings.Left(Stringa, Math.Max(Len(Stringa) - 2, 0)) & Replace(Strings.Right(Stringa, 2), "-", "")
        ScritturaRiba.TI50.R50C1 = Space(40).ToCharArray
        ScritturaRiba.TI50.R50C2 = Space(40).ToCharArray
        ' A text under 40 characters replaces R50C1 with an array of exactly its own length, not
        ' padded to 40. Longer text is split into two 40-character pieces, and anything past 80
        ' characters is dropped.
        If Len(Stringa) < 40 Then
            ScritturaRiba.TI50.R50C1 = Stringa.ToCharArray
            ScritturaRiba.TI50.R50C2 = Space(40).ToCharArray
        Else
            On Error Resume Next
            ScritturaRiba.TI50.R50C1 = Mid$(Stringa, 1, 40).ToCharArray
            ScritturaRiba.TI50.R50C2 = Mid$(Stringa, 41, 40).ToCharArray

        End If
        sql = "select * from datiazienda"
        ' The tax code is taken from the first datiazienda row. The recordset is closed straight
        ' away because the procedure reopens it for every riba.
        rrcd20.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        ScritturaRiba.TI50.Filler52 = rrcd20.Fields("Codicefiscale").Value.ToCharArray
        rrcd20.Close()
        ScritturaRiba.TI50.Filler51 = Space(10).ToCharArray
        ScritturaRiba.TI50.Filler11 = Space(4).ToCharArray

        ScritturaRiba.Aggiungi("TI50R")

    End Sub
    ''' <summary>
    ''' Fills the type 51 record. It right-aligns the whole R14B into R51B, whereas TI50 cuts R14B
    ''' to length with Mid before aligning it.
    ''' </summary>
    Private Sub CaricaTI51()

        ScritturaRiba.TI51.Filler12 = " ".ToCharArray

        ScritturaRiba.TI51.R51A = "51".ToCharArray()
        ScritturaRiba.TI51.R51B = RSet(ScritturaRiba.TI14.R14B, Len(ScritturaRiba.TI51.R51B)).ToCharArray

        ' The riba's position within this emission is padded to ten digits, so the third emitted
        ' riba gives "0000000003".
        ScritturaRiba.TI51.R51C = Format(NumeroRibaDistinta, "0000000000").ToCharArray

        ' Mid takes at most the first 20 characters of Firma. A shorter value gives a shorter
        ' array.
        ScritturaRiba.TI51.R51D = Mid$(Firma, 1, 20).ToCharArray

        ScritturaRiba.TI51.R51E = Space(15).ToCharArray

        ScritturaRiba.TI51.R51F = Space(10).ToCharArray

        ScritturaRiba.TI51.R51G = Space(6).ToCharArray

        ' The invoice number is padded to nine digits.
        ScritturaRiba.TI51.R51H = Format(rrcd1.Fields("NumeroFattura").Value, "000000000").ToCharArray

        ' The invoice date becomes DDMMYY: two-digit day, two-digit month and the last two digits
        ' of the four-digit year.
        ScritturaRiba.TI51.R51I = (Format(DateAndTime.Day(CDate(rrcd1.Fields("DataFattura").Value)), "00") & Format(Month(CDate(rrcd1.Fields("DataFattura").Value)), "00") & Strings.Right(Format(Year(CDate(rrcd1.Fields("DataFattura").Value)), "0000"), 2)).ToCharArray


        ScritturaRiba.TI51.filler13 = Space(34).ToCharArray
        ScritturaRiba.Aggiungi("TI51R")

    End Sub
    ''' <summary>
    ''' Fills the type 70 record, which closes the group of records for one riba. It holds only the
    ''' type code, R14B right-aligned and 110 filler spaces.
    ''' </summary>
    Private Sub CaricaTI70()

        ScritturaRiba.TI70.filler14 = " ".ToCharArray

        ScritturaRiba.TI70.R70A = "70".ToCharArray()

        ScritturaRiba.TI70.R70B = RSet(ScritturaRiba.TI14.R14B, Len(ScritturaRiba.TI70.R70B)).ToCharArray

        ScritturaRiba.TI70.filler15 = Space(110).ToCharArray

        ScritturaRiba.Aggiungi("TI70R")

    End Sub
    ''' <summary>
    ''' Does nothing unless a folder, a distinta amount and C_contoCp are set. If the distinta has
    ''' no rows, it shows S_NoRcd and closes the recordsets.
    ''' </summary>
    Private Sub Emissione()
        If IsNt(dirSelected) Then Exit Sub
        If IsNt(ImportoDistinta.Text) Then Exit Sub
        If IsNt(C_contoCp) Then Exit Sub
        QuanteRiba = 0
        sql = "SELECT     "

        sql = sql & vbCrLf & " * "
        sql = sql & vbCrLf & " From "
        sql = sql & vbCrLf & " Ribadistinte"
        sql = sql & vbCrLf & " WHERE     "
        ' Id_Distinta is joined straight into the SQL text as a number.
        sql = sql & vbCrLf & " numerodistinta= " & Id_Distinta
        sql = sql & vbCrLf & " order by "
        sql = sql & vbCrLf & " numeroriba"

        rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        If rrcd1.EOF Then
            MsgBox(S_NoRcd)
            Close_rrcd()
            Exit Sub

        End If

        ' MoveLast comes before RecordCount so the keyset cursor reports the full count. MoveFirst
        ' then rewinds for the loop. QuanteRiba counts every row, including those with zero or
        ' negative amounts that the loop later skips.
        rrcd1.MoveLast()
        QuanteRiba = rrcd1.RecordCount
        rrcd1.MoveFirst()
        CaricaTIRB()
        ' Counts only the ribas actually written, so R51C numbers them 1..n over rows with a
        ' positive amount.
        NumeroRibaDistinta = 0
        Do While rrcd1.EOF = False
            ' Rows with an amount of zero or less produce no records and do not advance the
            ' counter.
            If rrcd1.Fields("ImportoRiba").Value < 0 Or rrcd1.Fields("ImportoRiba").Value = 0 Then
                ' errore riba input
            Else

                ' The supplier id is right-aligned in a 12-character field.
                idCliente = RSet(rrcd1.Fields("idFornitore").Value, 12)
                sql = "select * from contatti where idcontatto = " & rrcd1.Fields("idFornitore").Value
                ' rrcd0 stays open on this contact while the seven record routines run, and is
                ' closed after them.
                rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                NumeroRibaDistinta = NumeroRibaDistinta + 1
                ' If any record routine throws, both recordsets are closed before the exception is
                ' rethrown, and CaricaTIEF is not written. Errors inside CaricaTI50 never reach
                ' this point because of its On Error Resume Next.
                Try
                    CaricaTI14()
                    CaricaTI20()
                    CaricaTI30()
                    CaricaTI40()
                    CaricaTI50()
                    CaricaTI51()
                    CaricaTI70()
                Catch
                    rrcd0.Close()
                    rrcd1.Close()
                    Throw
                End Try
                rrcd0.Close()
            End If
            rrcd1.MoveNext()
        Loop
        CaricaTIEF()

        Close_rrcd()

    End Sub
    ''' <summary>
    ''' F12 resets every grid row to a height of 19. On Error Resume Next hides any failure.
    ''' </summary>
    Private Sub DataGrid2_KeyUp(eventSender As Object, eventArgs As KeyEventArgs) Handles DataGrid2.KeyUp
        Dim keyCode As Integer = eventArgs.KeyCode
        On Error Resume Next
        If DataGrid2 Is Nothing Then Exit Sub
        If keyCode = System.Windows.Forms.Keys.F12 Then
            ' RowTemplate affects only rows added later. Existing rows are set one by one.
            DataGrid2.RowTemplate.Height = 19
            For Each r As System.Windows.Forms.DataGridViewRow In DataGrid2.Rows
                r.Height = 19
            Next
        End If
    End Sub
End Class
Module EstrattiContiBis
    Dim DataComodo As Date
    Dim Ssql As String
    Public Sub CreaEstrattoContoClienti(ByRef Datainizio As Date, ByRef DataFine As Date)
        ' DateSerial rolls the extra day over, so the last day of month 12 becomes day 1 of month
        ' 1 of the next year.
        DataComodo = DateSerial(Year(DataFine), Month(DataFine), DateAndTime.Day(DataFine) + 1)
        On Error Resume Next
        ' The view is created only if it does not exist. The dates and the Id_Cliente filter are
        ' written into it as literals, so later calls with other dates or another customer leave
        ' the existing view unchanged.
        If Not VerificaEsisteTabella("EstrattoContoScadenzeClienti") Then
            sql = " CREATE VIEW [EstrattoContoScadenzeClienti] AS "
            sql = sql & vbCrLf & " SELECT "
            ' StringaData's output is embedded as a constant column, so every row of the view
            ' carries the period it was built for.
            sql = sql & StringaData(Datainizio) & " AS DataInizio, "
            sql = sql & StringaData(DataFine) & " As DataFine, "
            sql = sql & vbCrLf & " ClientiIncassi.IdFornitore, "
            sql = sql & vbCrLf & " FornitoriDebiti.idTransazione,"
            sql = sql & vbCrLf & " ClientiIncassi.NRrate, "
            sql = sql & vbCrLf & " ClientiIncassi.RataNr, "
            sql = sql & vbCrLf & " ClientiIncassi.IdData, "
            sql = sql & vbCrLf & " ClientiIncassi.DataPagamento,"
            sql = sql & vbCrLf & " ClientiIncassi.ImportoPagamento, "
            sql = sql & vbCrLf & " P.description as note, "
            sql = sql & vbCrLf & " ClientiIncassi.IDPagamento, "
            sql = sql & vbCrLf & " ClientiIncassi.IDBanca,"
            sql = sql & vbCrLf & " ClientiRateIncassi.DataPagato, "
            ' A missing installment payment from the outer join shows as 0. The UNION branch below
            ' returns ImportoPagato without this replacement.
            sql = sql & vbCrLf & " case when ClientiRateIncassi.ImportoPagato is null then 0 else ClientiRateIncassi.ImportoPagato ENd as ImportoPagato,"
            sql = sql & vbCrLf & " FornitoriDebiti.DataEmissione,"
            sql = sql & vbCrLf & " FornitoriDebiti.numerofattura, "
            sql = sql & vbCrLf & " FornitoriDebiti.ImportoDebito, "
            sql = sql & vbCrLf & " FornitoriDebiti.Descrizione,"
            sql = sql & vbCrLf & " FornitoriDebiti.IdPagamento AS IdPagamentoEmissioneFattura, "
            sql = sql & vbCrLf & " FornitoriDebiti.Bloccata AS BloccataFattura"
            sql = sql & vbCrLf & " FROM         "
            sql = sql & vbCrLf & " ClientiIncassi "
            sql = sql & vbCrLf & " LEFT OUTER JOIN"
            sql = sql & vbCrLf & " ClientiRateIncassi ON ClientiIncassi.ID = ClientiRateIncassi.Idrata "
            sql = sql & vbCrLf & " INNER JOIN"
            sql = sql & vbCrLf & " FornitoriDebiti ON ClientiIncassi.IdDebito = FornitoriDebiti.IdDebito"
            sql = sql & vbCrLf & " left JOIN"
            sql = sql & vbCrLf & " partitadoppia P ON ClientiRateIncassi.Idtransazione = P.Idtransazione"
            ' The customer filter is added only when Id_Cliente is set and positive. It applies to
            ' the first SELECT only; the second branch gets its own filter below.
            If Not IsNt(Id_Cliente) Then
                If Id_Cliente > 0 Then
                    sql = sql & vbCrLf & " where fornitoridebiti.idfornitore =         " & Id_Cliente
                End If
            End If

            ' Adds payments with idrata = 0, which are not tied to an installment. Each
            ' placeholder 0 or '' fills a column so that both SELECTs have the same 20 columns in
            ' the same order. UNION also removes duplicate rows.
            sql = sql & vbCrLf & " UNION SELECT "
            sql = sql & StringaData(Datainizio) & " AS DataInizio, "
            sql = sql & StringaData(DataFine) & " As DataFine, "
            sql = sql & vbCrLf & " ClientiRateIncassi.IdFornitore, "
            sql = sql & vbCrLf & " 0,"
            sql = sql & vbCrLf & " 0, "
            sql = sql & vbCrLf & " 0, "
            sql = sql & vbCrLf & " '', "
            sql = sql & vbCrLf & " '',"
            sql = sql & vbCrLf & " 0, "
            sql = sql & vbCrLf & " P.description as note, "
            sql = sql & vbCrLf & " 0, "
            sql = sql & vbCrLf & " 0,"
            sql = sql & vbCrLf & " ClientiRateIncassi.DataPagato, "
            sql = sql & vbCrLf & " ClientiRateIncassi.ImportoPagato,"
            sql = sql & vbCrLf & " '',"
            sql = sql & vbCrLf & " '', "
            sql = sql & vbCrLf & " 0, "
            sql = sql & vbCrLf & " '',"
            sql = sql & vbCrLf & " 0, "
            sql = sql & vbCrLf & " 0 "
            sql = sql & vbCrLf & " FROM         "
            sql = sql & vbCrLf & " ClientiRateIncassi "
            sql = sql & vbCrLf & " left JOIN"
            sql = sql & vbCrLf & " partitadoppia P ON ClientiRateIncassi.Idtransazione = P.Idtransazione"
            sql = sql & vbCrLf & " where idrata =0         "
            If Not IsNt(Id_Cliente) Then
                If Id_Cliente > 0 Then
                    sql = sql & vbCrLf & " and ClientiRateIncassi.idfornitore =         " & Id_Cliente
                End If
            End If
            ' Under On Error Resume Next a failing CREATE VIEW is ignored, and the sub simply
            ' ends.
            EseguiSqlComm(sql)
        End If
        Exit Sub
        Resume Next
    End Sub
    ''' <summary>
    ''' Same structure as the customer view, built on FornitoriPagamenti and FornitoriRatePagamenti.
    ''' It still filters by Id_Cliente, and it too is created only once with the dates of its first
    ''' call.
    ''' </summary>
    Public Sub CreaEstrattoContoFornitori(ByRef Datainizio As Date, ByRef DataFine As Date)
        DataComodo = DateSerial(Year(DataFine), Month(DataFine), DateAndTime.Day(DataFine) + 1)
        On Error Resume Next
        If Not VerificaEsisteTabella("EstrattoContoScadenzeFornitori") Then
            sql = " CREATE VIEW [EstrattoContoScadenzeFornitori] AS "
            sql = sql & vbCrLf & " SELECT "
            sql = sql & StringaData(Datainizio) & " AS DataInizio, "
            sql = sql & StringaData(DataFine) & " As DataFine, "
            sql = sql & vbCrLf & " FornitoriPagamenti.IdFornitore, "
            sql = sql & vbCrLf & " FornitoriDebiti.idTransazione,"
            sql = sql & vbCrLf & " FornitoriPagamenti.NRrate, "
            sql = sql & vbCrLf & " FornitoriPagamenti.RataNr, "
            sql = sql & vbCrLf & " FornitoriPagamenti.IdData, "
            sql = sql & vbCrLf & " FornitoriPagamenti.DataPagamento,"
            sql = sql & vbCrLf & " FornitoriPagamenti.ImportoPagamento, "
            sql = sql & vbCrLf & " P.description as note, "
            sql = sql & vbCrLf & " FornitoriPagamenti.IDPagamento, "
            sql = sql & vbCrLf & " FornitoriPagamenti.IDBanca,"
            sql = sql & vbCrLf & " FornitoriRatePagamenti.DataPagato, "
            sql = sql & vbCrLf & " case when FornitoriratePagamenti.ImportoPagato is null then 0 else FornitoriratePagamenti.ImportoPagato ENd as ImportoPagato,"
            sql = sql & vbCrLf & " FornitoriDebiti.DataEmissione,"
            sql = sql & vbCrLf & " FornitoriDebiti.numerofattura, "
            sql = sql & vbCrLf & " FornitoriDebiti.ImportoDebito, "
            sql = sql & vbCrLf & " FornitoriDebiti.Descrizione,"
            sql = sql & vbCrLf & " FornitoriDebiti.IdPagamento AS IdPagamentoEmissioneFattura, "
            sql = sql & vbCrLf & " FornitoriDebiti.Bloccata AS BloccataFattura"
            sql = sql & vbCrLf & " FROM         "
            sql = sql & vbCrLf & " FornitoriPagamenti "
            sql = sql & vbCrLf & " LEFT OUTER JOIN"
            sql = sql & vbCrLf & " FornitoriRatePagamenti ON FornitoriPagamenti.ID = FornitoriRatePagamenti.Idrata "
            sql = sql & vbCrLf & " INNER JOIN"
            sql = sql & vbCrLf & " FornitoriDebiti ON FornitoriPagamenti.IdDebito = FornitoriDebiti.IdDebito"
            sql = sql & vbCrLf & " left JOIN"
            ' The note comes from the partitadoppia row matching the payment's transaction. It is
            ' NULL when no row matches.
            sql = sql & vbCrLf & " partitadoppia P ON Fornitoriratepagamenti.Idtransazione = P.Idtransazione"
            If Not IsNt(Id_Cliente) Then
                If Id_Cliente > 0 Then
                    sql = sql & vbCrLf & " where fornitoridebiti.idfornitore =         " & Id_Cliente
                End If
            End If


            sql = sql & vbCrLf & " UNION SELECT "
            sql = sql & StringaData(Datainizio) & " AS DataInizio, "
            sql = sql & StringaData(DataFine) & " As DataFine, "
            sql = sql & vbCrLf & " FornitoriRatePagamenti.IdFornitore, "
            sql = sql & vbCrLf & " 0,"
            sql = sql & vbCrLf & " 0, "
            sql = sql & vbCrLf & " 0, "
            sql = sql & vbCrLf & " '', "
            sql = sql & vbCrLf & " '',"
            sql = sql & vbCrLf & " 0, "
            sql = sql & vbCrLf & " P.description as note, "
            sql = sql & vbCrLf & " 0, "
            sql = sql & vbCrLf & " 0,"
            sql = sql & vbCrLf & " FornitoriRatePagamenti.DataPagato, "
            sql = sql & vbCrLf & " FornitoriratePagamenti.ImportoPagato,"
            sql = sql & vbCrLf & " '',"
            sql = sql & vbCrLf & " '', "
            sql = sql & vbCrLf & " 0, "
            sql = sql & vbCrLf & " '',"
            sql = sql & vbCrLf & " 0, "
            sql = sql & vbCrLf & " 0 "
            sql = sql & vbCrLf & " FROM         "
            sql = sql & vbCrLf & " FornitoriRatePagamenti "
            sql = sql & vbCrLf & " left JOIN"
            sql = sql & vbCrLf & " partitadoppia P ON Fornitoriratepagamenti.Idtransazione = P.Idtransazione"
            ' The unqualified idrata resolves to FornitoriRatePagamenti, the only table in this
            ' branch that has it, selecting payments not linked to a scheduled installment.
            sql = sql & vbCrLf & " where idrata =0         "
            If Not IsNt(Id_Cliente) Then
                If Id_Cliente > 0 Then
                    sql = sql & vbCrLf & " and fornitoriratepagamenti.idfornitore =         " & Id_Cliente
                End If
            End If
            EseguiSqlComm(sql)
        End If
        Exit Sub
        Resume Next
    End Sub

End Module
