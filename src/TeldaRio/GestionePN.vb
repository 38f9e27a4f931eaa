''' <summary>
''' Moves accounting entries between the partitadoppia ledger and a working table named Templgg plus
''' NomePc, and imports spreadsheet rows into an import table with the same suffix. For editing,
''' CaricaTempPn loads a whole entry into the working table, and CaricaTempPnGc adds a zeroed copy
''' of one row. AggiornaPn then writes the working table back in place of the entry. RegistraPnNew
''' instead appends the working-table rows to the ledger as new rows. Every method shares the
''' connection cn, the sql buffer, NomePc, N_transizione and Id_sedeglobale. None of them clears the
''' working table, so rows already in it are carried into the next save.
''' </summary>
Module GestionePN
    ''' <summary>
    ''' Appends every row of the working table to the ledger as new rows. IDTransazione and IdNum
    ''' are not in the column list, so the copies never keep working-table ids. IdImpegnoDettaglio,
    ''' DiffCambioInforEuro, Loco, ReportLocked and Seleziona are written as 0 whatever the working
    ''' table holds. The working table is not emptied here. IdSedeCompetenza takes the row's IDSede,
    ''' the site the entry forms stamp on it.
    ''' </summary>
    Public Sub RegistraPnNew()
        ' Resume Next at L0 moves from the failed Execute straight on to Exit Sub, so the error is
        ' shown in a message box and the caller is never told.
        On Error GoTo L0

        ' The 38 target columns pair with the 38 select items by position only, so a column added
        ' to one list must go at the same place in the other.
        sql = "INSERT INTO  [partitadoppia]"
        sql = sql & vbCrLf & "            ("
        sql = sql & vbCrLf & "            [NumeroTransazione]"
        sql = sql & vbCrLf & "            ,[DataTransazione]"
        sql = sql & vbCrLf & "            ,[DataFattura]"
        sql = sql & vbCrLf & "            ,[IDMacro]"
        sql = sql & vbCrLf & "            ,[IDQuadro]"
        sql = sql & vbCrLf & "            ,[IDModulo]"
        sql = sql & vbCrLf & "            ,[IDAreaBil]"
        sql = sql & vbCrLf & "            ,[IDGruppi]"
        sql = sql & vbCrLf & "            ,[IDGruppo]"
        sql = sql & vbCrLf & "            ,[IDConto]"
        sql = sql & vbCrLf & "            ,[IDContatto]"
        sql = sql & vbCrLf & "            ,[Description]"
        sql = sql & vbCrLf & "            ,[Ref_Nr]"
        sql = sql & vbCrLf & "            ,[IdValuta]"
        sql = sql & vbCrLf & "            ,[ImportoDepositi]"
        sql = sql & vbCrLf & "            ,[ImportoPrelievi]"
        sql = sql & vbCrLf & "            ,[EuroDepositi]"
        sql = sql & vbCrLf & "            ,[EuroPrelievi]"
        sql = sql & vbCrLf & "            ,[TassoCambio]"
        sql = sql & vbCrLf & "            ,[Spunta]"
        sql = sql & vbCrLf & "            ,[Correzione]"
        sql = sql & vbCrLf & "            ,[Definito]"
        sql = sql & vbCrLf & "            ,[SezIva]"
        sql = sql & vbCrLf & "            ,[TipoIva]"
        sql = sql & vbCrLf & "            ,[NumeroFattura]"
        sql = sql & vbCrLf & "            ,[NumeroFatturaAcquisto]"
        sql = sql & vbCrLf & "            ,[TraIva]"
        sql = sql & vbCrLf & "            ,[Aliquota]"
        sql = sql & vbCrLf & "            ,[QuotaDeduzione]"
        sql = sql & vbCrLf & "            ,[IdProgetto]"
        sql = sql & vbCrLf & "            ,[IdImpegnoDettaglio]"
        sql = sql & vbCrLf & "            ,[DiffCambioInforEuro]"
        sql = sql & vbCrLf & "            ,[IdPagamento]"
        sql = sql & vbCrLf & "            ,[Loco]"
        sql = sql & vbCrLf & "            ,[ReportLocked]"
        sql = sql & vbCrLf & "            ,[Seleziona]"
        sql = sql & vbCrLf & "            ,[IDSede]"
        sql = sql & vbCrLf & "            ,[IdSedeCompetenza]"
        sql = sql & vbCrLf & " )"
        sql = sql & vbCrLf & " SELECT "
        sql = sql & vbCrLf & "            [NumeroTransazione]"
        sql = sql & vbCrLf & "            ,[DataTransazione]"
        sql = sql & vbCrLf & "            ,[DataFattura]"
        sql = sql & vbCrLf & "            ,[IDMacro]"
        sql = sql & vbCrLf & "            ,[IDQuadro]"
        sql = sql & vbCrLf & "            ,[IDModulo]"
        sql = sql & vbCrLf & "            ,[IDAreaBil]"
        sql = sql & vbCrLf & "            ,[IDGruppi]"
        sql = sql & vbCrLf & "            ,[IDGruppo]"
        sql = sql & vbCrLf & "            ,[IDConto]"
        sql = sql & vbCrLf & "            ,[IDContatto]"
        sql = sql & vbCrLf & "            ,[Description]"
        sql = sql & vbCrLf & "            ,[Ref_Nr]"
        sql = sql & vbCrLf & "            ,[IdValuta]"
        sql = sql & vbCrLf & "            ,[ImportoDepositi]"
        sql = sql & vbCrLf & "            ,[ImportoPrelievi]"
        sql = sql & vbCrLf & "            ,[EuroDepositi]"
        sql = sql & vbCrLf & "            ,[EuroPrelievi]"
        sql = sql & vbCrLf & "            ,[TassoCambio]"
        sql = sql & vbCrLf & "            ,[Spunta]"
        sql = sql & vbCrLf & "            ,[Correzione]"
        sql = sql & vbCrLf & "            ,[Definito]"
        sql = sql & vbCrLf & "            ,[SezIva]"
        sql = sql & vbCrLf & "            ,[TipoIva]"
        sql = sql & vbCrLf & "            ,[NumeroFattura]"
        sql = sql & vbCrLf & "            ,[NumeroFatturaAcquisto]"
        sql = sql & vbCrLf & "            ,[TraIva]"
        sql = sql & vbCrLf & "            ,[Aliquota]"
        sql = sql & vbCrLf & "            ,[QuotaDeduzione]"
        sql = sql & vbCrLf & "            ,[IdProgetto]"
        ' These two literals fill IdImpegnoDettaglio and DiffCambioInforEuro; only their position
        ' links them to the target list.
        sql = sql & vbCrLf & " , 0"
        sql = sql & vbCrLf & " , 0"
        sql = sql & vbCrLf & "            ,[IdPagamento]"
        ' These three zeros fill Loco, ReportLocked and Seleziona, in that order.
        sql = sql & vbCrLf & " , 0"
        sql = sql & vbCrLf & " , 0"
        sql = sql & vbCrLf & " , 0"
        sql = sql & vbCrLf & "            ,[IDSede]"
        sql = sql & vbCrLf & "            ,[IDSede]"
        sql = sql & vbCrLf & " FROM"
        ' NomePc is concatenated into the table name, so each workstation writes to its own
        ' working table and a bad name fails the whole statement.
        sql = sql & vbCrLf & " Templgg" & NomePc
        cn.Execute(sql)
        Exit Sub
