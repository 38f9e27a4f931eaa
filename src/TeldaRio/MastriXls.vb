' Builds SQL query text over the posting table named in the shared NomeContabilità, joined to
' gruppicoge and valute and, per query, to progetti, Conti, contatti, VAT treatment and
' finanziatore tables, for a period bounded by a start and an end date. The F_Str functions only
' return the text. Elabora_Mastri and Elabora_Saldi_Mastri open their query into the shared
' recordset rrcd1 on cn. Elabora_Saldi_Mastri, F_ExpStrApertura, CaricaMastri and CaricaFornitori
' store their queries as database views, dropped and recreated on each call. Several builders add,
' through UNION, grouped rows that total earlier postings into one brought-forward line dated at
' the period start. Every method reads shared filters such as ContoInizio, ContoFine, Id_Progetto
' and Id_Valuta, and many overwrite shared values, so results depend on what earlier calls left
' behind.
Imports TeldaRio.ModuliUniversali

Module MastriXLS
    ''' <summary>
    ''' Shared text buffer for the query under construction. Every builder that uses it assigns a
    ''' fresh string before appending. The error handlers in Elabora_Mastri and F_ExpStrApertura
    ''' pass its current contents to SalvaInTxtComando.
    ''' </summary>
    Dim Ssql As String
    ''' <summary>
    ''' Buffer for the UNION fragments built by the four private opening-entry functions; each one
    ''' reassigns it before appending.
    ''' </summary>
    Dim aSql1 As String
    ''' <summary>
    ''' Returns the movement listing for postings with no contact: a detail SELECT over
    ''' DateStart..DateEnd, optionally followed by a brought-forward UNION part. DateStart and
    ''' DateEnd are only read, but DataComodo may be rewritten for the caller.
    ''' </summary>
    Public Function F_StrMastriXls(ByRef DataComodo As Date, ByRef DateStart As Date, ByRef DateEnd As Date) As String
        ' The table name is spliced into FROM unquoted, so it must be a plain identifier. When
        ' IsNt flags it, Partitadoppia is stored in the shared variable and stays there for later
        ' calls.
        If IsNt(NomeContabilità) Then NomeContabilità = "Partitadoppia"
        Ssql = ""
        ' Detail part: one output row per posting in the period. AmountEuro is the signed euro
        ' movement, so a row with 150 in and 0 out gives 150, and one with 0 in and 40 out gives
        ' -40. Number keeps the leftmost Mastro_lungo()+Conto_lungo()+1 characters of BudgetItem.
        ' Because + binds tighter than &, numeric results of 2 and 3 produce Left(...,6) in the
        ' SQL text.
        Ssql = " SELECT  " &
        vbCrLf & " gruppicoge.Category" &
        vbCrLf & ",  gruppicoge.Gruppi " &
        vbCrLf & ",  Left(gruppicoge.BudgetItem," & Mastro_lungo() + Conto_lungo() + 1 & ")  As Number" &
        vbCrLf & ",  gruppicoge.Sottogruppi" &
        vbCrLf & ",  gruppicoge.BudgetItem " &
        vbCrLf & ",  gruppicoge.Dettagli " &
        vbCrLf & ",  P.DataTransazione " &
        vbCrLf & ",  P.DataFattura" &
        vbCrLf & ",  P.NumeroTransazione" &
        vbCrLf & ",  P.Description " &
        vbCrLf & ",  P.Ref_Nr " &
        vbCrLf & ",  Valute.Descrizione as Val" &
        vbCrLf & ",  P.ImportoDepositi" &
        vbCrLf & ",  P.ImportoPrelievi" &
        vbCrLf & ",  P.EuroDepositi" &
        vbCrLf & ",  P.EuroPrelievi " &
        vbCrLf & ",  (P.EuroDepositi-P.EuroPrelievi) As AmountEuro " &
        vbCrLf & ",  cast(P.Spunta as Bit) as Spunta " &
        vbCrLf & ",  progetti.TitoloBreve" &
        vbCrLf & ",  BilancioAreeAttETS.DescrArea" &
        vbCrLf & ",  Conti.ContoReport" &
        vbCrLf & ",  Conti.NomeConto " &
        vbCrLf & ",  P.SezIva" &
        vbCrLf & ",  P.TipoIva " &
        vbCrLf & ",  P.NumeroFattura" &
        vbCrLf & ",  P.NumerofatturaAcquisto " &
        vbCrLf & ",  IvaTipoTrattamento.Descrizione" &
        vbCrLf & " FROM " &
        vbCrLf & " gruppicoge " &
        vbCrLf & " INNER JOIN " & NomeContabilità & " AS P " &
        " ON " &
        " gruppicoge.IDGruppo = P.idgruppo " &
        vbCrLf & " left JOIN progetti " &
        " ON P.IdProgetto = progetti.ID " &
        vbCrLf & " LEFT JOIN BilancioAreeAttETS ON Progetti.IdAreaBil = BilancioAreeAttETS.IdArea" &
        vbCrLf & " INNER JOIN valute" &
        " ON P.IDValuta = valute.id " &
        vbCrLf & " LEFT JOIN Conti ON P.IDConto =Conti.idConto " &
        vbCrLf & " LEFT JOIN IVATrattamento ON P.TraIva =IvaTrattamento.IdNum " &
        vbCrLf & " LEFT JOIN IvaTipoTrattamento ON IvaTrattamento.Tipo = IvaTipoTrattamento.Tipo" &
        vbCrLf & " WHERE" &
        vbCrLf & " (P.DataTransazione BETWEEN " & StringaData(DateStart)
        ' Ends the date condition opened above. BETWEEN is inclusive at both ends, so postings
        ' dated exactly at either bound qualify.
        Ssql = Ssql + vbCrLf & " AND " & vbCrLf & StringaData(DateEnd) & ")"
        ' Keeps only postings not tied to a contact (idcontatto null or 0); postings with
        ' idcontatto > 0 are the ones F_StrMastriDebXls selects.
        Ssql = Ssql + vbCrLf & " AND " &
        vbCrLf & " (P.idcontatto is null" &
        vbCrLf & " or " &
        vbCrLf & " P.idcontatto =0)"
        ' The account range is optional. ContoFine falls back to ContoInizio, so a lone start
        ' account selects exactly that BudgetItem. These assignments change the shared ContoInizio
        ' and ContoFine themselves, so later builders see the normalised values.
        If Not IsNt(ContoInizio) Then
            If IsNt(ContoFine) Then ContoFine = ContoInizio
            Stringa = ContoInizio
            ' A reversed pair is exchanged through the shared Stringa: ContoInizio '300' with
            ' ContoFine '100' become '100' and '300', and Stringa keeps the old start afterwards.
            If ContoInizio > ContoFine Then
                ContoInizio = ContoFine
                ContoFine = Stringa
            End If
            ' Embedded single quotes are doubled so each bound stays one SQL literal: l'uno
            ' becomes 'l''uno'.
            Ssql = Ssql + vbCrLf & " AND " &
            vbCrLf & " (gruppicoge.BudgetItem BETWEEN '" & Replace(ContoInizio, "'", "''") & "'" &
            vbCrLf & " AND '" & Replace(ContoFine, "'", "''") & "'" &
            vbCrLf & " ) "
        End If

        ' Applies only when IsNt does not flag Id_Progetto. The value is concatenated without
        ' quotes, so P.IdProgetto is compared with it as a number.
        If Not IsNt(Id_Progetto) Then
            Ssql = Ssql + vbCrLf & " AND " &
            vbCrLf & " (P.IdProgetto = " & vbCrLf & Id_Progetto &
            vbCrLf & ") "
        End If
        ' F_DataInizioContab is called on every path, before it is known whether the
        ' brought-forward part will be built.
        Dim DataRif As Date = F_DataInizioContab(DateStart)
        ' DataComodo is ByRef, so the caller sees the new value. It becomes the lower bound of the
        ' brought-forward sums; a value after DateStart would leave that window empty, which is
        ' why it is moved back.
        If DataComodo > DateStart Then
            DataComodo = DataRif
        End If
        ' No brought-forward part is added when DateStart equals F_DataEsercizio() or is day 1 of
        ' month 1; in both cases the query is the detail part alone.
        If DateStart = F_DataEsercizio() Then
            F_StrMastriXls = Ssql
        Elseif DateAndTime.Day(DateStart)=1 And Month(DateStart)=1 Then
            F_StrMastriXls = Ssql
        Else

            ' Brought-forward part: one summed row per account, currency, project, area and report
            ' account, dated DateStart with NumeroTransazione 0. UNION matches columns by
            ' position, so this list must keep the same 27 columns in the same order as the detail
            ' SELECT; constant zeros and empty strings fill the columns with no meaning on a
            ' summed row. UNION without ALL also collapses rows that are identical across the
            ' whole result.
            Ssql = Ssql + vbCrLf & " union SELECT  " &
            vbCrLf & " gruppicoge.Category" &
            vbCrLf & ",  gruppicoge.Gruppi " &
            vbCrLf & ",  Left(gruppicoge.BudgetItem," & Mastro_lungo() + Conto_lungo() + 1 & ")  As Number" &
            vbCrLf & ",  gruppicoge.Sottogruppi" &
            vbCrLf & ",  gruppicoge.BudgetItem " &
            vbCrLf & ",  gruppicoge.Dettagli " &
            vbCrLf & ", " & StringaData(DateStart) &
            vbCrLf & ", " & StringaData(DateStart) &
            vbCrLf & ",  0 As NumeroTransazione" &
            vbCrLf & ", '' " &
            vbCrLf & ",  '' " &
            vbCrLf & ",  Valute.Descrizione as Val" &
            vbCrLf & ",  Sum(P.ImportoDepositi) " &
            vbCrLf & ",  Sum(P.ImportoPrelievi)" &
            vbCrLf & ",  Sum(P.EuroDepositi)" &
            vbCrLf & ",  Sum(P.EuroPrelievi) " &
            vbCrLf & ",  SUM(P.EuroDepositi-P.EuroPrelievi) As AmountEuro " &
            vbCrLf & ", 0 as Spunta " &
            vbCrLf & ",  progetti.TitoloBreve" &
            vbCrLf & ",  BilancioAreeAttETS.DescrArea" &
            vbCrLf & ",  Conti.ContoReport" &
            vbCrLf & ",  Conti.NomeConto " &
            vbCrLf & ", 0" &
            vbCrLf & ",  '', '' " &
            vbCrLf & ",  0" &
            vbCrLf & ",  '' " &
            vbCrLf & " FROM " &
            vbCrLf & " gruppicoge " &
            vbCrLf & " INNER JOIN " & NomeContabilità & " AS P " &
            " ON " &
            " gruppicoge.IDGruppo = P.idgruppo " &
            vbCrLf & " left JOIN progetti " &
            " ON P.IdProgetto = progetti.ID " &
            vbCrLf & " LEFT JOIN BilancioAreeAttETS ON Progetti.IdAreaBil = BilancioAreeAttETS.IdArea" &
            vbCrLf & " INNER JOIN valute" &
            " ON P.IDValuta = valute.id " &
            vbCrLf & " LEFT JOIN Conti ON P.IDConto =Conti.idConto " &
            vbCrLf & " LEFT JOIN IVATrattamento ON P.TraIva =IvaTrattamento.IdNum " &
            vbCrLf & " LEFT JOIN IvaTipoTrattamento ON IvaTrattamento.Tipo = IvaTipoTrattamento.Tipo" &
            vbCrLf & " WHERE" &
            vbCrLf & " (P.DataTransazione BETWEEN " & StringaData(DataComodo)
            ' Sums cover postings from DataComodo up to the bound MaggioreStringaData(DateStart)
            ' produces. The filters that follow repeat those of the detail part.
            Ssql = Ssql + vbCrLf & " AND " & vbCrLf & MaggioreStringaData(DateStart) & ")"
            Ssql = Ssql + vbCrLf & " AND " &
            vbCrLf & " (P.idcontatto is null" &
            vbCrLf & " or " &
            vbCrLf & " P.idcontatto =0)"
            If Not IsNt(ContoInizio) Then
                If IsNt(ContoFine) Then ContoFine = ContoInizio
                Stringa = ContoInizio
                If ContoInizio > ContoFine Then
                    ContoInizio = ContoFine
                    ContoFine = Stringa
                End If
                ' Same account range and swap as above, written as N'...' national-character
                ' literals.
                Ssql = Ssql + vbCrLf & " AND " &
                vbCrLf & " (gruppicoge.BudgetItem BETWEEN N'" & Replace(ContoInizio, "'", "''") & "'" &
                vbCrLf & " AND N'" & Replace(ContoFine, "'", "''") & "'" &
                vbCrLf & " ) "
            End If
            If Not IsNt(Id_Progetto) Then
                Ssql = Ssql + vbCrLf & " AND " &
                vbCrLf & " (P.IdProgetto = " & vbCrLf & Id_Progetto &
                vbCrLf & ") "
            End If
            ' When set, Id_Valuta restricts this brought-forward part to one currency.
            If Not IsNt(Id_Valuta) Then
                Ssql = Ssql + vbCrLf & " AND" &
                vbCrLf & " (P.IdValuta = " & vbCrLf & Id_Valuta &
                vbCrLf & ")"

            End If
            ' Every non-aggregated column of the brought-forward SELECT must be listed here. The
            ' Left(...) expression is repeated with the same length so SQL accepts Number as
            ' grouped.
            Ssql = Ssql + vbCrLf & " GROUP BY " &
            vbCrLf & " gruppicoge.Category" &
            vbCrLf & ",  gruppicoge.Gruppi " &
            vbCrLf & ",  Left(gruppicoge.BudgetItem," & Mastro_lungo() + Conto_lungo() + 1 & ")" &
            vbCrLf & ",  gruppicoge.Sottogruppi" &
            vbCrLf & ",  gruppicoge.BudgetItem " &
            vbCrLf & ",  gruppicoge.Dettagli " &
            vbCrLf & ",  Valute.Descrizione " &
            vbCrLf & ",  progetti.TitoloBreve" &
            vbCrLf & ",  BilancioAreeAttETS.DescrArea" &
            vbCrLf & ",  Conti.ContoReport" &
            vbCrLf & ",  Conti.NomeConto "

            F_StrMastriXls = Ssql
        End If

    End Function
    ''' <summary>
    ''' Contact counterpart of F_StrMastriXls. It lists postings with idcontatto &gt; 0, with the
    ''' company name as seventh column, and adds a brought-forward part per account, company and
    ''' currency. C_TipoAnagrafe optionally limits the contacts to one idtipoanagrafica, and
    ''' DataComodo may be rewritten for the caller.
    ''' </summary>
    Public Function F_StrMastriDebXls(ByRef DataComodo As Date, ByRef DateStart As Date, ByRef DateEnd As Date, ByVal C_TipoAnagrafe As Double) As String
        If IsNt(NomeContabilità) Then NomeContabilità = "Partitadoppia"
        Ssql = ""
        ' The INNER JOIN on contatti drops postings whose contact id has no contatti row. The
        ' progetti, area and Conti joins are absent, so this SELECT has 24 columns.
        Ssql = " SELECT  " &
        vbCrLf & " gruppicoge.Category" &
        vbCrLf & ",  gruppicoge.Gruppi " &
        vbCrLf & ",  Left(gruppicoge.BudgetItem," & Mastro_lungo() + Conto_lungo() + 1 & ")  As Number" &
        vbCrLf & ",  gruppicoge.Sottogruppi" &
        vbCrLf & ",  gruppicoge.BudgetItem " &
        vbCrLf & ",  gruppicoge.Dettagli " &
        vbCrLf & ",  contatti.nomesocietà " &
        vbCrLf & ",  P.DataTransazione " &
        vbCrLf & ",  P.DataFattura" &
        vbCrLf & ",  P.NumeroTransazione " &
        vbCrLf & ",  P.Description " &
        vbCrLf & ",  P.Ref_Nr " &
        vbCrLf & ",  Valute.Descrizione as Val" &
        vbCrLf & ",  P.ImportoDepositi" &
        vbCrLf & ",  P.ImportoPrelievi" &
        vbCrLf & ",  P.EuroDepositi" &
        vbCrLf & ",  P.EuroPrelievi " &
        vbCrLf & ",  (P.EuroDepositi-P.EuroPrelievi) As AmountEuro " &
        vbCrLf & ",  cast(P.Spunta as Bit) as Spunta " &
        vbCrLf & ",  P.SezIva" &
        vbCrLf & ",  P.TipoIva " &
        vbCrLf & ",  P.NumeroFattura" &
        vbCrLf & ",  P.NumerofatturaAcquisto " &
        vbCrLf & ", IvaTipoTrattamento.Descrizione" &
        vbCrLf & " FROM " &
        vbCrLf & " gruppicoge " &
        vbCrLf & " INNER JOIN " & NomeContabilità & " AS P " &
        " ON " &
        " gruppicoge.IDGruppo = P.idgruppo " &
        vbCrLf & " INNER JOIN valute" &
        " ON P.IDValuta = valute.id " &
        vbCrLf & " INNER JOIN contatti ON contatti.IDcontatto = P.idcontatto " &
        vbCrLf & " LEFT JOIN IVATrattamento ON P.TraIva =IvaTrattamento.IdNum " &
        vbCrLf & " LEFT JOIN IvaTipoTrattamento ON IvaTrattamento.Tipo = IvaTipoTrattamento.Tipo" &
        vbCrLf & " WHERE" &
        vbCrLf & " (P.DataTransazione BETWEEN " & StringaData(DateStart)
        Ssql = Ssql + vbCrLf & " AND " & vbCrLf & StringaData(DateEnd) & ")"
        ' Only postings with a positive contact id are kept.
        Ssql = Ssql + vbCrLf & " AND " &
        vbCrLf & " (" &
        vbCrLf & " P.idcontatto >0)"
        ' C_TipoAnagrafe is a Double concatenated as text. The filter is added only when IsNt does
        ' not flag it.
        If Not IsNt(C_TipoAnagrafe) Then
            Ssql = Ssql + vbCrLf & " And " &
            vbCrLf & " contatti.idtipoanagrafica=" & C_TipoAnagrafe
        End If
        ' Here the shared ContoInizio and ContoFine bound contatti.nomesocietà, not BudgetItem, so
        ' they act as a company-name range. With 'A' to 'C', 'Beta' is kept but 'Cobalto' is not,
        ' because it sorts after 'C'.
        If Not IsNt(ContoInizio) Then
            If IsNt(ContoFine) Then ContoFine = ContoInizio
            Stringa = ContoInizio
            If ContoInizio > ContoFine Then
                ContoInizio = ContoFine
                ContoFine = Stringa
            End If
            Ssql = Ssql + vbCrLf & " AND " &
            vbCrLf & " (contatti.nomesocietà BETWEEN N'" & Replace(ContoInizio, "'", "''") & "'" &
            vbCrLf & " AND N'" & Replace(ContoFine, "'", "''") & "'" &
            vbCrLf & " ) "
        End If
        ' The brought-forward part is skipped only when DateStart equals F_DataEsercizio(). Unlike
        ' F_StrMastriXls, there is no separate case for day 1 of month 1.
        If DateStart = F_DataEsercizio() Then
        Else


            ' The clamp runs only when the brought-forward part is built, and the caller sees the
            ' new DataComodo.
            If DataComodo > DateStart Then DataComodo = F_DataInizioContab(DateStart)


            ' Brought-forward part with 24 columns matching the detail SELECT by position. It has
            ' one summed row per account, company and currency, and empty strings and zeros fill
            ' the date, number, text and VAT columns. This part has no VAT joins, so nothing from
            ' them can be selected.
            Ssql = Ssql + vbCrLf & " union SELECT  " &
            vbCrLf & " gruppicoge.Category" &
            vbCrLf & ",  gruppicoge.Gruppi " &
            vbCrLf & ",  Left(gruppicoge.BudgetItem," & Mastro_lungo() + Conto_lungo() + 1 & ")  As Number" &
            vbCrLf & ",  gruppicoge.Sottogruppi" &
            vbCrLf & ",  gruppicoge.BudgetItem " &
            vbCrLf & ",  gruppicoge.Dettagli " &
            vbCrLf & ",  contatti.nomesocietà " &
            vbCrLf & ",  '' " &
            vbCrLf & ",  ''" &
            vbCrLf & ",  0 " &
            vbCrLf & ",  '' " &
            vbCrLf & ",  '' " &
            vbCrLf & ",  Valute.Descrizione as Val" &
            vbCrLf & ",  Sum(P.ImportoDepositi) " &
            vbCrLf & ",  Sum(P.ImportoPrelievi)" &
            vbCrLf & ",  Sum(P.EuroDepositi)" &
            vbCrLf & ",  Sum(P.EuroPrelievi) " &
            vbCrLf & ",  Sum(P.EuroDepositi-P.EuroPrelievi) " &
            vbCrLf & ",  0 as Spunta " &
            vbCrLf & ",  0" &
            vbCrLf & ", '' " &
            vbCrLf & ",  0" &
            vbCrLf & ",  '' " &
            vbCrLf & ", ''" &
            vbCrLf & " FROM " &
            vbCrLf & " gruppicoge " &
            vbCrLf & " INNER JOIN " & NomeContabilità & " AS P " &
            " ON " &
            " gruppicoge.IDGruppo = P.idgruppo " &
            vbCrLf & " INNER JOIN valute" &
            " ON P.IDValuta = valute.id " &
            vbCrLf & " INNER JOIN Contatti ON P.IDContatto =Contatti.idContatto " &
            vbCrLf & " WHERE" &
            vbCrLf & " (P.DataTransazione BETWEEN " & StringaData(DataComodo)
            ' Sums run from DataComodo to MaggioreStringaData(DateStart), under the same contact,
            ' type and name filters as the detail part.
            Ssql = Ssql + vbCrLf & " AND " & vbCrLf & MaggioreStringaData(DateStart) & ")"
            Ssql = Ssql + vbCrLf & " AND " &
            vbCrLf & " (" &
            vbCrLf & vbCrLf & " P.idcontatto >0)"
            If Not IsNt(C_TipoAnagrafe) Then
                Ssql = Ssql + vbCrLf & " And " &
                vbCrLf & " contatti.idtipoanagrafica=" & C_TipoAnagrafe
            End If
            If Not IsNt(ContoInizio) Then
                If IsNt(ContoFine) Then ContoFine = ContoInizio
                Stringa = ContoInizio
                If ContoInizio > ContoFine Then
                    ContoInizio = ContoFine
                    ContoFine = Stringa
                End If
                Ssql = Ssql + vbCrLf & " AND " &
                vbCrLf & " (contatti.nomesocietà BETWEEN N'" & Replace(ContoInizio, "'", "''") & "'" &
                vbCrLf & " AND N'" & Replace(ContoFine, "'", "''") & "'" &
                vbCrLf & " ) "
            End If
            ' The company name is part of the grouping key, so two contacts sharing one
            ' nomesocietà with the same account and currency merge into one brought-forward row.
            Ssql = Ssql + vbCrLf & " GROUP BY " &
            vbCrLf & " gruppicoge.Category" &
            vbCrLf & ",  gruppicoge.Gruppi " &
            vbCrLf & ",  Left(gruppicoge.BudgetItem," & Mastro_lungo() + Conto_lungo() + 1 & ") " &
            vbCrLf & ",  gruppicoge.Sottogruppi" &
            vbCrLf & ",  gruppicoge.BudgetItem " &
            vbCrLf & ",  gruppicoge.Dettagli " &
            vbCrLf & ",  contatti.nomesocietà " &
            vbCrLf & ",  Valute.Descrizione"

        End If

        ' Reached on both paths. When DateStart equals F_DataEsercizio(), the returned text is the
        ' detail part alone.
        F_StrMastriDebXls = Ssql
    End Function
    ''' <summary>
    ''' Returns a plain listing of every posting between DateStart and DateEnd, with contact,
    ''' project, area, report-account and VAT texts from left joins; rows without a contact have a
    ''' null company name. No account, project, currency or contact filter is applied, and
    ''' NomeContabilità gets no default here.
    ''' </summary>
    Public Function F_StrPDXls(ByRef DataComodo As Date, ByRef DateStart As Date, ByRef DateEnd As Date) As String
        F_StrPDXls = ""
        ' As in the other builders, valute is an inner join, so a posting whose IDValuta has no
        ' valute row does not appear.
        Ssql = " SELECT  " &
        vbCrLf & "  P.DataTransazione " &
        vbCrLf & ",  P.DataFattura" &
        vbCrLf & ",  Left(gruppicoge.BudgetItem," & Mastro_lungo() + Conto_lungo() + 1 & ")  As Number" &
        vbCrLf & ",  gruppicoge.Sottogruppi" &
        vbCrLf & ",  gruppicoge.BudgetItem " &
        vbCrLf & ",  gruppicoge.Dettagli " &
        vbCrLf & ", contatti.nomesocietà " &
        vbCrLf & ",  P.NumeroTransazione" &
        vbCrLf & ",  P.Description " &
        vbCrLf & ",  P.Ref_Nr " &
        vbCrLf & ",  Valute.Descrizione As Valuta " &
        vbCrLf & ",  P.ImportoDepositi" &
        vbCrLf & ",  P.ImportoPrelievi" &
        vbCrLf & ",  P.EuroDepositi" &
        vbCrLf & ",  P.EuroPrelievi " &
        vbCrLf & ",  (P.EuroDepositi-P.EuroPrelievi) As AmountEuro " &
        vbCrLf & ",  cast(P.Spunta as Bit) as Spunta " &
        vbCrLf & ",  progetti.TitoloBreve" &
        vbCrLf & ",  BilancioAreeAttETS.DescrArea" &
        vbCrLf & ",  Conti.ContoReport" &
        vbCrLf & ",  Conti.NomeConto " &
        vbCrLf & ",  P.SezIva" &
        vbCrLf & ",  P.TipoIva " &
        vbCrLf & ",  P.NumeroFattura" &
        vbCrLf & ",  P.NumerofatturaAcquisto " &
        vbCrLf & ",  IvaTipoTrattamento.Descrizione" &
        vbCrLf & " FROM " &
        vbCrLf & " gruppicoge " &
        vbCrLf & " INNER JOIN " & NomeContabilità & " AS P " &
        " ON " &
        " gruppicoge.IDGruppo = P.idgruppo " &
        vbCrLf & " left JOIN progetti " &
        " ON P.IdProgetto = progetti.ID " &
        vbCrLf & " LEFT JOIN BilancioAreeAttETS ON Progetti.IdAreaBil = BilancioAreeAttETS.IdArea" &
        vbCrLf & " INNER JOIN valute" &
        " ON P.IDValuta = valute.id " &
        vbCrLf & " LEFT JOIN Conti ON P.IDConto =Conti.idConto " &
        vbCrLf & " LEFT JOIN Contatti ON P.IDContatto =Contatti.idContatto " &
        vbCrLf & " LEFT JOIN IVATrattamento ON P.TraIva =IvaTrattamento.IdNum " &
        vbCrLf & " LEFT JOIN IvaTipoTrattamento ON IvaTrattamento.Tipo = IvaTipoTrattamento.Tipo" &
        vbCrLf & " WHERE" &
        vbCrLf & " (P.DataTransazione BETWEEN " & StringaData(DateStart) &
        vbCrLf & " AND " & vbCrLf & StringaData(DateEnd) & ")"
        F_StrPDXls = Ssql
    End Function
    ''' <summary>
    ''' Returns the same text on every call: a fixed column list read from
    ''' EstrazioneDettaglioProgettoCompl with no WHERE clause.
    ''' </summary>
    Public Function F_StrPDXlsCurr(ByRef DataComodo As Date, ByRef DateStart As Date, ByRef DateEnd As Date) As String
        F_StrPDXlsCurr = ""
        Ssql = " SELECT  " &
        vbCrLf & "  TitoloBreve" &
        vbCrLf & ",  DataTransazione " &
        vbCrLf & ",  DataFattura" &
        vbCrLf & ",  DataReport " &
        vbCrLf & ",  BLine" &
        vbCrLf & ",  Sottogruppi" &
        vbCrLf & ",  BudgetItem " &
        vbCrLf & ",  Dettagli " &
        vbCrLf & ",  NumeroTransazione" &
        vbCrLf & ",  Description " &
        vbCrLf & ",  Ref_Nr " &
        vbCrLf & ",  Descrizione " &
        vbCrLf & ",  ImportoDepositi" &
        vbCrLf & ",  ImportoPrelievi" &
        vbCrLf & ",  DareBLoco" &
        vbCrLf & ",  AvereBLoco " &
        vbCrLf & ",  AmountEuro " &
        vbCrLf & ",  ContoReport" &
        vbCrLf & ",  NomeConto " &
        vbCrLf & ",  Badge " &
        vbCrLf & ",  Città " &
        vbCrLf & ",  SedeAmministrativa" &
        vbCrLf & ",  idgruppi" &
        vbCrLf & " FROM " &
        vbCrLf & " EstrazioneDettaglioProgettoCompl"
        F_StrPDXlsCurr = Ssql
    End Function
    ''' <summary>
    ''' Returns totals rather than postings, with no brought-forward part. There is one row per
    ''' account, currency, project, area and report account, for postings with no contact between
    ''' DateStart and DateEnd.
    ''' </summary>
    Public Function F_StrSaldiMastriXls(ByRef DataComodo As Date, ByRef DateStart As Date, ByRef DateEnd As Date) As String
        If IsNt(NomeContabilità) Then NomeContabilità = "Partitadoppia"
        Ssql = ""
        ' DareVal and AvereVal total the transaction-currency amounts, and DareEuro and AvereEuro
        ' total the euro amounts. The last sum is the net euro movement, so a group with 500 in
        ' and 120 out gives 380.
        Ssql = " SELECT  " &
        vbCrLf & " gruppicoge.Category" &
        vbCrLf & ",  gruppicoge.Gruppi " &
        vbCrLf & ",  Left(gruppicoge.BudgetItem," & Mastro_lungo() + Conto_lungo() + 1 & ")  As Number" &
        vbCrLf & ",  gruppicoge.Sottogruppi" &
        vbCrLf & ",  gruppicoge.BudgetItem " &
        vbCrLf & ",  gruppicoge.Dettagli " &
        vbCrLf & ",  Valute.Descrizione as Val" &
        vbCrLf & ",  Sum(P.ImportoDepositi) As DareVal " &
        vbCrLf & ",  Sum(P.ImportoPrelievi) as AvereVal" &
        vbCrLf & ",  Sum(P.EuroDepositi) As DareEuro" &
        vbCrLf & ",  Sum(P.EuroPrelievi) AS AvereEuro " &
        vbCrLf & ",  Sum(P.EuroDepositi-P.EuroPrelievi) " &
        vbCrLf & ",  progetti.TitoloBreve" &
        vbCrLf & ",  BilancioAreeAttETS.DescrArea" &
        vbCrLf & ",  Conti.ContoReport" &
        vbCrLf & ",  Conti.NomeConto " &
        vbCrLf & " FROM " &
        vbCrLf & " gruppicoge " &
        vbCrLf & " INNER JOIN " & NomeContabilità & " AS P " &
        " ON " &
        " gruppicoge.IDGruppo = P.idgruppo " &
        vbCrLf & " left JOIN progetti " &
        " ON P.IdProgetto = progetti.ID " &
        vbCrLf & " LEFT JOIN BilancioAreeAttETS ON Progetti.IdAreaBil = BilancioAreeAttETS.IdArea" &
        vbCrLf & " INNER JOIN valute" &
        " ON P.IDValuta = valute.id " &
        vbCrLf & " LEFT JOIN Conti ON P.IDConto =Conti.idConto " &
        vbCrLf & " WHERE" &
        vbCrLf & " (P.DataTransazione BETWEEN " & StringaData(DateStart)
        ' The date condition is split over two statements; the bracket added on the next line
        ' closes the one opened above.
        Ssql = Ssql + vbCrLf & "  AND " & StringaData(DateEnd)
        Ssql = Ssql + vbCrLf & ")"
        Ssql = Ssql + vbCrLf & " AND " &
        vbCrLf & " (P.idcontatto is null" &
        vbCrLf & " or " &
        vbCrLf & " P.idcontatto =0)"
        ' Same optional account range and swap as in F_StrMastriXls, again writing the normalised
        ' bounds back to the shared variables.
        If Not IsNt(ContoInizio) Then
            If IsNt(ContoFine) Then ContoFine = ContoInizio
            Stringa = ContoInizio
            If ContoInizio > ContoFine Then
                ContoInizio = ContoFine
                ContoFine = Stringa
            End If
            Ssql = Ssql + vbCrLf & " AND " &
            vbCrLf & " (gruppicoge.BudgetItem BETWEEN N'" & Replace(ContoInizio, "'", "''") & "'" &
            vbCrLf & " AND N'" & Replace(ContoFine, "'", "''") & "'" &
            vbCrLf & " ) "
        End If

        If Not IsNt(Id_Progetto) Then
            Ssql = Ssql + vbCrLf & " AND " &
            vbCrLf & " (P.IdProgetto = " & Id_Progetto &
            vbCrLf & ") "
        End If
        ' Every non-aggregated select column is grouped. ORDER BY does not include DescrArea or
        ' NomeConto, so groups that differ only in those columns have no defined order between
        ' them.
        Ssql = Ssql + vbCrLf & "GROUP BY" &
        vbCrLf & " gruppicoge.Category" &
        vbCrLf & ",  gruppicoge.Gruppi " &
        vbCrLf & ",  Left(gruppicoge.BudgetItem," & Mastro_lungo() + Conto_lungo() + 1 & ") " &
        vbCrLf & ",  gruppicoge.Sottogruppi" &
        vbCrLf & ",  gruppicoge.BudgetItem " &
        vbCrLf & ",  gruppicoge.Dettagli " &
        vbCrLf & ",  Valute.Descrizione" &
        vbCrLf & ",  progetti.TitoloBreve" &
        vbCrLf & ",  BilancioAreeAttETS.DescrArea" &
        vbCrLf & ",  Conti.ContoReport" &
        vbCrLf & ",  Conti.NomeConto " &
        vbCrLf & " ORDER BY" &
        vbCrLf & " gruppicoge.Category" &
        vbCrLf & ",  gruppicoge.Gruppi " &
        vbCrLf & ",  Left(gruppicoge.BudgetItem," & Mastro_lungo() + Conto_lungo() + 1 & ")" &
        vbCrLf & ",  gruppicoge.Sottogruppi" &
        vbCrLf & ",  gruppicoge.BudgetItem " &
        vbCrLf & ",  gruppicoge.Dettagli " &
        vbCrLf & ", Valute.Descrizione " &
        vbCrLf & ", progetti.TitoloBreve" &
        vbCrLf & ",  Conti.ContoReport"
        F_StrSaldiMastriXls = Ssql
    End Function
    ''' <summary>
    ''' Per-contact totals for postings with idcontatto &gt; 0 in the period, one row per account,
    ''' company and currency. They can be limited by contact type and by a company-name range taken
    ''' from ContoInizio and ContoFine.
    ''' </summary>
    Public Function F_StrSaldiDebXls(ByRef DataComodo As Date, ByRef DateStart As Date, ByRef DateEnd As Date, ByVal C_TipoAnagrafe As Double) As String
        If IsNt(NomeContabilità) Then NomeContabilità = "Partitadoppia"
        Ssql = ""
        Ssql = " SELECT  " &
        vbCrLf & " gruppicoge.Category" &
        vbCrLf & ",  gruppicoge.Gruppi " &
        vbCrLf & ",  Left(gruppicoge.BudgetItem," & Mastro_lungo() + Conto_lungo() + 1 & ")  As Number" &
        vbCrLf & ",  gruppicoge.Sottogruppi" &
        vbCrLf & ",  gruppicoge.BudgetItem " &
        vbCrLf & ",  gruppicoge.Dettagli " &
        vbCrLf & ", contatti.nomesocietà  " &
        vbCrLf & ",  Valute.Descrizione as Val" &
        vbCrLf & ",  Sum(P.ImportoDepositi) As DareVal " &
        vbCrLf & ",  Sum(P.ImportoPrelievi) as AvereVal" &
        vbCrLf & ",  Sum(P.EuroDepositi) As DareEuro" &
        vbCrLf & ",  Sum(P.EuroPrelievi) AS AvereEuro " &
        vbCrLf & ",  Sum(P.EuroDepositi-P.EuroPrelievi) " &
        vbCrLf & " FROM " &
        vbCrLf & " gruppicoge " &
        vbCrLf & " INNER JOIN " & NomeContabilità & " AS P " &
        " ON " &
        " gruppicoge.IDGruppo = P.idgruppo " &
        vbCrLf & " INNER JOIN contatti ON contatti.IDcontatto = P.idcontatto " &
        vbCrLf & " INNER JOIN valute" &
        " ON P.IDValuta = valute.id " &
        vbCrLf & " WHERE" &
        vbCrLf & " (P.DataTransazione BETWEEN " & StringaData(DateStart)
        Ssql = Ssql + vbCrLf & "  AND " & StringaData(DateEnd)
        Ssql = Ssql + vbCrLf & ")"
        Ssql = Ssql + vbCrLf & " AND " &
        vbCrLf & " ( P.idcontatto >0)"
        ' Contact-type filter, added only when IsNt does not flag C_TipoAnagrafe.
        If Not IsNt(C_TipoAnagrafe) Then
            Ssql = Ssql + vbCrLf & " AND" &
            vbCrLf & " (contatti.Idtipoanagrafica= " & C_TipoAnagrafe &
            vbCrLf & ")"
        End If
        ' Company-name range as in F_StrMastriDebXls, with the same fallback and swap written back
        ' to the shared bounds.
        If Not IsNt(ContoInizio) Then
            If IsNt(ContoFine) Then ContoFine = ContoInizio
            Stringa = ContoInizio
            If ContoInizio > ContoFine Then
                ContoInizio = ContoFine
                ContoFine = Stringa
            End If
            Ssql = Ssql + vbCrLf & " AND " &
            vbCrLf & " (contatti.nomesocietà BETWEEN N'" & Replace(ContoInizio, "'", "''") & "'" &
            vbCrLf & " AND N'" & Replace(ContoFine, "'", "''") & "'" &
            vbCrLf & " ) "
        End If
        ' The company name is part of the key, so two contacts with the same nomesocietà on one
        ' account and currency are totalled together.
        Ssql = Ssql + vbCrLf & " GROUP BY" &
        vbCrLf & " gruppicoge.Category" &
        vbCrLf & ",  gruppicoge.Gruppi " &
        vbCrLf & ",  Left(gruppicoge.BudgetItem," & Mastro_lungo() + Conto_lungo() + 1 & ") " &
        vbCrLf & ",  gruppicoge.Sottogruppi" &
        vbCrLf & ",  gruppicoge.BudgetItem " &
        vbCrLf & ",  gruppicoge.Dettagli " &
        vbCrLf & ", contatti.nomesocietà  " &
        vbCrLf & ",  Valute.Descrizione "
        ' When the shared verofalso is set, groups whose balance is zero in both currencies are
        ' dropped. A group with 100 in and 100 out in currency and 120 in and 120 out in euro is
        ' removed; a group with 100 in and 90 out is kept whatever its euro totals.
        If verofalso Then
            Ssql = Ssql + vbCrLf & " having " &
                      vbCrLf & " (((Sum(P.ImportoDepositi) -" &
                      vbCrLf & " Sum(P.ImportoPrelievi) <>0)" &
                      vbCrLf & " or" &
                      vbCrLf & " Sum(P.EuroDepositi) -" &
                      vbCrLf & " Sum(P.EuroPrelievi) <>0))"
        End If

        ' Sorting skips Gruppi, Sottogruppi and Dettagli, so within one BudgetItem the order
        ' follows company and then currency.
        Ssql = Ssql + vbCrLf & " ORDER BY" &
        vbCrLf & " gruppicoge.Category" &
        vbCrLf & ",  Left(gruppicoge.BudgetItem," & Mastro_lungo() + Conto_lungo() + 1 & ")" &
        vbCrLf & ",  gruppicoge.BudgetItem " &
        vbCrLf & ", contatti.nomesocietà " &
        vbCrLf & ",  Valute.Descrizione "
        F_StrSaldiDebXls = Ssql
    End Function
    ''' <summary>
    ''' Opens the shared recordset rrcd1 on cn with every posting in the period, with or without a
    ''' contact, plus a brought-forward UNION row per account, currency and project. Callers learn
    ''' of failure through the shared ErrOpen flag.
    ''' </summary>
    Public Sub Elabora_Mastri(ByRef DataComodo As Date, ByRef DateStart As Date, ByRef DateEnd As Date, ByRef Excl As Boolean)

        If IsNt(NomeContabilità) Then
            NomeContabilità = "Partitadoppia"
        End If
        Ssql = ""
        ' This SELECT has 27 columns, ending with idgruppi, idtransazione and idsede, and has no
        ' contact filter.
        Ssql = " SELECT  " &
        vbCrLf & " gruppicoge.Category," &
        vbCrLf & " gruppicoge.Number, " &
        vbCrLf & " gruppicoge.Number1, " &
        vbCrLf & " gruppicoge.BudgetItem," &
        vbCrLf & " gruppicoge.Gruppi, " &
        vbCrLf & " gruppicoge.Sottogruppi," &
        vbCrLf & " gruppicoge.Dettagli, " &
        vbCrLf & " P.DataTransazione, " &
        vbCrLf & " P.NumeroTransazione," &
        vbCrLf & " P.Description, " &
        vbCrLf & " P.Ref_Nr, " &
        vbCrLf & " Valute.Descrizione, " &
        vbCrLf & " P.ImportoDepositi," &
        vbCrLf & " P.ImportoPrelievi," &
        vbCrLf & " P.EuroDepositi," &
        vbCrLf & " P.EuroPrelievi, " &
        vbCrLf & " cast(P.Spunta as Bit) as Spunta, " &
        vbCrLf & " progetti.TitoloBreve," &
        vbCrLf & " P.IdProgetto, " &
        vbCrLf & " P.SezIva," &
        vbCrLf & " P.TipoIva, " &
        vbCrLf & " P.NumeroFattura," &
        vbCrLf & " P.NumerofatturaAcquisto, " &
        vbCrLf & " P.DataFattura," &
        vbCrLf & " gruppicoge.idgruppi" &
        vbCrLf & ", P.idtransazione" &
        vbCrLf & ", P.idsede" &
        vbCrLf & " FROM " &
        vbCrLf & " gruppicoge " &
        vbCrLf & " INNER JOIN " & NomeContabilità & " AS P" &
        vbCrLf & " ON gruppicoge.IDGruppo = P.idgruppo " &
        vbCrLf & " left JOIN progetti " &
        " ON P.IdProgetto = progetti.ID " &
        vbCrLf & " INNER JOIN valute" &
        " ON P.IDValuta = valute.id " &
        vbCrLf & " WHERE" &
        vbCrLf & " (P.DataTransazione BETWEEN " & StringaData(DateStart)
        Ssql = Ssql + vbCrLf & " AND " & StringaData(DateEnd) & ")"

        If Not IsNt(ContoInizio) Then
            If IsNt(ContoFine) Then ContoFine = ContoInizio
            Stringa = ContoInizio
            If ContoInizio > ContoFine Then
                ContoInizio = ContoFine
                ContoFine = Stringa
            End If
            Ssql = Ssql + vbCrLf & " AND " &
            vbCrLf & " (gruppicoge.BudgetItem BETWEEN N'" & Replace(ContoInizio, "'", "''") & "'" &
            vbCrLf & " AND N'" & Replace(ContoFine, "'", "''") & "'" &
            vbCrLf & " ) "
        End If

        If Not IsNt(Id_Progetto) Then
            Ssql = Ssql + vbCrLf & " AND " &
            vbCrLf & " (P.IdProgetto = " & Id_Progetto &
            vbCrLf & ") "
        End If
        ' Here the currency filter applies to the detail part as well as to the brought-forward
        ' part.
        If Not IsNt(Id_Valuta) Then
            Ssql = Ssql + vbCrLf & " AND" &
            vbCrLf & " (P.IdValuta = " & Id_Valuta &
            vbCrLf & ")"

        End If
        ' DataComodo is ByRef. A value after DateStart is moved back to
        ' F_DataInizioContab(DateStart), and the caller sees the change.
        If DataComodo > DateStart Then
            DataComodo = F_DataInizioContab(DateStart)

        End If
        ' The empty Then branch skips the union when DateStart equals DataComodo after the clamp,
        ' the case where there is no earlier window to total.
        If DateStart = DataComodo Then

        Else

            ' Brought-forward row: dated DateStart, NumeroTransazione 0, described 'Riporto dal
            ' periodo precedente', with the four amounts summed and zeros or empty strings filling
            ' the rest of the 27 columns in the detail order.
            Ssql = Ssql + vbCrLf & " union SELECT  " &
            vbCrLf & " gruppicoge.Category," &
            vbCrLf & " gruppicoge.Number, " &
            vbCrLf & " gruppicoge.Number1, " &
            vbCrLf & " gruppicoge.BudgetItem," &
            vbCrLf & " gruppicoge.Gruppi, " &
            vbCrLf & " gruppicoge.Sottogruppi," &
            vbCrLf & " gruppicoge.Dettagli, " &
            StringaData(DateStart) & ", " &
            vbCrLf & " 0 , " &
            vbCrLf & " 'Riporto dal periodo precedente'," &
            vbCrLf & "'', " &
            vbCrLf & " Valute.Descrizione, " &
            vbCrLf & " Sum(P.ImportoDepositi) ," &
            vbCrLf & " Sum(P.ImportoPrelievi) ," &
            vbCrLf & " Sum(P.EuroDepositi) ," &
            vbCrLf & " Sum(P.EuroPrelievi) ," &
            vbCrLf & " 0 , " &
            vbCrLf & " progetti.TitoloBreve," &
            vbCrLf & " P.IdProgetto, " &
            vbCrLf & " 0 ," &
            vbCrLf & " ''  , " &
            vbCrLf & " 0 ," &
            vbCrLf & " '', " &
            vbCrLf & "  ''," &
            vbCrLf & " gruppicoge.idgruppi," &
            vbCrLf & " 0 ,0" &
            vbCrLf & " FROM " &
            vbCrLf & " gruppicoge " &
            vbCrLf & " INNER JOIN " & NomeContabilità & " AS P" &
            vbCrLf & " ON gruppicoge.IDGruppo = P.idgruppo " &
            vbCrLf & " left JOIN progetti " &
            vbCrLf & " ON P.IdProgetto = progetti.ID " &
            vbCrLf & " left JOIN  finanziatore  F ON progetti.idFinanziatore = F.idFinanziatore " &
            vbCrLf & " INNER JOIN valute" &
            vbCrLf & " ON P.IDValuta = valute.id " &
            vbCrLf & " WHERE" &
            vbCrLf & " (P.DataTransazione between  " & StringaData(DataComodo) &
            " and " & MaggioreStringaData(DateStart)
            ' Closes the date condition. The optional filters that follow repeat those of the
            ' detail SELECT, so both parts cover the same accounts, projects and currency.
            Ssql = Ssql + vbCrLf & ")"
            If Not IsNt(ContoInizio) Then
                If IsNt(ContoFine) Then ContoFine = ContoInizio
                Stringa = ContoInizio
                If ContoInizio > ContoFine Then
                    ContoInizio = ContoFine
                    ContoFine = Stringa
                End If
                Ssql = Ssql + vbCrLf & " AND " &
                vbCrLf & " (gruppicoge.BudgetItem BETWEEN N'" & Replace(ContoInizio, "'", "''") & "'" &
                vbCrLf & " AND N'" & Replace(ContoFine, "'", "''") & "'" &
                vbCrLf & " ) "
            End If

            If Not IsNt(Id_Progetto) Then
                Ssql = Ssql + vbCrLf & " AND " &
                vbCrLf & " (P.IdProgetto = " & Id_Progetto &
                vbCrLf & ") "
            End If
            If Not IsNt(Id_Valuta) Then
                Ssql = Ssql + vbCrLf & " AND" &
                vbCrLf & " (P.IdValuta = " & Id_Valuta &
                vbCrLf & ")"

            End If
            ' Grouping includes P.IdProgetto and idgruppi. An account, project and currency
            ' combination with no postings in the earlier window gets no brought-forward row.
            Ssql = Ssql + vbCrLf & " group by " &
                vbCrLf & " gruppicoge.Category," &
                vbCrLf & " gruppicoge.Number, " &
                vbCrLf & " gruppicoge.Number1, " &
                vbCrLf & " gruppicoge.BudgetItem," &
                vbCrLf & " gruppicoge.Gruppi, " &
                vbCrLf & " gruppicoge.Sottogruppi," &
                vbCrLf & " gruppicoge.Dettagli " &
                vbCrLf & ",  Valute.Descrizione " &
                vbCrLf & ", progetti.TitoloBreve" &
                vbCrLf & ", P.IdProgetto " &
                vbCrLf & ", gruppicoge.idgruppi"

        End If

        ' This ORDER BY applies to the whole UNION result, not only the second SELECT, so each
        ' column it names is in the select list (idsede too, 0 on the brought-forward row).
        Ssql = Ssql + vbCrLf & " ORDER BY " &
        vbCrLf & " gruppicoge.BudgetItem," &
        vbCrLf & " P.DataTransazione, " &
        vbCrLf & " P.numeroTransazione, " &
        vbCrLf & " P.idsede "

        ' From here any runtime error jumps to L0, which reports it and saves the failing SQL
        ' through SalvaInTxtComando.
        On Error GoTo L0
        ' Cleared before the open, so the flag reflects this call only; the handler sets it again
        ' on failure.
        ErrOpen = False
        ' Opens a keyset cursor with pessimistic locking, so ADO locks a record on the server as
        ' soon as it is edited through rrcd1.
        rrcd1.Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        Exit Sub
L0:
        ErrOpen = True
        MsgBox(Err.Description)
        SalvaInTxtComando(Ssql)

    End Sub
    ''' <summary>
    ''' Builds grouped balances per account, contact, currency and project for the period, stores
    ''' them as the view SaldiMastri, and opens that view into rrcd1. With Excl set, whole
    ''' transactions that touch either closing group are left out.
    ''' </summary>
    Public Sub Elabora_Saldi_Mastri(ByRef DateStart As Date, ByRef DateEnd As Date, ByRef Excl As Boolean)

        If IsNt(NomeContabilità) Then
            NomeContabilità = "Partitadoppia"
        End If
        ' TOP 100 PERCENT lets SQL Server accept the trailing ORDER BY once this SELECT becomes a
        ' view body. contatti is a left join, so postings without a contact group under a null
        ' nomesocietà. OrdineBilancio is an inner join, so accounts whose IDMacro has no
        ' OrdineBilancio row are left out.
        Ssql = "SELECT   TOP 100 PERCENT " &
        vbCrLf & " OrdineBilancio.IDMacro, " &
        vbCrLf & " OrdineBilancio.Natura, " &
        vbCrLf & " GruppiCoGe.idgruppi," &
        vbCrLf & " gruppicoge.Category," &
        vbCrLf & " gruppicoge.Number, " &
        vbCrLf & " gruppicoge.Number1, " &
        vbCrLf & " gruppicoge.BudgetItem," &
        vbCrLf & " gruppicoge.Gruppi, " &
        vbCrLf & " gruppicoge.Sottogruppi," &
        vbCrLf & " gruppicoge.Dettagli" &
        vbCrLf & ",Contatti.nomesocietà, " &
        vbCrLf & " Valute.Descrizione, " &
        vbCrLf & " Sum(P.ImportoDepositi) AS [Sum Of ImportoDepositi]," &
        vbCrLf & " Sum(P.ImportoPrelievi) AS [Sum Of ImportoPrelievi]," &
        vbCrLf & " Sum(P.EuroDepositi) AS [Sum Of EuroDepositi]," &
        vbCrLf & " Sum(P.EuroPrelievi) AS [Sum Of EuroPrelievi]," &
        vbCrLf & " progetti.TitoloBreve," &
        vbCrLf & " P.IdProgetto as IdProgetto " &
        vbCrLf & " FROM " &
        vbCrLf & " gruppicoge " &
        vbCrLf & " INNER JOIN " & NomeContabilità & " AS P" &
        vbCrLf & " ON gruppicoge.IDGruppo = P.idgruppo " &
        vbCrLf & " left JOIN contatti" &
        vbCrLf & " ON contatti.IDcontatto = P.idcontatto " &
        vbCrLf & " INNER JOIN OrdineBilancio " &
        vbCrLf & " ON GruppiCoGe.IDMacro = OrdineBilancio.IDMacroContiCoge" &
        vbCrLf & " left JOIN progetti " &
        vbCrLf & " ON P.IdProgetto = progetti.ID " &
        vbCrLf & " left JOIN valute" &
        vbCrLf & " ON P.IDValuta = valute.id " &
        vbCrLf & " WHERE" &
        vbCrLf & " (P.DataTransazione BETWEEN " & StringaData(DateStart)
        Ssql = Ssql + vbCrLf & "  AND " & StringaData(DateEnd)
        Ssql = Ssql + vbCrLf & ")"

        If Not IsNt(ContoInizio) Then
            If IsNt(ContoFine) Then ContoFine = ContoInizio
            Stringa = ContoInizio
            If ContoInizio > ContoFine Then
                ContoInizio = ContoFine
                ContoFine = Stringa
            End If
            Ssql = Ssql + vbCrLf & " AND " &
            vbCrLf & " (gruppicoge.BudgetItem BETWEEN N'" & Replace(ContoInizio, "'", "''") & "'" &
            vbCrLf & " AND N'" & Replace(ContoFine, "'", "''") & "'" &
            vbCrLf & " ) "
        End If

        If Not IsNt(Id_Progetto) Then
            Ssql = Ssql + vbCrLf & " AND " &
            vbCrLf & " (P.IdProgetto = " & Id_Progetto &
            vbCrLf & ") "
        End If
        ' The NOT EXISTS test is per transaction. A posting is dropped when any row with the same
        ' NumeroTransazione and idsede belongs to the group returned by Id_GruppoChiusuraE() or
        ' Id_GruppoChiusuraP(), so every line of such a transaction goes, not only its
        ' closing-group line.
        If Excl Then

            Ssql = Ssql + vbCrLf & " and (NOT EXISTS" &
            vbCrLf & " (SELECT idconto FROM  " & NomeContabilità & " AS B  " &
            vbCrLf & "  WHERE" &
            vbCrLf & " B.NumeroTransazione = P.NumeroTransazione" &
            vbCrLf & " and B.idsede = P.idsede" &
            vbCrLf & " and (" &
            vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraE() &
            vbCrLf & " or" &
            vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraP() &
            vbCrLf & " )))"
        End If
        Ssql = Ssql + vbCrLf & " group by " &
        vbCrLf & " OrdineBilancio.IDMacro, " &
        vbCrLf & " OrdineBilancio.Natura, " &
        vbCrLf & " GruppiCoGe.idgruppi," &
        vbCrLf & " gruppicoge.Category," &
        vbCrLf & " gruppicoge.Number, " &
        vbCrLf & " gruppicoge.Number1, " &
        vbCrLf & " gruppicoge.BudgetItem," &
        vbCrLf & " gruppicoge.Gruppi, " &
        vbCrLf & " gruppicoge.Sottogruppi," &
        vbCrLf & " gruppicoge.Dettagli " &
        vbCrLf & ", contatti.nomesocietà " &
        vbCrLf & ",  Valute.Descrizione " &
        vbCrLf & ", progetti.TitoloBreve" &
        vbCrLf & ", P.IdProgetto " &
        vbCrLf & " ORDER BY " &
        vbCrLf & " OrdineBilancio.IDMacro, " &
        vbCrLf & " OrdineBilancio.Natura, " &
        vbCrLf & " gruppicoge.BudgetItem" &
        vbCrLf & ", progetti.TitoloBreve" &
        vbCrLf & ", Valute.descrizione"
        ' Errors are ignored for both the drop, which fails when the view does not exist yet, and
        ' the create. The name is fixed, so each call replaces whatever definition an earlier call
        ' left.
        On Error Resume Next
        Stringa = "Drop view SaldiMastri "
        EseguiSqlComm(Stringa)
        ' The whole grouped query, ORDER BY included, becomes the view body inside the
        ' parentheses.
        Stringa = "create view SaldiMastri as (      " & Ssql & ")"

        EseguiSqlComm(Stringa)
        ' The recordset reads through the view; errors from the open go to L0, which reports them
        ' and calls Close_rrcd.
        On Error GoTo L0
        rrcd1.Open("Select * from SaldiMastri", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)


        Exit Sub
