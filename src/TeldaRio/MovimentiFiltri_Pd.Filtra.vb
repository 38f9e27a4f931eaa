Partial Friend Class MovimentiFiltri_Pd
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the WHERE clause of the filters chosen on the form, for a query on the ledger
    ''' aliased P: project, currency, account (C_Conto), ledger group (C_gruppoMastro), contact
    ''' (C_Fornitore) and contact type, transaction numbers, ticked or unticked rows, a text in
    ''' the description or reference and an amount. With "Contengono" ticked (Check5, CheckBox3,
    ''' Check6) the account, group or contact selects whole transactions that have a line on it.
    ''' The text starts with " where ", or is empty when no filter is set, and is kept in sqlTemp
    ''' so that the date filters appended next know whether to go on with " and ".
    ''' </summary>
    Private Function F_Filtra() As String
        Dim sql As String = ""
        Dim Importo As String

        If Not IsNt(C_Progetto) Then sql &= vbCrLf & " and P.IdProgetto = " & C_Progetto
        If Not IsNt(C_Valuta) Then sql &= vbCrLf & " and P.IdValuta = " & C_Valuta

        If Not IsNt(C_Conto) Then
            If Check5.CheckState = CheckState.Checked Then
                sql &= vbCrLf & " and " & F_Contengono("IdConto", C_Conto)
            Else
                sql &= vbCrLf & " and P.IdConto = " & C_Conto
            End If
        End If

        If Not IsNt(C_gruppoMastro) Then
            If CheckBox3.CheckState = CheckState.Checked Then
                sql &= vbCrLf & " and " & F_Contengono("IdGruppo", C_gruppoMastro)
            Else
                sql &= vbCrLf & " and P.IdGruppo = " & C_gruppoMastro
            End If
        End If

        If Not IsNt(C_Fornitore) Then
            If Check6.CheckState = CheckState.Checked Then
                sql &= vbCrLf & " and " & F_Contengono("IdContatto", C_Fornitore)
            Else
                sql &= vbCrLf & " and P.IdContatto = " & C_Fornitore
            End If
        End If

        If Not IsNt(C_tipo) Then
            sql &= vbCrLf & " and P.IdContatto in (select idcontatto from contatti where IdTipoAnagrafica = " & C_tipo & ")"
        End If

        If IsNumeric(N_Inizio.Text) Then sql &= vbCrLf & " and P.NumeroTransazione >= " & CLng(N_Inizio.Text)
        If IsNumeric(N_Fine.Text) Then sql &= vbCrLf & " and P.NumeroTransazione <= " & CLng(N_Fine.Text)

        ' Check3 (Spuntati) and Check4 (Non Spuntati) exclude each other.
        If Check3.CheckState = CheckState.Checked Then
            sql &= vbCrLf & " and (P.Spunta = 1 or P.Spunta = -1)"
        ElseIf Check4.CheckState = CheckState.Checked Then
            sql &= vbCrLf & " and (P.Spunta = 0 or P.Spunta is null)"
        End If

        If Not IsNt(Text1.Text) Then
            Dim Testo As String = Text1.Text
            Testo = Controlla_Likestringa(Testo)
            sql &= vbCrLf & " and (P.Description like '%" & Testo & "%' or P.Ref_Nr like '%" & Testo & "%')"
        End If

        If IsNumeric(AvereRendiconto.Text) Then
            Importo = Math.Abs(CDec(AvereRendiconto.Text)).ToString(System.Globalization.CultureInfo.InvariantCulture)
            sql &= vbCrLf & " and (P.ImportoDepositi = " & Importo & " or P.ImportoPrelievi = " & Importo
            sql &= vbCrLf & " or P.EuroDepositi = " & Importo & " or P.EuroPrelievi = " & Importo & ")"
        End If

        ' The first " and " becomes the " where " that opens the clause.
        If sql <> "" Then sql = vbCrLf & " where " & Mid(sql, Len(vbCrLf & " and ") + 1)

        sqlTemp = sql
        F_Filtra = sql
    End Function

    ''' <summary>
    ''' The condition that keeps every line of a transaction (same number and branch) having a
    ''' line whose Campo is Valore.
    ''' </summary>
    Private Function F_Contengono(ByVal Campo As String, ByVal Valore As Double) As String
        F_Contengono = " EXISTS (SELECT B.NumeroTransazione FROM " & NomeContabilità & " AS B" &
            " WHERE B.NumeroTransazione = P.NumeroTransazione and B.idsede = P.idsede and B." & Campo & " = " & Valore & ")"
    End Function

    ''' <summary>
    ''' Goes on from the text F_Filtra left in sqlTemp: " where " when it opened no clause, else
    ''' " and ".
    ''' </summary>
    Private Function F_WhereAnd() As String
        If InStr(1, sqlTemp, "where") = 0 Then
            F_WhereAnd = vbCrLf & " where "
        Else
            F_WhereAnd = vbCrLf & " and "
        End If
    End Function

    ''' <summary>
    ''' Dates of the movements listed: from DataInizio (after the last closed balance when it is
    ''' empty) to DataFine (no end when it is empty). The earlier movements are summed by
    ''' F_Riporti with F_FiltraDateRip.
    ''' </summary>
    Private Function F_FiltraDate() As String
        Dim sql As String = F_WhereAnd()

        C_DataBilancio = F_DataBilancio()
        If IsNt(DataInizio.Text) Then
            sql &= " P.datatransazione > " & StringaData(C_DataBilancio)
        Else
            sql &= " P.datatransazione > " & MaggioreStringaData(CDate(DataInizio.Text))
        End If
        If Not IsNt(DataFine.Text) Then sql &= vbCrLf & " and P.datatransazione < " & MinoreStringaData(CDate(DataFine.Text))

        F_FiltraDate = sql
    End Function

    ''' <summary>
    ''' Dates of the movements carried forward to the start (DataInizio, which must be set): from
    ''' the start of the fiscal year, or from 1 January of the start's year when the start lies in
    ''' an earlier year, up to the day before the start.
    ''' </summary>
    Private Function F_FiltraDateRip() As String
        Dim sql As String = F_WhereAnd()
        Dim Inizio As Date = CDate(DataInizio.Text)
        Dim Dal As Date

        C_DataEsercizio = F_DataEsercizio()
        If Inizio >= C_DataEsercizio Then
            Dal = C_DataEsercizio
        Else
            Dal = DateSerial(Year(Inizio), 1, 1)
        End If
        sql &= " P.datatransazione > " & MaggioreStringaData(Dal)
        sql &= vbCrLf & " and P.datatransazione < " & StringaData(Inizio)

        F_FiltraDateRip = sql
    End Function

    ''' <summary>
    ''' Dates of the balances of the period: from DataInizio (after the last closed balance when it
    ''' is empty) to DataFine (no end when it is empty).
    ''' </summary>
    Private Function F_FiltraDateSaldi() As String
        F_FiltraDateSaldi = F_FiltraDate()
    End Function

    ''' <summary>
    ''' Dates of the balance-sheet balances, which add up from the opening of the year: from the
    ''' start of the fiscal year (from 1 January of DataInizio's year when DataInizio lies in an
    ''' earlier year) to DataFine (no end when it is empty).
    ''' </summary>
    Private Function F_FiltraDateSaldiPatrimoniali() As String
        Dim sql As String = F_WhereAnd()
        Dim Dal As Date

        C_DataEsercizio = F_DataEsercizio()
        Dal = C_DataEsercizio
        If Not IsNt(DataInizio.Text) Then
            If CDate(DataInizio.Text) < C_DataEsercizio Then Dal = DateSerial(Year(CDate(DataInizio.Text)), 1, 1)
        End If
        sql &= " P.datatransazione > " & MaggioreStringaData(Dal)
        If Not IsNt(DataFine.Text) Then sql &= vbCrLf & " and P.datatransazione < " & MinoreStringaData(CDate(DataFine.Text))

        F_FiltraDateSaldiPatrimoniali = sql
    End Function

End Class