L0:
        MsgBox(Err.Description)
        Resume Next
    End Sub
    ''' <summary>
    ''' Copies every ledger row of entry N_transizione into the working table, keeping IDTransazione
    ''' and storing idNum in idOrigine. That idOrigine &gt; 0 is what AggiornaPn later uses to put
    ''' each row back under its old ids. IdSedeCompetenza is not copied; AggiornaPn rebuilds it from
    ''' IDSede. When no row matches, nothing is added and no error occurs.
    ''' </summary>
    Public Sub CaricaTempPn()
        On Error GoTo L0
        sql = "INSERT INTO  Templgg" & NomePc
        sql = sql & vbCrLf & "            ("
        sql = sql & vbCrLf & "           [IDTransazione]"
        sql = sql & vbCrLf & "            ,[idOrigine]"
        sql = sql & vbCrLf & "            ,[NumeroTransazione]"
        sql = sql & vbCrLf & "            ,[DataTransazione]"
        sql = sql & vbCrLf & "            ,[DataFattura]"
        sql = sql & vbCrLf & "            ,[IDMacro]"
        sql = sql & vbCrLf & "            ,[IDQuadro]"
        sql = sql & vbCrLf & "            ,[IDModulo]"
        sql = sql & vbCrLf & "            ,[IDAreaBil]"
        sql = sql & vbCrLf & "            ,[IDGruppi]"
        sql = sql & vbCrLf & "            ,[IDGruppo]"
        sql = sql & vbCrLf & "            ,[IDConto]"
        sql = sql & vbCrLf & "            ,[IDContatto]"
        sql = sql & vbCrLf & "            ,[Description]"
        sql = sql & vbCrLf & "            ,[Ref_Nr]"
        sql = sql & vbCrLf & "            ,[IdValuta]"
        sql = sql & vbCrLf & "            ,[ImportoDepositi]"
        sql = sql & vbCrLf & "            ,[ImportoPrelievi]"
        sql = sql & vbCrLf & "            ,[EuroDepositi]"
        sql = sql & vbCrLf & "            ,[EuroPrelievi]"
        sql = sql & vbCrLf & "            ,[TassoCambio]"
        sql = sql & vbCrLf & "            ,[Spunta]"
        sql = sql & vbCrLf & "            ,[Correzione]"
        sql = sql & vbCrLf & "            ,[Definito]"
        sql = sql & vbCrLf & "            ,[SezIva]"
        sql = sql & vbCrLf & "            ,[TipoIva]"
        sql = sql & vbCrLf & "            ,[NumeroFattura]"
        sql = sql & vbCrLf & "            ,[NumeroFatturaAcquisto]"
        sql = sql & vbCrLf & "            ,[TraIva]"
        sql = sql & vbCrLf & "            ,[Aliquota]"
        sql = sql & vbCrLf & "            ,[QuotaDeduzione]"
        sql = sql & vbCrLf & "            ,[IdProgetto]"
        sql = sql & vbCrLf & "            ,[IdImpegnoDettaglio]"
        sql = sql & vbCrLf & "            ,[DiffCambioInforEuro]"
        sql = sql & vbCrLf & "            ,[IdPagamento]"
        sql = sql & vbCrLf & "            ,[Loco]"
        sql = sql & vbCrLf & "            ,[ReportLocked]"
        sql = sql & vbCrLf & "            ,[NumeroTransazioneTemp]"
        sql = sql & vbCrLf & "            ,[Seleziona]"
        sql = sql & vbCrLf & "            ,[IDSede]"
        sql = sql & vbCrLf & " )"
        sql = sql & vbCrLf & " Select"
        sql = sql & vbCrLf & "           [IDTransazione]"
        sql = sql & vbCrLf & "            ,[idNum]"
        sql = sql & vbCrLf & "            ,[NumeroTransazione]"
        sql = sql & vbCrLf & "            ,[DataTransazione]"
        sql = sql & vbCrLf & "            ,[DataFattura]"
        sql = sql & vbCrLf & "            ,[IDMacro]"
        sql = sql & vbCrLf & "            ,[IDQuadro]"
        sql = sql & vbCrLf & "            ,[IDModulo]"
        sql = sql & vbCrLf & "            ,[IDAreaBil]"
        sql = sql & vbCrLf & "            ,[IDGruppi]"
        sql = sql & vbCrLf & "            ,[IDGruppo]"
        sql = sql & vbCrLf & "            ,[IDConto]"
        sql = sql & vbCrLf & "            ,[IDContatto]"
        sql = sql & vbCrLf & "            ,[Description]"
        sql = sql & vbCrLf & "            ,[Ref_Nr]"
        sql = sql & vbCrLf & "            ,[IdValuta]"
        sql = sql & vbCrLf & "            ,[ImportoDepositi]"
        sql = sql & vbCrLf & "            ,[ImportoPrelievi]"
        sql = sql & vbCrLf & "            ,[EuroDepositi]"
        sql = sql & vbCrLf & "            ,[EuroPrelievi]"
        sql = sql & vbCrLf & "            ,[TassoCambio]"
        sql = sql & vbCrLf & "            ,[Spunta]"
        sql = sql & vbCrLf & "            ,[Correzione]"
        sql = sql & vbCrLf & "            ,[Definito]"
        sql = sql & vbCrLf & "            ,[SezIva]"
        sql = sql & vbCrLf & "            ,[TipoIva]"
        sql = sql & vbCrLf & "            ,[NumeroFattura]"
        sql = sql & vbCrLf & "            ,[NumeroFatturaAcquisto]"
        sql = sql & vbCrLf & "            ,[TraIva]"
        sql = sql & vbCrLf & "            ,[Aliquota]"
        sql = sql & vbCrLf & "            ,[QuotaDeduzione]"
        sql = sql & vbCrLf & "            ,[IdProgetto]"
        sql = sql & vbCrLf & "            ,[IdImpegnoDettaglio]"
        sql = sql & vbCrLf & "            ,[DiffCambioInforEuro]"
        sql = sql & vbCrLf & "            ,[IdPagamento]"
        sql = sql & vbCrLf & "            ,[Loco]"
        sql = sql & vbCrLf & "            ,[ReportLocked]"
        sql = sql & vbCrLf & "            ,[NumeroTransazioneTemp]"
        sql = sql & vbCrLf & "            ,[Seleziona]"
        sql = sql & vbCrLf & "            ,[IDSede]"
        sql = sql & vbCrLf & " FROM"
        sql = sql & vbCrLf & " partitadoppia "
        ' N_transizione is put into the text as it stands; with 1523 the clause reads WHERE
        ' Numerotransazione = 1523 and every row of that entry is loaded.
        sql = sql & vbCrLf & " WHERE Numerotransazione = " & N_transizione
        cn.Execute(sql)
        Exit Sub
