' Builds the rows of a per-machine VAT print table for one register section, VAT type and
' transaction number. Each routine sums signed amounts from an aggregate view grouped by rate
' (and, except the first, by deduction share), and writes one figure per group into the shared
' recordset rrcd1 opened on cn_temp. Sub_ParzDedCur stores its sums in ImponibileNDEuro; the other
' five look up a row at the same rate with a nonzero base and fill its ivadeducibile or
' ivanondeducibile column, adding a row stamped with Pagina and Progressivo when none is free.
' Routines ending in Cur sum DValuta and AValuta instead of the euro columns. All of them share
' the module-level Ssql, rrcd1, cn, cn_temp and NomePc, so each call overwrites Ssql and leaves
' rrcd1 open on whatever it last queried.
Partial Module ElenchiIva

    Public Sub Sub_ParzDedCur(ByRef SezIva As Integer, ByRef tipoiva As String, ByRef numerotransazione As String, ByRef Progressivo As Integer, ByRef Pagina As Double)
        Dim rs As New ADODB.Recordset
        ' LCase plus Like "*a*" matches any type with an a anywhere, in either case. With deposits
        ' 100 and withdrawals 30, such types get 70 and all others get -70.
        If LCase(tipoiva) Like "*a*" Then
            Ssql = "select sum(importodepositi-importoprelievi) as imponibile,sum(DValuta-AValuta) as imponibileEuro, Aliquota  from "
        Else
            Ssql = "select sum(importoprelievi-importodepositi) as imponibile,sum(AValuta-DValuta) as imponibileEuro, Aliquota  from "
        End If
        Ssql = Ssql & " Estr" & "aiIvaPa" & "rzDeducibile "
        Ssql = Ssql & " where"
        Ssql = Ssql & " SezIva = " & SezIva
        Ssql = Ssql & " and tipoiva = '" & Replace(tipoiva, "'", "''") & "'"
        ' Val keeps only the leading numeric part, so "12/B" gives 12 and a non-numeric string
        ' gives 0. Str then writes the number with a leading space, as " 12", and with a period
        ' for any decimals.
        Ssql = Ssql & " and numerotransazione = " & Str(Val(numerotransazione))
        ' Grouping by Aliquota alone yields one sum per rate, ordered by rate, and that order
        ' decides which group is tried against the existing first row.
        Ssql = Ssql & " group By Aliquota order by Aliquota"

        rs.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            rrcd1.Close()
            ' The per-machine table is reread for this Progressivo only, ordered by id, so the
            ' cursor sits on the lowest-id row.
            rrcd1.Open("Select * From StampaIvaO" & "r" & NomePc & " where progressivo = " & Progressivo & " Order by id", cn_temp, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            ' A fresh row is started only when IsNt returns False for the first row's rate and
            ' that rate differs from the first group's rate. Otherwise that first row is edited in
            ' place, and its ImponibileNDEuro and Aliquota are overwritten.
            If Not IsNt(rrcd1.Fields("Aliquota").Value) Then
                If Not rrcd1.Fields("Aliquota").Value = rs.Fields("Aliquota").Value Then
                    rrcd1.AddNew()
                    rrcd1.Fields("Pagina").Value = Pagina
                    rrcd1.Fields("Progressivo").Value = Progressivo
                End If
            End If
            rrcd1.Fields("ImponibileNDEuro").Value = rs.Fields("ImponibileEuro").Value
            rrcd1.Fields("Aliquota").Value = rs.Fields("Aliquota").Value
            rrcd1.Update()
            ' Advancing here makes the loop below start at the second group, and it appends every
            ' remaining rate as a row of its own.
            rs.MoveNext()
        End If
        Do Until rs.EOF
            rrcd1.AddNew()
            rrcd1.Fields("Pagina").Value = Pagina
            rrcd1.Fields("Progressivo").Value = Progressivo
            rrcd1.Fields("ImponibileNDEuro").Value = rs.Fields("ImponibileEuro").Value
            rrcd1.Fields("Aliquota").Value = rs.Fields("Aliquota").Value
            rrcd1.Update()
            rs.MoveNext()
        Loop
        rs.Close()
        ' rrcd1 is left open, positioned on the last row written.
        rs = Nothing
    End Sub

    ''' <summary>
    ''' For each rate and deduction-share group, the euro sum from the partly deductible view goes
    ''' into ivadeducibile on a row that already carries a base at that rate.
    ''' </summary>
    Public Sub Sub_IvaParzDed(ByRef SezIva As Integer, ByRef tipoiva As String, ByRef numerotransazione As String, ByRef Progressivo As Integer, ByRef Pagina As Double)
        Dim rs As New ADODB.Recordset
        If LCase(tipoiva) Like "*a*" Then
            Ssql = "select sum(importodepositi-importoprelievi) as imponibile,sum(eurodepositi-europrelievi) as imponibileEuro, Aliquota,QuotaDeduzione  from "
        Else
            Ssql = "select sum(importoprelievi-importodepositi) as imponibile,sum(europrelievi-eurodepositi) as imponibileEuro, Aliquota,QuotaDeduzione  from "
        End If
        Ssql = Ssql & " EstraiTotIvaParzDeducibile "
        Ssql = Ssql & " where"
        Ssql = Ssql & " SezIva = " & SezIva
        Ssql = Ssql & " and tipoiva = '" & Replace(tipoiva, "'", "''") & "'"
        Ssql = Ssql & " and numerotransazione = " & Str(Val(numerotransazione))
        Ssql = Ssql & " group By Aliquota,QuotaDeduzione order by Aliquota"

        rs.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Do Until rs.EOF
            rrcd1.Close()
            ' Only rows with a non-null, nonzero ImponibileNDEuro are candidates, which are the
            ' kind of rows Sub_ParzDedCur fills.
            Ssql = "Select * From StampaIvaO" & "r" & NomePc & " where progressivo = " & Progressivo
            Ssql = Ssql & " and not ImponibileNDEuro is null"
            Ssql = Ssql & " and not ImponibileNDEuro =0"
            ' Replace swaps a comma decimal separator for a period so the rate reads as a SQL
            ' number. A rate of 10,5 becomes 10.5, while 22 passes through unchanged.
            Ssql = Ssql & " and aliquota =" & Replace(rs.Fields("Aliquota").Value, ",", ".")
            Ssql = Ssql & " Order by id"
            ' From here on, any error shows its message, closes rs if it is open and exits through
            ' Uscita. Rows already updated stay written.
            On Error GoTo Errori
            rrcd1.Open(Ssql, cn_temp, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            ' A new row is added when no candidate exists, or when the first candidate already
            ' holds ivadeducibile according to IsNt. For example, rate 22 with shares 40 and 100
            ' yields two groups: the first fills the matching row, and the second finds it taken
            ' and appends.
            If rrcd1.EOF OrElse (Not IsNt(rrcd1.Fields("ivadeducibile").Value)) Then
                rrcd1.AddNew()
                rrcd1.Fields("Pagina").Value = Pagina
                rrcd1.Fields("Progressivo").Value = Progressivo
            End If
            ' The euro sum is copied as is into ivadeducibile. No rate or share is applied to it
            ' here.
            rrcd1.Fields("ivadeducibile").Value = rs.Fields("ImponibileEuro").Value
            rrcd1.Fields("Aliquota").Value = rs.Fields("Aliquota").Value
            ' Copying QuotaDeduzione lets two rows at the same rate be told apart by their share.
            rrcd1.Fields("QuotaDeduzione").Value = rs.Fields("QuotaDeduzione").Value
            rrcd1.Update()
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
Uscita:
        Exit Sub
Errori:
        MsgBox(Err.Description)
        If rs.State = ADODB.ObjectStateEnum.adStateOpen Then rs.Close()
        ' Resume Uscita clears the error state and leaves through Exit Sub, so the caller sees no
        ' exception.
        Resume Uscita
    End Sub

    ''' <summary>
    ''' Same steps as Sub_IvaParzDed, but the sum comes from DValuta and AValuta, and it lands in
    ''' the same ivadeducibile column.
    ''' </summary>
    Public Sub Sub_IvaParzDedCur(ByRef SezIva As Integer, ByRef tipoiva As String, ByRef numerotransazione As String, ByRef Progressivo As Integer, ByRef Pagina As Double)
        Dim rs As New ADODB.Recordset
        If LCase(tipoiva) Like "*a*" Then
            Ssql = "select sum(importodepositi-importoprelievi) as imponibile,sum(DValuta-AValuta) as imponibileEuro, Aliquota,QuotaDeduzione  from "
        Else
            Ssql = "select sum(importoprelievi-importodepositi) as imponibile,sum(AValuta-DValuta) as imponibileEuro, Aliquota,QuotaDeduzione  from "
        End If
        Ssql = Ssql & " EstraiTotIvaParzDeducibile "
        Ssql = Ssql & " where"
        Ssql = Ssql & " SezIva = " & SezIva
        Ssql = Ssql & " and tipoiva = '" & Replace(tipoiva, "'", "''") & "'"
        Ssql = Ssql & " and numerotransazione = " & Str(Val(numerotransazione))
        Ssql = Ssql & " group By Aliquota,QuotaDeduzione order by Aliquota"

        rs.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Do Until rs.EOF
            rrcd1.Close()
            Ssql = "Select * From StampaIvaO" & "r" & NomePc & " where progressivo = " & Progressivo
            Ssql = Ssql & " and not ImponibileNDEuro is null"
            Ssql = Ssql & " and not ImponibileNDEuro =0"
            ' The rate text follows the current locale, so the comma swap is what keeps the filter
            ' valid where the comma is the decimal mark.
            Ssql = Ssql & " and aliquota =" & Replace(rs.Fields("Aliquota").Value, ",", ".")
            Ssql = Ssql & " Order by id"
            On Error GoTo Errori
            rrcd1.Open(Ssql, cn_temp, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            ' Since the same occupied test runs on ivadeducibile, a call after Sub_IvaParzDed for
            ' the same rate appends rather than overwrites.
            If rrcd1.EOF OrElse (Not IsNt(rrcd1.Fields("ivadeducibile").Value)) Then
                rrcd1.AddNew()
                rrcd1.Fields("Pagina").Value = Pagina
                rrcd1.Fields("Progressivo").Value = Progressivo
            End If
            rrcd1.Fields("ivadeducibile").Value = rs.Fields("ImponibileEuro").Value
            rrcd1.Fields("Aliquota").Value = rs.Fields("Aliquota").Value
            rrcd1.Fields("QuotaDeduzione").Value = rs.Fields("QuotaDeduzione").Value
            rrcd1.Update()
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
Uscita:
        Exit Sub
Errori:
        MsgBox(Err.Description)
        If rs.State = ADODB.ObjectStateEnum.adStateOpen Then rs.Close()
        Resume Uscita
    End Sub

    ''' <summary>
    ''' Sums the non-deductible view in euros and writes the result into ivanondeducibile.
    ''' </summary>
    Public Sub Sub_IvaNonDed(ByRef SezIva As Integer, ByRef tipoiva As String, ByRef numerotransazione As String, ByRef Progressivo As Integer, ByRef Pagina As Double)
        Dim rs As New ADODB.Recordset
        If LCase(tipoiva) Like "*a*" Then
            Ssql = "select sum(importodepositi-importoprelievi) as imponibile,sum(eurodepositi-europrelievi) as imponibileEuro, Aliquota,QuotaDeduzione  from "
        Else
            Ssql = "select sum(importoprelievi-importodepositi) as imponibile,sum(europrelievi-eurodepositi) as imponibileEuro, Aliquota,QuotaDeduzione  from "
        End If
        Ssql = Ssql & " EstraiTotIvaNonDeducibile "
        Ssql = Ssql & " where"
        Ssql = Ssql & " SezIva = " & SezIva
        Ssql = Ssql & " and tipoiva = '" & Replace(tipoiva, "'", "''") & "'"
        Ssql = Ssql & " and numerotransazione = " & Str(Val(numerotransazione))
        Ssql = Ssql & " group By Aliquota,QuotaDeduzione order by Aliquota"

        rs.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Do Until rs.EOF
            rrcd1.Close()
            Ssql = "Select * From StampaIvaO" & "r" & NomePc & " where progressivo = " & Progressivo
            Ssql = Ssql & " and not ImponibileNDEuro is null"
            Ssql = Ssql & " and not ImponibileNDEuro =0"
            Ssql = Ssql & " and aliquota =" & Replace(rs.Fields("Aliquota").Value, ",", ".")
            Ssql = Ssql & " Order by id"
            On Error GoTo Errori
            rrcd1.Open(Ssql, cn_temp, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            ' The free-row test checks ivanondeducibile, not ivadeducibile. A row already filled
            ' by a deductible routine can therefore also receive the non-deductible figure for the
            ' same rate.
            If rrcd1.EOF OrElse (Not IsNt(rrcd1.Fields("ivanondeducibile").Value)) Then
                rrcd1.AddNew()
                rrcd1.Fields("Pagina").Value = Pagina
                rrcd1.Fields("Progressivo").Value = Progressivo
            End If
            rrcd1.Fields("ivanondeducibile").Value = rs.Fields("ImponibileEuro").Value
            rrcd1.Fields("Aliquota").Value = rs.Fields("Aliquota").Value
            rrcd1.Fields("QuotaDeduzione").Value = rs.Fields("QuotaDeduzione").Value
            rrcd1.Update()
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
Uscita:
        Exit Sub
Errori:
        MsgBox(Err.Description)
        If rs.State = ADODB.ObjectStateEnum.adStateOpen Then rs.Close()
        Resume Uscita
    End Sub

    ''' <summary>
    ''' The currency-amount counterpart of Sub_IvaNonDed, writing DValuta and AValuta sums into
    ''' ivanondeducibile.
    ''' </summary>
    Public Sub Sub_IvaNonDedCur(ByRef SezIva As Integer, ByRef tipoiva As String, ByRef numerotransazione As String, ByRef Progressivo As Integer, ByRef Pagina As Double)
        Dim rs As New ADODB.Recordset
        If LCase(tipoiva) Like "*a*" Then
            Ssql = "select sum(importodepositi-importoprelievi) as imponibile,sum(DValuta-AValuta) as imponibileEuro, Aliquota,QuotaDeduzione  from "
        Else
            Ssql = "select sum(importoprelievi-importodepositi) as imponibile,sum(AValuta-DValuta) as imponibileEuro, Aliquota,QuotaDeduzione  from "
        End If
        Ssql = Ssql & " EstraiTotIvaNonDeducibile "
        Ssql = Ssql & " where"
        Ssql = Ssql & " SezIva = " & SezIva
        Ssql = Ssql & " and tipoiva = '" & Replace(tipoiva, "'", "''") & "'"
        Ssql = Ssql & " and numerotransazione = " & Str(Val(numerotransazione))
        Ssql = Ssql & " group By Aliquota,QuotaDeduzione order by Aliquota"

        rs.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Do Until rs.EOF
            rrcd1.Close()
            Ssql = "Select * From StampaIvaO" & "r" & NomePc & " where progressivo = " & Progressivo
            Ssql = Ssql & " and not ImponibileNDEuro is null"
            Ssql = Ssql & " and not ImponibileNDEuro =0"
            Ssql = Ssql & " and aliquota =" & Replace(rs.Fields("Aliquota").Value, ",", ".")
            Ssql = Ssql & " Order by id"
            On Error GoTo Errori
            rrcd1.Open(Ssql, cn_temp, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            ' Any duplicate rate and share pair on the second pass appends a row, because the
            ' first matching row then already holds a value.
            If rrcd1.EOF OrElse (Not IsNt(rrcd1.Fields("ivanondeducibile").Value)) Then
                rrcd1.AddNew()
                rrcd1.Fields("Pagina").Value = Pagina
                rrcd1.Fields("Progressivo").Value = Progressivo
            End If
            rrcd1.Fields("ivanondeducibile").Value = rs.Fields("ImponibileEuro").Value
            rrcd1.Fields("Aliquota").Value = rs.Fields("Aliquota").Value
            rrcd1.Fields("QuotaDeduzione").Value = rs.Fields("QuotaDeduzione").Value
            rrcd1.Update()
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
Uscita:
        Exit Sub
Errori:
        MsgBox(Err.Description)
        If rs.State = ADODB.ObjectStateEnum.adStateOpen Then rs.Close()
        Resume Uscita
    End Sub

    ''' <summary>
    ''' Sums the fully deductible view in euros and writes into ivadeducibile. It differs from the
    ''' partly deductible routines in which base column marks a row as a candidate.
    ''' </summary>
    Public Sub Sub_IvaDed(ByRef SezIva As Integer, ByRef tipoiva As String, ByRef numerotransazione As String, ByRef Progressivo As Integer, ByRef Pagina As Double)
        Dim rs As New ADODB.Recordset
        If LCase(tipoiva) Like "*a*" Then
            Ssql = "select sum(importodepositi-importoprelievi) as imponibile,sum(eurodepositi-europrelievi) as imponibileEuro, Aliquota,QuotaDeduzione  from "
        Else
            Ssql = "select sum(importoprelievi-importodepositi) as imponibile,sum(europrelievi-eurodepositi) as imponibileEuro, Aliquota,QuotaDeduzione  from "
        End If
        Ssql = Ssql & " EstraiTotIvaDeducibile "
        Ssql = Ssql & " where"
        Ssql = Ssql & " SezIva = " & SezIva
        Ssql = Ssql & " and tipoiva = '" & Replace(tipoiva, "'", "''") & "'"
        Ssql = Ssql & " and numerotransazione = " & Str(Val(numerotransazione))
        Ssql = Ssql & " group By Aliquota,QuotaDeduzione order by Aliquota"

        rs.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Do Until rs.EOF
            rrcd1.Close()
            Ssql = "Select * From StampaIvaO" & "r" & NomePc & " where progressivo = " & Progressivo
            ' Candidates are rows whose ImponibileEuro is set and nonzero. Rows carrying only
            ' ImponibileNDEuro are skipped, so their rates get new rows.
            Ssql = Ssql & " and not ImponibileEuro is null"
            Ssql = Ssql & " and not ImponibileEuro =0"
            Ssql = Ssql & " and aliquota =" & Replace(rs.Fields("Aliquota").Value, ",", ".")
            Ssql = Ssql & " Order by id"
            On Error GoTo Errori
            rrcd1.Open(Ssql, cn_temp, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            ' With no candidate at this rate, the appended row has only Pagina, Progressivo and
            ' the three fields below set by this routine.
            If rrcd1.EOF OrElse (Not IsNt(rrcd1.Fields("ivadeducibile").Value)) Then
                rrcd1.AddNew()
                rrcd1.Fields("Pagina").Value = Pagina
                rrcd1.Fields("Progressivo").Value = Progressivo
            End If
            rrcd1.Fields("ivadeducibile").Value = rs.Fields("ImponibileEuro").Value
            rrcd1.Fields("Aliquota").Value = rs.Fields("Aliquota").Value
            rrcd1.Fields("QuotaDeduzione").Value = rs.Fields("QuotaDeduzione").Value
            rrcd1.Update()
            rs.MoveNext()
        Loop
        rs.Close()
        rs = Nothing
Uscita:
        Exit Sub
Errori:
        MsgBox(Err.Description)
        If rs.State = ADODB.ObjectStateEnum.adStateOpen Then rs.Close()
        Resume Uscita
    End Sub

End Module
