''' <summary>
''' Converts an amount in the given currency into euro using the latest rate starting on or before
''' the given date, read from CambiUIC or CambiInfoEuro depending on ValutaIdeale.F_UsaUic. A
''' missing currency or date, or no matching rate row, yields 0.
''' </summary>
Module CambiUtilizza
    Function Cambio(ByRef IsoVal As String, ByRef importo As Double, iddate As Object) As Decimal
        Dim ritorno As Decimal = 0
        Dim dataCambio As Date
        Dim tm As Double
        If IsNothing.IsNt(IsoVal) Then Return ritorno
        ' Any casing of "euro" returns the amount unchanged, with no lookup.
        If LCase(IsoVal) Like "euro" Then
            ritorno = importo
            Return ritorno
        End If
        If Not IsDate(iddate) Or IsNothing.IsNt(iddate) Then Return ritorno
        ' Drops any time part so only the calendar day is compared.
        dataCambio = DateSerial(Year(CDate(iddate)), Month(CDate(iddate)), DateAndTime.Day(CDate(iddate)))
        sql = "select * from   "
        If ValutaIdeale.F_UsaUic() Then
            sql += vbCrLf & " CambiUIC  "
        Else
            sql += vbCrLf & " CambiInfoEuro  "
        End If

        sql += vbCrLf & " where ("
        sql &= vbCrLf & " (inizio <" & StringaData(dataCambio) & vbCrLf & " or inizio = " & StringaData(dataCambio) & ")"
        sql += vbCrLf & ") AND "
        sql += vbCrLf & " ("
        sql &= vbCrLf & " isoValuta like '" & Replace(IsoVal, "'", "''") & "' )"
        ' Newest start first, so the first row is the rate in effect on that day.
        sql += vbCrLf & " ORDER BY Inizio desc"
        rrcd30.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic, -1)
        On Error GoTo errore
        If rrcd30.EOF Or rrcd30.BOF Then
            ritorno = 0
        Else

            If Not IsNothing.IsNt(rrcd30!Tasso.Value) Then
                tm = Math.Round(rrcd30!Tasso.Value * 1000000)
            End If

            If IsNothing.IsNt(tm) Then
                ritorno = 0
            Else
                ' The rate is rounded to six decimals before dividing. For example, 100 at a rate
                ' of 1.25 gives 1250000, and 100 / 1250000 * 1000000 = 80.00.
                ritorno = Math.Round(((importo + 0) / tm) * 1000000, 2)
            End If
        End If
        rrcd30.Close()
        Return ritorno
errore:
        MsgBox(Err.Description)
        Resume Next
    End Function
End Module
