' Builds fixed-field records in module-level structures and passes each one to AggiungiElenco by
' name. It produces an opening record from the company table, a summary record for customers or
' for suppliers from the shared totals (TotImp, TotIva, TotNimp, TotEs and their Ap counterparts),
' and a closing record. The closing record copies most of its fields from RTOR, so CaricaRTO has
' to run before CaricaRCoda. Every record ends with "A" and a line break, and its first field
' marks its kind: "0", "3" or "9".
Imports ADODB
Partial Module ElenchiIva
    ''' <summary>
    ''' The customer variant puts the count in R2 with zero in R3 and writes the totals into R4–R13.
    ''' The supplier variant swaps the count into R3 and uses R14–R25.
    ''' </summary>
    Public Sub CaricaRiepilogoClienti(ByRef numero As Double)
        Riep1R.R1 = "3"
        Riep1R.R2 = CStr(numero)
        Riep1R.R3 = CStr(0)
        Riep1R.R4 = CStr(TotImp)
        Riep1R.R5 = CStr(TotIva)
        Riep1R.R6 = CStr(TotNimp)
        Riep1R.R7 = CStr(TotEs)
        Riep1R.R8 = CStr(0)
        Riep1R.R9 = CStr(TotImpAp)
        Riep1R.R10 = CStr(TotIvaAp)
        Riep1R.R11 = CStr(TotNimpAp)
        Riep1R.R12 = CStr(TotEsAp)
        Riep1R.R13 = CStr(0)
        'sistemo formati numerici x eliminare gli spazi
        Riep1R.R2 = RSet(Replace(Riep1R.R2, " ", ""), Len(Riep1R.R2))
        Riep1R.R3 = RSet(Replace(Riep1R.R3, " ", ""), Len(Riep1R.R3))
        Riep1R.R4 = RSet(Replace(Riep1R.R4, " ", ""), Len(Riep1R.R4))
        Riep1R.R5 = RSet(Replace(Riep1R.R5, " ", ""), Len(Riep1R.R5))
        Riep1R.R6 = RSet(Replace(Riep1R.R6, " ", ""), Len(Riep1R.R6))
        Riep1R.R7 = RSet(Replace(Riep1R.R7, " ", ""), Len(Riep1R.R7))
        Riep1R.R8 = RSet(Replace(Riep1R.R8, " ", ""), Len(Riep1R.R8))
        Riep1R.R9 = RSet(Replace(Riep1R.R9, " ", ""), Len(Riep1R.R9))
        Riep1R.R10 = RSet(Replace(Riep1R.R10, " ", ""), Len(Riep1R.R10))
        Riep1R.R11 = RSet(Replace(Riep1R.R11, " ", ""), Len(Riep1R.R11))
        Riep1R.R12 = RSet(Replace(Riep1R.R12, " ", ""), Len(Riep1R.R12))
        Riep1R.R13 = RSet(Replace(Riep1R.R13, " ", ""), Len(Riep1R.R13))
        Riep1R.R27 = "A"
        Riep1R.R28 = vbNewLine
        AggiungiElenco("Riep1")
    End Sub

    ''' <summary>
    ''' Same shape as the customer summary, but zeros are also written into R16, R19, R22 and R25
    ''' between the totals.
    ''' </summary>
    Public Sub CaricaRiepilogoFornitori(ByRef numero As Double)
        Riep1R.R1 = "3"
        Riep1R.R2 = CStr(0)
        Riep1R.R3 = CStr(numero)
        Riep1R.R14 = CStr(TotImp)
        Riep1R.R15 = CStr(TotIva)
        Riep1R.R16 = CStr(0)
        Riep1R.R17 = CStr(TotNimp)
        Riep1R.R18 = CStr(TotEs)
        Riep1R.R19 = CStr(0)
        Riep1R.R20 = CStr(TotImpAp)
        Riep1R.R21 = CStr(TotIvaAp)
        Riep1R.R22 = CStr(0)
        Riep1R.R23 = CStr(TotNimpAp)
        Riep1R.R24 = CStr(TotEsAp)
        Riep1R.R25 = CStr(0)
        'sistemo formati numerici x eliminare gli spazi
        Riep1R.R2 = RSet(Replace(Riep1R.R2, " ", ""), Len(Riep1R.R2))
        Riep1R.R3 = RSet(Replace(Riep1R.R3, " ", ""), Len(Riep1R.R3))
        Riep1R.R14 = RSet(Replace(Riep1R.R14, " ", ""), Len(Riep1R.R14))
        Riep1R.R15 = RSet(Replace(Riep1R.R15, " ", ""), Len(Riep1R.R15))
        Riep1R.R16 = RSet(Replace(Riep1R.R16, " ", ""), Len(Riep1R.R16))
        Riep1R.R17 = RSet(Replace(Riep1R.R17, " ", ""), Len(Riep1R.R17))
        Riep1R.R18 = RSet(Replace(Riep1R.R18, " ", ""), Len(Riep1R.R18))
        Riep1R.R19 = RSet(Replace(Riep1R.R19, " ", ""), Len(Riep1R.R19))
        Riep1R.R20 = RSet(Replace(Riep1R.R20, " ", ""), Len(Riep1R.R20))
        Riep1R.R21 = RSet(Replace(Riep1R.R21, " ", ""), Len(Riep1R.R21))
        Riep1R.R22 = RSet(Replace(Riep1R.R22, " ", ""), Len(Riep1R.R22))
        Riep1R.R23 = RSet(Replace(Riep1R.R23, " ", ""), Len(Riep1R.R23))
        Riep1R.R24 = RSet(Replace(Riep1R.R24, " ", ""), Len(Riep1R.R24))
        Riep1R.R25 = RSet(Replace(Riep1R.R25, " ", ""), Len(Riep1R.R25))

        Riep1R.R27 = "A"
        Riep1R.R28 = vbNewLine
        AggiungiElenco("Riep1")
    End Sub

    Public Sub CaricaRTO(ByRef Anno As Integer)
        Ssql = "select * from datiazienda"
        ' Open sits outside the Try, so if it fails the Finally never runs. The reads below take
        ' the current row, which is the first row the query returns. On an empty table those reads
        ' throw, and the Finally still closes the recordset.
        rcdB.Open(Ssql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        Try
        RTOR.R1 = "0"
        RTOR.R2 = "ECF"
        RTOR.R3 = "00"
        RTOR.R4 = Format(38, "00")
        RTOR.R5 = rcdB.Fields("Codicefiscale").Value
        RTOR.R6 = rcdB.Fields("PartitaIva").Value
        ' Mid cuts the name, city and province to at most 70, 40 and 2 characters; shorter values
        ' are kept whole.
        RTOR.R13 = Mid(rcdB.Fields("nome").Value, 1, 70)
        RTOR.R14 = Mid(rcdB.Fields("città").Value, 1, 40)
        RTOR.R15 = Mid(rcdB.Fields("Provincia").Value, 1, 2)
        ' The year is padded to four digits, so 987 gives "0987"; R4 uses the same pattern, so 38
        ' gives "38".
        RTOR.R17 = Format(Anno, "0000")
        RTOR.R18 = Format(1, "0000")
        RTOR.R19 = Format(1, "0000")
        RTOR.R25 = "A"
        RTOR.R26 = vbNewLine

        Finally
        ' rcdB is closed even if an earlier line throws, so the next Open on it works.
        rcdB.Close()
        End Try
        ' Runs only after the recordset is closed, so an error raised here leaves rcdB free for
        ' its next Open.
        AggiungiElenco("RTO")
    End Sub
    ''' <summary>
    ''' Copies the identity fields from RTOR, so it relies on CaricaRTO having filled them first.
    ''' Fields that CaricaRTO never sets, such as R7–R12, are copied as whatever RTOR currently
    ''' holds.
    ''' </summary>
    Public Sub CaricaRCoda(ByRef Anno As Integer)
        RCodaR.R1 = "9"
        RCodaR.R2 = "ECF"
        RCodaR.R3 = "00"
        RCodaR.R4 = "38"
        RCodaR.R5 = RTOR.R5
        RCodaR.R6 = RTOR.R6
        RCodaR.R7 = RTOR.R7
        RCodaR.R8 = RTOR.R8
        RCodaR.R9 = RTOR.R9
        RCodaR.R10 = RTOR.R10
        RCodaR.R11 = RTOR.R11
        RCodaR.R12 = RTOR.R12
        RCodaR.R13 = RTOR.R13
        RCodaR.R14 = RTOR.R14
        RCodaR.R15 = RTOR.R15
        RCodaR.R16 = RTOR.R16
        RCodaR.R17 = CStr(4)
        ' Unlike R17 in RTOR, the year is written with CStr and not padded, so 987 gives "987".
        RCodaR.R18 = CStr(Anno)
        RCodaR.R19 = RTOR.R19
        RCodaR.R20 = RTOR.R20
        RCodaR.R21 = RTOR.R21
        RCodaR.R22 = RTOR.R22
        RCodaR.R23 = RTOR.R23
        RCodaR.R24 = CStr(1490)
        RCodaR.R25 = "A"
        RCodaR.R26 = vbNewLine
        AggiungiElenco("RCoda")
    End Sub

End Module
