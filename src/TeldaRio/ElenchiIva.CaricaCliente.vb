' Builds one fixed-layout customer record in the shared structure RtCliR and hands it to
' AggiungiElenco. The tax code and VAT number come from the current row of rrcd1, which the caller
' must position first. The amounts come from two queries on ElencoClientiIvaAnno, run one after
' the other through the shared recordset rcdB: one for the year Anno and one for every other year.
' Each amount written is also added to a module-level running total (TotImp, TotIva, TotNimp,
' TotEs and their Ap forms). Nothing here resets those totals, so their starting value across
' repeated calls is up to the caller.
Partial Module ElenchiIva
    ''' <summary>
    ''' Builds one customer record in RtCliR and appends it. The steps are: the tax code and VAT
    ''' number, totals for Anno, totals for other years, blank slots, filler and line end.
    ''' </summary>
    Public Sub CaricaCliente(ByRef Progressivo As Double, ByRef Anno As Integer, ByRef C_Contatto As Double)
        RtCliR.RC0 = CStr(1)
        RtCliR.RC11 = "CL001001"
        ' Progressivo is a Double, so a whole value such as 12 converts to "12". The text is
        ' right-aligned later, with the other numeric fields.
        RtCliR.RC12 = CStr(Progressivo)
        RtCliR.RC21 = "CL002001"


        ' When the tax code is null, RC22 is filled with spaces.
        If IsDBNull(rrcd1.Fields("Codicefiscale").Value) = False Then
            ' The value is assigned as returned by the field, with no trimming or padding.
            RtCliR.RC22 = rrcd1.Fields("Codicefiscale").Value
        Else
            ' The number of spaces is the length RC22 holds at this moment, because Len reads the
            ' field before it is overwritten.
            RtCliR.RC22 = RSet("", Len(RtCliR.RC22))
        End If
        RtCliR.RC31 = "CL003001"
        ' PartitaIva comes from the same rrcd1 row. Unlike the amounts, it is not passed through
        ' the right-alignment step below.
        RtCliR.RC32 = rrcd1.Fields("PartitaIva").Value


        ' Both numbers are joined straight into the SQL text. For example, C_Contatto = 57 gives
        ' the clause "and idcontatto = 57".
        Ssql = "select * from ElencoClientiIvaAnno where annofattura = " & Anno
        Ssql = Ssql & " and idcontatto = " & C_Contatto


        ' Only the current (first) row of the result is read. If several rows match, the later
        ' ones never reach the record or the totals.
        rcdB.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)


        If rcdB.EOF = False Then
            RtCliR.RC41 = "CL004001"
            RtCliR.RC51 = "CL004002"
            RtCliR.RC61 = "CL005001"
            RtCliR.RC71 = "CL006001"
            RtCliR.RC81 = "CL007001"
            RtCliR.RC91 = "CL008001"
            ' Each of the four amounts follows the same rule: a null field writes "0" and leaves
            ' its running total unchanged.
            If IsDBNull(rcdB.Fields("TotaliImponibili").Value) = False Then
                ' Math.Round with 0 digits uses round-half-to-even by default. So 1234.5 becomes
                ' 1234 and 1235.5 becomes 1236.
                RtCliR.RC42 = Math.Round(rcdB.Fields("TotaliImponibili").Value, 0)
                ' The same rounded figure goes into the record and the running total, so the total
                ' equals the sum of the amounts printed across calls.
                TotImp = TotImp + Math.Round(rcdB.Fields("TotaliImponibili").Value, 0)
            Else
                RtCliR.RC42 = CStr(0)
            End If
            If IsDBNull(rcdB.Fields("TotaleIva").Value) = False Then
                RtCliR.RC52 = Math.Round(rcdB.Fields("TotaleIva").Value, 0)
                TotIva = TotIva + Math.Round(rcdB.Fields("TotaleIva").Value, 0)
            Else
                RtCliR.RC52 = CStr(0)
            End If

            If IsDBNull(rcdB.Fields("TotaliNonImponibili").Value) = False Then

                RtCliR.RC62 = Math.Round(rcdB.Fields("TotaliNonImponibili").Value, 0)
                TotNimp = TotNimp + Math.Round(rcdB.Fields("TotaliNonImponibili").Value, 0)
            Else
                RtCliR.RC62 = CStr(0)
            End If
            If IsDBNull(rcdB.Fields("TotaliEsenti").Value) = False Then

                RtCliR.RC72 = Math.Round(rcdB.Fields("TotaliEsenti").Value, 0)
                TotEs = TotEs + Math.Round(rcdB.Fields("TotaliEsenti").Value, 0)
            Else
                RtCliR.RC72 = CStr(0)
            End If
            ' RC82 is set to "0" whether or not a row was found.
            RtCliR.RC82 = CStr(0)
        Else
            ' With no row for Anno, the record keeps the same labels but every amount is "0", and
            ' no running total changes.
            RtCliR.RC41 = "CL004001"
            RtCliR.RC51 = "CL004002"
            RtCliR.RC61 = "CL005001"
            RtCliR.RC71 = "CL006001"
            RtCliR.RC81 = "CL007001"
            RtCliR.RC42 = CStr(0)
            RtCliR.RC52 = CStr(0)
            RtCliR.RC62 = CStr(0)
            RtCliR.RC72 = CStr(0)
            RtCliR.RC82 = CStr(0)
            RtCliR.RC91 = "CL008001"
        End If

        ' rcdB must be closed here: ADO raises an error when Open is called on a Recordset that is
        ' already open.
        rcdB.Close()

        ' "not annofattura =" matches rows of every year except Anno. Only the first returned row
        ' is used; the rows are not summed across those years.
        Ssql = "select * from ElencoClientiIvaAnno where not annofattura = " & Anno
        Ssql = Ssql & " and idcontatto = " & C_Contatto

        rcdB.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)


        ' The labels RC101 to RC131 are written on both paths. With no such row, every amount
        ' from RC92 to RC132 is "0".
        RtCliR.RC101 = "CL008002"
        RtCliR.RC111 = "CL009001"
        RtCliR.RC121 = "CL010001"
        RtCliR.RC131 = "CL011001"
        RtCliR.RC132 = CStr(0)
        ' The amounts from these other years feed the Ap totals, kept separate from the Anno
        ' totals above.
        If rcdB.EOF = False Then
            If IsDBNull(rcdB.Fields("TotaliImponibili").Value) = False Then
                RtCliR.RC92 = Math.Round(rcdB.Fields("TotaliImponibili").Value, 0)
                TotImpAp = TotImpAp + Math.Round(rcdB.Fields("TotaliImponibili").Value, 0)
            Else
                RtCliR.RC92 = CStr(0)
            End If
            If IsDBNull(rcdB.Fields("TotaleIva").Value) = False Then
                RtCliR.RC102 = Math.Round(rcdB.Fields("TotaleIva").Value, 0)
                TotIvaAp = TotIvaAp + Math.Round(rcdB.Fields("TotaleIva").Value, 0)
            Else
                RtCliR.RC102 = CStr(0)
            End If

            If IsDBNull(rcdB.Fields("TotaliNonImponibili").Value) = False Then
                RtCliR.RC112 = Math.Round(rcdB.Fields("TotaliNonImponibili").Value, 0)
                TotNimpAp = TotNimpAp + Math.Round(rcdB.Fields("TotaliNonImponibili").Value, 0)
            Else
                RtCliR.RC112 = CStr(0)
            End If
            If IsDBNull(rcdB.Fields("TotaliEsenti").Value) = False Then
                RtCliR.RC122 = Math.Round(rcdB.Fields("TotaliEsenti").Value, 0)
                TotEsAp = TotEsAp + Math.Round(rcdB.Fields("TotaliEsenti").Value, 0)
            Else
                RtCliR.RC122 = CStr(0)
            End If
        Else
            RtCliR.RC92 = CStr(0)
            RtCliR.RC102 = CStr(0)
            RtCliR.RC112 = CStr(0)
            RtCliR.RC122 = CStr(0)
        End If

        rcdB.Close()


        'tipo record 1 R
        RtCliR.RC12 = RSet(Replace(RtCliR.RC12, " ", ""), Len(RtCliR.RC12))

        'tipo record 2 R
        RtCliR.RC42 = RSet(Replace(RtCliR.RC42, " ", ""), Len(RtCliR.RC42))

        'tipo record 3 R
        RtCliR.RC52 = RSet(Replace(RtCliR.RC52, " ", ""), Len(RtCliR.RC52))

        'tipo record 4 R
        RtCliR.RC62 = RSet(Replace(RtCliR.RC62, " ", ""), Len(RtCliR.RC62))

        'tipo record 5 R
        RtCliR.RC72 = RSet(Replace(RtCliR.RC72, " ", ""), Len(RtCliR.RC72))

        'tipo record 6 R
        RtCliR.RC82 = RSet(Replace(RtCliR.RC82, " ", ""), Len(RtCliR.RC82))

        'tipo record 2 R
        RtCliR.RC92 = RSet(Replace(RtCliR.RC92, " ", ""), Len(RtCliR.RC92))

        'tipo record 3 R
        RtCliR.RC102 = RSet(Replace(RtCliR.RC102, " ", ""), Len(RtCliR.RC102))

        'tipo record 4 R
        RtCliR.RC112 = RSet(Replace(RtCliR.RC112, " ", ""), Len(RtCliR.RC112))

        'tipo record 5 R
        RtCliR.RC122 = RSet(Replace(RtCliR.RC122, " ", ""), Len(RtCliR.RC122))

        'tipo record 6 R
        RtCliR.RC132 = RSet(Replace(RtCliR.RC132, " ", ""), Len(RtCliR.RC132))



        ' Fills 57 unused label/value pairs, RC141 through RC702, with blanks: eight spaces for
        ' each label and sixteen for each value.
        RtCliR.RC141 = "        "
        RtCliR.RC142 = "                "
        RtCliR.RC151 = "        "
        RtCliR.RC152 = "                "
        RtCliR.RC161 = "        "
        RtCliR.RC162 = "                "
        RtCliR.RC171 = "        "
        RtCliR.RC172 = "                "
        RtCliR.RC181 = "        "
        RtCliR.RC182 = "                "
        RtCliR.RC191 = "        "
        RtCliR.RC192 = "                "
        RtCliR.RC201 = "        "
        RtCliR.RC202 = "                "
        RtCliR.RC211 = "        "
        RtCliR.RC212 = "                "
        RtCliR.RC221 = "        "
        RtCliR.RC222 = "                "
        RtCliR.RC231 = "        "
        RtCliR.RC232 = "                "
        RtCliR.RC241 = "        "
        RtCliR.RC242 = "                "
        RtCliR.RC251 = "        "
        RtCliR.RC252 = "                "
        RtCliR.RC261 = "        "
        RtCliR.RC262 = "                "
        RtCliR.RC271 = "        "
        RtCliR.RC272 = "                "
        RtCliR.RC281 = "        "
        RtCliR.RC282 = "                "
        RtCliR.RC291 = "        "
        RtCliR.RC292 = "                "
        RtCliR.RC301 = "        "
        RtCliR.RC302 = "                "
        RtCliR.RC311 = "        "
        RtCliR.RC312 = "                "
        RtCliR.RC321 = "        "
        RtCliR.RC322 = "                "
        RtCliR.RC331 = "        "
        RtCliR.RC332 = "                "
        RtCliR.RC341 = "        "
        RtCliR.RC342 = "                "
        RtCliR.RC351 = "        "
        RtCliR.RC352 = "                "
        RtCliR.RC361 = "        "
        RtCliR.RC362 = "                "
        RtCliR.RC371 = "        "
        RtCliR.RC372 = "                "
        RtCliR.RC381 = "        "
        RtCliR.RC382 = "                "
        RtCliR.RC391 = "        "
        RtCliR.RC392 = "                "
        RtCliR.RC401 = "        "
        RtCliR.RC402 = "                "
        RtCliR.RC411 = "        "
        RtCliR.RC412 = "                "
        RtCliR.RC421 = "        "
        RtCliR.RC422 = "                "
        RtCliR.RC431 = "        "
        RtCliR.RC432 = "                "
        RtCliR.RC441 = "        "
        RtCliR.RC442 = "                "
        RtCliR.RC451 = "        "
        RtCliR.RC452 = "                "
        RtCliR.RC461 = "        "
        RtCliR.RC462 = "                "
        RtCliR.RC471 = "        "
        RtCliR.RC472 = "                "
        RtCliR.RC481 = "        "
        RtCliR.RC482 = "                "
        RtCliR.RC491 = "        "
        RtCliR.RC492 = "                "
        RtCliR.RC501 = "        "
        RtCliR.RC502 = "                "
        RtCliR.RC511 = "        "
        RtCliR.RC512 = "                "
        RtCliR.RC521 = "        "
        RtCliR.RC522 = "                "
        RtCliR.RC531 = "        "
        RtCliR.RC532 = "                "
        RtCliR.RC541 = "        "
        RtCliR.RC542 = "                "
        RtCliR.RC551 = "        "
        RtCliR.RC552 = "                "
        RtCliR.RC561 = "        "
        RtCliR.RC562 = "                "
        RtCliR.RC571 = "        "
        RtCliR.RC572 = "                "
        RtCliR.RC581 = "        "
        RtCliR.RC582 = "                "
        RtCliR.RC591 = "        "
        RtCliR.RC592 = "                "
        RtCliR.RC601 = "        "
        RtCliR.RC602 = "                "
        RtCliR.RC611 = "        "
        RtCliR.RC612 = "                "
        RtCliR.RC621 = "        "
        RtCliR.RC622 = "                "
        RtCliR.RC631 = "        "
        RtCliR.RC632 = "                "
        RtCliR.RC641 = "        "
        RtCliR.RC642 = "                "
        RtCliR.RC651 = "        "
        RtCliR.RC652 = "                "
        RtCliR.RC661 = "        "
        RtCliR.RC662 = "                "
        RtCliR.RC671 = "        "
        RtCliR.RC672 = "                "
        RtCliR.RC681 = "        "
        RtCliR.RC682 = "                "
        RtCliR.RC691 = "        "
        RtCliR.RC692 = "                "
        RtCliR.RC701 = "        "
        RtCliR.RC702 = "                "
        ' The filler is cleared before the loop; otherwise it would keep growing from the previous
        ' record.
        RtCliR.RCFille = CStr("")
        ' Each pass appends one space, so the filler ends at exactly 116 spaces.
        For i = 1 To 116
            RtCliR.RCFille = RtCliR.RCFille & (" ")
        Next i
        RtCliR.RCCont = "A"
        ' The record ends with two CR LF pairs, four characters in all.
        RtCliR.RCLF = Chr(13) & Chr(10) & Chr(13) & Chr(10)
        ' This call must stay last, because every field of RtCliR is set above before the record
        ' is handed over under the key "RtCli".
        AggiungiElenco("RtCli")

    End Sub


End Module
