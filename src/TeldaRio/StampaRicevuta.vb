' Sums the net of DareRendiconto minus AvereRendiconto in the partitadoppia ledger for one account
' or one project over a chosen period. Each function builds its query in the shared sql variable,
' opens it as a read-only keyset recordset on the shared connection cn, and reads one summed row.
' All three share the same period filter (earlier years, later years, or one calendar month) and
' the same exclusion of transactions that touch the opening or closing groups. They also share an
' optional SpCash filter that keeps only transactions with a cash-type leg, a contact or, for
' projects, a cost split.
Imports ADODB
Imports System.Data.OleDb
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop.Word
Imports Microsoft.Office.Interop
Imports Word = Microsoft.Office.Interop.Word
Imports Microsoft.Office.Interop.Excel.XlBorderWeight
Imports Microsoft.Office.Interop.Excel.XlLineStyle
Imports System.Management
Partial Module StampaRicevuta
    Private IdCassa As Double
    Private IdBanca As Double

    Private IdTerzi As Double

    Private IdTerzi1 As Double
    Private IdDonor As Integer


    Private idTransf As Double
    Private idTransf1 As Double

    Private rc As New ADODB.Recordset
    Private N As Integer

    Private C_Stato As Integer

    Private Rig As Double
    Private Col As Integer

    Private Ssql As String
    Private NonEsiste As Boolean
    Private X As Integer
    Private ff As Integer
    Private RigaInizio As Integer
    Private RigaFine As Integer




    ''' <summary>
    ''' Returns the net movement of account C_Conto over the period chosen by DataInizio, Prima and
    ''' Dopo, optionally limited to administrative site C_Sede. If no rows match, SUM yields NULL,
    ''' the IsNt checks skip it and the result stays 0.
    ''' </summary>
    Public Function F_VariazioneMensileConto(ByRef C_Conto As Double, ByRef C_Sede As Double, ByRef DataInizio As Date, ByRef Prima As Boolean, ByRef Dopo As Boolean, ByRef C_Valuta As Double, Optional ByRef SpCash As Boolean = False) As Double
        sql = "Select "
        sql = sql + vbcrlf + " sum (Darerendiconto-avererendiconto) As darer,"
        sql = sql + vbcrlf + " sum (DareRendiconto-AvereRendiconto) As dare"
        sql = sql + vbcrlf + " from partitadoppia"
        sql = sql + vbcrlf + " where "
        sql = sql + vbcrlf + " partitadoppia.idconto = " & C_Conto

        ' The site filter is added only when IsNt reports a value for C_Sede; otherwise rows from
        ' every idsedeamm are summed.
        If Not IsNt(C_Sede) Then
            sql = sql + vbcrlf + "               AND idsedeamm = " & C_Sede
        End If

        ' Prima wins over Dopo. Prima sums all years before DataInizio's year, Dopo sums all years
        ' after it, and with neither flag set the range is the calendar month of DataInizio. For
        ' any day in March the range runs from DateSerial(y, 3, 1) to DateSerial(y, 4, 0), which
        ' VB rolls back to March 31. In December, month 13 rolls into the next year, so day 0
        ' still gives December 31.
        If Prima Then sql = sql + vbcrlf + " and year(datatransazione) < " & Year(DataInizio) _
        Else If Dopo Then sql = sql + vbcrlf + " and year(datatransazione) > " & Year(DataInizio) _
         Else : sql = sql + vbcrlf + " and datatransazione between " & StringaData(DateSerial(Year(DataInizio), Month(DataInizio), 1)) & vbcrlf + " and " & StringaData(DateSerial(Year(DataInizio), Month(DataInizio) + 1, 0))


        ' Drops every row whose transaction (same NumeroTransazione and idsede) has any row in the
        ' opening group or either closing group, so year-opening and year-closing entries never
        ' count as movement. The three group ids are fetched anew each time the query is built.
        sql = sql + vbcrlf + " and  (NOT EXISTS"
        sql = sql + vbcrlf + " (SELECT  * FROM  Partitadoppia AS B "
        sql = sql + vbcrlf + "  WHERE"
        sql = sql + vbcrlf + " (B.NumeroTransazione =  partitadoppia.NumeroTransazione"
        sql = sql + vbcrlf + " and B.idsede =  partitadoppia.idsede)"
        sql = sql + vbcrlf + " and ("
        sql = sql + vbcrlf + " b.IdGruppo = " & Id_GruppoApertura()
        sql = sql + vbcrlf + " or"
        sql = sql + vbcrlf + " b.IdGruppo = " & Id_GruppoChiusuraP()
        sql = sql + vbcrlf + " or"
        sql = sql + vbcrlf + " b.IdGruppo = " & Id_GruppoChiusuraE()
        sql = sql + vbcrlf + ")))  "

        ' With SpCash, a row counts only if its transaction also has a row on an account matched
        ' by StringaFinCash() or a row with idcontatto above zero. Both EXISTS subqueries
        ' correlate through NomeContabilità, so that name has to refer to the outer table for the
        ' match to apply per transaction.
        If SpCash Then
            sql = sql + vbcrlf + " and ("
            sql = sql + vbcrlf + " ( "
            sql = sql + vbcrlf + "  EXISTS"
            sql = sql + vbcrlf + " ("
            sql = sql + vbcrlf + "SELECT  idconto FROM  " & NomeContabilità & " AS C "
            sql = sql + vbcrlf + "   inner join conti COn on con.idconto = c.idconto"
            sql = sql + vbcrlf + " where ("
            ' Appended without a line break; it supplies the condition on the joined conti row,
            ' aliased con.
            sql = sql + StringaFinCash()
            sql = sql + vbcrlf + ")"
            sql = sql + vbcrlf + " and  "
            sql = sql + vbcrlf + " ("
            sql = sql + vbcrlf + " " & NomeContabilità & ".NumeroTransazione = c.NumeroTransazione"
            sql = sql + vbcrlf + " AND " & NomeContabilità & ".IdSede = c.IdSede "
            sql = sql + vbcrlf + ")"
            sql = sql + vbcrlf + " )"
            sql = sql + vbcrlf + " )"
            sql = sql + vbcrlf + " or "
            sql = sql + vbcrlf + " ( "
            sql = sql + vbcrlf + "  EXISTS"
            sql = sql + vbcrlf + " ("
            sql = sql + vbcrlf + "SELECT  idcontatto FROM  " & NomeContabilità & " AS Z "
            sql = sql + vbcrlf + " where ("
            sql = sql + vbcrlf + " z.idcontatto > 0 "
            sql = sql + vbcrlf + ")"
            sql = sql + vbcrlf + " and  "
            sql = sql + vbcrlf + " ("
            sql = sql + vbcrlf + " " & NomeContabilità & ".NumeroTransazione = z.NumeroTransazione"
            sql = sql + vbcrlf + " AND " & NomeContabilità & ".IdSede = z.IdSede "
            sql = sql + vbcrlf + ")"
            sql = sql + vbcrlf + " )"
            sql = sql + vbcrlf + " )"
            sql = sql + vbcrlf + " )"
        End If

        Dim Rs As New ADODB.Recordset
        ' An aggregate query returns a single row, so the EOF test is only a guard; the IsNt
        ' checks handle the NULL sums produced when nothing matches.
        Rs.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
        Dim dare As Double = 0
        Dim darer As Double = 0

        If Not Rs.EOF Then
            If Not IsNt(Rs("dare").Value) Then dare = Rs("dare").Value
            If Not IsNt(Rs("darer").Value) Then darer = Rs("darer").Value

        End If
        Rs.Close()

        ' dare is the default result; a C_Valuta above 1001 switches it to darer.
        F_VariazioneMensileConto = dare
        If Not IsNt(darer) And C_Valuta > 1001 Then F_VariazioneMensileConto = darer


    End Function
    ''' <summary>
    ''' Uses the same period, exclusion and SpCash logic as F_VariazioneMensileConto, but the site
    ''' comes from F_sede rather than a parameter. The column returned depends on the report
    ''' currency of the project linked to the account. The return value is assigned only when a
    ''' non-NULL sum is read, so if no rows match the function returns 0.
    ''' </summary>
    Public Function F_SpesoMensileConto(ByRef C_Conto As Double, ByRef DataInizio As Date, ByRef Prima As Boolean, ByRef Dopo As Boolean, Optional ByRef SpCash As Boolean = False) As Double
        sql = "Select "
        sql = sql + vbcrlf + " sum (Darerendiconto-avererendiconto) As darer,"
        sql = sql + vbcrlf + " sum (DareRendiconto-AvereRendiconto) As dare"
        sql = sql + vbcrlf + " from partitadoppia"
        sql = sql + vbcrlf + " where "
        sql = sql + vbcrlf + " partitadoppia.idconto = " & C_Conto

        If Not IsNt(F_sede) Then
            sql = sql + vbcrlf + "               AND idsedeamm = " & F_sede
        End If

        If Prima Then sql = sql + vbcrlf + " and year(datatransazione) < " & Year(DataInizio) _
         Else If Dopo Then sql = sql + vbcrlf + " and year(datatransazione) > " & Year(DataInizio) _
            Else : sql = sql + vbcrlf + " and datatransazione between " & StringaData(DateSerial(Year(DataInizio), Month(DataInizio), 1)) & vbcrlf + " and " & StringaData(DateSerial(Year(DataInizio), Month(DataInizio) + 1, 0))

        sql = sql + vbcrlf + " and  (NOT EXISTS"
        sql = sql + vbcrlf + " (SELECT  * FROM  Partitadoppia AS B "
        sql = sql + vbcrlf + "  WHERE"
        sql = sql + vbcrlf + " (B.NumeroTransazione =  partitadoppia.NumeroTransazione"
        sql = sql + vbcrlf + " and B.idsede =  partitadoppia.idsede)"
        sql = sql + vbcrlf + " and ("
        sql = sql + vbcrlf + " b.IdGruppo = " & Id_GruppoApertura()
        sql = sql + vbcrlf + " or"
        sql = sql + vbcrlf + " b.IdGruppo = " & Id_GruppoChiusuraP()
        sql = sql + vbcrlf + " or"
        sql = sql + vbcrlf + " b.IdGruppo = " & Id_GruppoChiusuraE()
        sql = sql + vbcrlf + ")))  "

        ' This SpCash filter adds a third alternative when the account's linked project id is
        ' above 101: the transaction may also qualify by appearing in PartitaDoppiaRipartizioni.
        If SpCash Then
            sql = sql + vbcrlf + " and ("
            sql = sql + vbcrlf + " ( "
            sql = sql + vbcrlf + "  EXISTS"
            sql = sql + vbcrlf + " ("
            sql = sql + vbcrlf + "SELECT  idconto FROM  " & NomeContabilità & " AS C "
            sql = sql + vbcrlf + "   inner join conti COn on con.idconto = c.idconto"
            sql = sql + vbcrlf + " where ("
            sql = sql + StringaFinCash()
            sql = sql + vbcrlf + ")"
            sql = sql + vbcrlf + " and  "
            sql = sql + vbcrlf + " ("
            sql = sql + vbcrlf + " " & NomeContabilità & ".NumeroTransazione = c.NumeroTransazione"
            sql = sql + vbcrlf + " AND " & NomeContabilità & ".IdSede = c.IdSede "
            sql = sql + vbcrlf + ")"
            sql = sql + vbcrlf + " )"
            sql = sql + vbcrlf + " )"
            sql = sql + vbcrlf + " or "
            sql = sql + vbcrlf + " ( "
            sql = sql + vbcrlf + "  EXISTS"
            sql = sql + vbcrlf + " ("
            sql = sql + vbcrlf + "SELECT  idcontatto FROM  " & NomeContabilità & " AS Z "
            sql = sql + vbcrlf + " where ("
            sql = sql + vbcrlf + " z.idcontatto > 0 "
            sql = sql + vbcrlf + ")"
            sql = sql + vbcrlf + " and  "
            sql = sql + vbcrlf + " ("
            sql = sql + vbcrlf + " " & NomeContabilità & ".NumeroTransazione = z.NumeroTransazione"
            sql = sql + vbcrlf + " AND " & NomeContabilità & ".IdSede = z.IdSede "
            sql = sql + vbcrlf + ")"
            sql = sql + vbcrlf + " )"
            sql = sql + vbcrlf + " )"

            ' Progetto_Collegato is called twice: here for this branch and again after the query
            ' for the currency choice.
            If Progetto_Collegato(C_Conto) > 101 Then
                sql = sql + vbcrlf + " or "
                sql = sql + vbcrlf + " ( "
                sql = sql + vbcrlf + "  EXISTS"
                sql = sql + vbcrlf + " ("
                sql = sql + vbcrlf + "SELECT numerotransazione from   PartitaDoppiaRipartizioni AS Z "
                sql = sql + vbcrlf + " where "
                sql = sql + vbcrlf + " ("
                sql = sql + vbcrlf + " (" & NomeContabilità & ".NumeroTransazione = z.NumeroTransazione"
                sql = sql + vbcrlf + " AND " & NomeContabilità & ".IdSede = z.IdSede )"
                sql = sql + vbcrlf + ")"
                sql = sql + vbcrlf + " )"
                sql = sql + vbcrlf + " )"
            End If

            ' Closes the OR group opened after SpCash. It sits outside the If above so the
            ' parentheses balance whether or not the ripartizioni branch was added.
            sql = sql + vbcrlf + " )"
        End If

        Dim Rs As New ADODB.Recordset
        Rs.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)
        Dim dare As Double = 0
        Dim darer As Double = 0

        If Not Rs.EOF Then

            ' If the linked project's report currency is 1001, the dare column is returned; any
            ' other code returns darer.
            If ValutaIdeale.F_ValutaReport(Progetto_Collegato(C_Conto)) = 1001 Then
                If Not IsNt(Rs("dare").Value) Then F_SpesoMensileConto = Rs("dare").Value

            Else

                If Not IsNt(Rs("darer").Value) Then F_SpesoMensileConto = Rs("darer").Value
            End If
        End If

        Rs.Close()


    End Function
    ''' <summary>
    ''' Returns the net DareRendiconto minus AvereRendiconto for project C_Progetto over the same
    ''' period choices, counting only accounts with IdMacro 1 or 4. When S_Unione is set,
    ''' Stringa_Unione is appended inside the parenthesis that holds the IdProgetto test, so it
    ''' extends that condition before the macro and site filters apply.
    ''' </summary>
    Public Function F_SpesoMensileProgettoField(ByRef C_Progetto As Double, ByRef DataInizio As Date, ByRef Prima As Boolean, ByRef Dopo As Boolean, ByRef SpCash As Boolean, ByRef C_Sede As Double) As Double
        sql = "Select "
        sql = sql + vbcrlf + " sum (DareRendiconto- AvereRendiconto) As dare"
        sql = sql + vbcrlf + " from partitadoppia inner join conti on conti.idconto= partitadoppia.idconto"
        sql = sql + vbcrlf + " where "
        sql = sql + vbcrlf + " ("
        sql = sql + vbcrlf + " IdProgetto=" & C_Progetto

        If S_Unione Then sql = sql + Stringa_Unione

        sql = sql + vbcrlf + " )"
        sql = sql + vbcrlf + " and (conti.IdMacro = 4 or conti.IdMacro =1)"
        If Not IsNt(C_Sede) Then
            sql = sql + vbcrlf + "               AND idsedeamm = " & C_Sede
        End If
        If Prima Then sql = sql + vbcrlf + " and year(datatransazione) < " & Year(DataInizio) _
        Else If Dopo Then sql = sql + vbcrlf + " and year(datatransazione) > " & Year(DataInizio) _
         Else : sql = sql + vbcrlf + " and datatransazione between " & StringaData(DateSerial(Year(DataInizio), Month(DataInizio), 1)) & vbcrlf + " and " & StringaData(DateSerial(Year(DataInizio), Month(DataInizio) + 1, 0))


        ' Same exclusion of opening and closing transactions. The group ids appear in a different
        ' order from the other functions, but the OR makes the result the same.
        sql = sql + vbcrlf + " and  (NOT EXISTS"
        sql = sql + vbcrlf + " (SELECT  * FROM  Partitadoppia AS B "
        sql = sql + vbcrlf + "  WHERE"
        sql = sql + vbcrlf + " (B.NumeroTransazione =  partitadoppia.NumeroTransazione"
        sql = sql + vbcrlf + " and B.idsede =  partitadoppia.idsede)"
        sql = sql + vbcrlf + " and ("
        sql = sql + vbcrlf + " b.IdGruppo = " & Id_GruppoApertura()
        sql = sql + vbcrlf + " or b.IdGruppo = " & Id_GruppoChiusuraE()
        sql = sql + vbcrlf + " or b.IdGruppo = " & Id_GruppoChiusuraP()
        sql = sql + vbcrlf + ")))  "

        ' Here a cash leg is recognised by a conti row whose idgruppi starts with 'C.IV.', not by
        ' StringaFinCash().
        If SpCash Then
            sql = sql + vbcrlf + " and ("
            sql = sql + vbcrlf + " ( "
            sql = sql + vbcrlf + "  EXISTS"
            sql = sql + vbcrlf + " ("
            sql = sql + vbcrlf + "SELECT  c.idconto FROM  " & NomeContabilità & " AS C "
            sql = sql + vbcrlf + "inner join conti On c.idconto = conti.idconto "
            sql = sql + vbcrlf + " where ("
            sql = sql + vbcrlf + " conti.idgruppi like 'C.IV.%'"
            sql = sql + vbcrlf + ")"
            sql = sql + vbcrlf + " and  "
            sql = sql + vbcrlf + " ("
            sql = sql + vbcrlf + " " & NomeContabilità & ".NumeroTransazione = c.NumeroTransazione"
            sql = sql + vbcrlf + " AND " & NomeContabilità & ".IdSede = c.IdSede "
            sql = sql + vbcrlf + ")"
            sql = sql + vbcrlf + " )"
            sql = sql + vbcrlf + " )"

            sql = sql + vbcrlf + " or "
            sql = sql + vbcrlf + " ( "
            sql = sql + vbcrlf + "  EXISTS"
            sql = sql + vbcrlf + " ("
            sql = sql + vbcrlf + "SELECT  idcontatto FROM  " & NomeContabilità & " AS Z "
            sql = sql + vbcrlf + " where ("
            sql = sql + vbcrlf + " z.idcontatto > 0 "
            sql = sql + vbcrlf + ")"
            sql = sql + vbcrlf + " and  "
            sql = sql + vbcrlf + " ("
            sql = sql + vbcrlf + " " & NomeContabilità & ".NumeroTransazione = z.NumeroTransazione"
            sql = sql + vbcrlf + " AND " & NomeContabilità & ".IdSede = z.IdSede "
            sql = sql + vbcrlf + ")"
            sql = sql + vbcrlf + " )"
            sql = sql + vbcrlf + " )"

            ' The threshold of 101 is tested on C_Progetto itself, because the project is already
            ' known here.
            If C_Progetto > 101 Then
                sql = sql + vbcrlf + " or "
                sql = sql + vbcrlf + " ( "
                sql = sql + vbcrlf + "  EXISTS"
                sql = sql + vbcrlf + " ("
                sql = sql + vbcrlf + "SELECT numerotransazione from   PartitaDoppiaRipartizioni AS Z "
                sql = sql + vbcrlf + " where "
                sql = sql + vbcrlf + " ("
                sql = sql + vbcrlf + " (" & NomeContabilità & ".NumeroTransazione = z.NumeroTransazione"
                sql = sql + vbcrlf + " AND " & NomeContabilità & ".IdSede = z.IdSede )"
                sql = sql + vbcrlf + ")"
                sql = sql + vbcrlf + " )"
                sql = sql + vbcrlf + " )"
            End If

            ' Closes the SpCash OR group. It sits outside the If above so the parentheses balance
            ' in both cases.
            sql = sql + vbcrlf + " )"
        End If
        Dim Rs As New ADODB.Recordset
        Rs.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockReadOnly)

        Dim d As Double = 0
        Dim dare As Double = 0

        ' A NULL sum, which occurs when no rows match, leaves dare at 0, so the function returns
        ' 0.
        If Not Rs.EOF Then
            If Not IsNt(Rs("dare").Value) Then dare = Rs("dare").Value

        End If
        Rs.Close()

        F_SpesoMensileProgettoField = dare


    End Function

End Module