L0:
        ' After the message, Resume Next continues at Exit Sub, so a failed load leaves the
        ' working table as it was.
        MsgBox(Err.Description)
        Resume Next
    End Sub
    ''' <summary>
    ''' Adds to the working table a copy of the single ledger row whose IdTransazione is C_riga.
    ''' Dates, account, contact, description, currency, project, NumeroFatturaAcquisto and Loco are
    ''' kept, while amounts and VAT data are cleared. The old IDTransazione and idNum (as idOrigine)
    ''' are also kept, so AggiornaPn treats the copy as a loaded row.
    ''' </summary>
    Public Sub CaricaTempPnGc(ByVal C_riga As Double)
        On Error GoTo L0
        sql = "INSERT INTO  Templgg" & NomePc
        sql = sql & vbCrLf & "            ("
        sql = sql & vbCrLf & "           [IDTransazione]"
        sql = sql & vbCrLf & "            ,[idOrigine]"
        sql = sql & vbCrLf & "            ,[NumeroTransazione]"
        sql = sql & vbCrLf & "            ,[DataTransazione]"
        sql = sql & vbCrLf & "            ,[DataFattura]"
        sql = sql & vbCrLf & "            ,[IDMacro]"
        sql = sql & vbCrLf & "            ,[IDQuadro]"
        sql = sql & vbCrLf & "            ,[IDModulo]"
        sql = sql & vbCrLf & "            ,[IDAreaBil]"
        sql = sql & vbCrLf & "            ,[IDGruppi]"
        sql = sql & vbCrLf & "            ,[IDGruppo]"
        sql = sql & vbCrLf & "            ,[IDConto]"
        sql = sql & vbCrLf & "            ,[IDContatto]"
        sql = sql & vbCrLf & "            ,[Description]"
        sql = sql & vbCrLf & "            ,[Ref_Nr]"
        sql = sql & vbCrLf & "            ,[IdValuta]"
        sql = sql & vbCrLf & "            ,[ImportoPrelievi]"
        sql = sql & vbCrLf & "            ,[ImportoDepositi]"
        sql = sql & vbCrLf & "            ,[EuroPrelievi]"
        sql = sql & vbCrLf & "            ,[EuroDepositi]"
        sql = sql & vbCrLf & "            ,[TassoCambio]"
        sql = sql & vbCrLf & "            ,[Spunta]"
        sql = sql & vbCrLf & "            ,[Correzione]"
        sql = sql & vbCrLf & "            ,[Definito]"
        sql = sql & vbCrLf & "            ,[SezIva]"
        sql = sql & vbCrLf & "            ,[TipoIva]"
        sql = sql & vbCrLf & "            ,[NumeroFattura]"
        sql = sql & vbCrLf & "            ,[NumeroFatturaAcquisto]"
        sql = sql & vbCrLf & "            ,[TraIva]"
        sql = sql & vbCrLf & "            ,[Aliquota]"
        sql = sql & vbCrLf & "            ,[QuotaDeduzione]"
        sql = sql & vbCrLf & "            ,[IdProgetto]"
        sql = sql & vbCrLf & "            ,[IdImpegnoDettaglio]"
        sql = sql & vbCrLf & "            ,[DiffCambioInforEuro]"
        sql = sql & vbCrLf & "            ,[IdPagamento]"
        sql = sql & vbCrLf & "            ,[Loco]"
        sql = sql & vbCrLf & "            ,[ReportLocked]"
        sql = sql & vbCrLf & "            ,[NumeroTransazioneTemp]"
        sql = sql & vbCrLf & "            ,[Seleziona]"
        sql = sql & vbCrLf & "            ,[IDSede]"
        sql = sql & vbCrLf & " )"
        sql = sql & vbCrLf & " Select"
        sql = sql & vbCrLf & "           [IDTransazione]"
        sql = sql & vbCrLf & "            ,[idNum]"
        ' NumeroTransazione becomes 0, so the copy belongs to no entry, and the source entry
        ' number survives only in Ref_Nr.
        sql = sql & vbCrLf & "            ,0"
        sql = sql & vbCrLf & "            ,[DataTransazione]"
        sql = sql & vbCrLf & "            ,[DataFattura]"
        sql = sql & vbCrLf & "            ,[IDMacro]"
        sql = sql & vbCrLf & "            ,[IDQuadro]"
        sql = sql & vbCrLf & "            ,[IDModulo]"
        sql = sql & vbCrLf & "            ,[IDAreaBil]"
        sql = sql & vbCrLf & "            ,[IDGruppi]"
        sql = sql & vbCrLf & "            ,[IDGruppo]"
        sql = sql & vbCrLf & "            ,[IDConto]"
        sql = sql & vbCrLf & "            ,[IDContatto]"
        sql = sql & vbCrLf & "            ,[Description]"
        ' For a source row of entry 1523 this gives Ref_Nr 'G/C 1523'. CAST to nvarchar without a
        ' length takes T-SQL's default of 30 characters.
        sql = sql & vbCrLf & "            ,'G/C '+CAST([NumeroTransazione] AS nvarchar)"
        sql = sql & vbCrLf & "            ,[IdValuta]"
        ' These four zeros fill ImportoPrelievi, ImportoDepositi, EuroPrelievi and EuroDepositi,
        ' which are listed Prelievi-first, unlike the other inserts. With all four at zero the
        ' order has no effect, but a value put here would land in the swapped column.
        sql = sql & vbCrLf & "            ,0"
        sql = sql & vbCrLf & "            ,0"
        sql = sql & vbCrLf & "            ,0"
        sql = sql & vbCrLf & "            ,0"
        ' The 1 is TassoCambio. Then come zeros for Spunta, Correzione, Definito and SezIva, an
        ' empty TipoIva, and 0 for NumeroFattura.
        sql = sql & vbCrLf & "            ,1"
        sql = sql & vbCrLf & "            ,0"
        sql = sql & vbCrLf & "            ,0"
        sql = sql & vbCrLf & "            ,0"
        sql = sql & vbCrLf & "            ,0"
        sql = sql & vbCrLf & "            ,''"
        sql = sql & vbCrLf & "            ,0"
        sql = sql & vbCrLf & "            ,[NumeroFatturaAcquisto]"
        ' TraIva, Aliquota and QuotaDeduzione are cleared.
        sql = sql & vbCrLf & "            ,0"
        sql = sql & vbCrLf & "            ,0"
        sql = sql & vbCrLf & "            ,0"
        sql = sql & vbCrLf & "            ,[IdProgetto]"
        ' IdImpegnoDettaglio and DiffCambioInforEuro get 0 and IdPagamento gets 1.
        sql = sql & vbCrLf & "            ,0"
        sql = sql & vbCrLf & "            ,0"
        sql = sql & vbCrLf & "            ,1"
        sql = sql & vbCrLf & "            ,[Loco]"
        ' ReportLocked, NumeroTransazioneTemp and Seleziona get 0.
        sql = sql & vbCrLf & "            ,0"
        sql = sql & vbCrLf & "            ,0"
        sql = sql & vbCrLf & "            ,0"
        ' IDSede is the current Id_sedeglobale, not the source row's site.
        sql = sql & vbCrLf & "            ," & Id_sedeglobale
        sql = sql & vbCrLf & " FROM"
        sql = sql & vbCrLf & " partitadoppia "
        ' C_riga is concatenated as text; when it matches no row, nothing is added.
        sql = sql & vbCrLf & " WHERE IdTransazione = " & C_riga
        cn.Execute(sql)
        Exit Sub
