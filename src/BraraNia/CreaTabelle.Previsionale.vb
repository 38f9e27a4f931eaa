' Creates SQL Server tables for yearly forecasts, project transfers and income, payment schedules,
' offices and sectors, register printouts and countries, one private Sub per group. Each Sub
' follows one pattern: it builds a CREATE TABLE statement in the module's shared Ssql string, one
' column per vbCrLf-separated line, runs it with cn_Synchro.Execute, then rebuilds Ssql for the
' next table. No statement declares a primary key, foreign key or existence check, so the tables
' can be created in any order, and creating a table that already exists raises an error. That
' error reaches the Sub's errori handler, which reports it, logs the failing SQL and resumes, so
' the remaining tables are still attempted.
Imports ADODB
Partial Module CreaTabelle


    ''' <summary>
    ''' Creates the seven forecast, project-flow and income tables in sequence; a failure on one
    ''' table does not stop the others, because the handler resumes after the failing Execute.
    ''' </summary>
    Private Sub Previsionale()
        ' From here every runtime error, including a SQL error raised by Execute, jumps to errori
        ' while Ssql still holds the statement that failed.
        On Error GoTo errori

        ' Each CREATE starts by assigning Ssql rather than appending, which discards the previous
        ' statement; the closing " )" line must be appended before Execute or the SQL is
        ' incomplete.
        Ssql = "CREATE TABLE  PrevisionaleAnno ("

        ' IDENTITY(1,1) numbers rows 1, 2, 3 and so on as they are inserted, so inserts must omit
        ' IdNum unless IDENTITY_INSERT is turned on.
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IdProposta int NULL"
        Ssql = Ssql & vbCrLf & " ,DescrizioneAttività nvarchar (255)  NULL"
        Ssql = Ssql & vbCrLf & " ,ANNO int NULL"
        Ssql = Ssql & vbCrLf & " ,IdConto int NULL"
        Ssql = Ssql & vbCrLf & " ,IdValuta int NULL"
        ' decimal(18,6) keeps 12 digits before the point and 6 after, so a rate of 1.2345678 is
        ' stored rounded to 1.234568.
        Ssql = Ssql & vbCrLf & " ,Tasso decimal (18,6)  NOT NULL  DEFAULT (0)"
        ' Precedente, Mese1 to Mese12 and Successivo are NOT NULL with default 0, so an unset
        ' month reads as 0 and an expression such as Mese1+Mese2 with Mese1=100 and Mese2 unset
        ' gives 100, not NULL.
        Ssql = Ssql & vbCrLf & " ,Precedente DECIMAL (18,2)  NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Mese1 DECIMAL (18,2)  NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Mese2 DECIMAL (18,2)  NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Mese3 DECIMAL (18,2)  NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Mese4 DECIMAL (18,2)  NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Mese5 DECIMAL (18,2)  NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Mese6 DECIMAL (18,2)  NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Mese7 DECIMAL (18,2)  NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Mese8 DECIMAL (18,2)  NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Mese9 DECIMAL (18,2)  NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Mese10 DECIMAL (18,2)  NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Mese11 DECIMAL (18,2)  NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Mese12 DECIMAL (18,2)  NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Successivo DECIMAL (18,2)  NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,IdRisorsa int NULL"

        ' Unlike the month amounts, the Spese columns are nullable with no default, so arithmetic
        ' on them yields NULL whenever any one of them is unset.
        Ssql = Ssql & vbCrLf & " ,Spese1  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " ,Spese2  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " ,Spese3  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " ,Spese4  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " ,Spese5  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " ,Spese6  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " ,Spese7  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " ,Spese8  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " ,Spese9  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " ,Spese10  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " ,Spese11  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " ,Spese12  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " ,SpeseP  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " ,SpeseD  Decimal (18,2)  null"
        ' IdSedeCompetenza, SpeseP and SpeseD exist only in PrevisionaleAnno; code that copies
        ' rows between it and PrevisionaleDebiti must leave those three columns out.
        Ssql = Ssql & vbCrLf & " ,IdSedeCompetenza int NULL"
        Ssql = Ssql & vbCrLf & " )"
        ' Execute runs the statement immediately; if it fails, execution continues at the next
        ' line, which starts the following table.
        cn_Synchro.Execute(Ssql)

        ' PrevisionaleDebiti repeats PrevisionaleAnno's columns up to Spese12, with the same NOT
        ' NULL zero defaults on the monthly amounts.
        Ssql = "CREATE TABLE  PrevisionaleDebiti ("

        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IdProposta int NULL"
        Ssql = Ssql & vbCrLf & " ,DescrizioneAttività nvarchar (255)  NULL"
        Ssql = Ssql & vbCrLf & " ,ANNO int NULL"
        Ssql = Ssql & vbCrLf & " ,IdConto int NULL"
        Ssql = Ssql & vbCrLf & " ,IdValuta int NULL"
        Ssql = Ssql & vbCrLf & " ,Tasso decimal (18,6)  NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Precedente DECIMAL (18,2)  NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Mese1 DECIMAL (18,2)  NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Mese2 DECIMAL (18,2)  NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Mese3 DECIMAL (18,2)  NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Mese4 DECIMAL (18,2)  NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Mese5 DECIMAL (18,2)  NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Mese6 DECIMAL (18,2)  NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Mese7 DECIMAL (18,2)  NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Mese8 DECIMAL (18,2)  NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Mese9 DECIMAL (18,2)  NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Mese10 DECIMAL (18,2)  NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Mese11 DECIMAL (18,2)  NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Mese12 DECIMAL (18,2)  NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Successivo DECIMAL (18,2)  NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,IdRisorsa int NULL"

        Ssql = Ssql & vbCrLf & " ,Spese1  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " ,Spese2  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " ,Spese3  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " ,Spese4  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " ,Spese5  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " ,Spese6  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " ,Spese7  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " ,Spese8  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " ,Spese9  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " ,Spese10  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " ,Spese11  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " ,Spese12  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

        ' ID here is a plain NOT NULL int, not an identity, so every insert must supply it and
        ' nothing in the table prevents duplicate IDs.
        Ssql = "CREATE TABLE  ProgetiTipoSpesa ("

        Ssql = Ssql & vbCrLf & " ID int NOT NULL "
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (60)  NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)


        ' ProgettiTransfers keeps the same Precedente, monthly and Spese layout, but its monthly
        ' amounts are nullable, unlike in the Previsionale tables.
        Ssql = "CREATE TABLE  ProgettiTransfers ("

        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        ' An insert that omits IdProgetto stores 0 here, while ProventiPartners and ProventiRicavi
        ' fall back to 1001 for the same column.
        Ssql = Ssql & vbCrLf & " ,IdProgetto int NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Anno int NULL"
        Ssql = Ssql & vbCrLf & " ,IDGruppo int NULL"
        Ssql = Ssql & vbCrLf & " , IdConto  int  null"
        ' Omitted IdValuta becomes 1001 and omitted IdSedeInvio becomes 1; both columns are NOT
        ' NULL, so an explicit NULL is rejected rather than replaced by the default.
        Ssql = Ssql & vbCrLf & " ,IdValuta int NOT NULL  DEFAULT (1001)"
        Ssql = Ssql & vbCrLf & " ,IdSedeInvio int NOT NULL  DEFAULT (1)"
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (200)  NULL"
        Ssql = Ssql & vbCrLf & " ,Importo DECIMAL (18,2)  NOT NULL  DEFAULT (0)"
        ' Importo and ImportoEuro are separate stored columns, each defaulting to 0; nothing in
        ' the table computes one from the other through Tasso.
        Ssql = Ssql & vbCrLf & " ,ImportoEuro DECIMAL (18,2)  NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " ,Tasso decimal (18,6)  NOT NULL  DEFAULT (0)"
        ' These amounts have no default, so with Mese1=100 and Mese2 unset, Mese1+Mese2 is NULL,
        ' while SUM over a column simply skips the NULL rows.
        Ssql = Ssql & vbCrLf & " ,Precedente DECIMAL (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,Mese1 DECIMAL (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,Mese2 DECIMAL (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,Mese3 DECIMAL (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,Mese4 DECIMAL (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,Mese5 DECIMAL (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,Mese6 DECIMAL (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,Mese7 DECIMAL (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,Mese8 DECIMAL (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,Mese9 DECIMAL (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,Mese10 DECIMAL (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,Mese11 DECIMAL (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,Mese12 DECIMAL (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,Successivo DECIMAL (18,2)  NULL"

        Ssql = Ssql & vbCrLf & " , Spese1  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " , Spese2  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " , Spese3  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " , Spese4  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " , Spese5  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " , Spese6  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " , Spese7  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " , Spese8  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " , Spese9  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " , Spese10  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " , Spese11  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " , Spese12  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " , SpeseP  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " , SpeseD  Decimal (18,2)  null"

        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

        ' ID must be supplied on insert because it is not an identity; idGruppi is text of up to
        ' 25 characters, not an int like the IDGruppo columns elsewhere.
        Ssql = "CREATE TABLE  ProjectTipiFlussi ("

        Ssql = Ssql & vbCrLf & " ID int NOT NULL "
        Ssql = Ssql & vbCrLf & " ,IdMacro int NULL"
        Ssql = Ssql & vbCrLf & " ,idGruppi nvarchar (25)  NULL"
        ' Sigla holds at most 3 characters; under SQL Server's default settings a longer value
        ' makes the insert fail instead of being cut.
        Ssql = Ssql & vbCrLf & " ,Sigla nvarchar (3)  NULL"
        Ssql = Ssql & vbCrLf & " ,Description nvarchar (100)  NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

        ' ProventiPartners pairs a single Importo with a per-month breakdown and Spese columns,
        ' laid out like ProgettiTransfers.
        Ssql = "CREATE TABLE  ProventiPartners ("

        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IdProgetto int NOT NULL Default (1001)"
        ' smalldatetime keeps minute precision, with seconds rounded, and accepts only dates from
        ' 1900-01-01 to 2079-06-06; a value outside that range makes the insert fail.
        Ssql = Ssql & vbCrLf & " ,idData smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,IDGruppo int NULL"
        Ssql = Ssql & vbCrLf & " ,IdConto int NULL"
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,Importo Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,IdTipoContributo int NULL"
        ' IdSede is NOT NULL with default 1, so rows inserted without an office all share IdSede
        ' 1.
        Ssql = Ssql & vbCrLf & " ,IdSede Int Not NULL Default(1)"
        Ssql = Ssql & vbCrLf & " ,idValuta int NULL"
        ' Here Tasso defaults to 1, not to 0 as in the other tables, so a row inserted without a
        ' rate carries 1.
        Ssql = Ssql & vbCrLf & " ,Tasso decimal (18,6)  NOT NULL  DEFAULT ((1))"
        Ssql = Ssql & vbCrLf & " ,Anno int NULL"
        Ssql = Ssql & vbCrLf & " ,Precedente DECIMAL (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,Mese1 DECIMAL (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,Mese2 DECIMAL (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,Mese3 DECIMAL (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,Mese4 DECIMAL (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,Mese5 DECIMAL (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,Mese6 DECIMAL (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,Mese7 DECIMAL (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,Mese8 DECIMAL (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,Mese9 DECIMAL (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,Mese10 DECIMAL (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,Mese11 DECIMAL (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,Mese12 DECIMAL (18,2)  NULL"
        Ssql = Ssql & vbCrLf & " ,Successivo DECIMAL (18,2)  NULL"

        Ssql = Ssql & vbCrLf & " , Spese1  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " , Spese2  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " , Spese3  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " , Spese4  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " , Spese5  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " , Spese6  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " , Spese7  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " , Spese8  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " , Spese9  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " , Spese10  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " , Spese11  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " , Spese12  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " , SpeseP  Decimal (18,2)  null"
        Ssql = Ssql & vbCrLf & " , SpeseD  Decimal (18,2)  null"

        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

        ' ProventiRicavi has no month, Spese, currency or rate columns; it keeps only a single
        ' Importo for each row.
        Ssql = "CREATE TABLE  ProventiRicavi ("
        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IdProgetto int NOT NULL Default (1001)"
        Ssql = Ssql & vbCrLf & " ,idData smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,IDGruppo int NULL"
        Ssql = Ssql & vbCrLf & " ,IdConto int NULL"
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,Importo Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,IdTipoContributo int NULL"
        Ssql = Ssql & vbCrLf & " ,IdRisorsa int NULL"
        ' IdNumOrigine and Tabellaorigine are plain nullable columns with no constraint, so the
        ' row they point to is not checked by the database.
        Ssql = Ssql & vbCrLf & " ,IdNumOrigine int NULL"
        Ssql = Ssql & vbCrLf & " ,Tabellaorigine nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

        ' Risorse numbers its rows through the identity column IDFornitore, and NomeFornitore is
        ' limited to 30 characters.
        Ssql = "CREATE TABLE  Risorse ("
        Ssql = Ssql & vbCrLf & " IDFornitore int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,NomeFornitore nvarchar (30)  NULL"
        Ssql = Ssql & vbCrLf & " )"

        ' This is the last statement of the Sub, so after a failure here the handler's Resume Next
        ' moves on to Exit Sub.
        cn_Synchro.Execute(Ssql)


        ' Exit Sub keeps normal flow from falling into the handler below after the last table is
        ' created.
        Exit Sub
