' Each routine sums one category of VAT amounts for a single transaction, grouped by rate, and
' writes the totals into the per-machine print table StampaIvaOr plus NomePc. They share
' module-level state: Ssql holds the query text, cn is the source connection, cn_temp is the print
' table's connection and rrcd1 is the print recordset. Each routine follows the same path. It
' builds a signed aggregate query, and if the query returns any rate it reopens rrcd1 on the rows
' carrying the given Progressivo. The lowest rate then fills the row the cursor lands on, and
' every further rate is added as a new row tagged with Pagina and Progressivo. The Cur variants
' total the DValuta/AValuta columns into imponibileEuro, where the others total
' eurodepositi/europrelievi.
Partial Module ElenchiIva

    ''' <summary>
    ''' Totals the EstraiEsente amounts by rate from DValuta/AValuta and stores each total in Esente
    ''' with its rate in ArtEs.
    ''' </summary>
    Public Sub Sub_EsenteCur(ByRef SezIva As Integer, ByRef tipoiva As String, ByRef numerotransazione As String, ByRef Progressivo As Integer, ByRef Pagina As Double)
        Dim rs2 As New ADODB.Recordset
        Dim rs As ADODB.Recordset

        rs = rs2

        ' The sign depends on the case-insensitive presence of "a" in tipoiva. With "A", deposits
        ' of 100 and withdrawals of 30 give 70; with a tipoiva lacking "a", the same movements
        ' give -70.
        If LCase(tipoiva) Like "*a*" Then
            Ssql = "select sum(importodepositi-importoprelievi) as imponibile,sum(DValuta-AValuta) as imponibileEuro, Aliquota "
        Else
            Ssql = "select sum(importoprelievi-importodepositi) as imponibile,sum(AValuta-DValuta) as imponibileEuro, Aliquota "
        End If
        Ssql = Ssql & " FROM EstraiEsente "
        Ssql = Ssql & " where"
        Ssql = Ssql & " SezIva = " & SezIva
        ' Doubling single quotes keeps the literal intact, so O'x becomes 'O''x'.
        Ssql = Ssql & " and tipoiva = '" & Replace(tipoiva, "'", "''") & "'"
        ' Val reads only the leading numeric part, so "12abc" filters on 12 and text with no
        ' leading digits filters on 0.
        Ssql = Ssql & " and numerotransazione = " & Val(numerotransazione)
        ' Grouping and ordering give one row per rate in ascending order, so the first row read is
        ' always the lowest rate.
        Ssql = Ssql & " group By Aliquota order by Aliquota"
        rs.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        ' When no rate is returned, rrcd1 is neither closed nor reopened and no print row changes.
        If Not rs.EOF Then
            ' rrcd1 must already be open on entry, because Close on a closed ADO recordset raises
            ' an error before the reopen.
            rrcd1.Close()
            ' Ordering by id leaves the cursor on the lowest-id row for this Progressivo, and that
            ' row receives the first total.
            rrcd1.Open("Select * from StampaIvaOr" & NomePc & " where progressivo = " & Progressivo & " Order by id", cn_temp, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

            ' The first rate overwrites the current print row instead of adding one, so a row with
            ' other columns already filled gains its exempt amount in place.
            rrcd1!Esente = rs!ImponibileEuro
            rrcd1!ArtEs = rs!Aliquota
            rrcd1.Update()

            rs.MoveNext()
        End If
        ' Each further rate becomes its own row, so rates 4, 10 and 22 give one updated row plus
        ' two new ones. Pagina and Progressivo are copied so that a later reopen filtered on
        ' Progressivo finds these rows.
        Do While Not rs.EOF
            rrcd1.AddNew()
            rrcd1!Pagina = Pagina
            rrcd1!Progressivo = Progressivo
            rrcd1!Esente = rs!ImponibileEuro
            rrcd1!ArtEs = rs!Aliquota
            rrcd1.Update()

            rs.MoveNext()
        Loop
        ' Only the source recordset is closed; rrcd1 stays open for the next routine, which closes
        ' it before reopening.
        rs.Close()
        rs = Nothing
    End Sub
    ''' <summary>
    ''' Totals EstraiEscluso by rate from the euro columns and stores each total in Escluso with its
    ''' rate in ArtFC.
    ''' </summary>
    Public Sub Sub_Escluso(ByRef SezIva As Integer, ByRef tipoiva As String, ByRef numerotransazione As String, ByRef Progressivo As Integer, ByRef Pagina As Double)
        Dim rs2 As New ADODB.Recordset
        Dim rs As ADODB.Recordset

        rs = rs2

        If LCase(tipoiva) Like "*a*" Then
            Ssql = "select sum(importodepositi-importoprelievi) as imponibile,sum(eurodepositi-europrelievi) as imponibileEuro, Aliquota "
        Else
            Ssql = "select sum(importoprelievi-importodepositi) as imponibile,sum(europrelievi-eurodepositi) as imponibileEuro, Aliquota "
        End If
        Ssql = Ssql & " FROM EstraiEscluso "
        Ssql = Ssql & " where"
        Ssql = Ssql & " SezIva = " & SezIva
        Ssql = Ssql & " and tipoiva = '" & Replace(tipoiva, "'", "''") & "'"
        Ssql = Ssql & " and numerotransazione = " & Val(numerotransazione)
        Ssql = Ssql & " group By Aliquota order by Aliquota"
        rs.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        If Not rs.EOF Then
            rrcd1.Close()
            rrcd1.Open("Select * From StampaIvaOr" & NomePc & " where progressivo = " & Progressivo & " Order by id", cn_temp, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

            ' The lowest excluded rate fills the first print row for this Progressivo, overwriting
            ' any Escluso and ArtFC already there.
            rrcd1!Escluso = rs!ImponibileEuro
            rrcd1!ArtFC = rs!Aliquota
            rrcd1.Update()
            rs.MoveNext()
        End If
        Do While Not rs.EOF
            rrcd1.AddNew()
            rrcd1!Pagina = Pagina
            rrcd1!Progressivo = Progressivo
            rrcd1!Escluso = rs!ImponibileEuro
            rrcd1!ArtFC = rs!Aliquota
            rrcd1.Update()
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
    End Sub
    ''' <summary>
    ''' Same flow as Sub_Escluso, but the totals come from DValuta/AValuta.
    ''' </summary>
    Public Sub Sub_EsclusoCur(ByRef SezIva As Integer, ByRef tipoiva As String, ByRef numerotransazione As String, ByRef Progressivo As Integer, ByRef Pagina As Double)
        Dim rs2 As New ADODB.Recordset
        Dim rs As ADODB.Recordset

        rs = rs2

        If LCase(tipoiva) Like "*a*" Then
            Ssql = "select sum(importodepositi-importoprelievi) as imponibile,sum(DValuta-AValuta) as imponibileEuro, Aliquota "
        Else
            Ssql = "select sum(importoprelievi-importodepositi) as imponibile,sum(AValuta-DValuta) as imponibileEuro, Aliquota "
        End If
        Ssql = Ssql & " FROM EstraiEscluso "
        Ssql = Ssql & " where"
        Ssql = Ssql & " SezIva = " & SezIva
        Ssql = Ssql & " and tipoiva = '" & Replace(tipoiva, "'", "''") & "'"
        Ssql = Ssql & " and numerotransazione = " & Val(numerotransazione)
        Ssql = Ssql & " group By Aliquota order by Aliquota"
        rs.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        If Not rs.EOF Then
            rrcd1.Close()
            rrcd1.Open("Select * From StampaIvaOr" & NomePc & " where progressivo = " & Progressivo & " Order by id", cn_temp, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

            rrcd1!Escluso = rs!ImponibileEuro
            rrcd1!ArtFC = rs!Aliquota
            rrcd1.Update()
            rs.MoveNext()
        End If
        Do While Not rs.EOF
            rrcd1.AddNew()
            rrcd1!Pagina = Pagina
            rrcd1!Progressivo = Progressivo
            rrcd1!Escluso = rs!ImponibileEuro
            rrcd1!ArtFC = rs!Aliquota
            rrcd1.Update()
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
    End Sub
    ''' <summary>
    ''' Totals EstraiIvaNonDeducibile by rate from the euro columns into ImponibileNDEuro and
    ''' Aliquota. Unlike the routines above, the first row is shared only when its rate agrees.
    ''' </summary>
    Public Sub Sub_NonDed(ByRef SezIva As Integer, ByRef tipoiva As String, ByRef numerotransazione As String, ByRef Progressivo As Integer, ByRef Pagina As Double)
        Dim rs2 As New ADODB.Recordset
        Dim rs As ADODB.Recordset

        rs = rs2

        If LCase(tipoiva) Like "*a*" Then
            Ssql = "select sum(importodepositi-importoprelievi) as imponibile,sum(eurodepositi-europrelievi) as imponibileEuro, Aliquota  from "
        Else
            Ssql = "select sum(importoprelievi-importodepositi) as imponibile,sum(europrelievi-eurodepositi) as imponibileEuro, Aliquota  from "
        End If
        Ssql = Ssql & " EstraiIvaNonDeducibile "
        Ssql = Ssql & " where"
        Ssql = Ssql & " SezIva = " & SezIva
        Ssql = Ssql & " and tipoiva = '" & Replace(tipoiva, "'", "''") & "'"
        Ssql = Ssql & " and numerotransazione = " & Val(numerotransazione)
        Ssql = Ssql & " group By Aliquota order by Aliquota"
        rs.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        If Not rs.EOF Then
            rrcd1.Close()
            rrcd1.Open("Select * From StampaIvaOr" & NomePc & " where progressivo = " & Progressivo & " Order by id", cn_temp, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

            ' The first print row already has its own Aliquota column, so writing a different rate
            ' over it would corrupt that row. When IsNothing.IsNt does not report the existing
            ' rate and it differs from the lowest non-deductible rate, a new row is started
            ' instead. When the rates match, or IsNt reports the existing value, the row is
            ' updated in place.
            If Not IsNothing.IsNt(rrcd1!Aliquota) Then
                If Not rrcd1!Aliquota = rs!Aliquota Then
                    rrcd1.AddNew()
                    rrcd1!Pagina = Pagina
                    rrcd1!Progressivo = Progressivo
                End If
            End If


            ' These assignments go either to the new row from AddNew or to the existing row, so a
            ' rate already printed at 22 and a non-deductible total at 22 end up on the same line.
            rrcd1!ImponibileNDEuro = rs!ImponibileEuro
            rrcd1!Aliquota = rs!Aliquota
            rrcd1.Update()
            rs.MoveNext()
        End If
        Do While Not rs.EOF
            rrcd1.AddNew()
            rrcd1!Pagina = Pagina
            rrcd1!Progressivo = Progressivo
            rrcd1!ImponibileNDEuro = rs!ImponibileEuro
            rrcd1!Aliquota = rs!Aliquota
            rrcd1.Update()
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
    End Sub
    ''' <summary>
    ''' Same flow as Sub_NonDed, including the rate check on the first row, but the totals come from
    ''' DValuta/AValuta.
    ''' </summary>
    Public Sub Sub_NonDedCur(ByRef SezIva As Integer, ByRef tipoiva As String, ByRef numerotransazione As String, ByRef Progressivo As Integer, ByRef Pagina As Double)
        Dim rs2 As New ADODB.Recordset
        Dim rs As ADODB.Recordset

        rs = rs2

        If LCase(tipoiva) Like "*a*" Then
            Ssql = "select sum(importodepositi-importoprelievi) as imponibile,sum(DValuta-AValuta) as imponibileEuro, Aliquota  from "
        Else
            Ssql = "select sum(importoprelievi-importodepositi) as imponibile,sum(AValuta-DValuta) as imponibileEuro, Aliquota  from "
        End If
        Ssql = Ssql & " EstraiIvaNonDeducibile "
        Ssql = Ssql & " where"
        Ssql = Ssql & " SezIva = " & SezIva
        Ssql = Ssql & " and tipoiva = '" & Replace(tipoiva, "'", "''") & "'"
        Ssql = Ssql & " and numerotransazione = " & Val(numerotransazione)
        Ssql = Ssql & " group By Aliquota order by Aliquota"
        rs.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        If Not rs.EOF Then
            rrcd1.Close()
            rrcd1.Open("Select * From StampaIvaOr" & NomePc & " where progressivo = " & Progressivo & " Order by id", cn_temp, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            ' As in Sub_NonDed, a differing non-empty rate on the first print row makes the first
            ' total go to a new row.
            If Not IsNothing.IsNt(rrcd1!Aliquota) Then
                If Not rrcd1!Aliquota = rs!Aliquota Then

                    rrcd1.AddNew()
                    rrcd1!Pagina = Pagina
                    rrcd1!Progressivo = Progressivo
                End If
            End If
            rrcd1!ImponibileNDEuro = rs!ImponibileEuro
            rrcd1!Aliquota = rs!Aliquota
            rrcd1.Update()
            rs.MoveNext()
        End If
        Do While Not rs.EOF
            rrcd1.AddNew()
            rrcd1!Pagina = Pagina
            rrcd1!Progressivo = Progressivo
            rrcd1!ImponibileNDEuro = rs!ImponibileEuro
            rrcd1!Aliquota = rs!Aliquota
            rrcd1.Update()
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
    End Sub
    ''' <summary>
    ''' Totals EstraiIvaParzDeducibile by rate from the euro columns and writes them to the same
    ''' ImponibileNDEuro and Aliquota columns as Sub_NonDed. On a matching rate, a call after
    ''' Sub_NonDed for the same Progressivo replaces that row's value.
    ''' </summary>
    Public Sub Sub_ParzDed(ByRef SezIva As Integer, ByRef tipoiva As String, ByRef numerotransazione As String, ByRef Progressivo As Integer, ByRef Pagina As Double)
        Dim rs2 As New ADODB.Recordset
        Dim rs As ADODB.Recordset

        rs = rs2

        If LCase(tipoiva) Like "*a*" Then
            Ssql = "select sum(importodepositi-importoprelievi) as imponibile,sum(eurodepositi-europrelievi) as imponibileEuro, Aliquota  from "
        Else
            Ssql = "select sum(importoprelievi-importodepositi) as imponibile,sum(europrelievi-eurodepositi) as imponibileEuro, Aliquota  from "
        End If
        Ssql = Ssql & " EstraiIvaParzDeducibile "
        Ssql = Ssql & " where"
        Ssql = Ssql & " SezIva = " & SezIva
        Ssql = Ssql & " and tipoiva = '" & Replace(tipoiva, "'", "''") & "'"
        Ssql = Ssql & " and numerotransazione = " & Val(numerotransazione)
        Ssql = Ssql & " group By Aliquota order by Aliquota"
        rs.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        If Not rs.EOF Then
            rrcd1.Close()
            rrcd1.Open("Select * From StampaIvaOr" & NomePc & " where progressivo = " & Progressivo & " Order by id", cn_temp, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

            ' This applies the same rule as the non-deductible routines: only a differing,
            ' non-empty existing rate forces a new row for the first total.
            If Not IsNothing.IsNt(rrcd1!Aliquota) Then
                If Not rrcd1!Aliquota = rs!Aliquota Then
                    rrcd1.AddNew()
                    rrcd1!Pagina = Pagina
                    rrcd1!Progressivo = Progressivo
                End If
            End If

            rrcd1!ImponibileNDEuro = rs!ImponibileEuro
            rrcd1!Aliquota = rs!Aliquota
            rrcd1.Update()
            rs.MoveNext()
        End If
        ' Rates after the first are always appended, even if a print row with the same rate
        ' already exists for this Progressivo.
        Do While Not rs.EOF
            rrcd1.AddNew()
            rrcd1!Pagina = Pagina
            rrcd1!Progressivo = Progressivo
            rrcd1!ImponibileNDEuro = rs!ImponibileEuro
            rrcd1!Aliquota = rs!Aliquota
            rrcd1.Update()
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
    End Sub
End Module
