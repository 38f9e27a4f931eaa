' Rebuilds, for one year, a chain of SQL Server views that produce the supplier VAT list, and
' offers three lookups on a VAT treatment row. CreateViewElenchiIvaFornitori first builds
' per-transaction component views over partitadoppia. Each one sums deposits minus withdrawals for
' a set of treatment types. It then builds an invoice view filtered by the year, per-contact
' totals, per-contact-and-invoice-year totals, and finally the print view that joins them. The
' order of creation matters, because a view cannot be created while a view it selects from does
' not exist. The lookup functions share the sqlS field and the connection cn.
Imports ADODB
Partial Module ElenchiIva


    ''' <summary>
    ''' Scratch text for the three lookup functions. Each call overwrites it before opening its
    ''' recordset, so nothing carries over between calls.
    ''' </summary>
    Private sqlS As String

    ''' <summary>
    ''' Every error in the body jumps to Comm_Error, which shows the message and resumes at the next
    ''' statement. A failed drop or create therefore does not stop the rest of the chain. Anno is
    ''' taken ByRef, so a defaulted year is written back to the caller's variable.
    ''' </summary>
    Public Sub CreateViewElenchiIvaFornitori(ByRef Anno As Integer)
        'View per i totali di fattura 
        On Error GoTo Comm_Error
        ' When IsNothing.IsNt reports Anno as unset, the year before the current one is used, both
        ' here and in every view text below that embeds Anno.
        If IsNothing.IsNt(Anno) Then Anno = Year(Today) - 1

        ' Component view for treatment types 97, 98 and 99. It gives one row per NumeroTransazione
        ' with deposits minus withdrawals. The final views expose this sum as TotaleIva.
        Ssql = "SELECT"
        Ssql = Ssql & " cast (SUM( partitadoppia.EuroDepositi- partitadoppia.EuroPrelievi) as money)  AS TotaliImponibili,"
        Ssql = Ssql & " partitadoppia.NumeroTransazione"
        Ssql = Ssql & " FROM "
        Ssql = Ssql & " partitadoppia INNER JOIN"
        Ssql = Ssql & " IvaTrattamento ON IvaTrattamento.IdNum = partitadoppia.TraIva INNER JOIN"
        Ssql = Ssql & " IvaTipoTrattamento ON IvaTrattamento.Tipo = IvaTipoTrattamento.Tipo"
        Ssql = Ssql & " WHERE     "
        Ssql = Ssql & " (IvaTipoTrattamento.Tipo = 97)"
        Ssql = Ssql & " OR"
        Ssql = Ssql & " (IvaTipoTrattamento.Tipo = 98) "
        Ssql = Ssql & " OR"
        Ssql = Ssql & " (IvaTipoTrattamento.Tipo = 99)"
        ' Grouping only by NumeroTransazione keeps each component view at one row per transaction.
        ' The later LEFT JOINs on that key then add at most one match per invoice row.
        Ssql = Ssql & " GROUP BY partitadoppia.NumeroTransazione"
        On Error GoTo Comm_Error
        ' On the first run the view does not exist, so this drop raises an error. The handler
        ' shows it and Resume Next goes on to the create below.
        EseguiSqlComm("drop view TotaleIvaFornitori ")
        On Error GoTo Comm_Error
        EseguiSqlComm("create view [TotaleIvaFornitori] as (" & Ssql & ")")

        ' Sums lines of treatment type 8 per transaction. None of the list views built later in
        ' this method select from this view.
        Ssql = "SELECT"
        Ssql = Ssql & " cast (SUM(EuroDepositi - EuroPrelievi)  as money) AS TotaliImponibili, NumeroTransazione"
        Ssql = Ssql & " FROM "
        Ssql = Ssql & " partitadoppia INNER JOIN"
        Ssql = Ssql & " IvaTrattamento ON IvaTrattamento.IdNum = partitadoppia.TraIva INNER JOIN"
        Ssql = Ssql & " IvaTipoTrattamento ON IvaTrattamento.Tipo = IvaTipoTrattamento.Tipo"
        Ssql = Ssql & " Where (IvaTipoTrattamento.Tipo = 8)"
        Ssql = Ssql & " GROUP BY NumeroTransazione"
        On Error GoTo Comm_Error
        EseguiSqlComm("drop view TotaliFornitoriAnniPrecedenti ")
        On Error GoTo Comm_Error
        EseguiSqlComm("create view [TotaliFornitoriAnniPrecedenti] as (" & Ssql & ")")
        Ssql = "SELECT"
        Ssql = Ssql & " cast (SUM(EuroDepositi - EuroPrelievi )  as money) AS TotaliImponibili, NumeroTransazione"
        Ssql = Ssql & " FROM "
        Ssql = Ssql & " partitadoppia INNER JOIN"
        Ssql = Ssql & " IvaTrattamento ON IvaTrattamento.IdNum = partitadoppia.TraIva INNER JOIN"
        Ssql = Ssql & " IvaTipoTrattamento ON IvaTrattamento.Tipo = IvaTipoTrattamento.Tipo"
        Ssql = Ssql & " Where (IvaTipoTrattamento.Tipo = 8)"
        Ssql = Ssql & " GROUP BY NumeroTransazione"
        On Error GoTo Comm_Error
        EseguiSqlComm("drop view TotaliFornitoriAnniPrecedenti ")
        On Error GoTo Comm_Error
        EseguiSqlComm("create view [TotaliFornitoriAnniPrecedenti] as (" & Ssql & ")")

        ' This sign is the same as the other component views. With 100 withdrawn and 0
        ' deposited, this gives -100, as the taxable view does for the same line. It
        ' is the opposite of the sign of TotaleFattura.
        Ssql = "SELECT"
        Ssql = Ssql & " cast (SUM(EuroDepositi - EuroPrelievi)  as money) AS TotaliImponibili, NumeroTransazione"
        Ssql = Ssql & " FROM "
        Ssql = Ssql & " partitadoppia INNER JOIN"
        Ssql = Ssql & " IvaTrattamento ON IvaTrattamento.IdNum = partitadoppia.TraIva INNER JOIN"
        Ssql = Ssql & " IvaTipoTrattamento ON IvaTrattamento.Tipo = IvaTipoTrattamento.Tipo"
        Ssql = Ssql & " Where (IvaTipoTrattamento.Tipo = 4)"
        Ssql = Ssql & " GROUP BY NumeroTransazione"
        On Error GoTo Comm_Error
        EseguiSqlComm("drop view TotaliFornitoriEsenti ")
        On Error GoTo Comm_Error
        EseguiSqlComm("create view [TotaliFornitoriEsenti] as (" & Ssql & ")")


        ' Treatment type 5 per transaction. The list views expose it as TotaliFuoriCampoIva.
        Ssql = "SELECT"
        Ssql = Ssql & " cast (SUM(EuroDepositi - EuroPrelievi) as money)  AS TotaliImponibili, NumeroTransazione"
        Ssql = Ssql & " FROM "
        Ssql = Ssql & " partitadoppia INNER JOIN"
        Ssql = Ssql & " IvaTrattamento ON IvaTrattamento.IdNum = partitadoppia.TraIva INNER JOIN"
        Ssql = Ssql & " IvaTipoTrattamento ON IvaTrattamento.Tipo = IvaTipoTrattamento.Tipo"
        Ssql = Ssql & " Where (IvaTipoTrattamento.Tipo = 5)"
        Ssql = Ssql & " GROUP BY NumeroTransazione"
        On Error GoTo Comm_Error
        EseguiSqlComm("drop view TotaliFornitoriFuoriCampoIva ")
        On Error GoTo Comm_Error
        EseguiSqlComm("create view [TotaliFornitoriFuoriCampoIva] as (" & Ssql & ")")


        ' Types 2, 6 and 7 are merged into one taxable amount. A transaction with 100 under type 2
        ' and 50 under type 6, both as deposits, gives TotaliImponibili = 150.
        Ssql = "SELECT"
        Ssql = Ssql & " cast (SUM(EuroDepositi - EuroPrelievi) as money)  AS TotaliImponibili, NumeroTransazione"
        Ssql = Ssql & " FROM "
        Ssql = Ssql & " partitadoppia INNER JOIN"
        Ssql = Ssql & " IvaTrattamento ON IvaTrattamento.IdNum = partitadoppia.TraIva INNER JOIN"
        Ssql = Ssql & " IvaTipoTrattamento ON IvaTrattamento.Tipo = IvaTipoTrattamento.Tipo"
        Ssql = Ssql & " Where (IvaTipoTrattamento.Tipo = 2 ) or (IvaTipoTrattamento.Tipo = 6 ) or (IvaTipoTrattamento.Tipo = 7 )"
        Ssql = Ssql & " GROUP BY NumeroTransazione"
        On Error GoTo Comm_Error
        EseguiSqlComm("drop view TotaliFornitoriImponibili ")
        On Error GoTo Comm_Error
        EseguiSqlComm("create view [TotaliFornitoriImponibili] as (" & Ssql & ")")

        ' Treatment type 3 per transaction. The list views expose it as TotaliNonImponibili.
        Ssql = "SELECT"
        Ssql = Ssql & " cast (SUM(EuroDepositi - EuroPrelievi)  as money) AS TotaliImponibili, NumeroTransazione"
        Ssql = Ssql & " FROM "
        Ssql = Ssql & " partitadoppia INNER JOIN"
        Ssql = Ssql & " IvaTrattamento ON IvaTrattamento.IdNum = partitadoppia.TraIva INNER JOIN"
        Ssql = Ssql & " IvaTipoTrattamento ON IvaTrattamento.Tipo = IvaTipoTrattamento.Tipo"
        Ssql = Ssql & " Where (IvaTipoTrattamento.Tipo =3 ) "
        Ssql = Ssql & " GROUP BY NumeroTransazione"
        On Error GoTo Comm_Error
        EseguiSqlComm("drop view TotaliFornitoriNonImponibili ")
        On Error GoTo Comm_Error
        EseguiSqlComm("create view [TotaliFornitoriNonImponibili] as (" & Ssql & ")")

        ' Base invoice view with one row per transaction, per contact and per invoice year. The
        ' other list views start from it. No VAT treatment join is used here, so every
        ' partitadoppia line of the transaction counts toward TotaleFattura.
        Ssql = " SELECT    "
        Ssql = Ssql & " contatti.NomeSocietà, "
        Ssql = Ssql & " contatti.Indirizzo, "
        Ssql = Ssql & " contatti.Città, "
        Ssql = Ssql & " contatti.StatoOProvincia, "
        Ssql = Ssql & " contatti.CAP, "
        Ssql = Ssql & " contatti.IdStato,"
        Ssql = Ssql & " contatti.Codicefiscale, "
        Ssql = Ssql & " contatti.PartitaIva, "
        ' The sign is reversed relative to the component views. A line with 100 withdrawn and 0
        ' deposited gives +100 here.
        Ssql = Ssql & " cast (SUM(partitadoppia.EuroPrelievi - partitadoppia.EuroDepositi) as money)  AS TotaleFattura,"
        Ssql = Ssql & " partitadoppia.idContatto  AS idcontatto , "
        Ssql = Ssql & " YEAR(partitadoppia.DataTransazione) as Anno, "
        Ssql = Ssql & " YEAR(partitadoppia.DataFattura) as AnnoFattura, "
        Ssql = Ssql & " partitadoppia.NumeroTransazione"
        Ssql = Ssql & " FROM "
        Ssql = Ssql & " contatti INNER JOIN"
        Ssql = Ssql & " partitadoppia ON partitadoppia.IDContatto = contatti.IdContatto"
        Ssql = Ssql & " WHERE"
        ' Only contacts with IdStato 1 are kept, and only lines whose TipoIva contains the letter
        ' A anywhere.
        Ssql = Ssql & " (contatti.IdStato = 1) "
        Ssql = Ssql & " AND "
        Ssql = Ssql & " (partitadoppia.TipoIva LIKE '%A%') "
        Ssql = Ssql & " AND "
        ' The year filter uses the transaction date, not the invoice date. An invoice dated in an
        ' earlier year but registered in Anno is kept here, and its AnnoFattura is less than Anno.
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
        Ssql = Ssql & " YEAR(partitadoppia.DataFattura), "
        Ssql = Ssql & " partitadoppia.NumeroTransazione"

        On Error GoTo Comm_Error
        EseguiSqlComm("drop view TotaliFornitorifatture ")
        On Error GoTo Comm_Error
        ' The year is fixed into the view text as a literal. Running again with a different Anno
        ' drops and rebuilds this view and every view built after it.
        EseguiSqlComm("create view [TotaliFornitorifatture] as (" & Ssql & ")")

        ' Per-contact totals over all of the year's transactions. Component amounts come from LEFT
        ' JOINs on NumeroTransazione. When no transaction of a contact has a given treatment type,
        ' that SUM is NULL rather than 0.
        Ssql = " SELECT"
        ' TOP 100 PERCENT is what lets SQL Server accept the ORDER BY inside a view definition.
        Ssql = Ssql & " TOP 100 PERCENT "
        Ssql = Ssql & " TotaliFornitorifatture.idcontatto, "
        Ssql = Ssql & " TotaliFornitorifatture.NomeSocietà, "
        Ssql = Ssql & " TotaliFornitorifatture.Indirizzo, "
        Ssql = Ssql & " TotaliFornitorifatture.Città, "
        Ssql = Ssql & " TotaliFornitorifatture.StatoOProvincia,"
        Ssql = Ssql & " TotaliFornitorifatture.cap , "
        Ssql = Ssql & " TotaliFornitorifatture.IdStato, "
        Ssql = Ssql & " TotaliFornitorifatture.Codicefiscale, "
        Ssql = Ssql & " TotaliFornitorifatture.PartitaIva, "
        Ssql = Ssql & " cast (SUM(TotaliFornitorifatture.TotaleFattura)  as money) AS TotaleFattura, "
        Ssql = Ssql & " cast (SUM(TotaliFornitoriImponibili.TotaliImponibili) as money)  AS TotaliImponibili, "
        Ssql = Ssql & " cast (SUM(TotaleIvaFornitori.TotaliImponibili)  as money) AS TotaleIva,"
        Ssql = Ssql & " cast (SUM(TotaliFornitoriNonImponibili.TotaliImponibili) as money)  AS TotaliNonImponibili, "
        Ssql = Ssql & " cast (SUM(TotaliFornitoriEsenti.TotaliImponibili)  as money) AS TotaliEsenti,"
        Ssql = Ssql & " cast (SUM(TotaliFornitoriFuoriCampoIva.TotaliImponibili) as money)  AS TotaliFuoriCampoIva"
        Ssql = Ssql & " FROM "
        Ssql = Ssql & " TotaliFornitorifatture LEFT OUTER JOIN"
        Ssql = Ssql & " TotaliFornitoriFuoriCampoIva ON TotaliFornitorifatture.NumeroTransazione = TotaliFornitoriFuoriCampoIva.NumeroTransazione LEFT OUTER JOIN"
        Ssql = Ssql & " TotaliFornitoriNonImponibili ON TotaliFornitorifatture.NumeroTransazione = TotaliFornitoriNonImponibili.NumeroTransazione LEFT OUTER JOIN"
        Ssql = Ssql & " TotaliFornitoriEsenti ON TotaliFornitorifatture.NumeroTransazione = TotaliFornitoriEsenti.NumeroTransazione LEFT OUTER JOIN"
        Ssql = Ssql & " TotaliFornitoriImponibili ON TotaliFornitorifatture.NumeroTransazione = TotaliFornitoriImponibili.NumeroTransazione LEFT OUTER JOIN"
        Ssql = Ssql & " TotaleIvaFornitori ON TotaliFornitorifatture.NumeroTransazione = TotaleIvaFornitori.NumeroTransazione"
        Ssql = Ssql & " GROUP BY TotaliFornitorifatture.NomeSocietà,"
        Ssql = Ssql & " TotaliFornitorifatture.idcontatto, "
        Ssql = Ssql & " TotaliFornitorifatture.Indirizzo, "
        Ssql = Ssql & " TotaliFornitorifatture.Città, "
        Ssql = Ssql & " TotaliFornitorifatture.StatoOProvincia,"
        Ssql = Ssql & " TotaliFornitorifatture.CAP,"
        Ssql = Ssql & " TotaliFornitorifatture.IdStato ,"
        Ssql = Ssql & " TotaliFornitorifatture.Codicefiscale, "
        Ssql = Ssql & " TotaliFornitorifatture.PartitaIva"
        Ssql = Ssql & " ORDER BY"
        Ssql = Ssql & " TotaliFornitorifatture.NomeSocietà"

        On Error GoTo Comm_Error
        EseguiSqlComm("drop view ElencoFornitoriIva ")
        On Error GoTo Comm_Error
        EseguiSqlComm("create view [ElencoFornitoriIva] as (" & Ssql & ")")

        ' Same totals as ElencoFornitoriIva, but AnnoFattura is added to the grouping. A contact
        ' with invoices dated in two different years therefore gets two rows.
        Ssql = " SELECT"
        Ssql = Ssql & " TOP 100 PERCENT "
        Ssql = Ssql & " TotaliFornitorifatture.idcontatto, "
        Ssql = Ssql & " TotaliFornitorifatture.NomeSocietà, "
        Ssql = Ssql & " TotaliFornitorifatture.Indirizzo, "
        Ssql = Ssql & " TotaliFornitorifatture.Città, "
        Ssql = Ssql & " TotaliFornitorifatture.StatoOProvincia,"
        Ssql = Ssql & " TotaliFornitorifatture.cap , "
        Ssql = Ssql & " TotaliFornitorifatture.IdStato, "
        Ssql = Ssql & " TotaliFornitorifatture.Codicefiscale, "
        Ssql = Ssql & " TotaliFornitorifatture.PartitaIva, "
        Ssql = Ssql & " TotaliFornitorifatture.AnnoFattura, "
        Ssql = Ssql & " cast (SUM(TotaliFornitorifatture.TotaleFattura)  as money) AS TotaleFattura, "
        Ssql = Ssql & " cast (SUM(TotaliFornitoriImponibili.TotaliImponibili)  as money) AS TotaliImponibili, "
        Ssql = Ssql & " cast (SUM(TotaleIvaFornitori.TotaliImponibili)  as money) AS TotaleIva,"
        Ssql = Ssql & " cast (SUM(TotaliFornitoriNonImponibili.TotaliImponibili) as money)  AS TotaliNonImponibili, "
        Ssql = Ssql & " cast (SUM(TotaliFornitoriEsenti.TotaliImponibili)  as money) AS TotaliEsenti,"
        Ssql = Ssql & " cast (SUM(TotaliFornitoriFuoriCampoIva.TotaliImponibili) as money)  AS TotaliFuoriCampoIva"
        Ssql = Ssql & " FROM "
        Ssql = Ssql & " TotaliFornitorifatture LEFT OUTER JOIN"
        Ssql = Ssql & " TotaliFornitoriFuoriCampoIva ON TotaliFornitorifatture.NumeroTransazione = TotaliFornitoriFuoriCampoIva.NumeroTransazione LEFT OUTER JOIN"
        Ssql = Ssql & " TotaliFornitoriNonImponibili ON TotaliFornitorifatture.NumeroTransazione = TotaliFornitoriNonImponibili.NumeroTransazione LEFT OUTER JOIN"
        Ssql = Ssql & " TotaliFornitoriEsenti ON TotaliFornitorifatture.NumeroTransazione = TotaliFornitoriEsenti.NumeroTransazione LEFT OUTER JOIN"
        Ssql = Ssql & " TotaliFornitoriImponibili ON TotaliFornitorifatture.NumeroTransazione = TotaliFornitoriImponibili.NumeroTransazione LEFT OUTER JOIN"
        Ssql = Ssql & " TotaleIvaFornitori ON TotaliFornitorifatture.NumeroTransazione = TotaleIvaFornitori.NumeroTransazione"
        Ssql = Ssql & " GROUP BY TotaliFornitorifatture.NomeSocietà,"
        Ssql = Ssql & " TotaliFornitorifatture.idcontatto, "
        Ssql = Ssql & " TotaliFornitorifatture.Indirizzo, "
        Ssql = Ssql & " TotaliFornitorifatture.Città, "
        Ssql = Ssql & " TotaliFornitorifatture.StatoOProvincia,"
        Ssql = Ssql & " TotaliFornitorifatture.CAP,"
        Ssql = Ssql & " TotaliFornitorifatture.IdStato ,"
        Ssql = Ssql & " TotaliFornitorifatture.Codicefiscale, "
        Ssql = Ssql & " TotaliFornitorifatture.AnnoFattura, "
        Ssql = Ssql & " TotaliFornitorifatture.PartitaIva"
        Ssql = Ssql & " ORDER BY"
        Ssql = Ssql & " TotaliFornitorifatture.NomeSocietà"

        On Error GoTo Comm_Error
        EseguiSqlComm("drop view ElencoFornitoriIvaAnno ")
        On Error GoTo Comm_Error
        EseguiSqlComm("create view [ElencoFornitoriIvaAnno] as (" & Ssql & ")")

        ' Print view. Each row of ElencoFornitoriIva (alias A) is paired with that contact's
        ' per-invoice-year rows. The correlated subqueries add, for the same contact, the totals
        ' of invoice years before Anno into the columns ending in AP.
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
        Ssql = Ssql & " ElencoFornitoriIvaAnno.AnnoFattura, "
        Ssql = Ssql & " ElencoFornitoriIvaAnno.TotaleFattura,"
        Ssql = Ssql & " ElencoFornitoriIvaAnno.TotaliImponibili, "
        Ssql = Ssql & " ElencoFornitoriIvaAnno.TotaleIva, "
        Ssql = Ssql & " ElencoFornitoriIvaAnno.TotaliNonImponibili,"
        Ssql = Ssql & " ElencoFornitoriIvaAnno.TotaliEsenti,"
        Ssql = Ssql & " ElencoFornitoriIvaAnno.TotaliFuoriCampoIva,"
        ' Each subquery reads ElencoFornitoriIvaAnno again under alias B. For example, if a
        ' contact has rows for invoice years Anno and Anno-1, both output rows carry the same AP
        ' values, taken from the Anno-1 row. If the contact has no earlier invoice year, the AP
        ' columns are NULL.
        Ssql = Ssql & " (SELECT     cast (SUM(TotaliImponibili) as money) "
        Ssql = Ssql & " FROM          ElencoFornitoriIvaAnno B"
        Ssql = Ssql & " WHERE      A.idcontatto = B.idcontatto AND (b.AnnoFattura < " & Anno & ")) "
        Ssql = Ssql & " AS  TotaliImponibiliAP,"
        Ssql = Ssql & " (SELECT     cast (SUM(TotaleIva) as money) "
        Ssql = Ssql & " FROM          ElencoFornitoriIvaAnno B"
        Ssql = Ssql & " WHERE      A.idcontatto = B.idcontatto AND (b.AnnoFattura < " & Anno & ")) "
        Ssql = Ssql & " AS TotaleIvaAP, "
        Ssql = Ssql & " (SELECT     cast (SUM(TotaliNonImponibili) as money) "
        Ssql = Ssql & " FROM          ElencoFornitoriIvaAnno B"
        Ssql = Ssql & " WHERE      A.idcontatto = B.idcontatto AND (b.AnnoFattura < " & Anno & ")) "
        Ssql = Ssql & " AS TotaliNonImponibiliAP, "
        Ssql = Ssql & " (SELECT     cast (SUM(TotaliEsenti) as money) "
        Ssql = Ssql & " FROM          ElencoFornitoriIvaAnno B"
        Ssql = Ssql & " WHERE      A.idcontatto = B.idcontatto AND (b.AnnoFattura < " & Anno & ")) "
        Ssql = Ssql & " AS TotaliEsentiAP, "
        Ssql = Ssql & " (SELECT     cast (SUM(TotaliFuoriCampoIva) as money) "
        Ssql = Ssql & " FROM          ElencoFornitoriIvaAnno B"
        Ssql = Ssql & " WHERE      A.idcontatto = B.idcontatto AND (b.AnnoFattura < " & Anno & ")) "
        Ssql = Ssql & " AS  TotaliFuoriCampoIvaAP"
        Ssql = Ssql & " FROM "
        ' The WHERE below discards pairs with no matching year row, since NULL fails both
        ' comparisons. It also discards invoice years after Anno. Contacts without a qualifying
        ' year row therefore do not appear, despite the LEFT OUTER JOIN.
        Ssql = Ssql & " ElencoFornitoriIva A LEFT OUTER JOIN"
        Ssql = Ssql & " ElencoFornitoriIvaAnno ON A.idcontatto = ElencoFornitoriIvaAnno.idcontatto "
        Ssql = Ssql & " Where (ElencoFornitoriIvaAnno.AnnoFattura = " & Anno & ")"
        Ssql = Ssql & " OR"
        Ssql = Ssql & " (ElencoFornitoriIvaAnno.AnnoFattura < " & Anno & ")"
        Ssql = Ssql & " ORDER BY A.NomeSocietà"

        On Error GoTo Comm_Error
        EseguiSqlComm("drop view StampaElencoFornitori ")
        On Error GoTo Comm_Error
        EseguiSqlComm("create view [StampaElencoFornitori] as (" & Ssql & ")")
        ' Normal exit, so the handler below only runs after an error.
        Exit Sub
Comm_Error:
        MsgBox(Err.Description)
        ' Execution continues after the statement that failed. A failed create leaves that view
        ' missing, and any later create that selects from it fails in turn.
        Resume Next
    End Sub

    ''' <summary>
    ''' Returns the rate of VAT treatment row IdNum = Trattamento, joined to its type. Aliquota is
    ''' used only when the type's Sigla is I, P or F.
    ''' </summary>
    Public Function F_AliquotaIva(ByRef Trattamento As Double) As Double
        ' The default of 0 is what an early exit returns when Trattamento is unset.
        F_AliquotaIva = 0
        On Error Resume Next
        Dim Rs As New Recordset
        If IsNothing.IsNt(Trattamento) Then Exit Function
        sqlS = "SELECT Aliquota, IvaTipoTrattamento.sigla "
        sqlS = sqlS & " From IvaTrattamento "
        sqlS = sqlS & " inner join IvaTipoTrattamento on"
        sqlS = sqlS & " IvaTipoTrattamento.tipo = ivatrattamento.tipo"
        sqlS = sqlS & " where IvaTrattamento.IdNum =" & Trattamento
        Rs.Open(sqlS, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        ' With On Error Resume Next above, any failure in opening or reading the recordset does
        ' not reach the caller.
        If Not Rs.EOF And (Rs.Fields("Sigla").Value = "I" Or Rs.Fields("Sigla").Value = "P" Or Rs.Fields("Sigla").Value = "F") Then
            F_AliquotaIva = Rs.Fields("Aliquota").Value
        Else
            F_AliquotaIva = 0
        End If
        Rs.Close()
    End Function

    ''' <summary>
    ''' Same lookup and Sigla filter as F_AliquotaIva, but returns the Articolo column of the joined
    ''' row as a String.
    ''' </summary>
    Public Function F_ArticoloIva(ByRef Trattamento As Double) As String
        ' The numeric 0 is converted to the String return type, and it is what an early exit
        ' returns.
        F_ArticoloIva = 0
        On Error Resume Next
        Dim Rs As New Recordset
        If IsNothing.IsNt(Trattamento) Then Exit Function
        sqlS = "SELECT * "
        sqlS = sqlS & " From IvaTrattamento "
        sqlS = sqlS & " inner join IvaTipoTrattamento on"
        sqlS = sqlS & " IvaTipoTrattamento.tipo = ivatrattamento.tipo"
        sqlS = sqlS & " where IvaTrattamento.IdNum =" & Trattamento
        Rs.Open(sqlS, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not Rs.EOF And (Rs.Fields("Sigla").Value = "I" Or Rs.Fields("Sigla").Value = "P" Or Rs.Fields("Sigla").Value = "F") Then
            F_ArticoloIva = Rs.Fields("Articolo").Value
        Else
            F_ArticoloIva = 0
        End If
        Rs.Close()
    End Function

    ''' <summary>
    ''' Returns the deductible share stored on treatment row IdNum = Trattamento. This query reads
    ''' IvaTrattamento alone, so no Sigla filter applies.
    ''' </summary>
    Public Function F_QuotaDetr(ByRef Trattamento As Double) As Double
        ' 100 is returned when Trattamento is unset, and also when no row has that IdNum.
        F_QuotaDetr = 100
        On Error Resume Next
        Dim Rs As New Recordset
        If IsNothing.IsNt(Trattamento) Then Exit Function
        sqlS = "SELECT QuotaDetrazione "
        sqlS = sqlS & " From IvaTrattamento "
        sqlS = sqlS & " where IvaTrattamento.IdNum =" & Trattamento
        Rs.Open(sqlS, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        ' Only a found row replaces the default of 100 with its QuotaDetrazione value.
        If Not Rs.EOF Then
            F_QuotaDetr = Rs.Fields("quotadetrazione").Value
        End If
        Rs.Close()
    End Function
End Module