errori:
        ' The message box waits for the user to close it, so every failing statement stops the run
        ' until the user responds.
        MsgBox(Err.Description)
        ' SalvaInTxtComando receives Ssql before anything reassigns it, so it gets exactly the
        ' statement that failed.
        Call SalvaInTxtComando(Ssql)
        ' Resume Next continues with the line after the one that raised the error; an error inside
        ' this handler is not caught by it.
        Resume Next
    End Sub
    ''' <summary>
    ''' Creates the five schedule tables, each independently and each with the same
    ''' report-and-continue handling.
    ''' </summary>
    Private Sub Scadenze()
        On Error GoTo errori

        Ssql = "CREATE TABLE  Scadenze ("

        Ssql = Ssql & vbCrLf & " ID int NOT NULL  IDENTITY(1,1) "
        ' Settimana and Anno are smallint, which holds -32768 to 32767, enough for week numbers
        ' and years.
        Ssql = Ssql & vbCrLf & " ,Settimana smallint NULL"
        Ssql = Ssql & vbCrLf & " ,Anno smallint NULL"
        Ssql = Ssql & vbCrLf & " ,DispIniziale Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,PortafoglioSbf Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,PortafoglioCrediti Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ClientiIncassi Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,FornitoriPagamenti Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,FornitoriAcquistiPagamenti Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,F24Pagamenti Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,MutuiRate Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,AltriPagamenti Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,BudgetPagamenti Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,DispFinale Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " )"

        cn_Synchro.Execute(Ssql)

        ' ScadenzeIncassi records single dated payments rather than period totals, with a
        ' free-text Note and a paid flag.
        Ssql = "CREATE TABLE  ScadenzeIncassi ("

        Ssql = Ssql & vbCrLf & " ID int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IdData smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,DataPagamento smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,ImportoPagamento Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,Note ntext NULL"
        Ssql = Ssql & vbCrLf & " ,IDBanca int NULL"
        Ssql = Ssql & vbCrLf & " ,IdTipo smallint NULL"
        ' Pagato is a NOT NULL bit defaulting to 0, so a new row counts as unpaid unless the
        ' insert sets it to 1.
        Ssql = Ssql & vbCrLf & " ,Pagato bit NOT NULL  DEFAULT (0)"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

        ' ScadenzeMensili has the same amount columns as Scadenze, with a Mese column instead of
        ' Settimana, so its rows are per month, not per week.
        Ssql = "CREATE TABLE  ScadenzeMensili ("

        Ssql = Ssql & vbCrLf & " ID int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,Mese smallint NULL"
        Ssql = Ssql & vbCrLf & " ,Anno smallint NULL"
        Ssql = Ssql & vbCrLf & " ,DispIniziale Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,PortafoglioSbf Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,PortafoglioCrediti Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ClientiIncassi Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,FornitoriPagamenti Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,FornitoriAcquistiPagamenti Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,F24Pagamenti Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,MutuiRate Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,AltriPagamenti Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,BudgetPagamenti Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,DispFinale Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " )"

        cn_Synchro.Execute(Ssql)

        ' ScadenzePagamenti repeats Scadenze column for column, including Settimana, so rows can
        ' be moved between the two tables without any mapping.
        Ssql = "CREATE TABLE  ScadenzePagamenti ("

        Ssql = Ssql & vbCrLf & " ID int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,Settimana smallint NULL"
        Ssql = Ssql & vbCrLf & " ,Anno smallint NULL"
        Ssql = Ssql & vbCrLf & " ,DispIniziale Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,PortafoglioSbf Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,PortafoglioCrediti Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,ClientiIncassi Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,FornitoriPagamenti Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,FornitoriAcquistiPagamenti Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,F24Pagamenti Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,MutuiRate Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,AltriPagamenti Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,BudgetPagamenti Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " ,DispFinale Decimal(18,2) NULL"
        Ssql = Ssql & vbCrLf & " )"

        cn_Synchro.Execute(Ssql)

        ' ScadenziarioChiuso stores only identifiers; IdSede defaults to 1 like the other office
        ' columns.
        Ssql = "CREATE TABLE  ScadenziarioChiuso ("

        Ssql = Ssql & vbCrLf & " IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,NumeroTransazione int NULL"
        Ssql = Ssql & vbCrLf & " ,IdSede Int Not NULL Default(1)"
        Ssql = Ssql & vbCrLf & " ,IdContatto int NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)


        Exit Sub
