' Builds a per-workstation scratch table of VAT register lines and fills its amount columns from
' grouped sums of double-entry postings. CreaRigaFattura first creates views that split
' partitadoppia rows by the IvaTrattamento.tipo code of their TraIva link, then recreates the
' table StampaIvaOr plus NomePC on the temporary connection. Each Sub_ procedure then queries one
' view for a single section, register type and transaction number, grouped by Aliquota. It writes
' the results into rows of the scratch table that share one Progressivo: the first group
' overwrites the current row and later groups append new rows. CreaRigaFattura must therefore run
' before the Sub_ procedures, and every method rebuilds the shared Ssql text from scratch.
Partial Module ElenchiIva
    Private rcdB As New ADODB.Recordset
    Public TotImp As Double
    Public TotIva As Double
    Public TotNimp As Double
    Public TotEs As Double
    Public TotImpAp As Double
    Public TotIvaAp As Double
    Public TotNimpAp As Double
    Public TotEsAp As Double
    ''' <summary>
    ''' Shared query buffer: each method overwrites it completely, so its content is only meaningful
    ''' until the next call into this module.
    ''' </summary>
    Private Ssql As String
    Private SqlAux As String
    Public RTOR As RTO
    Public RtCliR As RtCli
    Public Riep1R As Riep1
    Public RCodaR As RCoda

    ''' <summary>
    ''' Returns True as soon as the ivasezionale table has at least one row whose intra column is
    ''' neither null nor zero; an empty table or one with only null or zero values gives False.
    ''' </summary>
    Public Function F_UsaIntrastat() As Boolean
        Dim k As Boolean = False
        Dim rs As New ADODB.Recordset
        With rs
            .Open("Select * from ivasezionale where not intra =0 and not intra is null", cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            ' Only whether the result is empty matters; no field of the matching rows is read.
            If Not .EOF() Then k = True
            .Close()
        End With
        Return k
    End Function

    ''' <summary>
    ''' With On Error Resume Next, an error in any step is passed over and the following steps still
    ''' run, so one failed view or drop does not stop the table from being created.
    ''' </summary>
    Sub CreaRigaFattura(Optional ByRef tipoiva As String = "", Optional ByRef SezIva As Double = 0, Optional ByRef NumeroFattura As String = "")
        On Error Resume Next


        ' The views that follow all share this select and differ only in the tipo code they filter
        ' on and the view name; the Sub_ procedures read them by name on the main connection cn.
        Ssql = " SELECT "
        Ssql = Ssql & " partitadoppia.* "
        Ssql = Ssql & " From    partitadoppia INNER JOIN IvaTrattamento ON IvaTrattamento.IdNum = partitadoppia.TraIva where IvaTrattamento.tipo =1"
        EseguiSqlComm("create view [EstraiIntestazioneFattura] as (" & Ssql & ")")

        Ssql = " SELECT "
        Ssql = Ssql & " Partitadoppia.*"
        Ssql = Ssql & " FRom    partitadoppia INNER JOIN IvaTrattamento ON IvaTrattamento.IdNum = partitadoppia.TraIva where IvaTrattamento.tipo =2"
        EseguiSqlComm("create view [EstraiImponibileIvaDeducibile] as (" & Ssql & ")")

        Ssql = " SELECT "
        Ssql = Ssql & " Partitadoppia.*"
        Ssql = Ssql & " FRom    partitadoppia INNER JOIN IvaTrattamento ON IvaTrattamento.IdNum = partitadoppia.TraIva where IvaTrattamento.tipo =3"
        EseguiSqlComm("create view  [EstraiNonImponibile] as (" & Ssql & ")")

        Ssql = " SELECT "
        Ssql = Ssql & " Partitadoppia.*"
        Ssql = Ssql & " FRom    partitadoppia INNER JOIN IvaTrattamento ON IvaTrattamento.IdNum = partitadoppia.TraIva where IvaTrattamento.tipo =4"
        EseguiSqlComm("create view  [EstraiEsente] as (" & Ssql & ")")

        Ssql = " SELECT "
        Ssql = Ssql & " Partitadoppia.*"
        Ssql = Ssql & " FRom    partitadoppia INNER JOIN IvaTrattamento ON IvaTrattamento.IdNum = partitadoppia.TraIva where IvaTrattamento.tipo =5"
        EseguiSqlComm("create view  [EstraiEscluso] as (" & Ssql & ")")

        Ssql = " SELECT "
        Ssql = Ssql & " Partitadoppia.*"
        Ssql = Ssql & " FRom    partitadoppia INNER JOIN IvaTrattamento ON IvaTrattamento.IdNum = partitadoppia.TraIva where IvaTrattamento.tipo =6"
        EseguiSqlComm("create view  [EstraiIvaNonDeducibile] as (" & Ssql & ")")

        Ssql = " SELECT "
        Ssql = Ssql & " Partitadoppia.*"
        Ssql = Ssql & " FRom    partitadoppia INNER JOIN IvaTrattamento ON IvaTrattamento.IdNum = partitadoppia.TraIva where IvaTrattamento.tipo =7"
        EseguiSqlComm("create view  [EstraiIvaParzDeducibile] as (" & Ssql & ")")

        Ssql = " SELECT "
        Ssql = Ssql & " Partitadoppia.*"
        Ssql = Ssql & " FRom    partitadoppia INNER JOIN IvaTrattamento ON IvaTrattamento.IdNum = partitadoppia.TraIva where IvaTrattamento.tipo =96"
        EseguiSqlComm("create view  [EstraiSospesa] as (" & Ssql & ")")

        Ssql = " SELECT "
        Ssql = Ssql & " Partitadoppia.*"
        Ssql = Ssql & " FRom    partitadoppia INNER JOIN IvaTrattamento ON IvaTrattamento.IdNum = partitadoppia.TraIva where IvaTrattamento.tipo =97"
        EseguiSqlComm("create view  [EstraiTotIvaParzDeducibile] as (" & Ssql & ")")

        Ssql = " SELECT "
        Ssql = Ssql & " Partitadoppia.*"
        Ssql = Ssql & " FRom    partitadoppia INNER JOIN IvaTrattamento ON IvaTrattamento.IdNum = partitadoppia.TraIva where IvaTrattamento.tipo =98"
        EseguiSqlComm("create view [EstraiTotIvaNonDeducibile] as (" & Ssql & ")")

        Ssql = " SELECT "
        Ssql = Ssql & " Partitadoppia.*"
        Ssql = Ssql & " FRom    partitadoppia INNER JOIN IvaTrattamento ON IvaTrattamento.IdNum = partitadoppia.TraIva where IvaTrattamento.tipo =99"
        EseguiSqlComm("create view  [EstraiTotIvaDeducibile] as (" & Ssql & ")")
        ' The table name carries NomePC so each workstation gets its own scratch table; the
        ' identity column id keeps insertion order, which the Sub_ procedures rely on through
        ' "Order by id".
        Ssql = "Create table [StampaIvaOr" & NomePC & "] ("
        Ssql = Ssql & " id int not null identity(1,1),"
        Ssql = Ssql & " [Nome] nvarchar (255) NULL,"
        Ssql = Ssql & " [PIva] nvarchar (50) NULL,"
        Ssql = Ssql & " [Pagina] int NULL,"
        Ssql = Ssql & " [Riga] int NULL,"
        Ssql = Ssql & " [Progressivo] int NULL,"
        Ssql = Ssql & " [DataReg] smalldatetime NULL,"
        Ssql = Ssql & " [NumeroFattura] nvarchar (50) NULL,"
        Ssql = Ssql & " [Descrizione] nvarchar (255) NULL,"
        Ssql = Ssql & " [IdValuta] int NULL,"
        Ssql = Ssql & " [STasso] money NULL,"
        Ssql = Ssql & " [ImponibileValuta] money NULL,"
        Ssql = Ssql & " [ImponibileEuro] money NULL,"
        Ssql = Ssql & " [ImponibileNDEuro] money NULL,"
        Ssql = Ssql & " [Aliquota] int NULL,"
        Ssql = Ssql & " [QuotaDeduzione] int NULL,"
        Ssql = Ssql & " [IvaDeducibile] money NULL,"
        Ssql = Ssql & " [IvaNonDeducibile] money NULL,"
        Ssql = Ssql & " [IvaSospesa] money NULL,"
        Ssql = Ssql & " [ArtNI] money NULL,"
        Ssql = Ssql & " [NImponibileEuro] money NULL,"
        Ssql = Ssql & " [ArtEs] int NULL,"
        Ssql = Ssql & " [Esente] money NULL,"
        Ssql = Ssql & " [ArtEsc] int NULL,"
        Ssql = Ssql & " [Escluso] money NULL,"
        Ssql = Ssql & " [ArtFC] int NULL,"
        Ssql = Ssql & " [FCampo] money NULL,"
        Ssql = Ssql & " [TFattura] money NULL,"
        Ssql = Ssql & " [idcontatto] int NULL"
        Ssql = Ssql & " )"

        ' The drop runs before the create so a table left from an earlier run is replaced; on the
        ' first run the drop fails and the error is passed over.
        Close_rrcd()
        ApriTabT()
        EseguiSqlCommTmp("drop table StampaIvaOr" & NomePC)
        EseguiSqlCommTmp(Ssql)

    End Sub
    ''' <summary>
    ''' Same work as Sub_Imponibile, but the euro amount is summed from DValuta and AValuta instead
    ''' of eurodepositi and europrelievi, and both sums go to ImponibileValuta and ImponibileEuro.
    ''' </summary>
    Sub Sub_ImponibileCur(ByRef SezIva As Integer, ByRef tipoiva As String, ByRef numerotransazione As String, ByRef Progressivo As Integer, ByRef Pagina As Double)
        Dim rs As New ADODB.Recordset
        ' The sign depends on the register type: if tipoiva contains an "a" in any case, deposits
        ' minus withdrawals is taken, otherwise the reverse. For example, deposits of 100 and
        ' withdrawals of 0 give 100 for "A" and -100 for "V".
        If LCase(tipoiva) Like "*a*" Then
            Ssql = "select sum(importodepositi-importoprelievi) as imponibile,sum(DValuta-AValuta) as imponibileEuro, Aliquota "
        Else
            Ssql = "select sum(importoprelievi-importodepositi) as imponibile,sum(AValuta-DValuta) as imponibileEuro, Aliquota "
        End If
        Ssql = Ssql & " from EstraiImponibileIvaDeducibile "
        Ssql = Ssql & " where"
        Ssql = Ssql & " SezIva = " & SezIva
        ' Single quotes are doubled so the register type stays inside the SQL string literal.
        Ssql = Ssql & " and tipoiva = '" & Replace(tipoiva, "'", "''") & "'"
        ' Val keeps only a leading number, so "12abc" filters on 12 and a non-numeric value
        ' filters on 0.
        Ssql = Ssql & " and numerotransazione = " & Val(numerotransazione)
        ' One result row per VAT rate, in ascending order of Aliquota, each summing every matching
        ' posting at that rate.
        Ssql = Ssql & " group By Aliquota order by Aliquota"
        With rs
            .Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            ' The first rate group is written onto the existing row: rrcd1 is reopened on cn_temp,
            ' filtered on Progressivo and ordered by id, so it sits on the earliest row with that
            ' number, which must already exist.
            If Not .EOF Then
                rrcd1.Close() : rrcd1.Open("Select * From StampaIvaOr" & NomePC & " where progressivo = " & Progressivo & " Order by id", cn_temp, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                rrcd1.Fields("ImponibileValuta").Value = .Fields("Imponibile").Value
                rrcd1.Fields("ImponibileEuro").Value = .Fields("ImponibileEuro").Value
                rrcd1.Fields("Aliquota").Value = .Fields("Aliquota").Value
                rrcd1.Update()
                .MoveNext()
            End If
            ' Each further rate group is appended as a new row carrying the same Pagina and
            ' Progressivo, so it stays with the same invoice. For example, rates 4, 10 and 22
            ' update the existing row for 4 and add two rows for 10 and 22. Columns not set here
            ' stay null.
            Do Until .EOF
                rrcd1.AddNew()
                rrcd1.Fields("Pagina").Value = Pagina
                rrcd1.Fields("Pagina").Value = Pagina
                rrcd1.Fields("Progressivo").Value = Progressivo
                rrcd1.Fields("ImponibileValuta").Value = .Fields("Imponibile").Value
                rrcd1.Fields("ImponibileEuro").Value = .Fields("ImponibileEuro").Value
                rrcd1.Fields("Aliquota").Value = .Fields("Aliquota").Value
                rrcd1.Update()
                .MoveNext()
            Loop
            .Close()
        End With
        ' Releases the local recordset reference after it has been closed.
        rs = Nothing
    End Sub

    ''''''''''''''''''Fine Stampa Iva Or

    Sub Sub_Imponibile(ByRef SezIva As Integer, ByRef tipoiva As String, ByRef numerotransazione As String, ByRef Progressivo As Integer, ByRef Pagina As Double)
        ' Fills the taxable amount per rate for one transaction, summing euro amounts from
        ' eurodepositi and europrelievi and storing both sums and the rate in ImponibileValuta,
        ' ImponibileEuro and Aliquota.
        Dim rs As New ADODB.Recordset
        If LCase(tipoiva) Like "*a*" Then
            ' Same sign rule as Sub_ImponibileCur: a register type containing "a" takes deposits
            ' minus withdrawals, anything else takes withdrawals minus deposits.
            Ssql = "select sum(importodepositi-importoprelievi) as imponibile,sum(eurodepositi-europrelievi) as imponibileEuro, Aliquota "
        Else
            Ssql = "select sum(importoprelievi-importodepositi) as imponibile,sum(europrelievi-eurodepositi) as imponibileEuro, Aliquota "
        End If

        Ssql = Ssql & " from EstraiImponibileIvaDeducibile "
        Ssql = Ssql & " where"
        Ssql = Ssql & " SezIva = " & SezIva
        Ssql = Ssql & " and tipoiva = '" & Replace(tipoiva, "'", "''") & "'"
        Ssql = Ssql & " and numerotransazione = " & Val(numerotransazione)
        Ssql = Ssql & " group By Aliquota order by Aliquota"
        With rs
            .Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            ' The first group overwrites the earliest row for this Progressivo, reached through
            ' the id ordering of the reopened recordset; later groups below become new rows.
            If Not .EOF Then
                rrcd1.Close() : rrcd1.Open("Select * From StampaIvaOr" & NomePC & " where progressivo = " & Progressivo & " Order by id", cn_temp, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                rrcd1.Fields("ImponibileValuta").Value = .Fields("Imponibile").Value
                rrcd1.Fields("ImponibileEuro").Value = .Fields("ImponibileEuro").Value
                rrcd1.Fields("Aliquota").Value = .Fields("Aliquota").Value
                rrcd1.Update()
                .MoveNext()
            End If
            ' Later groups are appended with Pagina and Progressivo copied in, so all rows of one
            ' transaction share the same Progressivo.
            Do Until .EOF
                rrcd1.AddNew()
                rrcd1.Fields("Pagina").Value = Pagina
                rrcd1.Fields("Pagina").Value = Pagina
                rrcd1.Fields("Progressivo").Value = Progressivo
                rrcd1.Fields("ImponibileValuta").Value = .Fields("Imponibile").Value
                rrcd1.Fields("ImponibileEuro").Value = .Fields("ImponibileEuro").Value
                rrcd1.Fields("Aliquota").Value = .Fields("Aliquota").Value
                rrcd1.Update()
                .MoveNext()
            Loop
            .Close()
        End With
        rs = Nothing
    End Sub

    ''' <summary>
    ''' Reads the EstraiNonImponibile view and writes only the euro sum to NImponibileEuro, with the
    ''' Aliquota group value stored in ArtNi rather than in Aliquota.
    ''' </summary>
    Sub Sub_NonImponibile(ByRef SezIva As Integer, ByRef tipoiva As String, ByRef numerotransazione As String, ByRef Progressivo As Integer, ByRef Pagina As Double)
        Dim rs As New ADODB.Recordset
        ' Euro sums come from eurodepositi and europrelievi, with the same register-type sign rule
        ' as the other procedures.
        If LCase(tipoiva) Like "*a*" Then
            Ssql = "select sum(importodepositi-importoprelievi) as imponibile,sum(eurodepositi-europrelievi) as imponibileEuro, Aliquota  from "
        Else
            Ssql = "select sum(importoprelievi-importodepositi) as imponibile,sum(europrelievi-eurodepositi) as imponibileEuro, Aliquota  from "
        End If
        Ssql = Ssql & " EstraiNonImponibile "
        Ssql = Ssql & " where"
        Ssql = Ssql & " SezIva = " & SezIva
        Ssql = Ssql & " and tipoiva = '" & Replace(tipoiva, "'", "''") & "'"
        Ssql = Ssql & " and numerotransazione = " & Val(numerotransazione)
        Ssql = Ssql & " group By Aliquota order by Aliquota"
        With rs
            .Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            ' The first group fills NImponibileEuro and ArtNi on the earliest existing row for
            ' this Progressivo, leaving that row's taxable columns as they were.
            If Not .EOF Then
                rrcd1.Close() : rrcd1.Open("Select * From StampaIvaOr" & NomePC & " where progressivo = " & Progressivo & " Order by id", cn_temp, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                rrcd1.Fields("NImponibileEuro").Value = .Fields("ImponibileEuro").Value
                rrcd1.Fields("ArtNi").Value = .Fields("Aliquota").Value
                rrcd1.Update()
                .MoveNext()
            End If
            ' Each remaining group becomes a new row with only Pagina, Progressivo,
            ' NImponibileEuro and ArtNi set.
            Do Until .EOF
                rrcd1.AddNew()
                rrcd1.Fields("Pagina").Value = Pagina
                rrcd1.Fields("Progressivo").Value = Progressivo
                rrcd1.Fields("NImponibileEuro").Value = .Fields("ImponibileEuro").Value
                rrcd1.Fields("ArtNi").Value = .Fields("Aliquota").Value
                rrcd1.Update()
                .MoveNext()
            Loop
            .Close()
        End With
        rs = Nothing
    End Sub
    ''' <summary>
    ''' Same as Sub_NonImponibile, except that the euro sum comes from DValuta and AValuta.
    ''' </summary>
    Sub Sub_NonImponibileCur(ByRef SezIva As Integer, ByRef tipoiva As String, ByRef numerotransazione As String, ByRef Progressivo As Integer, ByRef Pagina As Double)
        Dim rs As New ADODB.Recordset
        ' With tipoiva "A", DValuta 50 and AValuta 20 give 30; with any type without an "a", they
        ' give -30.
        If LCase(tipoiva) Like "*a*" Then
            Ssql = "select sum(importodepositi-importoprelievi) as imponibile,sum(DValuta-AValuta) as imponibileEuro, Aliquota  from "
        Else
            Ssql = "select sum(importoprelievi-importodepositi) as imponibile,sum(AValuta-DValuta) as imponibileEuro, Aliquota  from "
        End If
        Ssql = Ssql & " EstraiNonImponibile "
        Ssql = Ssql & " where"
        Ssql = Ssql & " SezIva = " & SezIva
        Ssql = Ssql & " and tipoiva = '" & Replace(tipoiva, "'", "''") & "'"
        Ssql = Ssql & " and numerotransazione = " & Val(numerotransazione)
        Ssql = Ssql & " group By Aliquota order by Aliquota"
        With rs
            .Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            ' As in the other procedures, the first group updates the earliest row for Progressivo
            ' and needs that row to exist in the scratch table.
            If Not .EOF Then
                rrcd1.Close() : rrcd1.Open("Select * From StampaIvaOr" & NomePC & " where progressivo = " & Progressivo & " Order by id", cn_temp, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                rrcd1.Fields("NImponibileEuro").Value = .Fields("ImponibileEuro").Value
                rrcd1.Fields("ArtNi").Value = .Fields("Aliquota").Value
                rrcd1.Update()
                .MoveNext()
            End If
            ' Later groups are appended as separate rows tied to the same Pagina and Progressivo.
            Do Until .EOF
                rrcd1.AddNew()
                rrcd1.Fields("Pagina").Value = Pagina
                rrcd1.Fields("Progressivo").Value = Progressivo
                rrcd1.Fields("NImponibileEuro").Value = .Fields("ImponibileEuro").Value
                rrcd1.Fields("ArtNi").Value = .Fields("Aliquota").Value
                rrcd1.Update()
                .MoveNext()
            Loop
            .Close()
        End With
        rs = Nothing
    End Sub

    ''' <summary>
    ''' Reads the EstraiEsente view and stores the euro sum in Esente and the Aliquota group value
    ''' in ArtEs, following the same update-then-append pattern as the other procedures.
    ''' </summary>
    Sub Sub_Esente(ByRef SezIva As Integer, ByRef tipoiva As String, ByRef numerotransazione As String, ByRef Progressivo As Integer, ByRef Pagina As Double)
        Dim rs As New ADODB.Recordset
        ' The sign rule matches the other procedures: a register type containing "a" gives
        ' deposits minus withdrawals, anything else gives withdrawals minus deposits.
        If LCase(tipoiva) Like "*a*" Then
            Ssql = "select sum(importodepositi-importoprelievi) as imponibile,sum(eurodepositi-europrelievi) as imponibileEuro, Aliquota "
        Else
            Ssql = "select sum(importoprelievi-importodepositi) as imponibile,sum(europrelievi-eurodepositi) as imponibileEuro, Aliquota "
        End If
        Ssql = Ssql & " FROM EstraiEsente "
        Ssql = Ssql & " where"
        Ssql = Ssql & " SezIva = " & SezIva
        Ssql = Ssql & " and tipoiva = '" & Replace(tipoiva, "'", "''") & "'"
        Ssql = Ssql & " and numerotransazione = " & Val(numerotransazione)
        Ssql = Ssql & " group By Aliquota order by Aliquota"
        With rs
            .Open(Ssql, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            ' The first group goes onto the existing earliest row for this Progressivo, so exempt
            ' amounts share a line with any taxable amounts already written there.
            If Not .EOF Then
                rrcd1.Close() : rrcd1.Open("Select * from StampaIvaOr" & NomePC & " where progressivo = " & Progressivo & " Order by id", cn_temp, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
                rrcd1.Fields("Esente").Value = .Fields("ImponibileEuro").Value
                rrcd1.Fields("ArtEs").Value = .Fields("Aliquota").Value
                rrcd1.Update()
                .MoveNext()
            End If
            ' Remaining groups become new rows with only Pagina, Progressivo, Esente and ArtEs
            ' filled.
            Do Until .EOF
                rrcd1.AddNew()
                rrcd1.Fields("Pagina").Value = Pagina
                rrcd1.Fields("Progressivo").Value = Progressivo
                rrcd1.Fields("Esente").Value = .Fields("ImponibileEuro").Value
                rrcd1.Fields("ArtEs").Value = .Fields("Aliquota").Value
                rrcd1.Update()
                .MoveNext()
            Loop
            .Close()
        End With
        rs = Nothing
    End Sub
End Module
