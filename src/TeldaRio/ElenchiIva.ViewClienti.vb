' Rebuilds, for one year of sales, a chain of SQL Server views that total each customer's invoice
' amounts by VAT treatment category and by invoice year. First, six views each sum double-entry
' rows per transaction for a set of treatment types. Next, a year-filtered view of customer
' transactions is left-joined to five of them by transaction number. That result is rolled up per
' customer, then per customer and invoice year, and finally combined with totals from earlier
' invoice years. Each view is dropped and re-created in dependency order, so a view is always
' built after the views it reads, and no error stops the run.
Partial Module ElenchiIva

    ''' <summary>
    ''' Anno chooses both the transaction year for the customer list and the cutoff for the
    ''' earlier-year columns, and it is settled before any view text is built.
    ''' </summary>
    Public Sub CreateViewElenchiIvaClienti(ByRef Anno As Integer)
        'verifico se è impostato l'anno per il quale svolgere la stampa dell'elemco dei clienti utenti iva per il riepilogo degli importi
        On Error GoTo DbError
        ' When IsNt(Anno) is true the year falls back to the one before the current date's year,
        ' so a run during year Y builds views for Y-1; because Anno is passed ByRef the caller's
        ' variable receives that year too.
        If IsNt(Anno) Then
            Anno = Year(Today) - 1
        End If

        'totali prestazioni di servizi in importazione
        Ssql = "SELECT"
        ' Grouping by transaction number gives one row per transaction, valued at withdrawals
        ' minus deposits over its rows with treatment type 97, 98 or 99; a transaction with
        ' Prelievi 22 and Depositi 0 on such rows gives 22. The lists below join this view as
        ' their TotaleIva column.
        Ssql = Ssql & " cast(SUM(partitadoppia.EuroPrelievi - partitadoppia.EuroDepositi) as money) AS TotaliImponibili,"
        Ssql = Ssql & " partitadoppia.NumeroTransazione"
        Ssql = Ssql & " FROM "
        Ssql = Ssql & " partitadoppia INNER JOIN"
        ' Each row's TraIva is matched to a treatment record and, through its Tipo, to the type
        ' table; the inner joins drop rows whose TraIva matches no treatment.
        Ssql = Ssql & " IvaTrattamento ON IvaTrattamento.IdNum = partitadoppia.TraIva INNER JOIN"
        Ssql = Ssql & " IvaTipoTrattamento ON IvaTrattamento.Tipo = IvaTipoTrattamento.Tipo"
        Ssql = Ssql & " WHERE     "
        ' The three types are joined by OR with no date filter, so every transaction of any year
        ' that has such rows gets a row here.
        Ssql = Ssql & " (IvaTipoTrattamento.Tipo = 97)"
        Ssql = Ssql & " OR"
        Ssql = Ssql & " (IvaTipoTrattamento.Tipo = 98) "
        Ssql = Ssql & " OR"
        Ssql = Ssql & " (IvaTipoTrattamento.Tipo = 99)"
        Ssql = Ssql & " GROUP BY partitadoppia.NumeroTransazione"

        On Error GoTo DbError
        ' The drop comes before the create so the view can be redefined; on a first run the view
        ' does not exist yet, the drop raises an error, and the handler resumes at the create.
        EseguiSqlComm("drop view TotaleIvaClienti ")
        On Error GoTo DbError
        EseguiSqlComm("create view [TotaleIvaClienti] as (" & Ssql & ")")

        'totale iva clienti anni precedenti
        Ssql = "SELECT"
        ' Unlike the other category views, this one subtracts withdrawals from deposits, for
        ' treatment type 8.
        Ssql = Ssql & " cast(SUM(EuroDepositi - EuroPrelievi) as money) AS TotaliImponibili, NumeroTransazione"
        Ssql = Ssql & " FROM "
        Ssql = Ssql & " partitadoppia INNER JOIN"
        Ssql = Ssql & " IvaTrattamento ON IvaTrattamento.IdNum = partitadoppia.TraIva INNER JOIN"
        Ssql = Ssql & " IvaTipoTrattamento ON IvaTrattamento.Tipo = IvaTipoTrattamento.Tipo"
        Ssql = Ssql & " Where (IvaTipoTrattamento.Tipo = 8)"
        Ssql = Ssql & " GROUP BY NumeroTransazione"
        'imponibile
        On Error GoTo DbError
        EseguiSqlComm("drop view TotaliClientiAnniPrecedenti ")
        On Error GoTo DbError
        EseguiSqlComm("create view [TotaliClientiAnniPrecedenti] as (" & Ssql & ")")
        'iva
        Ssql = "SELECT"
        Ssql = Ssql & " cast(SUM(EuroPrelievi - EuroDepositi )as money) AS TotaliImponibili, NumeroTransazione"
        Ssql = Ssql & " FROM "
        Ssql = Ssql & " partitadoppia INNER JOIN"
        Ssql = Ssql & " IvaTrattamento ON IvaTrattamento.IdNum = partitadoppia.TraIva INNER JOIN"
        Ssql = Ssql & " IvaTipoTrattamento ON IvaTrattamento.Tipo = IvaTipoTrattamento.Tipo"
        Ssql = Ssql & " Where (IvaTipoTrattamento.Tipo = 8)"
        Ssql = Ssql & " GROUP BY NumeroTransazione"
        On Error GoTo DbError
        ' The same view name is dropped and created again, so the definition left in the database
        ' is this one, with withdrawals minus deposits for type 8.
        EseguiSqlComm("drop view TotaliClientiAnniPrecedenti ")
        On Error GoTo DbError
        EseguiSqlComm("create view [TotaliClientiAnniPrecedenti] as (" & Ssql & ")")

        'TOTALI CLIENTI ESENTI 
        Ssql = "SELECT"
        Ssql = Ssql & " cast(SUM(EuroPrelievi  - EuroDepositi)as money) AS TotaliImponibili, NumeroTransazione"
        Ssql = Ssql & " FROM "
        Ssql = Ssql & " partitadoppia INNER JOIN"
        Ssql = Ssql & " IvaTrattamento ON IvaTrattamento.IdNum = partitadoppia.TraIva INNER JOIN"
        Ssql = Ssql & " IvaTipoTrattamento ON IvaTrattamento.Tipo = IvaTipoTrattamento.Tipo"
        Ssql = Ssql & " Where (IvaTipoTrattamento.Tipo = 4)"
        Ssql = Ssql & " GROUP BY NumeroTransazione"
        On Error GoTo DbError
        EseguiSqlComm("drop view TotaliClientiEsenti ")
        On Error GoTo DbError
        EseguiSqlComm("create view [TotaliClientiEsenti] as (" & Ssql & ")")

        'TOTALE CLIENTI FUORI CAMPO IVA 
        Ssql = "SELECT"
        Ssql = Ssql & " cast(SUM(EuroPrelievi - EuroDepositi) as money) AS TotaliImponibili, NumeroTransazione"
        Ssql = Ssql & " FROM "
        Ssql = Ssql & " partitadoppia INNER JOIN"
        Ssql = Ssql & " IvaTrattamento ON IvaTrattamento.IdNum = partitadoppia.TraIva INNER JOIN"
        Ssql = Ssql & " IvaTipoTrattamento ON IvaTrattamento.Tipo = IvaTipoTrattamento.Tipo"
        Ssql = Ssql & " Where (IvaTipoTrattamento.Tipo = 5)"
        Ssql = Ssql & " GROUP BY NumeroTransazione"
        On Error GoTo DbError
        EseguiSqlComm("drop view TotaliClientiFuoriCampoIva ")
        On Error GoTo DbError
        EseguiSqlComm("create view [TotaliClientiFuoriCampoIva] as (" & Ssql & ")")
        'TOTALI CLIENTI Imponibili 
        Ssql = "SELECT"
        Ssql = Ssql & " cast(SUM(EuroPrelievi - EuroDepositi) as money) AS TotaliImponibili, NumeroTransazione"
        Ssql = Ssql & " FROM "
        Ssql = Ssql & " partitadoppia INNER JOIN"
        Ssql = Ssql & " IvaTrattamento ON IvaTrattamento.IdNum = partitadoppia.TraIva INNER JOIN"
        Ssql = Ssql & " IvaTipoTrattamento ON IvaTrattamento.Tipo = IvaTipoTrattamento.Tipo"
        ' Taxable totals merge three treatment types into one row per transaction; a transaction
        ' with 100 on type 2 rows and 50 on type 6 rows yields 150.
        Ssql = Ssql & " Where (IvaTipoTrattamento.Tipo = 2 ) or (IvaTipoTrattamento.Tipo = 6 ) or (IvaTipoTrattamento.Tipo = 7 )"
        Ssql = Ssql & " GROUP BY NumeroTransazione"
        On Error GoTo DbError
        EseguiSqlComm("drop view TotaliClientiImponibili ")
        On Error GoTo DbError
        EseguiSqlComm("create view [TotaliClientiImponibili] as (" & Ssql & ")")

        'TOTALI CLIENTI NON Imponibili 
        Ssql = "SELECT"
        Ssql = Ssql & " cast(SUM(EuroPrelievi - EuroDepositi)as money) AS TotaliImponibili, NumeroTransazione"
        Ssql = Ssql & " FROM "
        Ssql = Ssql & " partitadoppia INNER JOIN"
        Ssql = Ssql & " IvaTrattamento ON IvaTrattamento.IdNum = partitadoppia.TraIva INNER JOIN"
        Ssql = Ssql & " IvaTipoTrattamento ON IvaTrattamento.Tipo = IvaTipoTrattamento.Tipo"
        Ssql = Ssql & " Where (IvaTipoTrattamento.Tipo =3 ) "
        Ssql = Ssql & " GROUP BY NumeroTransazione"
        On Error GoTo DbError
        EseguiSqlComm("drop view TotaliClientiNonImponibili ")
        On Error GoTo DbError
        EseguiSqlComm("create view [TotaliClientiNonImponibili] as (" & Ssql & ")")


        'QUERY TOTALI FATTURE CLIENTI
        Ssql = " SELECT    "
        Ssql = Ssql & " contatti.NomeSocietà, "
        Ssql = Ssql & " contatti.Indirizzo, "
        Ssql = Ssql & " contatti.Città, "
        Ssql = Ssql & " contatti.StatoOProvincia, "
        Ssql = Ssql & " contatti.CAP, "
        Ssql = Ssql & " contatti.IdStato,"
        Ssql = Ssql & " contatti.Codicefiscale, "
        Ssql = Ssql & " contatti.PartitaIva, "
        ' The customer-side sign is the reverse of most category views: deposits minus
        ' withdrawals. A transaction with Depositi 122 and Prelievi 0 gives TotaleFattura 122,
        ' while its type 2 rows with Prelievi 100 give TotaliImponibili 100.
        Ssql = Ssql & " cast(SUM(partitadoppia.EuroDepositi - partitadoppia.EuroPrelievi) as money) AS TotaleFattura,"
        Ssql = Ssql & " partitadoppia.idContatto  AS idcontatto , "
        Ssql = Ssql & " YEAR(partitadoppia.DataTransazione) as Anno, "
        Ssql = Ssql & " YEAR(partitadoppia.DataFattura) as AnnoFattura, "
        Ssql = Ssql & " partitadoppia.NumeroTransazione"
        Ssql = Ssql & " FROM "
        Ssql = Ssql & " contatti INNER JOIN"
        ' This is the only view restricted to contacts and to the chosen year. The category views
        ' cover all years, so they contribute only through transactions that appear here.
        Ssql = Ssql & " partitadoppia ON partitadoppia.IDContatto = contatti.IdContatto"
        Ssql = Ssql & " WHERE"
        Ssql = Ssql & " (contatti.IdStato = 1) "
        Ssql = Ssql & " AND "
        ' Only contacts with IdStato 1 are kept, and only rows whose TipoIva contains V at any
        ' position.
        Ssql = Ssql & " (partitadoppia.TipoIva LIKE '%V%') "
        Ssql = Ssql & " AND "
        ' Anno is an Integer, so its digits are written into the view text; the year stays fixed
        ' in the view definition until this sub runs again.
        Ssql = Ssql & " (YEAR(partitadoppia.DataTransazione) = " & Anno & ") "
        Ssql = Ssql & " GROUP BY "
        Ssql = Ssql & " contatti.NomeSocietà, "
        Ssql = Ssql & " contatti.Indirizzo, "
        Ssql = Ssql & " contatti.Città, "
        Ssql = Ssql & " contatti.StatoOProvincia, "
        Ssql = Ssql & " contatti.CAP, "
        Ssql = Ssql & " contatti.IdStato,"
        Ssql = Ssql & " contatti.Codicefiscale , "
        Ssql = Ssql & " contatti.PartitaIva, "
        Ssql = Ssql & " partitadoppia.idContatto, "
        Ssql = Ssql & " YEAR(partitadoppia.DataTransazione), "
        ' The invoice year is grouped along with the transaction number. A transaction whose rows
        ' carry invoice dates in two different years therefore yields two rows, and each of them
        ' is joined to the same category totals below.
        Ssql = Ssql & " YEAR(partitadoppia.DataFattura), "
        Ssql = Ssql & " partitadoppia.NumeroTransazione"
        On Error GoTo DbError
        EseguiSqlComm("drop view TotaliClientifatture ")
        On Error GoTo DbError
        EseguiSqlComm("create view [TotaliClientifatture] as (" & Ssql & ")")

        'ELENCO TOTALI CLIENTI 
        Ssql = " SELECT"
        ' SQL Server accepts ORDER BY inside a view only together with TOP. TOP 100 PERCENT keeps
        ' every row, but callers that need the order must still sort when selecting from the view.
        Ssql = Ssql & " TOP 100 PERCENT "
        Ssql = Ssql & " TotaliClientifatture.idcontatto, "
        Ssql = Ssql & " TotaliClientifatture.NomeSocietà, "
        Ssql = Ssql & " TotaliClientifatture.Indirizzo, "
        Ssql = Ssql & " TotaliClientifatture.Città, "
        Ssql = Ssql & " TotaliClientifatture.StatoOProvincia,"
        Ssql = Ssql & " TotaliClientifatture.cap , "
        Ssql = Ssql & " TotaliClientifatture.IdStato, "
        Ssql = Ssql & " TotaliClientifatture.Codicefiscale, "
        Ssql = Ssql & " TotaliClientifatture.PartitaIva, "
        ' Each category view has at most one row per transaction, so the left joins keep one row
        ' per TotaliClientifatture row. SUM ignores the NULLs from transactions that lack a
        ' category, and a customer with no rows at all in a category gets NULL, not 0, in that
        ' column.
        Ssql = Ssql & " cast(SUM(TotaliClientifatture.TotaleFattura) as money) AS TotaleFattura, "
        Ssql = Ssql & " cast(SUM(TotaliClientiImponibili.TotaliImponibili) as money)AS TotaliImponibili, "
        Ssql = Ssql & " cast(SUM(TotaleIvaClienti.TotaliImponibili)as money) AS TotaleIva,"
        Ssql = Ssql & " cast(SUM(TotaliClientiNonImponibili.TotaliImponibili)as money) AS TotaliNonImponibili, "
        Ssql = Ssql & " cast(SUM(TotaliClientiEsenti.TotaliImponibili)as money) AS TotaliEsenti,"
        Ssql = Ssql & " cast(SUM(TotaliClientiFuoriCampoIva.TotaliImponibili)as money) AS TotaliFuoriCampoIva"
        Ssql = Ssql & " FROM "
        ' Every join is keyed on the transaction number from TotaliClientifatture, so the order in
        ' which the category views are joined does not change the totals.
        Ssql = Ssql & " TotaliClientifatture LEFT OUTER JOIN"
        Ssql = Ssql & " TotaliClientiFuoriCampoIva ON TotaliClientifatture.NumeroTransazione = TotaliClientiFuoriCampoIva.NumeroTransazione LEFT OUTER JOIN"
        Ssql = Ssql & " TotaliClientiNonImponibili ON TotaliClientifatture.NumeroTransazione = TotaliClientiNonImponibili.NumeroTransazione LEFT OUTER JOIN"
        Ssql = Ssql & " TotaliClientiEsenti ON TotaliClientifatture.NumeroTransazione = TotaliClientiEsenti.NumeroTransazione LEFT OUTER JOIN"
        Ssql = Ssql & " TotaliClientiImponibili ON TotaliClientifatture.NumeroTransazione = TotaliClientiImponibili.NumeroTransazione LEFT OUTER JOIN"
        Ssql = Ssql & " TotaleIvaClienti ON TotaliClientifatture.NumeroTransazione = TotaleIvaClienti.NumeroTransazione"
        ' Grouping by the contact fields collapses all of a customer's transactions in the year
        ' into one line.
        Ssql = Ssql & " GROUP BY TotaliClientifatture.NomeSocietà,"
        Ssql = Ssql & " TotaliClientifatture.idcontatto, "
        Ssql = Ssql & " TotaliClientifatture.Indirizzo, "
        Ssql = Ssql & " TotaliClientifatture.Città, "
        Ssql = Ssql & " TotaliClientifatture.StatoOProvincia,"
        Ssql = Ssql & " TotaliClientifatture.CAP,"
        Ssql = Ssql & " TotaliClientifatture.IdStato ,"
        Ssql = Ssql & " TotaliClientifatture.Codicefiscale, "
        Ssql = Ssql & " TotaliClientifatture.PartitaIva"
        Ssql = Ssql & " ORDER BY"
        Ssql = Ssql & " TotaliClientifatture.NomeSocietà"
        On Error GoTo DbError
        EseguiSqlComm("drop view ElencoClientiIva ")
        On Error GoTo DbError
        EseguiSqlComm("create view [ElencoClientiIva] as (" & Ssql & ")")

        'ELENCO TOTALI CLIENTI PER ANNI FATTURE 
        Ssql = " SELECT"
        Ssql = Ssql & " TOP 100 PERCENT "
        Ssql = Ssql & " TotaliClientifatture.idcontatto, "
        Ssql = Ssql & " TotaliClientifatture.NomeSocietà, "
        Ssql = Ssql & " TotaliClientifatture.Indirizzo, "
        Ssql = Ssql & " TotaliClientifatture.Città, "
        Ssql = Ssql & " TotaliClientifatture.StatoOProvincia,"
        Ssql = Ssql & " TotaliClientifatture.cap , "
        Ssql = Ssql & " TotaliClientifatture.IdStato, "
        Ssql = Ssql & " TotaliClientifatture.Codicefiscale, "
        Ssql = Ssql & " TotaliClientifatture.PartitaIva, "
        ' These are the same totals as ElencoClientiIva, but AnnoFattura is added to the select
        ' and the grouping. The result is one row per customer and invoice year: a customer
        ' registered in Anno with invoices dated in Anno and Anno-1 gets two rows.
        Ssql = Ssql & " TotaliClientifatture.AnnoFattura, "
        Ssql = Ssql & " cast (SUM(TotaliClientifatture.TotaleFattura) as money)  AS TotaleFattura, "
        Ssql = Ssql & " cast (SUM(TotaliClientiImponibili.TotaliImponibili) as money)  AS TotaliImponibili, "
        Ssql = Ssql & " cast (SUM(TotaleIvaClienti.TotaliImponibili) as money)  AS TotaleIva,"
        Ssql = Ssql & " cast (SUM(TotaliClientiNonImponibili.TotaliImponibili) as money)  AS TotaliNonImponibili, "
        Ssql = Ssql & " cast (SUM(TotaliClientiEsenti.TotaliImponibili) as money)  AS TotaliEsenti,"
        Ssql = Ssql & " cast (SUM(TotaliClientiFuoriCampoIva.TotaliImponibili) as money)  AS TotaliFuoriCampoIva"
        Ssql = Ssql & " FROM "
        Ssql = Ssql & " TotaliClientifatture LEFT OUTER JOIN"
        Ssql = Ssql & " TotaliClientiFuoriCampoIva ON TotaliClientifatture.NumeroTransazione = TotaliClientiFuoriCampoIva.NumeroTransazione LEFT OUTER JOIN"
        Ssql = Ssql & " TotaliClientiNonImponibili ON TotaliClientifatture.NumeroTransazione = TotaliClientiNonImponibili.NumeroTransazione LEFT OUTER JOIN"
        Ssql = Ssql & " TotaliClientiEsenti ON TotaliClientifatture.NumeroTransazione = TotaliClientiEsenti.NumeroTransazione LEFT OUTER JOIN"
        Ssql = Ssql & " TotaliClientiImponibili ON TotaliClientifatture.NumeroTransazione = TotaliClientiImponibili.NumeroTransazione LEFT OUTER JOIN"
        Ssql = Ssql & " TotaleIvaClienti ON TotaliClientifatture.NumeroTransazione = TotaleIvaClienti.NumeroTransazione"
        Ssql = Ssql & " GROUP BY TotaliClientifatture.NomeSocietà,"
        Ssql = Ssql & " TotaliClientifatture.idcontatto, "
        Ssql = Ssql & " TotaliClientifatture.Indirizzo, "
        Ssql = Ssql & " TotaliClientifatture.Città, "
        Ssql = Ssql & " TotaliClientifatture.StatoOProvincia,"
        Ssql = Ssql & " TotaliClientifatture.CAP,"
        Ssql = Ssql & " TotaliClientifatture.IdStato ,"
        Ssql = Ssql & " TotaliClientifatture.Codicefiscale, "
        Ssql = Ssql & " TotaliClientifatture.AnnoFattura, "
        Ssql = Ssql & " TotaliClientifatture.PartitaIva"
        Ssql = Ssql & " ORDER BY"
        Ssql = Ssql & " TotaliClientifatture.NomeSocietà"
        On Error GoTo DbError
        EseguiSqlComm("drop view ElencoClientiIvaAnno ")
        On Error GoTo DbError
        ' This view must exist before StampaElencoClienti, which reads it both as the joined table
        ' and inside every correlated subquery.
        EseguiSqlComm("create view [ElencoClientiIvaAnno] as (" & Ssql & ")")

        'STAMPA VISTA CON TOTALI AA PRECEDENTI 
        Ssql = "SELECT"
        Ssql = Ssql & " TOP 100 PERCENT "
        Ssql = Ssql & " A.idcontatto, "
        Ssql = Ssql & " A.NomeSocietà, "
        Ssql = Ssql & " A.Indirizzo, "
        Ssql = Ssql & " A.Città,"
        Ssql = Ssql & " A.StatoOProvincia, "
        Ssql = Ssql & " A.cap, "
        Ssql = Ssql & " A.IdStato, "
        Ssql = Ssql & " A.Codicefiscale,"
        Ssql = Ssql & " A.PartitaIva,"
        Ssql = Ssql & " ElencoClientiIvaAnno.AnnoFattura, "
        Ssql = Ssql & " ElencoClientiIvaAnno.TotaleFattura,"
        Ssql = Ssql & " ElencoClientiIvaAnno.TotaliImponibili, "
        Ssql = Ssql & " ElencoClientiIvaAnno.TotaleIva, "
        Ssql = Ssql & " ElencoClientiIvaAnno.TotaliNonImponibili,"
        Ssql = Ssql & " ElencoClientiIvaAnno.TotaliEsenti,"
        Ssql = Ssql & " ElencoClientiIvaAnno.TotaliFuoriCampoIva,"
        ' Each correlated subquery sums one category over the customer's rows in
        ' ElencoClientiIvaAnno whose invoice year is before Anno. With TotaliImponibili of 300 in
        ' Anno-1 and 200 in Anno-2, TotaliImponibiliAP is 500; with no earlier invoice year the
        ' column is NULL.
        Ssql = Ssql & " (SELECT     cast (SUM(TotaliImponibili) as money) "
        Ssql = Ssql & " FROM          ElencoClientiIvaAnno B"
        Ssql = Ssql & " WHERE      A.idcontatto = B.idcontatto AND (b.AnnoFattura < " & Anno & ")) AS TotaliImponibiliAP,"
        Ssql = Ssql & " (SELECT     cast (SUM(TotaleIva) as money) "
        Ssql = Ssql & " FROM          ElencoClientiIvaAnno B"
        Ssql = Ssql & " WHERE      A.idcontatto = B.idcontatto AND (b.AnnoFattura < " & Anno & ")) "
        Ssql = Ssql & " AS TotaleIvaAP,"
        Ssql = Ssql & " (SELECT     cast (SUM(TotaliNonImponibili) as money) "
        Ssql = Ssql & " FROM          ElencoClientiIvaAnno B"
        Ssql = Ssql & " WHERE      A.idcontatto = B.idcontatto AND (b.AnnoFattura < " & Anno & ")) "
        Ssql = Ssql & " AS TotaliNonImponibiliAP,"
        Ssql = Ssql & " (SELECT     cast (SUM(TotaliEsenti) as money) "
        Ssql = Ssql & " FROM          ElencoClientiIvaAnno B"
        Ssql = Ssql & " WHERE      A.idcontatto = B.idcontatto AND (b.AnnoFattura < " & Anno & ")) "
        Ssql = Ssql & " AS TotaliEsentiAP, "
        Ssql = Ssql & " (SELECT     cast (SUM(TotaliFuoriCampoIva) as money) "
        Ssql = Ssql & " FROM          ElencoClientiIvaAnno B"
        Ssql = Ssql & " WHERE      A.idcontatto = B.idcontatto AND (b.AnnoFattura < " & Anno & ")) "
        Ssql = Ssql & " as TotaliFuoriCampoIvaAP"
        Ssql = Ssql & " FROM "
        ' A supplies the customer's whole-year identity fields. The join pairs it with each of
        ' that customer's invoice-year rows, so a customer appears once per qualifying invoice
        ' year, and every such row repeats the same AP values.
        Ssql = Ssql & " ElencoClientiIva A  LEFT OUTER JOIN"
        Ssql = Ssql & " ElencoClientiIvaAnno ON A.idcontatto = ElencoClientiIvaAnno.idcontatto "
        ' The OR keeps invoice years up to and including Anno and drops later ones. Because the
        ' filter reads the outer-joined table, a customer with no matching year row drops out
        ' instead of appearing with NULLs.
        Ssql = Ssql & " Where (ElencoClientiIvaAnno.AnnoFattura = " & Anno & ")"
        Ssql = Ssql & " OR"
        Ssql = Ssql & " (ElencoClientiIvaAnno.AnnoFattura < " & Anno & ")"
        Ssql = Ssql & " ORDER BY A.NomeSocietà"
        On Error GoTo DbError
        EseguiSqlComm("drop view StampaElencoClienti ")
        On Error GoTo DbError
        ' This view is built last because it reads both ElencoClientiIva and ElencoClientiIvaAnno,
        ' which must already hold the current definitions.
        EseguiSqlComm("create view [StampaElencoClienti] as (" & Ssql & ")")
        ' Exit Sub stops normal flow from falling into the error label below.
        Exit Sub

DbError:
        ' Resume Next clears the error and continues with the statement after the one that failed.
        ' A failed drop or create is passed over, the remaining views are still attempted, and the
        ' caller receives no error.
        Resume Next
    End Sub


End Module