errori:
        MsgBox(Err.Description)
        Call SalvaInTxtComando(Ssql)
        Resume Next
    End Sub
    ''' <summary>
    ''' Creates the office table and the three sector tables, continuing past any table whose
    ''' creation fails.
    ''' </summary>
    Private Sub Settori()
        On Error GoTo errori

        Ssql = "CREATE TABLE  sede ("

        ' IdSede in sede is not an identity and defaults to 1, so each office row needs an
        ' explicit value to differ from the others.
        Ssql = Ssql & vbCrLf & " IdSede Int Not NULL Default(1)"
        Ssql = Ssql & vbCrLf & " ,Città nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,Indirizzo nvarchar (60)  NULL"
        Ssql = Ssql & vbCrLf & " ,StatoOProvincia nvarchar (20)  NULL"
        Ssql = Ssql & vbCrLf & " ,CAP nvarchar (20)  NULL"
        Ssql = Ssql & vbCrLf & " ,IdStato int NULL"
        Ssql = Ssql & vbCrLf & " ,TelefonoUfficio nvarchar (30)  NULL"
        Ssql = Ssql & vbCrLf & " ,NumeroFax nvarchar (30)  NULL"
        Ssql = Ssql & vbCrLf & " ,IndirizzoPostaElettronica nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,Note ntext NULL"
        ' idDataInvio is datetime, not smalldatetime, so it keeps seconds and milliseconds and
        ' accepts dates outside the 1900 to 2079 range.
        Ssql = Ssql & vbCrLf & " ,idDataInvio datetime NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

        Ssql = "CREATE TABLE  Settore ("

        ' Settore lists its identity column second; the position of a column in the table does not
        ' change how IDENTITY numbers the rows.
        Ssql = Ssql & vbCrLf & " Settore nvarchar (50)  NULL"
        Ssql = Ssql & vbCrLf & " ,IdNum int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

        Ssql = "CREATE TABLE  Settori ("

        Ssql = Ssql & vbCrLf & " idSettore int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,Tipo nvarchar (75)  NULL"
        Ssql = Ssql & vbCrLf & " )"

        cn_Synchro.Execute(Ssql)

        ' Sottosettori.IdSettore carries the value of Settori.idSettore by convention only;
        ' without a foreign key, sectors can be deleted while sub-sectors still refer to them.
        Ssql = "CREATE TABLE  Sottosettori ("

        Ssql = Ssql & vbCrLf & " IdSottoTipo int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,IdSettore int NULL"
        Ssql = Ssql & vbCrLf & " ,SottoTipo nvarchar (70)  NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

        Exit Sub
