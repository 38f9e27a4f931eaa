' Builds one supplier record in the shared RtCliR structure and hands it to AggiungiElenco.
' Identity fields come from the current row of rrcd1, and amounts come from
' ElencoFornitoriIvaAnno, first for the given year and then for other years, each rounded to whole
' units. Each amount read also grows a module-level running total (TotImp, TotIva, TotNimp, TotEs
' and their Ap forms). The caller must position rrcd1 on the supplier first, and should read the
' totals only after every supplier is loaded. The shared rcdB is opened and closed twice, so it
' must be closed on entry, since ADO refuses to open an already open recordset.
Partial Module ElenchiIva

    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''''CARICAMENTO RECORD DI TIPO FORNITORE
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub CaricaFornitore(ByRef Progressivo As Double,
                               ByRef Anno As Integer,
                               ByRef C_Contatto As Double)

        ' Each RCn1 field holds a fixed field code and the matching RCn2 field holds its value.
        ' This pattern runs through the whole record.
        RtCliR.RC0 = CStr(1)
        RtCliR.RC11 = "FR001001"
        RtCliR.RC12 = CStr(Progressivo)
        RtCliR.RC21 = "FR002001"
        If (IsDBNull(rrcd1.Fields("Codicefiscale").Value) = False) Then
            RtCliR.RC22 = rrcd1.Fields("Codicefiscale").Value
        Else
            ' With no tax code, the field becomes spaces as long as the current RC22 value, so the
            ' record keeps its width.
            RtCliR.RC22 = RSet("", Len(RtCliR.RC22))
        End If
        RtCliR.RC31 = "FR003001"
        RtCliR.RC32 = rrcd1.Fields("PartitaIva").Value

        ' This selects this supplier's rows for the requested year. Only the first row is read if
        ' several match.
        Ssql = "select * from ElencoFornitoriIvaAnno where annofattura = " & Anno
        Ssql = Ssql & " and idcontatto = " & C_Contatto
        rcdB.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If (rcdB.EOF = False) Then
            RtCliR.RC41 = "FR004001"
            RtCliR.RC51 = "FR004002"
            RtCliR.RC61 = "FR005001"
            RtCliR.RC71 = "FR006001"
            RtCliR.RC81 = "FR007001"
            RtCliR.RC91 = "FR008001"

            If (IsDBNull(rcdB.Fields("TotaliImponibili").Value) = False) Then
                ' The same rounded value goes to the record and to the running total, so the
                ' totals equal the sum of the written amounts. Math.Round rounds halves to even:
                ' 2.5 gives 2 and 3.5 gives 4.
                RtCliR.RC42 = CStr(Math.Round(rcdB.Fields("TotaliImponibili").Value, 0))
                TotImp += Math.Round(rcdB.Fields("TotaliImponibili").Value, 0)
            Else
                RtCliR.RC42 = CStr(0)
            End If

            If (IsDBNull(rcdB.Fields("TotaleIva").Value) = False) Then
                RtCliR.RC52 = CStr(Math.Round(rcdB.Fields("TotaleIva").Value, 0))
                TotIva += Math.Round(rcdB.Fields("TotaleIva").Value, 0)
            Else
                RtCliR.RC52 = CStr(0)
            End If

            If (IsDBNull(rcdB.Fields("TotaliNonImponibili").Value) = False) Then
                RtCliR.RC72 = CStr(Math.Round(rcdB.Fields("TotaliNonImponibili").Value, 0))
                TotNimp += Math.Round(rcdB.Fields("TotaliNonImponibili").Value, 0)
            Else
                RtCliR.RC72 = CStr(0)
            End If
            If (IsDBNull(rcdB.Fields("TotaliEsenti").Value) = False) Then
                RtCliR.RC82 = CStr(Math.Round(rcdB.Fields("TotaliEsenti").Value, 0))
                TotEs += Math.Round(rcdB.Fields("TotaliEsenti").Value, 0)
            Else
                RtCliR.RC82 = CStr(0)
            End If
            ' No column feeds RC62 or RC92, so they are "0" on both paths.
            RtCliR.RC62 = CStr(0)
            RtCliR.RC92 = CStr(0)
        Else
            ' With no row for the year, the codes are still written and every amount is "0". No
            ' running total changes.
            RtCliR.RC41 = "FR004001"
            RtCliR.RC51 = "FR004002"
            RtCliR.RC61 = "FR005001"
            RtCliR.RC71 = "FR006001"
            RtCliR.RC81 = "FR007001"
            RtCliR.RC91 = "FR008001"
            RtCliR.RC42 = CStr(0)
            RtCliR.RC52 = CStr(0)
            RtCliR.RC62 = CStr(0)
            RtCliR.RC72 = CStr(0)
            RtCliR.RC82 = CStr(0)
            RtCliR.RC92 = CStr(0)
        End If
        rcdB.Close()

        Ssql = "select * from ElencoFornitoriIvaAnno where not annofattura = " & Anno
        Ssql = Ssql & " and idcontatto = " & C_Contatto
        rcdB.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' Only the first row from other years is read, even if several years match.
        ' The labels RC111 to RC151 are written on both paths. With no such row, every amount
        ' from RC102 to RC152 is "0".
        RtCliR.RC111 = "FR009001"
        RtCliR.RC121 = "FR010001"
        RtCliR.RC131 = "FR011001"
        RtCliR.RC141 = "FR012001"
        RtCliR.RC151 = "FR013001"
        ' These two are set before the branch and never changed, so they stay "0".
        RtCliR.RC122 = CStr(0)
        RtCliR.RC152 = CStr(0)
        If (rcdB.EOF = False) Then

            If (IsDBNull(rcdB.Fields("TotaliImponibili").Value) = False) Then
                RtCliR.RC102 = CStr(Math.Round(rcdB.Fields("TotaliImponibili").Value, 0))
                TotImpAp += Math.Round(rcdB.Fields("TotaliImponibili").Value, 0)
            Else
                RtCliR.RC102 = CStr(0)
            End If

            If (IsDBNull(rcdB.Fields("TotaleIva").Value) = False) Then
                RtCliR.RC112 = CStr(Math.Round(rcdB.Fields("TotaleIva").Value, 0))
                TotIvaAp += Math.Round(rcdB.Fields("TotaleIva").Value, 0)
            Else
                RtCliR.RC112 = CStr(0)
            End If

            If (IsDBNull(rcdB.Fields("TotaliNonImponibili").Value) = False) Then
                RtCliR.RC132 = CStr(Math.Round(rcdB.Fields("TotaliNonImponibili").Value, 0))
                TotNimpAp += Math.Round(rcdB.Fields("TotaliNonImponibili").Value, 0)
            Else
                RtCliR.RC132 = CStr(0)
            End If

            If (IsDBNull(rcdB.Fields("TotaliEsenti").Value) = False) Then
                RtCliR.RC142 = CStr(Math.Round(rcdB.Fields("TotaliEsenti").Value, 0))
                TotEsAp += Math.Round(rcdB.Fields("TotaliEsenti").Value, 0)
            Else
                RtCliR.RC142 = CStr(0)
            End If

        Else
            RtCliR.RC102 = CStr(0)
            RtCliR.RC112 = CStr(0)
            RtCliR.RC132 = CStr(0)
            RtCliR.RC142 = CStr(0)
        End If
        rcdB.Close()

        'sostituzione in 42
        RtCliR.RC42 = RSet(Replace(RtCliR.RC42, " ", ""), Len(RtCliR.RC42))
        ' Each amount has its spaces removed and is right-aligned in spaces to its current length.
        ' For example, "1234" in an eight-character field becomes four spaces followed by 1234.
        RtCliR.RC52 = RSet(Replace(RtCliR.RC52, " ", ""), Len(RtCliR.RC52))
        RtCliR.RC62 = RSet(Replace(RtCliR.RC62, " ", ""), Len(RtCliR.RC62))
        RtCliR.RC72 = RSet(Replace(RtCliR.RC72, " ", ""), Len(RtCliR.RC72))
        RtCliR.RC82 = RSet(Replace(RtCliR.RC82, " ", ""), Len(RtCliR.RC82))
        RtCliR.RC92 = RSet(Replace(RtCliR.RC92, " ", ""), Len(RtCliR.RC92))

        RtCliR.RC102 = RSet(Replace(RtCliR.RC102, " ", ""), Len(RtCliR.RC102))
        RtCliR.RC112 = RSet(Replace(RtCliR.RC112, " ", ""), Len(RtCliR.RC112))
        RtCliR.RC122 = RSet(Replace(RtCliR.RC122, " ", ""), Len(RtCliR.RC122))
        RtCliR.RC132 = RSet(Replace(RtCliR.RC132, " ", ""), Len(RtCliR.RC132))
        RtCliR.RC142 = RSet(Replace(RtCliR.RC142, " ", ""), Len(RtCliR.RC142))
        RtCliR.RC152 = RSet(Replace(RtCliR.RC152, " ", ""), Len(RtCliR.RC152))

        RtCliR.RCCont = "A"
        ' Two line breaks follow the record, and RCCont is fixed at "A".
        RtCliR.RCLF = vbCrLf & vbCrLf

        ' Only a name is passed. The record itself reaches AggiungiElenco through the shared
        ' RtCliR, so every field must be set before this call.
        AggiungiElenco("RtCli")

    End Sub


End Module
