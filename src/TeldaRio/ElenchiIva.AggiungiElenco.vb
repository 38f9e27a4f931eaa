' Fills per-rate VAT rows for printing and emits fixed-layout text records. Sub_IvaSosp and
' Sub_IvaDedCur run the same grouped query over EstraiTotIvaDeducibile on cn. For each rate they
' find or add a row in the StampaIvaOr table whose name ends in NomePc, on cn_temp, through the
' shared recordset rrcd1. They differ only in which columns they sum and which column they write.
' AggiungiElenco joins the fields of one of four shared record structures into the shared Riga,
' writes it to RibaT and also stores it as a row of rrcd7. Everything relies on module-level state
' (Ssql, cn, cn_temp, NomePc, rrcd1, rrcd7, RibaT) being ready before any call.
Partial Module ElenchiIva
    ''' <summary>
    ''' Sums movements for one SezIva, tipoiva and numerotransazione per rate and deduction quota,
    ''' and stores each euro total in the ivaSospesa column of the print table. The ByRef parameters
    ''' are only read, never assigned.
    ''' </summary>
    Public Sub Sub_IvaSosp(ByRef SezIva As Integer, ByRef tipoiva As String, ByRef numerotransazione As String, ByRef Progressivo As Integer, ByRef Pagina As Double)
        Dim rs As New ADODB.Recordset
        With rs
            ' After LCase, Like "*a*" matches any tipoiva containing the letter a. With depositi
            ' 100 and prelievi 30, "A" gives 100-30 = 70 and "V" gives 30-100 = -70.
            If LCase(tipoiva) Like "*a*" Then
                Ssql = "select sum(importodepositi-importoprelievi) as imponibile,sum(eurodepositi-europrelievi) as imponibileEuro, Aliquota,QuotaDeduzione  from "
            Else
                Ssql = "select sum(importoprelievi-importodepositi) as imponibile,sum(europrelievi-eurodepositi) as imponibileEuro, Aliquota,QuotaDeduzione  from "
            End If
            Ssql = Ssql & " EstraiTotIvaDeducibile "

            Ssql = Ssql & " where"
            Ssql = Ssql & " SezIva = " & SezIva
            ' Doubling single quotes keeps a quote inside tipoiva from ending the SQL literal.
            Ssql = Ssql & " and tipoiva = '" & Replace(tipoiva, "'", "''") & "'"
            ' Val reads the leading number and the invariant culture keeps a decimal point in the
            ' SQL, so "123" becomes 123 and text with no leading digits becomes 0.
            Ssql = Ssql & " and numerotransazione = " & Val(numerotransazione).ToString(Globalization.CultureInfo.InvariantCulture)
            ' Returns one row per Aliquota and QuotaDeduzione pair in ascending rate order. A rate
            ' with two deduction quotas yields two rows, and both look up the same print rows.
            Ssql = Ssql & " group By Aliquota,QuotaDeduzione order by Aliquota"
            .Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            Do While Not .EOF
                ' rrcd1 is closed and reopened for each group, so it is expected to be open when
                ' the loop starts.
                rrcd1.Close()
                Ssql = "Select * From StampaIvaOr" & NomePc & " where progressivo = " & Progressivo
                Ssql = Ssql & " and not ImponibileEuro is null"
                Ssql = Ssql & " and not ImponibileEuro =0"
                ' The rate is turned into text and any comma becomes a dot, so a value shown as
                ' 22,5 reaches the SQL as the number 22.5.
                Ssql = Ssql & " and aliquota =" & Replace(!Aliquota, ",", ".")
                Ssql = Ssql & " Order by id"
                ' The handler takes effect only from here. Every later failure in the loop jumps
                ' to Errore and ends the method.
                On Error GoTo Errore
                rrcd1.Open(Ssql, cn_temp, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
                ' A new row carrying Pagina and Progressivo is added when nothing matches, or when
                ' the first matching row (lowest id) fails the IsNt test on ivadeducibile.
                ' Otherwise that first row is overwritten in place.
                If rrcd1.EOF OrElse Not IsNt(rrcd1!ivadeducibile) Then
                    rrcd1.AddNew()
                    rrcd1!Pagina = Pagina
                    rrcd1!Progressivo = Progressivo
                End If
                rrcd1!ivaSospesa = rs!ImponibileEuro
                rrcd1!Aliquota = rs!Aliquota
                rrcd1!QuotaDeduzione = rs!QuotaDeduzione
                ' Commits the row before the next group closes rrcd1. Skipping this would lose the
                ' pending change when the recordset closes.
                rrcd1.Update()
                .MoveNext()
            Loop
            .Close()
        End With
Fine:
        Exit Sub
' Shows the error, closes rs if it is still open and leaves rrcd1 as it is. Resume Fine clears the
' error and exits, so the remaining rate groups are not processed.
Errore:
        MsgBox(Err.Description)
        If rs.State <> ADODB.ObjectStateEnum.adStateClosed Then rs.Close()
        Resume Fine
    End Sub
    ''' <summary>
    ''' Same flow as Sub_IvaSosp, but the totals come from the DValuta and AValuta columns and land
    ''' in ivadeducibile.
    ''' </summary>
    Public Sub Sub_IvaDedCur(ByRef SezIva As Integer, ByRef tipoiva As String, ByRef numerotransazione As String, ByRef Progressivo As Integer, ByRef Pagina As Double)
        Dim rs As New ADODB.Recordset
        With rs
            ' Same sign rule as in Sub_IvaSosp. A tipoiva containing a sums DValuta minus AValuta;
            ' anything else sums the reverse.
            If LCase(tipoiva) Like "*a*" Then
                Ssql = "select sum(importodepositi-importoprelievi) as imponibile,sum(DValuta-AValuta) as imponibileEuro, Aliquota,QuotaDeduzione  from "
            Else
                Ssql = "select sum(importoprelievi-importodepositi) as imponibile,sum(AValuta-DValuta) as imponibileEuro, Aliquota,QuotaDeduzione  from "
            End If
            Ssql = Ssql & " EstraiTotIvaDeducibile "

            Ssql = Ssql & " where"
            Ssql = Ssql & " SezIva = " & SezIva
            Ssql = Ssql & " and tipoiva = '" & Replace(tipoiva, "'", "''") & "'"
            Ssql = Ssql & " and numerotransazione = " & Val(numerotransazione).ToString(Globalization.CultureInfo.InvariantCulture)
            Ssql = Ssql & " group By Aliquota,QuotaDeduzione order by Aliquota"
            .Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            Do While Not .EOF
                rrcd1.Close()
                Ssql = "Select * From StampaIvaOr" & NomePc & " where progressivo = " & Progressivo
                Ssql = Ssql & " and not ImponibileEuro is null"
                Ssql = Ssql & " and not ImponibileEuro =0"
                Ssql = Ssql & " and aliquota =" & Replace(!Aliquota, ",", ".")
                Ssql = Ssql & " Order by id"
                On Error GoTo Errore
                rrcd1.Open(Ssql, cn_temp, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
                ' The column tested here is the same one this method writes at the next step.
                ' Whether a later call for the same rate reuses that row or appends another one
                ' therefore depends on what IsNt returns for the stored value.
                If rrcd1.EOF OrElse Not IsNt(rrcd1!ivadeducibile) Then
                    rrcd1.AddNew()
                    rrcd1!Pagina = Pagina
                    rrcd1!Progressivo = Progressivo
                End If
                ' Writes ivadeducibile, which is the column both methods test when choosing
                ' between reusing a row and adding one.
                rrcd1!ivadeducibile = rs!ImponibileEuro
                rrcd1!Aliquota = rs!Aliquota
                rrcd1!QuotaDeduzione = rs!QuotaDeduzione
                rrcd1.Update()
                .MoveNext()
            Loop
            .Close()
        End With
Fine:
        Exit Sub
Errore:
        MsgBox(Err.Description)
        If rs.State <> ADODB.ObjectStateEnum.adStateClosed Then rs.Close()
        Resume Fine
    End Sub
    ''' <summary>
    ''' Quale picks the record structure by exact, case-sensitive match against "RTO", "RCoda",
    ''' "RtCli" or "Riep1". The result is both written to RibaT and stored in rrcd7.
    ''' </summary>
    Public Sub AggiungiElenco(ByRef Quale As String)
        ' Riga is shared, so it is cleared first. This way an unmatched Quale does not carry the
        ' previous record's text into rrcd7.
        Riga = ""
        Select Case Quale
            Case "RTO"
                ' Fields are joined through CStr in the fixed order R1 to R26, and each field's
                ' position in the output follows that order. Reordering these lines changes the
                ' record layout.
                Riga = CStr(RTOR.R1)
                Riga = Riga & CStr(RTOR.R2)
                Riga = Riga & CStr(RTOR.R3)
                Riga = Riga & CStr(RTOR.R4)
                Riga = Riga & CStr(RTOR.R5)
                Riga = Riga & CStr(RTOR.R6)
                Riga = Riga & CStr(RTOR.R7)
                Riga = Riga & CStr(RTOR.R8)
                Riga = Riga & CStr(RTOR.R9)
                Riga = Riga & CStr(RTOR.R10)
                Riga = Riga & CStr(RTOR.R11)
                Riga = Riga & CStr(RTOR.R12)
                Riga = Riga & CStr(RTOR.R13)
                Riga = Riga & CStr(RTOR.R14)
                Riga = Riga & CStr(RTOR.R15)
                Riga = Riga & CStr(RTOR.R16)
                Riga = Riga & CStr(RTOR.R17)
                Riga = Riga & CStr(RTOR.R18)
                Riga = Riga & CStr(RTOR.R19)
                Riga = Riga & CStr(RTOR.R20)
                Riga = Riga & CStr(RTOR.R21)
                Riga = Riga & CStr(RTOR.R22)
                Riga = Riga & CStr(RTOR.R23)
                Riga = Riga & CStr(RTOR.R24)
                Riga = Riga & CStr(RTOR.R25)
                Riga = Riga & CStr(RTOR.R26)
                ' Each matched branch writes its own record to RibaT; an unmatched Quale writes
                ' nothing there.
                RibaT.Write(Riga)
            Case "RCoda"
                Riga = CStr(RCodaR.R1)
                Riga = Riga & CStr(RCodaR.R2)
                Riga = Riga & CStr(RCodaR.R3)
                Riga = Riga & CStr(RCodaR.R4)
                Riga = Riga & CStr(RCodaR.R5)
                Riga = Riga & CStr(RCodaR.R6)
                Riga = Riga & CStr(RCodaR.R7)
                Riga = Riga & CStr(RCodaR.R8)
                Riga = Riga & CStr(RCodaR.R9)
                Riga = Riga & CStr(RCodaR.R10)
                Riga = Riga & CStr(RCodaR.R11)
                Riga = Riga & CStr(RCodaR.R12)
                Riga = Riga & CStr(RCodaR.R13)
                Riga = Riga & CStr(RCodaR.R14)
                Riga = Riga & CStr(RCodaR.R15)
                Riga = Riga & CStr(RCodaR.R16)
                Riga = Riga & CStr(RCodaR.R17)
                Riga = Riga & CStr(RCodaR.R18)
                Riga = Riga & CStr(RCodaR.R19)
                Riga = Riga & CStr(RCodaR.R20)
                Riga = Riga & CStr(RCodaR.R21)
                Riga = Riga & CStr(RCodaR.R22)
                Riga = Riga & CStr(RCodaR.R23)
                Riga = Riga & CStr(RCodaR.R24)
                Riga = Riga & CStr(RCodaR.R25)
                Riga = Riga & CStr(RCodaR.R26)
                RibaT.Write(Riga)
            Case "RtCli"
                ' The layout is RC0, then the pairs RC11/RC12 through RC701/RC702, then RCFille,
                ' RCCont and RCLF last.
                Riga = CStr(RtCliR.RC0)
                Riga = Riga & CStr(RtCliR.RC11)
                Riga = Riga & CStr(RtCliR.RC12)
                Riga = Riga & CStr(RtCliR.RC21)
                Riga = Riga & CStr(RtCliR.RC22)
                Riga = Riga & CStr(RtCliR.RC31)
                Riga = Riga & CStr(RtCliR.RC32)
                Riga = Riga & CStr(RtCliR.RC41)
                Riga = Riga & CStr(RtCliR.RC42)
                Riga = Riga & CStr(RtCliR.RC51)
                Riga = Riga & CStr(RtCliR.RC52)
                Riga = Riga & CStr(RtCliR.RC61)
                Riga = Riga & CStr(RtCliR.RC62)
                Riga = Riga & CStr(RtCliR.RC71)
                Riga = Riga & CStr(RtCliR.RC72)
                Riga = Riga & CStr(RtCliR.RC81)
                Riga = Riga & CStr(RtCliR.RC82)
                Riga = Riga & CStr(RtCliR.RC91)
                Riga = Riga & CStr(RtCliR.RC92)
                Riga = Riga & CStr(RtCliR.RC101)
                Riga = Riga & CStr(RtCliR.RC102)
                Riga = Riga & CStr(RtCliR.RC111)
                Riga = Riga & CStr(RtCliR.RC112)
                Riga = Riga & CStr(RtCliR.RC121)
                Riga = Riga & CStr(RtCliR.RC122)
                Riga = Riga & CStr(RtCliR.RC131)
                Riga = Riga & CStr(RtCliR.RC132)
                Riga = Riga & CStr(RtCliR.RC141)
                Riga = Riga & CStr(RtCliR.RC142)
                Riga = Riga & CStr(RtCliR.RC151)
                Riga = Riga & CStr(RtCliR.RC152)
                Riga = Riga & CStr(RtCliR.RC161)
                Riga = Riga & CStr(RtCliR.RC162)
                Riga = Riga & CStr(RtCliR.RC171)
                Riga = Riga & CStr(RtCliR.RC172)
                Riga = Riga & CStr(RtCliR.RC181)
                Riga = Riga & CStr(RtCliR.RC182)
                Riga = Riga & CStr(RtCliR.RC191)
                Riga = Riga & CStr(RtCliR.RC192)
                Riga = Riga & CStr(RtCliR.RC201)
                Riga = Riga & CStr(RtCliR.RC202)
                Riga = Riga & CStr(RtCliR.RC211)
                Riga = Riga & CStr(RtCliR.RC212)
                Riga = Riga & CStr(RtCliR.RC221)
                Riga = Riga & CStr(RtCliR.RC222)
                Riga = Riga & CStr(RtCliR.RC231)
                Riga = Riga & CStr(RtCliR.RC232)
                Riga = Riga & CStr(RtCliR.RC241)
                Riga = Riga & CStr(RtCliR.RC242)
                Riga = Riga & CStr(RtCliR.RC251)
                Riga = Riga & CStr(RtCliR.RC252)
                Riga = Riga & CStr(RtCliR.RC261)
                Riga = Riga & CStr(RtCliR.RC262)
                Riga = Riga & CStr(RtCliR.RC271)
                Riga = Riga & CStr(RtCliR.RC272)
                Riga = Riga & CStr(RtCliR.RC281)
                Riga = Riga & CStr(RtCliR.RC282)
                Riga = Riga & CStr(RtCliR.RC291)
                Riga = Riga & CStr(RtCliR.RC292)
                Riga = Riga & CStr(RtCliR.RC301)
                Riga = Riga & CStr(RtCliR.RC302)
                Riga = Riga & CStr(RtCliR.RC311)
                Riga = Riga & CStr(RtCliR.RC312)
                Riga = Riga & CStr(RtCliR.RC321)
                Riga = Riga & CStr(RtCliR.RC322)
                Riga = Riga & CStr(RtCliR.RC331)
                Riga = Riga & CStr(RtCliR.RC332)
                Riga = Riga & CStr(RtCliR.RC341)
                Riga = Riga & CStr(RtCliR.RC342)
                Riga = Riga & CStr(RtCliR.RC351)
                Riga = Riga & CStr(RtCliR.RC352)
                Riga = Riga & CStr(RtCliR.RC361)
                Riga = Riga & CStr(RtCliR.RC362)
                Riga = Riga & CStr(RtCliR.RC371)
                Riga = Riga & CStr(RtCliR.RC372)
                Riga = Riga & CStr(RtCliR.RC381)
                Riga = Riga & CStr(RtCliR.RC382)
                Riga = Riga & CStr(RtCliR.RC391)
                Riga = Riga & CStr(RtCliR.RC392)
                Riga = Riga & CStr(RtCliR.RC401)
                Riga = Riga & CStr(RtCliR.RC402)
                Riga = Riga & CStr(RtCliR.RC411)
                Riga = Riga & CStr(RtCliR.RC412)
                Riga = Riga & CStr(RtCliR.RC421)
                Riga = Riga & CStr(RtCliR.RC422)
                Riga = Riga & CStr(RtCliR.RC431)
                Riga = Riga & CStr(RtCliR.RC432)
                Riga = Riga & CStr(RtCliR.RC441)
                Riga = Riga & CStr(RtCliR.RC442)
                Riga = Riga & CStr(RtCliR.RC451)
                Riga = Riga & CStr(RtCliR.RC452)
                Riga = Riga & CStr(RtCliR.RC461)
                Riga = Riga & CStr(RtCliR.RC462)
                Riga = Riga & CStr(RtCliR.RC471)
                Riga = Riga & CStr(RtCliR.RC472)
                Riga = Riga & CStr(RtCliR.RC481)
                Riga = Riga & CStr(RtCliR.RC482)
                Riga = Riga & CStr(RtCliR.RC491)
                Riga = Riga & CStr(RtCliR.RC492)
                Riga = Riga & CStr(RtCliR.RC501)
                Riga = Riga & CStr(RtCliR.RC502)
                Riga = Riga & CStr(RtCliR.RC511)
                Riga = Riga & CStr(RtCliR.RC512)
                Riga = Riga & CStr(RtCliR.RC521)
                Riga = Riga & CStr(RtCliR.RC522)
                Riga = Riga & CStr(RtCliR.RC531)
                Riga = Riga & CStr(RtCliR.RC532)
                Riga = Riga & CStr(RtCliR.RC541)
                Riga = Riga & CStr(RtCliR.RC542)
                Riga = Riga & CStr(RtCliR.RC551)
                Riga = Riga & CStr(RtCliR.RC552)
                Riga = Riga & CStr(RtCliR.RC561)
                Riga = Riga & CStr(RtCliR.RC562)
                Riga = Riga & CStr(RtCliR.RC571)
                Riga = Riga & CStr(RtCliR.RC572)
                Riga = Riga & CStr(RtCliR.RC581)
                Riga = Riga & CStr(RtCliR.RC582)
                Riga = Riga & CStr(RtCliR.RC591)
                Riga = Riga & CStr(RtCliR.RC592)
                Riga = Riga & CStr(RtCliR.RC601)
                Riga = Riga & CStr(RtCliR.RC602)
                Riga = Riga & CStr(RtCliR.RC611)
                Riga = Riga & CStr(RtCliR.RC612)
                Riga = Riga & CStr(RtCliR.RC621)
                Riga = Riga & CStr(RtCliR.RC622)
                Riga = Riga & CStr(RtCliR.RC631)
                Riga = Riga & CStr(RtCliR.RC632)
                Riga = Riga & CStr(RtCliR.RC641)
                Riga = Riga & CStr(RtCliR.RC642)
                Riga = Riga & CStr(RtCliR.RC651)
                Riga = Riga & CStr(RtCliR.RC652)
                Riga = Riga & CStr(RtCliR.RC661)
                Riga = Riga & CStr(RtCliR.RC662)
                Riga = Riga & CStr(RtCliR.RC671)
                Riga = Riga & CStr(RtCliR.RC672)
                Riga = Riga & CStr(RtCliR.RC681)
                Riga = Riga & CStr(RtCliR.RC682)
                Riga = Riga & CStr(RtCliR.RC691)
                Riga = Riga & CStr(RtCliR.RC692)
                Riga = Riga & CStr(RtCliR.RC701)
                Riga = Riga & CStr(RtCliR.RC702)
                ' The three trailing fields always close the RtCli record, after all seventy
                ' pairs.
                Riga = Riga & CStr(RtCliR.RCFille)
                Riga = Riga & CStr(RtCliR.RCCont)
                Riga = Riga & CStr(RtCliR.RCLF)
                RibaT.Write(Riga)
            Case "Riep1"
                ' Riep1 joins 28 fields, while RTO and RCoda join 26 each.
                Riga = CStr(Riep1R.R1)
                Riga = Riga & CStr(Riep1R.R2)
                Riga = Riga & CStr(Riep1R.R3)
                Riga = Riga & CStr(Riep1R.R4)
                Riga = Riga & CStr(Riep1R.R5)
                Riga = Riga & CStr(Riep1R.R6)
                Riga = Riga & CStr(Riep1R.R7)
                Riga = Riga & CStr(Riep1R.R8)
                Riga = Riga & CStr(Riep1R.R9)
                Riga = Riga & CStr(Riep1R.R10)
                Riga = Riga & CStr(Riep1R.R11)
                Riga = Riga & CStr(Riep1R.R12)
                Riga = Riga & CStr(Riep1R.R13)
                Riga = Riga & CStr(Riep1R.R14)
                Riga = Riga & CStr(Riep1R.R15)
                Riga = Riga & CStr(Riep1R.R16)
                Riga = Riga & CStr(Riep1R.R17)
                Riga = Riga & CStr(Riep1R.R18)
                Riga = Riga & CStr(Riep1R.R19)
                Riga = Riga & CStr(Riep1R.R20)
                Riga = Riga & CStr(Riep1R.R21)
                Riga = Riga & CStr(Riep1R.R22)
                Riga = Riga & CStr(Riep1R.R23)
                Riga = Riga & CStr(Riep1R.R24)
                Riga = Riga & CStr(Riep1R.R25)
                Riga = Riga & CStr(Riep1R.R26)
                Riga = Riga & CStr(Riep1R.R27)
                Riga = Riga & CStr(Riep1R.R28)
                RibaT.Write(Riga)
        End Select
        ' Runs for every Quale, including an unmatched one, which adds a row whose Testo is the
        ' cleared Riga.
        rrcd7.AddNew()
        ' Left caps the stored text at 1798 characters. A 1900-character Riga keeps only its first
        ' 1798 in Testo, while RibaT already received the whole line; shorter text is stored
        ' whole.
        rrcd7!Testo = Left(Riga, 1798)
        ' Only Update and the lines after it are covered here. An error raised by AddNew or the
        ' assignment above goes back to the caller.
        On Error GoTo Errore
        rrcd7.Update()
        Dim K As Double
        K = Len(rrcd7!Testo)
        K = Len(Riga)
        Exit Sub
' Resume Next continues after the failing statement. A failed Update therefore shows its message
' and the method still returns normally.
Errore:
        MsgBox(Err.Description)
        Resume Next
    End Sub
End Module