errori:
        MsgBox(Err.Description)
        Call SalvaInTxtComando(Ssql)
        Resume Next
    End Sub
    ''' <summary>
    ''' Creates the two tables that StampaIva and StampaLgg rows are written to, each carrying
    ''' Pagina and Riga columns for its place in the printout.
    ''' </summary>
    Private Sub StampeRegsitri()

        On Error GoTo errori

        Ssql = "CREATE TABLE  StampaIva ("

        Ssql = Ssql & vbCrLf & " ID int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,Pagina int NULL"
        Ssql = Ssql & vbCrLf & " ,Riga int NULL"
        Ssql = Ssql & vbCrLf & " ,Nome nvarchar (255)  NULL"
        Ssql = Ssql & vbCrLf & " ,PIva nvarchar (255)  NULL"
        Ssql = Ssql & vbCrLf & " ,Progressivo int NULL"
        Ssql = Ssql & vbCrLf & " ,DataReg smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,NumeroFattura nvarchar (15)  NULL"
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (60)  NULL"
        Ssql = Ssql & vbCrLf & " ,Aliquota nvarchar (18)  NULL"
        ' The amount columns from Aliquota to QuotaDeduzione are nvarchar(18), so they hold
        ' formatted text: they sort as strings, with '100.00' before '9.00', and must be converted
        ' before any arithmetic.
        Ssql = Ssql & vbCrLf & " ,ImponibileEuro nvarchar (18)  NULL"
        Ssql = Ssql & vbCrLf & " ,IvaDeducibile nvarchar (18)  NULL"
        Ssql = Ssql & vbCrLf & " ,IvaNonDeducibile nvarchar (18)  NULL"
        Ssql = Ssql & vbCrLf & " ,QuotaDeduzione nvarchar (18)  NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)

        Ssql = "CREATE TABLE  StampaLgg ("

        Ssql = Ssql & vbCrLf & " ID int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,Pagina int NULL"
        Ssql = Ssql & vbCrLf & " ,Riga int NULL"
        Ssql = Ssql & vbCrLf & " ,Progressivo int NULL"
        Ssql = Ssql & vbCrLf & " ,DataReg smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,Descrizione nvarchar (50)  NULL"
        ' Dare and Avere are numeric(19,4), with four decimals rather than the two used elsewhere,
        ' so 12.3456 is stored as it is.
        Ssql = Ssql & vbCrLf & " ,Dare numeric (19, 4)  NULL"
        Ssql = Ssql & vbCrLf & " ,Avere numeric (19, 4)  NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)
        Exit Sub