L0:
        MsgBox(Err.Description)
        Resume Next
    End Sub
    ''' <summary>
    ''' Replaces entry N_transizione in the ledger with the working-table rows. Rows loaded from the
    ''' ledger go back under their old ids, rows added while editing get new ones, and those are
    ''' then numbered. Every working-table row is written with its own NumeroTransazione, whatever
    ''' its entry number.
    ''' </summary>
    Public Sub AggiornaPn()
        ' The delete, the inserts and the numbering run in one transaction on cn. A failed
        ' DELETE rolls it back and goes to the caller, and nothing else is
        ' done. It must come first because the reinserted rows reuse the deleted rows'
        ' IDTransazione and IdNum.
        cn.BeginTrans()
        On Error GoTo L3
        sql = "DELETE"
        sql = sql & vbCrLf & " partitadoppia "
        ' Only this WHERE uses N_transizione; both inserts below take the whole working table.
        sql = sql & vbCrLf & " WHERE Numerotransazione = " & N_transizione
        cn.Execute(sql)
        On Error GoTo L2
L0:
        ' From here any error, in either insert or in the numbering, goes to L1, which undoes the
        ' delete as well.
        On Error GoTo L1
        ' Identity_insert is turned on and off inside the same batch as the insert so that
        ' explicit IDTransazione and IdNum values are accepted. SQL Server allows it on for only
        ' one table per session at a time.
        sql = " SET Identity_insert Partitadoppia ON"
        sql = sql & vbCrLf & " INSERT INTO Partitadoppia ("
        sql = sql & vbCrLf & " IDTransazione"
        sql = sql & vbCrLf & ", IdNum"
        sql = sql & vbCrLf & ", NumeroTransazione"
        sql = sql & vbCrLf & ", DataTransazione"
        sql = sql & vbCrLf & ", DataFattura"
        sql = sql & vbCrLf & ", IDMacro"
        sql = sql & vbCrLf & ", IDAreaBil"
        sql = sql & vbCrLf & ", IDGruppi"
        sql = sql & vbCrLf & ", IDGruppo"
        sql = sql & vbCrLf & ", IDConto"
        sql = sql & vbCrLf & ", IDContatto"
        sql = sql & vbCrLf & ", Description"
        sql = sql & vbCrLf & ", Ref_Nr"
        sql = sql & vbCrLf & ", IdValuta"
        sql = sql & vbCrLf & ", ImportoDepositi"
        sql = sql & vbCrLf & ", ImportoPrelievi"
        sql = sql & vbCrLf & ", EuroDepositi"
        sql = sql & vbCrLf & ", EuroPrelievi"
        sql = sql & vbCrLf & ", TassoCambio"
        sql = sql & vbCrLf & ", Spunta"
        sql = sql & vbCrLf & ", Correzione"
        sql = sql & vbCrLf & ", Definito"
        sql = sql & vbCrLf & ", SezIva"
        sql = sql & vbCrLf & ", TipoIva"
        sql = sql & vbCrLf & ", NumeroFattura"
        sql = sql & vbCrLf & ", NumeroFatturaAcquisto"
        sql = sql & vbCrLf & ", TraIva"
        sql = sql & vbCrLf & ", Aliquota"
        sql = sql & vbCrLf & ", QuotaDeduzione"
        sql = sql & vbCrLf & ", IdProgetto"
        sql = sql & vbCrLf & ", IdImpegnoDettaglio"
        sql = sql & vbCrLf & ", DiffCambioInforEuro"
        sql = sql & vbCrLf & ", IdPagamento"
        sql = sql & vbCrLf & ", Loco"
        sql = sql & vbCrLf & ", ReportLocked"
        sql = sql & vbCrLf & ", NumeroTransazioneTemp"
        sql = sql & vbCrLf & ", Seleziona"
        sql = sql & vbCrLf & ", IDSede"
        sql = sql & vbCrLf & ", IdSedeCompetenza"
        sql = sql & vbCrLf & ", IdQuadro"
        sql = sql & vbCrLf & ", IdModulo"
        sql = sql & vbCrLf & ")"
        sql = sql & vbCrLf & "Select "
        sql = sql & vbCrLf & " IDTransazione"
        ' IdOrigine supplies IdNum, so a row loaded from IdNum 842 is stored again with IdNum 842
        ' and its old IDTransazione.
        sql = sql & vbCrLf & ",IdOrigine"
        sql = sql & vbCrLf & ", NumeroTransazione"
        sql = sql & vbCrLf & ", DataTransazione"
        sql = sql & vbCrLf & ", DataFattura"
        sql = sql & vbCrLf & ", IDMacro"
        sql = sql & vbCrLf & ", IDAreaBil"
        sql = sql & vbCrLf & ", IDGruppi"
        sql = sql & vbCrLf & ", IDGruppo"
        sql = sql & vbCrLf & ", IDConto"
        sql = sql & vbCrLf & ", IDContatto"
        sql = sql & vbCrLf & ", Description"
        sql = sql & vbCrLf & ", Ref_Nr"
        sql = sql & vbCrLf & ", IdValuta"
        sql = sql & vbCrLf & ", ImportoDepositi"
        sql = sql & vbCrLf & ", ImportoPrelievi"
        sql = sql & vbCrLf & ", EuroDepositi"
        sql = sql & vbCrLf & ", EuroPrelievi"
        sql = sql & vbCrLf & ", TassoCambio"
        sql = sql & vbCrLf & ", Spunta"
        sql = sql & vbCrLf & ", Correzione"
        sql = sql & vbCrLf & ", Definito"
        sql = sql & vbCrLf & ", SezIva"
        sql = sql & vbCrLf & ", TipoIva"
        sql = sql & vbCrLf & ", NumeroFattura"
        sql = sql & vbCrLf & ", NumeroFatturaAcquisto"
        sql = sql & vbCrLf & ", TraIva"
        sql = sql & vbCrLf & ", Aliquota"
        sql = sql & vbCrLf & ", QuotaDeduzione"
        sql = sql & vbCrLf & ", IdProgetto"
        sql = sql & vbCrLf & ", IdImpegnoDettaglio"
        sql = sql & vbCrLf & ", DiffCambioInforEuro"
        sql = sql & vbCrLf & ", IdPagamento"
        sql = sql & vbCrLf & ", Loco"
        sql = sql & vbCrLf & ", ReportLocked"
        sql = sql & vbCrLf & ", NumeroTransazioneTemp"
        ' Seleziona is reset to 0 on every saved row. IDSede is selected twice, the second time to
        ' fill IdSedeCompetenza.
        sql = sql & vbCrLf & ", 0"
        sql = sql & vbCrLf & ", IDSede"
        sql = sql & vbCrLf & ", IDSede"
        sql = sql & vbCrLf & ", IdQuadro"
        sql = sql & vbCrLf & ", IdModulo"
        sql = sql & vbCrLf & " FROM        TempLgg" & NomePc
        ' Only rows that came from the ledger through CaricaTempPn or CaricaTempPnGc have
        ' idOrigine above 0.
        sql = sql & vbCrLf & " where idorigine > 0"
        sql = sql & vbCrLf & " SET Identity_insert partitadoppia OFF"
        cn.Execute(sql)
        ' This insert leaves out IDTransazione and IdNum, so the new rows take their ids from the
        ' table and get IDTransazione from the update below.
        sql = "INSERT INTO Partitadoppia ("
        sql = sql & vbCrLf & "  NumeroTransazione"
        sql = sql & vbCrLf & ", DataTransazione"
        sql = sql & vbCrLf & ", DataFattura"
        sql = sql & vbCrLf & ", IDMacro"
        sql = sql & vbCrLf & ", IDAreaBil"
        sql = sql & vbCrLf & ", IDGruppi"
        sql = sql & vbCrLf & ", IDGruppo"
        sql = sql & vbCrLf & ", IDConto"
        sql = sql & vbCrLf & ", IDContatto"
        sql = sql & vbCrLf & ", Description"
        sql = sql & vbCrLf & ", Ref_Nr"
        sql = sql & vbCrLf & ", IdValuta"
        sql = sql & vbCrLf & ", ImportoDepositi"
        sql = sql & vbCrLf & ", ImportoPrelievi"
        sql = sql & vbCrLf & ", EuroDepositi"
        sql = sql & vbCrLf & ", EuroPrelievi"
        sql = sql & vbCrLf & ", TassoCambio"
        sql = sql & vbCrLf & ", Spunta"
        sql = sql & vbCrLf & ", Correzione"
        sql = sql & vbCrLf & ", Definito"
        sql = sql & vbCrLf & ", SezIva"
        sql = sql & vbCrLf & ", TipoIva"
        sql = sql & vbCrLf & ", NumeroFattura"
        sql = sql & vbCrLf & ", NumeroFatturaAcquisto"
        sql = sql & vbCrLf & ", TraIva"
        sql = sql & vbCrLf & ", Aliquota"
        sql = sql & vbCrLf & ", QuotaDeduzione"
        sql = sql & vbCrLf & ", IdProgetto"
        sql = sql & vbCrLf & ", IdImpegnoDettaglio"
        sql = sql & vbCrLf & ", DiffCambioInforEuro"
        sql = sql & vbCrLf & ", IdPagamento"
        sql = sql & vbCrLf & ", Loco"
        sql = sql & vbCrLf & ", ReportLocked"
        sql = sql & vbCrLf & ", NumeroTransazioneTemp"
        sql = sql & vbCrLf & ", Seleziona"
        sql = sql & vbCrLf & ", IDSede"
        sql = sql & vbCrLf & ", IdSedeCompetenza"
        sql = sql & vbCrLf & ", IdQuadro"
        sql = sql & vbCrLf & ", IdModulo"
        sql = sql & vbCrLf & ")"
        sql = sql & vbCrLf & "Select "
        sql = sql & vbCrLf & "  NumeroTransazione"
        sql = sql & vbCrLf & ", DataTransazione"
        sql = sql & vbCrLf & ", DataFattura"
        sql = sql & vbCrLf & ", IDMacro"
        sql = sql & vbCrLf & ", IDAreaBil"
        sql = sql & vbCrLf & ", IDGruppi"
        sql = sql & vbCrLf & ", IDGruppo"
        sql = sql & vbCrLf & ", IDConto"
        sql = sql & vbCrLf & ", IDContatto"
        sql = sql & vbCrLf & ", Description"
        sql = sql & vbCrLf & ", Ref_Nr"
        sql = sql & vbCrLf & ", IdValuta"
        sql = sql & vbCrLf & ", ImportoDepositi"
        sql = sql & vbCrLf & ", ImportoPrelievi"
        sql = sql & vbCrLf & ", EuroDepositi"
        sql = sql & vbCrLf & ", EuroPrelievi"
        sql = sql & vbCrLf & ", TassoCambio"
        sql = sql & vbCrLf & ", Spunta"
        sql = sql & vbCrLf & ", Correzione"
        sql = sql & vbCrLf & ", Definito"
        sql = sql & vbCrLf & ", SezIva"
        sql = sql & vbCrLf & ", TipoIva"
        sql = sql & vbCrLf & ", NumeroFattura"
        sql = sql & vbCrLf & ", NumeroFatturaAcquisto"
        sql = sql & vbCrLf & ", TraIva"
        sql = sql & vbCrLf & ", Aliquota"
        sql = sql & vbCrLf & ", QuotaDeduzione"
        sql = sql & vbCrLf & ", IdProgetto"
        sql = sql & vbCrLf & ", IdImpegnoDettaglio"
        sql = sql & vbCrLf & ", DiffCambioInforEuro"
        sql = sql & vbCrLf & ", IdPagamento"
        sql = sql & vbCrLf & ", Loco"
        sql = sql & vbCrLf & ", ReportLocked"
        sql = sql & vbCrLf & ", NumeroTransazioneTemp"
        sql = sql & vbCrLf & ", 0"
        sql = sql & vbCrLf & ", IDSede"
        sql = sql & vbCrLf & ", IDSede"
        sql = sql & vbCrLf & ", IdQuadro"
        sql = sql & vbCrLf & ", IdModulo"
        sql = sql & vbCrLf & " FROM        TempLgg" & NomePc
        ' Rows added while editing have a NULL idOrigine, which NOT ... > 0 alone would skip.
        sql = sql & vbCrLf & " where NOT idorigine > 0 or idorigine is null"
        cn.Execute(sql)

        ' A new row with IdNum 57 at site Id_sedeglobale 3 gets IdTransazione 57003. The WHERE
        ' covers the whole table, so any ledger row with a null IDTransazione is numbered, not
        ' only this entry's.
        sql = "UPDATE partitadoppia set IdTransazione = IdNum *1000 + " & Id_sedeglobale & " where idtransazione is null"
        cn.Execute(sql)
        ' Commit comes only after the numbering, so either the whole rewrite is kept or the delete
        ' is undone too.
        cn.CommitTrans()

        Exit Sub