L0:
        MsgBox(Err.Description)
        Close_rrcd()
    End Sub
    ''' <summary>
    ''' Returns a fragment that begins with UNION, so it can only follow a SELECT with the same 26
    ''' columns in the same order. It totals entries dated exactly DateStart for postings with no
    ''' contact, using DareBLoco and AvereBLoco in the two amount columns after the currency sums.
    ''' </summary>
    Private Function F_StrAperturaCurr(ByRef DateStart As Date, ByRef DateEnd As Date) As String
        ' Chooses PN_loco or Partitadoppia from Variabili.Escluso and writes it to the shared
        ' NomeContabilità, which later builders then use as well.
        If Variabili.Escluso Then
            NomeContabilità = "PN_loco"
        Else
            NomeContabilità = "Partitadoppia"
        End If
        F_StrAperturaCurr = ""
        ' NumeroTransazione becomes the smallest transaction number in the group followed by the
        ' sede's city. In SQL Server a CAST to Char without a length gives 30 characters, so 42
        ' becomes '42' plus 28 spaces, then a space and the city. When the left join finds no
        ' sede, Città is null, and under the default null-concatenation setting the whole value is
        ' null.
        aSql1 = " UNION SELECT  " &
        vbCrLf & " gruppicoge.Category" &
        vbCrLf & ",  gruppicoge.Gruppi " &
        vbCrLf & ",  Left(gruppicoge.BudgetItem," & Mastro_lungo() + Conto_lungo() + 1 & ")  As Number" &
        vbCrLf & ",  gruppicoge.Sottogruppi" &
        vbCrLf & ",  gruppicoge.BudgetItem " &
        vbCrLf & ",  gruppicoge.Dettagli " &
        vbCrLf & ",  P.DataTransazione " &
        vbCrLf & ",  P.DataFattura" &
        vbCrLf & ",  P.DataReport " &
        vbCrLf & ",  Cast(Min(P.NumeroTransazione) as Char) +' ' + elencosedi.Città As NumeroTransazione" &
        vbCrLf & ",  Min(P.Description) " &
        vbCrLf & ",  '' " &
        vbCrLf & ",  Valute.Descrizione " &
        vbCrLf & ",  Sum(P.ImportoDepositi)" &
        vbCrLf & ",  Sum(P.ImportoPrelievi)" &
        vbCrLf & ",  Sum(P.DareBLoco)" &
        vbCrLf & ",  Sum(P.AvereBLoco) " &
        vbCrLf & ",  Sum(P.DareBLoco-P.AvereBLoco) As AmountEuro " &
        vbCrLf & ",  '' , ''" &
        vbCrLf & ",  Conti.ContoReport" &
        vbCrLf & ",  Conti.NomeConto " &
        vbCrLf & ",  P.Badge " &
        vbCrLf & ",  '' " &
        vbCrLf & ",  '' " &
        vbCrLf & ",  gruppicoge.idgruppi" &
        vbCrLf & " FROM " &
        vbCrLf & " gruppicoge " &
        vbCrLf & " INNER JOIN " & NomeContabilità & " AS P " &
        " ON " &
        " gruppicoge.IDGruppo = P.idgruppo " &
        vbCrLf & " left JOIN progetti " &
        " ON P.IdProgetto = progetti.ID " &
        vbCrLf & " left JOIN elencosedi ON P.IdSede = elencosedi.IdSede" &
        vbCrLf & " INNER JOIN valute" &
        " ON P.IDValuta = valute.id " &
        vbCrLf & " INNER JOIN Conti ON P.IDConto =Conti.idConto " &
        vbCrLf & " WHERE" &
        vbCrLf & " (P.DataTransazione = " & StringaData(DateStart) & ")"
        ' Keeps postings with no contact, as in the other non-contact builders.
        aSql1 = aSql1 + vbCrLf & " AND " &
        vbCrLf & " (P.idcontatto is null" &
        vbCrLf & " or " &
        vbCrLf & " P.idcontatto =0)"
        If Not IsNt(ContoInizio) Then
            If IsNt(ContoFine) Then ContoFine = ContoInizio
            Stringa = ContoInizio
            If ContoInizio > ContoFine Then
                ContoInizio = ContoFine
                ContoFine = Stringa
            End If
            aSql1 = aSql1 + vbCrLf & " AND " &
            vbCrLf & " (gruppicoge.BudgetItem BETWEEN " & vbCrLf & "N'" & Replace(ContoInizio, "'", "''") & "'" &
            vbCrLf & " AND " & vbCrLf & "N'" & Replace(ContoFine, "'", "''") & "'" &
            vbCrLf & " ) "
        End If

        If Not IsNt(Id_Progetto) Then
            aSql1 = aSql1 + vbCrLf & " AND " &
            vbCrLf & " (P.IdProgetto = " & vbCrLf & Id_Progetto &
            vbCrLf & ") "
        End If
        If Not IsNt(Id_Valuta) Then
            aSql1 = aSql1 + vbCrLf & " AND" &
            vbCrLf & " (P.IdValuta = " & vbCrLf & Id_Valuta &
            vbCrLf & ")"
        End If
        ' Keeps only postings whose transaction, matched on NumeroTransazione and idsede, has at
        ' least one row in the group returned by Id_GruppoApertura(). Every line of such a
        ' transaction is included, not only its line in that group.
        aSql1 = aSql1 + vbCrLf & " AND " &
        vbCrLf & " ( EXISTS" &
        vbCrLf & " (SELECT idconto FROM  " & NomeContabilità & " AS B " &
        vbCrLf & "  WHERE" &
        vbCrLf & " (B.NumeroTransazione = P.NumeroTransazione" &
        vbCrLf & " and B.idsede = P.idsede)" &
        vbCrLf & " and (" &
        vbCrLf & " b.IdGruppo = " & Id_GruppoApertura() &
        ")))  "

        ' The grouping gives one row per account, sede city, dates, currency, report account and
        ' Badge. Description shows only the smallest text in each group.
        aSql1 = aSql1 + vbCrLf & " GROUP BY " &
        vbCrLf & " gruppicoge.Category" &
        vbCrLf & ",  gruppicoge.Gruppi " &
        vbCrLf & ",  Left(gruppicoge.BudgetItem," & Mastro_lungo() + Conto_lungo() + 1 & ")" &
        vbCrLf & ",  gruppicoge.Sottogruppi" &
        vbCrLf & ",  gruppicoge.BudgetItem " &
        vbCrLf & ",  gruppicoge.Dettagli " &
        vbCrLf & ",  elencosedi.Città " &
        vbCrLf & ",  P.DataTransazione " &
        vbCrLf & ",  P.DataFattura" &
        vbCrLf & ",  P.DataReport " &
        vbCrLf & ",  Valute.Descrizione " &
        vbCrLf & ",  Conti.ContoReport" &
        vbCrLf & ",  Conti.NomeConto " &
        vbCrLf & ",  P.Badge " &
        vbCrLf & ",  gruppicoge.idgruppi"


        F_StrAperturaCurr = aSql1

    End Function
    ''' <summary>
    ''' Contact variant of the opening fragment, also 26 columns, with Contatti.Badge sixth and the
    ''' company name, aliased dettagli, seventh. Like F_StrAperturaCurr, it overwrites the shared
    ''' NomeContabilità from Variabili.Escluso.
    ''' </summary>
    Private Function F_StrAperturaCurrDebCr(ByRef DateStart As Date, ByRef DateEnd As Date) As String
        If Variabili.Escluso Then
            NomeContabilità = "PN_loco"
        Else
            NomeContabilità = "Partitadoppia"
        End If
        F_StrAperturaCurrDebCr = ""
        aSql1 = " UNION SELECT  " &
        vbCrLf & " gruppicoge.Category" &
        vbCrLf & ",  gruppicoge.Gruppi " &
        vbCrLf & ",  Left(gruppicoge.BudgetItem," & Mastro_lungo() + Conto_lungo() + 1 & ")  As Number" &
        vbCrLf & ",  gruppicoge.Sottogruppi" &
        vbCrLf & ",  gruppicoge.BudgetItem " &
        vbCrLf & ",  Contatti.Badge " &
        vbCrLf & ",  contatti.nomesocietà as dettagli " &
        vbCrLf & ",  P.DataTransazione " &
        vbCrLf & ",  P.DataFattura" &
        vbCrLf & ",  P.DataReport " &
        vbCrLf & ",  Cast(Min(P.NumeroTransazione) as Char) +' ' + elencosedi.Città As NumeroTransazione" &
        vbCrLf & ",  Min(P.Description) " &
        vbCrLf & ",  '' " &
        vbCrLf & ",  Valute.Descrizione " &
        vbCrLf & ",  Sum(P.ImportoDepositi)" &
        vbCrLf & ",  Sum(P.ImportoPrelievi)" &
        vbCrLf & ",  Sum(P.DareBLoco)" &
        vbCrLf & ",  Sum(P.AvereBLoco) " &
        vbCrLf & ",  Sum(P.DareBLoco-P.AvereBLoco) As AmountEuro " &
        vbCrLf & ",  '', ''" &
        vbCrLf & ",  Conti.ContoReport" &
        vbCrLf & ",  Conti.NomeConto " &
        vbCrLf & ",  '' " &
        vbCrLf & ",  '' " &
        vbCrLf & ",  gruppicoge.idgruppi" &
        vbCrLf & " FROM " &
        vbCrLf & " gruppicoge " &
        vbCrLf & " INNER JOIN " & NomeContabilità & " AS P " &
        " ON " &
        " gruppicoge.IDGruppo = P.idgruppo " &
        vbCrLf & " left JOIN progetti " &
        " ON P.IdProgetto = progetti.ID " &
        vbCrLf & " left JOIN elencosedi ON P.IdSede = elencosedi.IdSede" &
        vbCrLf & " INNER JOIN contatti ON contatti.IDcontatto = P.idcontatto " &
        vbCrLf & " INNER JOIN valute" &
        " ON P.IDValuta = valute.id " &
        vbCrLf & " INNER JOIN Conti ON P.IDConto =Conti.idConto " &
        vbCrLf & " WHERE" &
        vbCrLf & " (P.DataTransazione = " & StringaData(DateStart) & ")"
        aSql1 = aSql1 + vbCrLf & " AND " &
        vbCrLf & " (P.idcontatto is null" &
        vbCrLf & " or " &
        vbCrLf & " P.idcontatto =0)"
        If Not IsNt(ContoInizio) Then
            If IsNt(ContoFine) Then ContoFine = ContoInizio
            Stringa = ContoInizio
            If ContoInizio > ContoFine Then
                ContoInizio = ContoFine
                ContoFine = Stringa
            End If
            aSql1 = aSql1 + vbCrLf & " AND " &
            vbCrLf & " (gruppicoge.BudgetItem BETWEEN " & vbCrLf & "N'" & Replace(ContoInizio, "'", "''") & "'" &
            vbCrLf & " AND " & vbCrLf & "N'" & Replace(ContoFine, "'", "''") & "'" &
            vbCrLf & " ) "
        End If

        If Not IsNt(Id_Progetto) Then
            aSql1 = aSql1 + vbCrLf & " AND " &
            vbCrLf & " (P.IdProgetto = " & vbCrLf & Id_Progetto &
            vbCrLf & ") "
        End If
        If Not IsNt(Id_Valuta) Then
            aSql1 = aSql1 + vbCrLf & " AND" &
            vbCrLf & " (P.IdValuta = " & vbCrLf & Id_Valuta &
            vbCrLf & ")"
        End If
        aSql1 = aSql1 + vbCrLf & " AND " &
        vbCrLf & " ( EXISTS" &
        vbCrLf & " (SELECT idconto FROM  " & NomeContabilità & " AS B " &
        vbCrLf & "  WHERE" &
        vbCrLf & " (B.NumeroTransazione = P.NumeroTransazione" &
        vbCrLf & " and B.idsede = P.idsede)" &
        vbCrLf & " and (" &
        vbCrLf & " b.IdGruppo = " & Id_GruppoApertura() &
        ")))  "

        aSql1 = aSql1 + vbCrLf & " GROUP BY " &
        vbCrLf & " gruppicoge.Category" &
        vbCrLf & ",  gruppicoge.Gruppi " &
        vbCrLf & ",  Left(gruppicoge.BudgetItem," & Mastro_lungo() + Conto_lungo() + 1 & ") " &
        vbCrLf & ",  gruppicoge.Sottogruppi" &
        vbCrLf & ",  gruppicoge.BudgetItem " &
        vbCrLf & ",  gruppicoge.Dettagli " &
        vbCrLf & ",  Contatti.Badge " &
        vbCrLf & ",  contatti.nomesocietà  " &
        vbCrLf & ",  P.DataTransazione " &
        vbCrLf & ",  P.DataFattura" &
        vbCrLf & ",  P.DataReport " &
        vbCrLf & ",  Valute.Descrizione " &
        vbCrLf & ",  Conti.ContoReport" &
        vbCrLf & ",  Conti.NomeConto " &
        vbCrLf & ",  elencosedi.Città " &
        vbCrLf & ",  gruppicoge.idgruppi"

        F_StrAperturaCurrDebCr = aSql1

    End Function
    ''' <summary>
    ''' Euro opening fragment with 36 columns. Besides the euro sums it totals DareRendiconto and
    ''' AvereRendiconto, averages TassoCambio and marks every row with Spunta 1. It does not set
    ''' NomeContabilità, so it reads whatever table the shared variable currently names.
    ''' </summary>
    Private Function F_StrApertura(ByRef DateStart As Date, ByRef DateEnd As Date) As String

        F_StrApertura = ""
        ' AVG is a plain mean over the grouped rows, not weighted by amount: rates 1.10 and 1.20
        ' give 1.15 whatever the sizes of the two postings.
        aSql1 = " UNION SELECT  " &
        vbCrLf & " gruppicoge.Category" &
        vbCrLf & ",  gruppicoge.Gruppi " &
        vbCrLf & ",  Left(gruppicoge.BudgetItem," & Mastro_lungo() + Conto_lungo() + 1 & ")  As Number" &
        vbCrLf & ",  gruppicoge.Sottogruppi" &
        vbCrLf & ",  gruppicoge.BudgetItem " &
        vbCrLf & ",  gruppicoge.Dettagli " &
        vbCrLf & ",  P.DataTransazione " &
        vbCrLf & ",  P.DataFattura" &
        vbCrLf & ",  P.DataReport " &
        vbCrLf & ",  Cast(Min(P.NumeroTransazione) as Char) +' ' + elencosedi.Città As NumeroTransazione" &
        vbCrLf & ",  Min(P.Description) " &
        vbCrLf & ",  '' " &
        vbCrLf & ",  Valute.Descrizione " &
        vbCrLf & ",  Sum(P.ImportoDepositi)" &
        vbCrLf & ",  Sum(P.ImportoPrelievi)" &
        vbCrLf & ",  Sum(P.EuroDepositi)" &
        vbCrLf & ",  Sum(P.EuroPrelievi) " &
        vbCrLf & ",  Sum(P.EuroDepositi-P.EuroPrelievi) As AmountEuro " &
        vbCrLf & ",  ''  as IsoValuta " &
        vbCrLf & ",  Sum(P.DareRendiconto)" &
        vbCrLf & ",  Sum(P.AvereRendiconto )" &
        vbCrLf & ",  Sum(P.DareRendiconto-P.AvereRendiconto) As AmountReport " &
        vbCrLf & ",  AVG(P.TassoCambio) " &
        vbCrLf & ",  1 as Spunta " &
        vbCrLf & ",  '', '' " &
        vbCrLf & ",  Conti.ContoReport" &
        vbCrLf & ",  Conti.NomeConto " &
        vbCrLf & ",  P.Badge " &
        vbCrLf & ",  '' " &
        vbCrLf & ",  '' " &
        vbCrLf & ",  gruppicoge.idgruppi" &
        vbCrLf & ",  0" &
        vbCrLf & ",  '' " &
        vbCrLf & ",  ''" &
        vbCrLf & ",  '' " &
        vbCrLf & " FROM " &
        vbCrLf & " gruppicoge " &
        vbCrLf & " INNER JOIN " & NomeContabilità & " AS P " &
        " ON " &
        " gruppicoge.IDGruppo = P.idgruppo " &
        vbCrLf & " left JOIN progetti " &
        " ON P.IdProgetto = progetti.ID " &
        vbCrLf & " left JOIN elencosedi ON P.IdSede = elencosedi.IdSede" &
        vbCrLf & " INNER JOIN valute" &
        " ON P.IDValuta = valute.id " &
        vbCrLf & " INNER JOIN Conti ON P.IDConto =Conti.idConto " &
        vbCrLf & " WHERE" &
        vbCrLf & " (P.DataTransazione = " & StringaData(DateStart) & ")"
        aSql1 = aSql1 + vbCrLf & " AND " &
        vbCrLf & " (P.idcontatto is null" &
        vbCrLf & " or " &
        vbCrLf & " P.idcontatto =0)"
        If Not IsNt(ContoInizio) Then
            If IsNt(ContoFine) Then ContoFine = ContoInizio
            Stringa = ContoInizio
            If ContoInizio > ContoFine Then
                ContoInizio = ContoFine
                ContoFine = Stringa
            End If
            aSql1 = aSql1 + vbCrLf & " AND " &
            vbCrLf & " (gruppicoge.BudgetItem BETWEEN " & vbCrLf & "N'" & Replace(ContoInizio, "'", "''") & "'" &
            vbCrLf & " AND " & vbCrLf & "N'" & Replace(ContoFine, "'", "''") & "'" &
            vbCrLf & " ) "
        End If

        If Not IsNt(Id_Progetto) Then
            aSql1 = aSql1 + vbCrLf & " AND " &
            vbCrLf & " (P.IdProgetto = " & vbCrLf & Id_Progetto &
            vbCrLf & ") "
        End If
        If Not IsNt(Id_Valuta) Then
            aSql1 = aSql1 + vbCrLf & " AND" &
            vbCrLf & " (P.IdValuta = " & vbCrLf & Id_Valuta &
            vbCrLf & ")"
        End If
        aSql1 = aSql1 + vbCrLf & " AND " &
        vbCrLf & " ( EXISTS" &
        vbCrLf & " (SELECT idconto FROM  " & NomeContabilità & " AS B " &
        vbCrLf & "  WHERE" &
        vbCrLf & " (B.NumeroTransazione = P.NumeroTransazione" &
        vbCrLf & " and B.idsede = P.idsede)" &
        vbCrLf & " and (" &
        vbCrLf & " b.IdGruppo = " & Id_GruppoApertura() &
        ")))  "

        aSql1 = aSql1 + vbCrLf & " GROUP BY " &
        vbCrLf & " gruppicoge.Category" &
        vbCrLf & ",  gruppicoge.Gruppi " &
        vbCrLf & ",  Left(gruppicoge.BudgetItem," & Mastro_lungo() + Conto_lungo() + 1 & ")" &
        vbCrLf & ",  gruppicoge.Sottogruppi" &
        vbCrLf & ",  gruppicoge.BudgetItem " &
        vbCrLf & ",  gruppicoge.Dettagli " &
        vbCrLf & ",  elencosedi.Città " &
        vbCrLf & ",  P.DataTransazione " &
        vbCrLf & ",  P.DataFattura" &
        vbCrLf & ",  P.DataReport " &
        vbCrLf & ",  Valute.Descrizione " &
        vbCrLf & ",  Conti.ContoReport" &
        vbCrLf & ",  Conti.NomeConto " &
        vbCrLf & ",  P.Badge " &
        vbCrLf & ",  gruppicoge.idgruppi"

        F_StrApertura = aSql1

    End Function
    ''' <summary>
    ''' Contact variant of F_StrApertura, also 36 columns, with Badge and company name sixth and
    ''' seventh. It adds F.Finanziatore through progetti; that column is null when the left joins
    ''' find no project or no finanziatore row.
    ''' </summary>
    Private Function F_StrAperturaDebCr(ByRef DateStart As Date, ByRef DateEnd As Date) As String

        F_StrAperturaDebCr = ""
        aSql1 = " UNION SELECT  " &
        vbCrLf & " gruppicoge.Category" &
        vbCrLf & ",  gruppicoge.Gruppi " &
        vbCrLf & ",  Left(gruppicoge.BudgetItem," & Mastro_lungo() + Conto_lungo() + 1 & ")  As Number" &
        vbCrLf & ",  gruppicoge.Sottogruppi" &
        vbCrLf & ",  gruppicoge.BudgetItem " &
        vbCrLf & ",  Contatti.Badge " &
        vbCrLf & ",  contatti.nomesocietà as dettagli " &
        vbCrLf & ",  P.DataTransazione " &
        vbCrLf & ",  P.DataFattura" &
        vbCrLf & ",  P.DataReport " &
        vbCrLf & ",  Cast(Min(P.NumeroTransazione) as Char) +' ' + elencosedi.Città As NumeroTransazione" &
        vbCrLf & ",  Min(P.Description) " &
        vbCrLf & ",  '' " &
        vbCrLf & ",  Valute.Descrizione " &
        vbCrLf & ",  Sum(P.ImportoDepositi)" &
        vbCrLf & ",  Sum(P.ImportoPrelievi)" &
        vbCrLf & ",  Sum(P.EuroDepositi)" &
        vbCrLf & ",  Sum(P.EuroPrelievi) " &
        vbCrLf & ",  Sum(P.EuroDepositi-P.EuroPrelievi) As AmountEuro " &
        vbCrLf & ",  ''  as IsoValuta " &
        vbCrLf & ",  Sum(P.DareRendiconto)" &
        vbCrLf & ",  Sum(P.AvereRendiconto )" &
        vbCrLf & ",  Sum(P.DareRendiconto-P.AvereRendiconto) As AmountReport " &
        vbCrLf & ",  AVG(P.TassoCambio) " &
        vbCrLf & ",  1 as Spunta " &
        vbCrLf & ",  ''" &
        vbCrLf & ",  F.Finanziatore" &
        vbCrLf & ",  Conti.ContoReport" &
        vbCrLf & ",  Conti.NomeConto " &
        vbCrLf & ",  '' " &
        vbCrLf & ",  '' " &
        vbCrLf & ",  gruppicoge.idgruppi" &
        vbCrLf & ",  0" &
        vbCrLf & ",  '' " &
        vbCrLf & ",  ''" &
        vbCrLf & ",  '' " &
        vbCrLf & " FROM " &
        vbCrLf & " gruppicoge " &
        vbCrLf & " INNER JOIN " & NomeContabilità & " AS P " &
        " ON " &
        " gruppicoge.IDGruppo = P.idgruppo " &
        vbCrLf & " left JOIN progetti " &
        " ON P.IdProgetto = progetti.ID " &
        vbCrLf & " left JOIN  finanziatore  F ON progetti.idFinanziatore = F.idFinanziatore " &
        vbCrLf & " left JOIN elencosedi ON P.IdSede = elencosedi.IdSede" &
        vbCrLf & " INNER JOIN contatti ON contatti.IDcontatto = P.idcontatto " &
        vbCrLf & " INNER JOIN valute" &
        " ON P.IDValuta = valute.id " &
        vbCrLf & " INNER JOIN Conti ON P.IDConto =Conti.idConto " &
        vbCrLf & " WHERE" &
        vbCrLf & " (P.DataTransazione = " & StringaData(DateStart) & ")"
        aSql1 = aSql1 + vbCrLf & " AND " &
        vbCrLf & " (P.idcontatto is null" &
        vbCrLf & " or " &
        vbCrLf & " P.idcontatto =0)"
        If Not IsNt(ContoInizio) Then
            If IsNt(ContoFine) Then ContoFine = ContoInizio
            Stringa = ContoInizio
            If ContoInizio > ContoFine Then
                ContoInizio = ContoFine
                ContoFine = Stringa
            End If
            aSql1 = aSql1 + vbCrLf & " AND " &
            vbCrLf & " (gruppicoge.BudgetItem BETWEEN " & vbCrLf & "N'" & Replace(ContoInizio, "'", "''") & "'" &
            vbCrLf & " AND " & vbCrLf & "N'" & Replace(ContoFine, "'", "''") & "'" &
            vbCrLf & " ) "
        End If

        If Not IsNt(Id_Progetto) Then
            aSql1 = aSql1 + vbCrLf & " AND " &
            vbCrLf & " (P.IdProgetto = " & vbCrLf & Id_Progetto &
            vbCrLf & ") "
        End If
        If Not IsNt(Id_Valuta) Then
            aSql1 = aSql1 + vbCrLf & " AND" &
            vbCrLf & " (P.IdValuta = " & vbCrLf & Id_Valuta &
            vbCrLf & ")"
        End If
        aSql1 = aSql1 + vbCrLf & " AND " &
        vbCrLf & " ( EXISTS" &
        vbCrLf & " (SELECT idconto FROM  " & NomeContabilità & " AS B " &
        vbCrLf & "  WHERE" &
        vbCrLf & " (B.NumeroTransazione = P.NumeroTransazione" &
        vbCrLf & " and B.idsede = P.idsede)" &
        vbCrLf & " and (" &
        vbCrLf & " b.IdGruppo = " & Id_GruppoApertura() &
        ")))  "

        aSql1 = aSql1 + vbCrLf & " GROUP BY " &
        vbCrLf & " gruppicoge.Category" &
        vbCrLf & ",  gruppicoge.Gruppi " &
        vbCrLf & ",  Left(gruppicoge.BudgetItem," & Mastro_lungo() + Conto_lungo() + 1 & ") " &
        vbCrLf & ",  gruppicoge.Sottogruppi" &
        vbCrLf & ",  gruppicoge.BudgetItem " &
        vbCrLf & ",  gruppicoge.Dettagli " &
        vbCrLf & ",  Contatti.Badge " &
        vbCrLf & ",  contatti.nomesocietà  " &
        vbCrLf & ",  P.DataTransazione " &
        vbCrLf & ",  P.DataFattura" &
        vbCrLf & ",  P.DataReport " &
        vbCrLf & ",  Valute.Descrizione " &
        vbCrLf & ",  Conti.ContoReport" &
        vbCrLf & ",  Conti.NomeConto " &
        vbCrLf & ",  elencosedi.Città " &
        vbCrLf & ",  gruppicoge.idgruppi" &
        vbCrLf & ",  F.Finanziatore"


        F_StrAperturaDebCr = aSql1

    End Function
    ''' <summary>
    ''' Builds four views whose names end in NomePc, so calls with different NomePc values do not
    ''' replace each other's views. EstraiElencoMov lists each group, contact and account
    ''' combination posted in the period. EstraiAperture totals the opening entries on DateStart,
    ''' EstraiVariazioni totals the other movements, and ExpRiepVar joins them into one summary row
    ''' per combination. Returns True only when every create succeeds.
    ''' </summary>
    Public Function F_ExpStrApertura(ByRef DateStart As Date, ByVal DateEnd As Date) As Boolean
        F_ExpStrApertura = False
        ' The drops run with errors ignored because the views may not exist yet. ExpRiepVar is
        ' dropped later, just before it is recreated.
        On Error Resume Next
        Ssql = "DROP View EstraiElencoMov" & NomePc
        cn.Execute(Ssql)
        Ssql = "DROP View EstraiAperture" & NomePc
        cn.Execute(Ssql)

        Ssql = "DROP view EstraiVariazioni" & NomePc
        cn.Execute(Ssql)

        ' Null contact and account ids are output as 0 because the joins in ExpRiepVar compare
        ' these columns with =, and NULL never equals NULL in SQL. With 0 on both sides, a posting
        ' without a contact still matches its opening and variation rows.
        Ssql = " SELECT  " &
            vbCrLf & " idgruppo" &
            vbCrLf & ", Case when  idContatto IS NULL THEN 0 ELSE IdContatto END as IdContatto" &
            vbCrLf & ", Case when  idConto IS NULL THEN 0 ELSE IdConto END as IdConto" &
        vbCrLf & " FROM " & NomeContabilità & " AS P" &
        vbCrLf & " WHERE" &
        vbCrLf & " (DataTransazione between " & StringaData(DateStart) & " and " & StringaData(DateEnd) & ")" &
            vbCrLf & " GROUP BY " &
            vbCrLf & " idgruppo" &
                 vbCrLf & ", idContatto" &
                 vbCrLf & ", idConto"

        ' The CREATE VIEW text is assembled in sql around the SELECT held in Ssql.
        sql = "CREATE View EstraiElencoMov" & NomePc & " as ("
        sql = sql + Ssql
        sql = sql + vbCrLf & " )"
        ' Errors from the creates are no longer ignored: the first failure jumps to L0, and the
        ' function returns False.
        On Error GoTo L0
        cn.Execute(sql)

        ' Opening totals: the net euro amount on DateStart only, for postings whose transaction
        ' has a row in the Id_GruppoApertura() group, with a null sum turned into 0.
        Ssql = " SELECT  " &
        vbCrLf & " idgruppo" &
        vbCrLf & ", Case when  idContatto IS NULL THEN 0 ELSE IdContatto END as IdContatto" &
        vbCrLf & ", Case when  idConto IS NULL THEN 0 ELSE IdConto END as IdConto" &
        vbCrLf & ", Case when Sum(EuroDepositi-EuroPrelievi) is NULL THEN 0 ELSE  Sum(EuroDepositi-EuroPrelievi) END As AmountEuro " &
        vbCrLf & " FROM  " & NomeContabilità & " as P" &
        vbCrLf & " WHERE" &
        vbCrLf & " (DataTransazione = " & StringaData(DateStart) & ")"
        Ssql = Ssql + vbCrLf & " AND " &
        vbCrLf & " ( EXISTS" &
        vbCrLf & " (SELECT idconto FROM  " & NomeContabilità & " AS B " &
        vbCrLf & "  WHERE" &
        vbCrLf & " (B.NumeroTransazione = P.NumeroTransazione" &
        vbCrLf & " and B.idsede = P.idsede)" &
        vbCrLf & " and (" &
        vbCrLf & " b.IdGruppo = " & Id_GruppoApertura() &
        vbCrLf & ")))  "
        Ssql = Ssql + vbCrLf & " GROUP BY " &
        vbCrLf & " idgruppo" &
        vbCrLf & ", idContatto" &
        vbCrLf & ", idConto"
        On Error GoTo L0
        sql = "CREATE view EstraiAperture" & NomePc & " AS ("
        sql = sql + Ssql
        sql = sql + vbCrLf & " )"

        cn.Execute(sql)

        ' Variations: euro increments, decrements and their difference over the whole period.
        ' Every transaction with a row in the opening group or in either closing group is
        ' excluded, so opening amounts already in EstraiAperture are not counted again here.
        Ssql = "CREATE view EstraiVariazioni" & NomePc & " AS ("

        Ssql = Ssql + vbCrLf & " SELECT " &
        vbCrLf & " idgruppo" &
        vbCrLf & ", Case when  idContatto IS NULL THEN 0 ELSE IdContatto END as IdContatto" &
        vbCrLf & ", Case when  idConto IS NULL THEN 0 ELSE IdConto END as IdConto" &
        vbCrLf & ", Case when Sum(EuroDepositi) is NULL THEN 0 ELSE  Sum(EuroDepositi) END As Incrementi " &
        vbCrLf & ", Case when Sum(EuroPrelievi) is NULL THEN 0 ELSE  Sum(EuroPrelievi) END As Decrementi " &
        vbCrLf & ", Case when Sum(EuroPrelievi-EuroPrelievi) is NULL THEN 0 ELSE  Sum(EuroDepositi-EuroPrelievi) END As Balance " &
        vbCrLf & " FROM " & NomeContabilità & " AS P " &
        vbCrLf & " WHERE" &
        vbCrLf & " (P.DataTransazione BETWEEN " & StringaData(DateStart)
        Ssql = Ssql + vbCrLf & " AND " & vbCrLf & StringaData(DateEnd) & ")"

        Ssql = Ssql + vbCrLf & " and (NOT EXISTS" &
        vbCrLf & " (SELECT idconto FROM  " & NomeContabilità & " AS B  " &
        vbCrLf & "  WHERE" &
        vbCrLf & " B.NumeroTransazione = P.NumeroTransazione" &
        vbCrLf & " and B.idsede = P.idsede" &
        vbCrLf & " and (" &
        vbCrLf & " b.IdGruppo = " & Id_GruppoApertura() &
        vbCrLf & " or" &
        vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraE() &
        vbCrLf & " or" &
        vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraP() &
        vbCrLf & " )))"
        ' The last bracket closes the CREATE VIEW body that was opened at the start of Ssql.
        Ssql = Ssql + vbCrLf & " GROUP BY " &
            vbCrLf & " idgruppo" &
            vbCrLf & ", idContatto" &
            vbCrLf & ", idConto" &
        vbCrLf & " )"

        cn.Execute(Ssql)

        ' ExpRiepVar reads the three views above, so it is created only after they exist.
        On Error Resume Next
        Ssql = "DROP View ExpRiepVar" & NomePc
        cn.Execute(Ssql)
        On Error GoTo L0
        ' saldo adds the opening amount, taken as 0 when missing, to Balance from
        ' EstraiVariazioni: an opening of 1000 with a Balance of -250 gives 750.
        Ssql = "Create View ExpRiepVar" & NomePc & " as ("
        Ssql = Ssql + vbCrLf & " Select " &
        vbCrLf & " gruppicoge.Category" &
        vbCrLf & ",  gruppicoge.Gruppi " &
        vbCrLf & ",  Left(gruppicoge.BudgetItem," & Mastro_lungo() + Conto_lungo() + 1 & ")  As Number" &
        vbCrLf & ",  gruppicoge.Sottogruppi" &
        vbCrLf & ",  gruppicoge.BudgetItem " &
        vbCrLf & ",  gruppicoge.Dettagli " &
        vbCrLf & " , contatti.NomeSocietà" &
        vbCrLf & ", Case when AmountEuro is NULL THEN 0 ELSE AmountEuro END As AmountEuro " &
        vbCrLf & ", Case when Incrementi is NULL THEN 0 ELSE Incrementi END As Incrementi " &
        vbCrLf & ", Case when Decrementi is NULL THEN 0 ELSE Decrementi END As Decrementi " &
        vbCrLf & " , Case when AmountEuro is NULL THEN 0 ELSE AmountEuro END +  Balance as saldo " &
        vbCrLf & ",  progetti.TitoloBreve" &
        vbCrLf & ",  BilancioAreeAttETS.DescrArea" &
        vbCrLf & ",  Conti.ContoReport" &
        vbCrLf & ",  Conti.NomeConto "
        ' EstraiElencoMov drives the joins, so every combination posted in the period gets a row,
        ' and the other views only add columns to it.
        Ssql = Ssql + vbCrLf & " FROM EstraiElencoMov" & NomePc
        Ssql = Ssql + vbCrLf & " INNER JOIN               gruppicoge ON EstraiElencoMov" & NomePc & ".idgruppo = gruppicoge.IDGruppo "
        Ssql = Ssql + vbCrLf & " LEFT OUTER JOIN          contatti ON  EstraiElencoMov" & NomePc & ".idContatto = contatti.IdContatto"
        Ssql = Ssql + vbCrLf & " LEFT OUTER JOIN          conti ON  EstraiElencoMov" & NomePc & ".idConto = conti.IdConto"
        ' The project is taken from the account's IdProgetto, not from the posting's.
        Ssql = Ssql + vbCrLf & " LEFT OUTER JOIN          Progetti ON  Progetti.Id = conti.IdProgetto"
        Ssql = Ssql + vbCrLf & " LEFT JOIN BilancioAreeAttETS ON Progetti.IdAreaBil = BilancioAreeAttETS.IdArea"

        ' Outer joins on all three keys; the equalities hold for postings without a contact or an
        ' account because both sides carry 0 for those ids.
        Ssql = Ssql + vbCrLf & " Left OUTER JOIN  EstraiAperture" & NomePc &
            "  ON EstraiElencoMov" & NomePc & ".idgruppo = EstraiAperture" & NomePc & ".IDGruppo" &
            vbCrLf & " AND   EstraiElencoMov" & NomePc & ".idContatto = EstraiAperture" & NomePc & ".idContatto" &
            vbCrLf & " AND   EstraiElencoMov" & NomePc & ".idConto = EstraiAperture" & NomePc & ".idConto"

        Ssql = Ssql + vbCrLf & " Left OUTER JOIN  EstraiVariazioni" & NomePc &
        "  ON EstraiElencoMov" & NomePc & ".idgruppo = EstraiVariazioni" & NomePc & ".IDGruppo" &
        vbCrLf & " AND   EstraiElencoMov" & NomePc & ".idContatto = EstraiVariazioni" & NomePc & ".idContatto" &
        vbCrLf & " AND   EstraiElencoMov" & NomePc & ".idConto = EstraiVariazioni" & NomePc & ".idConto"


        Ssql = Ssql + vbCrLf & " )"

        cn.Execute(Ssql)
        F_ExpStrApertura = True
        Exit Function
' Reports the error and saves the current Ssql; the function then ends with its False result.
L0:
        MsgBox(Err.Description)
        SalvaInTxtComando(Ssql)
    End Function
    ''' <summary>
    ''' Recreates the view MastriAcces with the postings of DataInizio..DataFine that pass the NOT
    ''' (IDContatto &gt; 0) test, optionally limited to a BudgetItem range. When F_DataEsercizio()
    ''' falls before DataInizio, it adds a UNION of brought-forward totals. DataBilancio is
    ''' overwritten for the caller.
    ''' </summary>
    Public Sub CaricaMastri(ByRef DataBilancio As Date, ByRef DataInizio As Date, ByRef DataFine As Date, ByRef MastroInizio As String, ByRef MastroFine As String)
        If IsNt(NomeContabilità) Then
            NomeContabilità = "Partitadoppia"
        End If
        ' The drop runs with errors ignored because the view may not exist yet. The name is fixed,
        ' so each call replaces the previous definition.
        On Error Resume Next
        sql = "drop view MastriAcces"
        EseguiSqlComm(sql)

        sql = ""
        sql = " CREATE VIEW [MastriAcces] AS "

        ' ni is the day before DataInizio. DateSerial accepts day 0 and rolls back, so a
        ' DataInizio on the first of a month gives the last day of the previous month.
        Dim ni As Date = DateSerial(Year(DataInizio), Month(DataInizio), DateAndTime.Day(DataInizio) - 1)
        On Error GoTo L0
        sql = sql + vbCrLf & " SELECT "
        sql = sql + vbCrLf & " gruppicoge.idgruppo"
        sql = sql + vbCrLf & ", gruppicoge.budgetitem"
        sql = sql + vbCrLf & ", gruppicoge.Dettagli"
        sql = sql + vbCrLf & ", gruppicoge.IDMacro,"
        ' DataInizio and DataFine are written into every row as constant columns, so the view
        ' carries the period it was built for.
        sql = sql + StringaData(DataInizio) & " As DataInizio,"
        sql = sql + StringaData(DataFine) & " As DataFine"
        sql = sql + vbCrLf & ",  P.IdProgetto "
        sql = sql + vbCrLf & ",  P.IDContatto "
        sql = sql + vbCrLf & ",  P.IdValuta"
        sql = sql + vbCrLf & ",  progetti.TitoloBreve"
        sql = sql + vbCrLf & ",  BilancioAreeAttETS.DescrArea"
        sql = sql + vbCrLf & ",  Conti.ContoReport"
        sql = sql + vbCrLf & ",  Conti.NomeConto"
        sql = sql + vbCrLf & ", DataTransazione"
        sql = sql + vbCrLf & ", DataFattura "
        sql = sql + vbCrLf & ", NumeroFatturaAcquisto "
        sql = sql + vbCrLf & ", P.Description"
        sql = sql + vbCrLf & ", Ref_Nr"
        sql = sql + vbCrLf & ",  P.ImportoDepositi AS ImportoDepositi"
        sql = sql + vbCrLf & ",  P.ImportoPrelievi AS importoprelievi"
        sql = sql + vbCrLf & ",  P.EuroDepositi AS eurodepositi"
        sql = sql + vbCrLf & ",  P.EuroPrelievi AS EuroPrelievi"
        sql = sql + vbCrLf & ",  P.NumeroTransazione "
        sql = sql + vbCrLf & ",  P.Idtransazione"
        sql = sql + vbCrLf & " From " & NomeContabilità & " AS P  "
        sql = sql + vbCrLf & " INNER  join gruppicoge on gruppicoge.idgruppo =  P.idgruppo"
        sql = sql + vbCrLf & " LEFT  join CONTI on CONTI.idConto =  P.idConto"
        sql = sql + vbCrLf & "  LEFT OUTER JOIN Progetti ON  Progetti.Id = conti.IdProgetto"
        sql = sql + vbCrLf & "  LEFT JOIN BilancioAreeAttETS On Progetti.IdAreaBil = BilancioAreeAttETS.IdArea"

        sql = sql + vbCrLf & " where "
        sql = sql + vbCrLf & " ( "
        sql = sql + vbCrLf & "  P.DataTransazione between " & StringaData(DataInizio) & " And " & StringaData(DataFine)
        sql = sql + vbCrLf & " ) "
        sql = sql + vbCrLf & "AND NOT ( P.IDContatto > 0 )"
        ' The BudgetItem range applies only when both bounds are set. The bounds are used as
        ' given, without the swap the ContoInizio builders do, and BETWEEN with a low bound above
        ' the high one matches no row.
        If Not IsNt(MastroInizio) And Not IsNt(MastroFine) Then
            sql = sql + vbCrLf & " And "
            sql = sql + vbCrLf & " gruppicoge.budgetitem between '" & Replace(MastroInizio, "'", "''") & "' And '" & Replace(MastroFine, "'", "''") & "' "
        End If

        ' DataBilancio is ByRef and is replaced with F_DataEsercizio() whatever the caller passed.
        DataBilancio = F_DataEsercizio()
        ' Brought-forward totals are added only when that date is before DataInizio; otherwise
        ' there is no earlier window to total.
        If DataBilancio < DataInizio Then
            sql = sql + vbCrLf & " UNION "
            sql = sql + vbCrLf & " SELECT "
            sql = sql + vbCrLf & " gruppicoge.idgruppo"
            sql = sql + vbCrLf & ", gruppicoge.budgetitem"
            sql = sql + vbCrLf & ", gruppicoge.Dettagli"
            sql = sql + vbCrLf & ", gruppicoge.IDMacro,"
            sql = sql + StringaData(DataInizio) & " As DataInizio,"

            sql = sql + StringaData(DataFine) & " As DataFine"
            sql = sql + vbCrLf & ",  P.IdProgetto "
            sql = sql + vbCrLf & ",  P.IDContatto "
            sql = sql + vbCrLf & ",  P.IdValuta"
            sql = sql + vbCrLf & ",  progetti.TitoloBreve"
            sql = sql + vbCrLf & ",  BilancioAreeAttETS.DescrArea"
            sql = sql + vbCrLf & ",  Conti.ContoReport"
            sql = sql + vbCrLf & ",  Conti.NomeConto"
            ' The brought-forward row takes DataInizio as its transaction and invoice date, so it
            ' sorts at the start of the period.
            sql = sql + vbCrLf & ", " & StringaData(DataInizio) & " AS DataTransazione,"
            sql = sql + StringaData(DataInizio) & " As DataFattura, "
            sql = sql + vbCrLf & " '' as NumeroFatturaAcquisto, "
            sql = sql + vbCrLf & " 'Riporto dal periodo precedente' as Description,"
            sql = sql + vbCrLf & " ' ' as Ref_Nr,"
            ' The sums are cast to decimal(18, 2), which rounds to two places: 12.346 becomes
            ' 12.35.
            sql = sql + vbCrLf & " cast( Sum( P.ImportoDepositi)  AS decimal(18, 2)) AS ImportoDepositi,"
            sql = sql + vbCrLf & " cast( Sum( P.ImportoPrelievi)  AS decimal(18, 2)) AS importoprelievi,"
            sql = sql + vbCrLf & " cast( Sum( P.EuroDepositi)  AS decimal(18, 2)) AS eurodepositi,"
            sql = sql + vbCrLf & " cast( Sum( P.EuroPrelievi)  AS decimal(18, 2)) AS EuroPrelievi,"
            sql = sql + vbCrLf & " 0 as NumeroTransazione, 0 as IdTransazione"
            sql = sql + vbCrLf & " From " & NomeContabilità & " AS P  "
            sql = sql + vbCrLf & " INNER  join gruppicoge on gruppicoge.idgruppo =  P.idgruppo"
            sql = sql + vbCrLf & " LEFT  join CONTI on CONTI.idConto =  P.idConto"
            sql = sql + vbCrLf & "  LEFT OUTER JOIN Progetti ON  Progetti.Id = conti.IdProgetto"
            sql = sql + vbCrLf & "  LEFT JOIN BilancioAreeAttETS On Progetti.IdAreaBil = BilancioAreeAttETS.IdArea"

            sql = sql + vbCrLf & " where "
            sql = sql + vbCrLf & " ( "
            ' The window runs from DataBilancio to ni inclusive, so it ends the day before the
            ' detail rows begin and no posting is counted in both parts.
            sql = sql + vbCrLf & "  P.DataTransazione between " & StringaData(DataBilancio) & " And " & StringaData(ni)
            sql = sql + vbCrLf & " ) "
            sql = sql + vbCrLf & " AND NOT ( P.IDContatto > 0 )"
            If Not IsNt(MastroInizio) And Not IsNt(MastroFine) Then
                sql = sql + vbCrLf & " And "
                sql = sql + vbCrLf & " gruppicoge.budgetitem between '" & Replace(MastroInizio, "'", "''") & "' And '" & Replace(MastroFine, "'", "''") & "' "
            End If

            sql = sql + vbCrLf & " GROUP BY "
            sql = sql + vbCrLf & " gruppicoge.idgruppo"
            sql = sql + vbCrLf & ", gruppicoge.budgetitem"
            sql = sql + vbCrLf & ", gruppicoge.Dettagli"
            sql = sql + vbCrLf & ", gruppicoge.IDMacro"
            sql = sql + vbCrLf & ",  P.IdProgetto "
            sql = sql + vbCrLf & ",  P.IDContatto "
            sql = sql + vbCrLf & ",  P.IdValuta"
            sql = sql + vbCrLf & ",  progetti.TitoloBreve"
            sql = sql + vbCrLf & ",  BilancioAreeAttETS.DescrArea"
            sql = sql + vbCrLf & ",  Conti.ContoReport"
            sql = sql + vbCrLf & ",  Conti.NomeConto"
        End If
        ' The view is created in one statement. A failure is reported through L0, and Resume Next
        ' then continues to Exit Sub.
        On Error GoTo L0
        EseguiSqlComm(sql)

        Exit Sub
L0:
        MsgBox(Err.Description)
        Resume Next
    End Sub
    ''' <summary>
    ''' Recreates the view MastriFornitoriAcces with postings tied to contacts between DataInizio
    ''' and DataFine, optionally limited by contact type and a company-name range. When DataBilancio
    ''' is before DataInizio, it adds a brought-forward UNION per contact and currency.
    ''' </summary>
    Public Sub CaricaFornitori(ByRef DataBilancio As Date, ByRef DataInizio As Date, ByRef DataFine As Date, ByRef C_Progetto As Double, ByRef MastroInizio As String,
                               ByRef MastroFine As String, Optional ByRef C_TipoAnagrafe As Double = 0)
        ' For MastriXls
        '(Combinato da aperture e saldi)
        On Error Resume Next
        ' The drop runs with errors ignored because the view may not exist yet; the fixed name
        ' means each call replaces the previous definition.
        sql = "drop view MastriFornitoriAcces"
        EseguiSqlComm(sql)

        sql = ""
        sql = " CREATE VIEW [MastriFornitoriAcces] AS "

        Dim Valididatatransazione As Date = DateSerial(Year(DataInizio), Month(DataInizio), DateAndTime.Day(DataInizio))
        ' DataBilancio is ByRef. A value after DataInizio is moved back to
        ' F_DataInizioContab(DataInizio), and the caller sees the change.
        If DataBilancio > DataInizio Then
            DataBilancio = F_DataInizioContab(DataInizio)
        End If
        ' The default table name is set after the drop but before any text that uses it.
        If IsNt(NomeContabilità) Then
            NomeContabilità = "Partitadoppia"
        End If
        sql = sql + vbCrLf & " SELECT "
        sql = sql + vbCrLf & " TipoAnagrafe,"
        sql = sql + vbCrLf & " contatti.IdTipoAnagrafica,"
        sql = sql + vbCrLf & " contatti.NomeSocietà,"
        sql = sql + vbCrLf & StringaData(DataInizio) & " As DataInizio,"

        sql = sql + vbCrLf & StringaData(DataFine) & " As DataFine,"
        sql = sql + vbCrLf & "  P.IDContatto, "
        sql = sql + vbCrLf & "  P.IdValuta,"
        sql = sql + vbCrLf & " DataTransazione,"
        sql = sql + vbCrLf & " DataFattura, "
        sql = sql + vbCrLf & " NumeroFatturaAcquisto, "
        sql = sql + vbCrLf & " Description,"
        sql = sql + vbCrLf & " Ref_Nr,"
        sql = sql + vbCrLf & "  P.ImportoDepositi,"
        sql = sql + vbCrLf & "  P.ImportoPrelievi,"
        sql = sql + vbCrLf & "  P.EuroDepositi,"
        sql = sql + vbCrLf & "  P.EuroPrelievi,"
        sql = sql + vbCrLf & "  P.NumeroTransazione, "
        sql = sql + vbCrLf & "  P.IdTransazione"
        sql = sql + vbCrLf & " From " & NomeContabilità & " AS P  "
        ' Both joins are inner: a posting whose contact is missing from contatti, or whose contact
        ' has no TipoAnagrafica row, is left out.
        sql = sql + vbCrLf & " INNER  join contatti on contatti.idcontatto =  P.idcontatto"
        sql = sql + vbCrLf & " INNER  join TipoAnagrafica on contatti.idTipoAnagrafica =  TipoAnagrafica.IdTipoAnagrafica"

        sql = sql + vbCrLf & " where "
        sql = sql + vbCrLf & " ( "
        sql = sql + vbCrLf & "  P.DataTransazione between " & StringaData(DataInizio) & " And " & StringaData(DataFine)
        sql = sql + vbCrLf & " ) "
        ' Contact-type filter, added only when IsNt does not flag C_TipoAnagrafe.
        If Not IsNt(C_TipoAnagrafe) Then
            sql = sql + vbCrLf & " And "
            sql = sql + vbCrLf & " contatti.idtipoanagrafica=" & C_TipoAnagrafe
        End If

        ' The name range applies only when both bounds are set. It is used as given, so a reversed
        ' pair matches no row.
        If Not IsNt(MastroInizio) And Not IsNt(MastroFine) Then
            sql = sql + vbCrLf & " And "
            sql = sql + vbCrLf & " contatti.NomeSocietà between " & vbCrLf & "'" & Replace(MastroInizio, "'", "''") & "' And " & vbCrLf & "'" & Replace(MastroFine, "'", "''") & "' "
        End If


        ' Brought-forward totals run from DataBilancio up to MaggioreStringaData(DataInizio) under
        ' the same type and name filters. Each contact and currency gets one row dated DataInizio,
        ' with NumeroTransazione and IdTransazione 0.
        If DataBilancio < DataInizio Then
            sql = sql + vbCrLf & " UNION "
            sql = sql + vbCrLf & " SELECT "

            sql = sql + vbCrLf & " TipoAnagrafe,"
            sql = sql + vbCrLf & " contatti.IdTipoAnagrafica,"
            sql = sql + vbCrLf & " contatti.NomeSocietà,"
            sql = sql + vbCrLf & StringaData(DataInizio) & " As DataInizio,"

            sql = sql + vbCrLf & StringaData(DataFine) & " As Datafine,"
            sql = sql + vbCrLf & "  P.IDContatto, "
            sql = sql + vbCrLf & "  P.IdValuta,"
            sql = sql + vbCrLf & StringaData(DataInizio) & " AS DataTransazione,"
            sql = sql + vbCrLf & StringaData(DataInizio) & " As DataFattura, "
            sql = sql + vbCrLf & " '' as NumeroFatturaAcquisto, "
            sql = sql + vbCrLf & " 'Riporto dal periodo precedente' as Description,"
            sql = sql + vbCrLf & " ' ' as Ref_Nr,"
            sql = sql + vbCrLf & " cast(Sum( P.ImportoDepositi)  AS decimal(18, 2)) AS ImportoDepositi,"
            sql = sql + vbCrLf & " cast(Sum( P.ImportoPrelievi)  AS decimal(18, 2)) AS importoprelievi,"
            sql = sql + vbCrLf & " cast(Sum( P.EuroDepositi)  AS decimal(18, 2)) AS eurodepositi,"
            sql = sql + vbCrLf & " cast(Sum( P.EuroPrelievi)  AS decimal(18, 2)) AS EuroPrelievi,"
            sql = sql + vbCrLf & " 0 as NumeroTransazione,"
            sql = sql + vbCrLf & " 0 as idtransazione"
            sql = sql + vbCrLf & " From " & NomeContabilità & " AS P "
            sql = sql + vbCrLf & " INNER  join contatti on contatti.idcontatto =  P.idcontatto"
            sql = sql + vbCrLf & " INNER  join TipoAnagrafica on contatti.idTipoAnagrafica =  TipoAnagrafica.IdTipoAnagrafica"

            sql = sql + vbCrLf & " where "
            sql = sql + vbCrLf & " ( "
            sql = sql + vbCrLf & "  P.DataTransazione between " & StringaData(DataBilancio) & " And " & MaggioreStringaData(DataInizio)
            sql = sql + vbCrLf & " ) "
            If Not IsNt(C_TipoAnagrafe) Then
                sql = sql + vbCrLf & " And "
                sql = sql + vbCrLf & " contatti.idtipoanagrafica=" & C_TipoAnagrafe
            End If

            If Not IsNt(MastroInizio) And Not IsNt(MastroFine) Then
                sql = sql + vbCrLf & " And "
                sql = sql + vbCrLf & " contatti.NomeSocietà between " & vbCrLf & "'" & Replace(MastroInizio, "'", "''") & "' And " & vbCrLf & "'" & Replace(MastroFine, "'", "''") & "' "
            End If

            ' Every non-aggregated select column is grouped. The constant date and text columns
            ' need no entry.
            sql = sql + vbCrLf & " GROUP BY "

            sql = sql + vbCrLf & " TipoAnagrafe,"
            sql = sql + vbCrLf & " contatti.IdTipoAnagrafica,"
            sql = sql + vbCrLf & " contatti.NomeSocietà,"
            sql = sql + vbCrLf & "  P.IdValuta,"
            sql = sql + vbCrLf & "  P.IDContatto"

        End If
        ' Until here the On Error Resume Next set at the top was active, so only this execute
        ' reports errors through L0.
        On Error GoTo L0
        cn.Execute(sql)
        Exit Sub
' Reports the error, saves the SQL text through SalvaInTxtComando, and resumes after the failing
' statement, which reaches Exit Sub.
L0:
        MsgBox(Err.Description)
        SalvaInTxtComando(sql)
        Resume Next
    End Sub

End Module