errori:
        MsgBox(Err.Description)
        Call SalvaInTxtComando(Ssql)
        Resume Next
    End Sub
    ''' <summary>
    ''' Creates the country table alone, with the same error handling as the other Subs.
    ''' </summary>
    Private Sub Stati()
        On Error GoTo errori
        Ssql = "CREATE TABLE  Stati ("

        Ssql = Ssql & vbCrLf & " IdStato int NOT NULL  IDENTITY(1,1) "
        Ssql = Ssql & vbCrLf & " ,DescStato nvarchar (56)  NULL"
        ' IdNazionaleStato, IsoValuta and Code are limited to 4, 5 and 2 characters; longer values
        ' make the insert fail under SQL Server's default settings.
        Ssql = Ssql & vbCrLf & " ,IdNazionaleStato nvarchar (4)  NULL"
        Ssql = Ssql & vbCrLf & " ,IsoValuta nvarchar (5)  NULL"
        ' Code is the two-letter ISO code that TeldaRio's company data show beside the country (IdPaese).
        Ssql = Ssql & vbCrLf & " ,Code nvarchar (2)  NULL"
        Ssql = Ssql & vbCrLf & " ,Area nvarchar (50)  NULL"
        ' DataIstituzioneStato and DataSoppressioneStato are nullable smalldatetime values, so a
        ' missing date is stored as NULL and any date must fall within the 1900 to 2079 range.
        Ssql = Ssql & vbCrLf & " ,DataIstituzioneStato smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " ,DataSoppressioneStato smalldatetime NULL"
        Ssql = Ssql & vbCrLf & " )"
        cn_Synchro.Execute(Ssql)
        Exit Sub
errori:
        MsgBox(Err.Description)
        Call SalvaInTxtComando(Ssql)
        Resume Next
    End Sub
End Module