L1:
        MsgBox(Err.Description)
        ' Reports the error and rolls back, so the entry keeps the rows it had before the delete.
        cn.RollbackTrans()
        Exit Sub
L2:
        MsgBox(Err.Description)
        Resume L0
L3:
        cn.RollbackTrans()
        ' The rollback runs before the throw, so the caller receives the DELETE's error with the
        ' ledger unchanged.
        Throw Err.GetException()

    End Sub

    ''' <summary>
    ''' Reads the workbook NomeFile from row 2 down and adds one import record for each row whose
    ''' column 3 has a value. It copies columns A to R and flags rows marked in column X. The
    ''' workbook is made visible and the current row is selected as it goes.
    ''' </summary>
    Public Sub ImportaRigheConEuro(ByVal NomeFile As String)
        Dim col As Integer
        Dim colvalore As Integer
        Dim indice As Double
        ' No handler is active yet, so a failure to open the workbook or focus the sheet goes to
        ' the caller rather than to L0.
        GetExcel(NomeFile)
        FocusSheet("")
        On Error GoTo L0
        MyXl.Application.Visible = True
        col = 1
        colvalore = 0
        On Error GoTo L0

        ' The keyset cursor with pessimistic locking lets rows be added through AddNew. The table
        ' name carries NomePc like the working tables.
        rrcd1.Open("ImportaDaXlsMe" & NomePc, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        ' The loop stops at row 100000 at the latest, or earlier through the colvalore check at
        ' its end.
        For i = 2 To 100000
            MyXl.Application.Cells(i, 1).select()
            If IsNt(MyXl.Application.Cells(i, 3).Value) Then
                ' colvalore counts skipped rows and is never reset, so the 51st skipped row in
                ' total ends the import. For example, 51 scattered blank rows in the first 500
                ' stop it before row 500 even if data follows.
                colvalore += 1
            Else
                ' From here Resume Next stays in force for the rest of the sub. A failing field
                ' assignment is passed over and marks the row in Errore, and the following
                ' statements, including the update, still run for that row.
                On Error Resume Next
                ' Because the On Error statement above runs again for each imported row, it clears
                ' Err each time, so the Errore check below sees only errors from this row.
                rrcd1.AddNew()
                With rrcd1
                    ' These zeros are defaults; a field keeps its 0 when the copy loop below skips
                    ' its cell or never reaches it.
                    .Fields("idContatto").Value = 0
                    .Fields("idContattocp").Value = 0
                    .Fields("idconto").Value = 0
                    .Fields("idGruppo").Value = 0
                    .Fields("IdContoCP").Value = 0
                    .Fields("IdGruppoCP").Value = 0
                    .Fields("IdValuta").Value = 0
                    .Fields("id").Value = 0
                    .Fields("idprogetto").Value = 0
                    .Fields("dare").Value = 0
                    .Fields("avere").Value = 0
                    .Fields("dareE").Value = 0
                    .Fields("avereE").Value = 0
                End With
                MyXl.Application.Cells(i, 1).Select()
                col = 1
                ' Cell column col goes to Fields(col), and ADO numbers fields from 0, so column A
                ' fills the second field and R the nineteenth. Field 0 never gets a cell value,
                ' and columns S to W are never read.
                Do
                    If Not IsNt(MyXl.Application.Cells(i, col).Value) Then
                        ' A cell for which IsNt holds is passed over, leaving the field's default
                        ' in place.
                        rrcd1.Fields(col).Value = MyXl.Application.Cells(i, col).Value
                    End If
                    col += 1
                Loop Until col > 18
                ' Column X marks an erroneous row. An empty cell converts to 0 and leaves Errore
                ' unset. A cell that cannot convert to Double raises an error that Resume Next
                ' skips, and that error marks the row.
                indice = MyXl.Application.Cells(i, 24).Value
                If indice <> 0 Or Err.Number <> 0 Then
                    rrcd1.Fields("Errore").Value = True
                End If
                ' The update runs for marked rows too, so a row flagged in Errore is still saved.
                Cn_rcd1Update(rrcd1)
            End If
            ' This check runs after every row, whether it was imported or skipped.
            If colvalore > 50 Then Exit For
        Next
        Close_rrcd()

        Exit Sub
L0:
        ' L0 handles errors only until the first imported row switches to Resume Next. Before
        ' that, for example a failing Open, the message is shown and the next statement still
        ' runs.
        MsgBox(Err.Description)
        Resume Next
    End Sub


End Module
