''' <summary>
''' Builds and seeds the lookup tables for F24 payment forms and electronic invoicing in a new
''' company database reached through the shared connection cn. CreaTabelleAdE runs one CREATE TABLE
''' procedure per table, and CaricaTabelleAdE then fills several of them through CaricaAdE, so the
''' create step must run first on the same connection. Every procedure composes its statement in the
''' shared variable sql and executes it on cn. On failure it shows the error text and passes the
''' failing statement to SalvaInTxtComando. A failed create affects only that table, and a failed
''' insert affects only that row.
''' </summary>
Module AgenziaDelleEntrateBase
    ''' <summary>
    ''' Each called procedure traps its own errors. A table that already exists or cannot be created
    ''' does not stop the calls after it. The order itself carries no dependency between tables,
    ''' since none references another.
    ''' </summary>
    Public Sub CreaTabelleAdE()
        CreaTabellaVersamenti()
        CreaTabellaRegioni()
        CreaTabellaProvince()
        CreaTabellaF24Codici()
        CreaTabellaEntiRiscossione()
        CreaTabellaCodiciSediRiscossione()
        CreaTabellaAltriEntiPreviEdAss()
        CreaTabellaT1CodTerritorio()
        CreaTabellaElide_TipiVer()
        CreaTabellaFE_Stati()
        CreaTabellaFE_RegimeFiscale()
        CreaTabellaFE_TipoDoc()
        CreaTabellaFE_Traiva()
        CreaTabellaFE_NaturaGiuridica()
        CreaTabellaFE_CodiciDiCarica()
    End Sub

    ''' <summary>
    ''' Code lists of the tax agency that TeldaRio reads (FE_RegimeFiscale in the company data form,
    ''' FE_NaturaGiuridica in the mission report), plus a few rows of the other lists. Except for
    ''' FE_RegimeFiscale these are SMALL SAMPLES; the F24 code tables no job reads stay empty.
    ''' </summary>
    Public Sub CaricaTabelleAdE()
        ' Column lists name only data columns. ID is an IDENTITY column that the server fills, and
        ' omitted bit or nullable columns take their default or NULL. Text values carry their own
        ' quotes, with a doubled apostrophe standing for one, as in d''arte. The RF codes are
        ' exactly four characters to match Code Char(4), and each Nome must fit nvarchar(110).
        CaricaAdE("FE_RegimeFiscale", "Code, Nome", "'RF01', 'Ordinario'", _
            "'RF02', 'Contribuenti minimi (art.1, c.96-117, L. 244/07)'", _
            "'RF04', 'Agricoltura e attività connesse e pesca (artt.34 e 34-bis, DPR 633/72)'", _
            "'RF05', 'Vendita sali e tabacchi (art.74, c.1, DPR 633/72)'", _
            "'RF06', 'Commercio fiammiferi (art.74, c.1, DPR 633/72)'", _
            "'RF07', 'Editoria (art.74, c.1, DPR 633/72)'", _
            "'RF08', 'Gestione servizi telefonia pubblica (art.74, c.1, DPR 633/72)'", _
            "'RF09', 'Rivendita documenti di trasporto pubblico e di sosta (art.74, c.1, DPR 633/72)'", _
            "'RF10', 'Intrattenimenti, giochi e altre attività (art.74, c.6, DPR 633/72)'", _
            "'RF11', 'Agenzie viaggi e turismo (art.74-ter, DPR 633/72)'", _
            "'RF12', 'Agriturismo (art.5, c.2, L. 413/91)'", _
            "'RF13', 'Vendite a domicilio (art.25-bis, c.6, DPR 600/73)'", _
            "'RF14', 'Rivendita beni usati, oggetti d''arte, d''antiquariato o da collezione (art.36, DL 41/95)'", _
            "'RF15', 'Agenzie di vendite all''asta di oggetti d''arte, antiquariato o da collezione (art.40-bis, DL 41/95)'", _
            "'RF16', 'IVA per cassa P.A. (art.6, c.5, DPR 633/72)'", _
            "'RF17', 'IVA per cassa (art. 32-bis, DL 83/2012)'", _
            "'RF18', 'Altro'", _
            "'RF19', 'Regime forfettario (art.1, c.54-89, L. 190/2014)'")
        ' Residente is given explicitly as 1 even though the column defaults to 1, so these rows
        ' do not depend on the default.
        CaricaAdE("FE_NaturaGiuridica", "Codice, Descrizione, Residente", _
            "1, 'Associazione riconosciuta', 1", "2, 'Associazione non riconosciuta', 1", "3, 'Fondazione', 1", _
            "4, 'Comitato', 1", "5, 'Organizzazione non governativa', 1", "6, 'Cooperativa sociale', 1")
        ' The three trailing values fill the FE, FES and Esterometro bit flags. For example, TD02
        ' is marked 1, 1, 0, so it is excluded only from the Esterometro flag.
        CaricaAdE("FE_TipoDoc", "Codice, Descrizione, FE, FES, Esterometro", _
            "'TD01', 'Fattura', 1, 1, 1", "'TD02', 'Acconto/anticipo su fattura', 1, 1, 0", _
            "'TD03', 'Acconto/anticipo su parcella', 1, 1, 0", "'TD04', 'Nota di credito', 1, 1, 1", _
            "'TD05', 'Nota di debito', 1, 1, 1", "'TD06', 'Parcella', 1, 1, 0")
        CaricaAdE("FE_Traiva", "Codice, Descrizione", "'N1', 'Escluse ex art. 15'", "'N2', 'Non soggette'", _
            "'N3', 'Non imponibili'", "'N4', 'Esenti'", "'N5', 'Regime del margine / IVA non esposta in fattura'", _
            "'N6', 'Inversione contabile'", "'N7', 'IVA assolta in altro stato UE'")
        ' Two-letter country codes fill Code char(2) exactly. A longer code would make the INSERT
        ' fail and be reported by CaricaAdE.
        CaricaAdE("FE_Stati", "Code, Nome", "'IT', 'Italia'", "'SM', 'San Marino'", "'VA', 'Città del Vaticano'", _
            "'FR', 'Francia'", "'DE', 'Germania'", "'ES', 'Spagna'", "'CH', 'Svizzera'", "'GB', 'Regno Unito'", "'US', 'Stati Uniti'")
        ' IdReg stores the numbers written here, from 1 for Abruzzo to 21 for Veneto. It is kept
        ' apart from the identity ID that the server assigns.
        CaricaAdE("F24_Regioni", "IdReg, Regione", "1, 'Abruzzo'", "2, 'Basilicata'", "3, 'P.A. Bolzano'", "4, 'Calabria'", _
            "5, 'Campania'", "6, 'Emilia Romagna'", "7, 'Friuli Venezia Giulia'", "8, 'Lazio'", "9, 'Liguria'", "10, 'Lombardia'", _
            "11, 'Marche'", "12, 'Molise'", "13, 'Piemonte'", "14, 'Puglia'", "15, 'Sardegna'", "16, 'Sicilia'", "17, 'Toscana'", _
            "18, 'P.A. Trento'", "19, 'Umbria'", "20, 'Valle d''Aosta'", "21, 'Veneto'")
        CaricaAdE("F24_Province", "Prov, Città", "'RM', 'Roma'", "'MI', 'Milano'", "'NA', 'Napoli'", "'TO', 'Torino'", _
            "'FI', 'Firenze'", "'BO', 'Bologna'")
        ' Only Tributo, TipoTributo and Descrizione are given. AnnoRif, ELEMENTI_IDENTIFICATIVI
        ' and AnnoMax stay NULL, and the two _SiNo bits take their default 0. The four-digit codes
        ' such as '1001' fill Tributo Char(4) exactly.
        CaricaAdE("F24_TabVersamenti", "Tributo, TipoTributo, Descrizione", _
            "'1001', 'Erario', 'Ritenute su retribuzioni, pensioni, trasferte, mensilità aggiuntive e relativo conguaglio'", _
            "'1040', 'Erario', 'Ritenute su redditi di lavoro autonomo: compensi per l''esercizio di arti e professioni'", _
            "'3802', 'Regioni', 'Addizionale regionale all''IRPEF trattenuta dai sostituti d''imposta'", _
            "'3848', 'Comuni', 'Addizionale comunale all''IRPEF trattenuta dai sostituti d''imposta - saldo'", _
            "'6001', 'Erario', 'Versamento IVA mensile gennaio'", "'6099', 'Erario', 'Versamento IVA sulla base della dichiarazione annuale'")
    End Sub

    ''' <summary>One INSERT for each row on cn, the new company database; Righe hold ready literals.</summary>
    Private Sub CaricaAdE(ByVal Tabella As String, ByVal Campi As String, ByVal ParamArray Righe() As String)
        Dim Riga As String
        ' With this handler, a failing INSERT jumps to L0, and Resume Next returns to the
        ' statement after cn.Execute. The loop therefore goes on with the next row. The message
        ' box and the saved statement are the only trace of a row that was not stored.
        On Error GoTo L0
        For Each Riga In Righe
            ' Each Riga is pasted verbatim between the parentheses. For example, Tabella
            ' "FE_Stati", Campi "Code, Nome" and Riga "'IT', 'Italia'" give INSERT INTO FE_Stati
            ' (Code, Nome) VALUES ('IT', 'Italia'). The count and order of values in each Riga
            ' must match Campi.
            sql = "INSERT INTO " & Tabella & " (" & Campi & ") VALUES (" & Riga & ")"
            cn.Execute(sql)
        Next
        ' Leaving here on normal completion keeps the loop's last pass from falling into the
        ' handler.
        Exit Sub
L0:
        MsgBox(Err.Description)
        ' sql still holds the statement that failed, because the error is raised before the loop
        ' builds the next one.
        SalvaInTxtComando(sql)
        Resume Next
    End Sub
    Public Sub CreaTabellaVersamenti()
        On Error GoTo L0

        ' Column fragments are appended one per line to the shared sql. The tab characters inside
        ' some fragments are just whitespace to SQL Server.
        sql = "Create Table F24_TabVersamenti ("
        sql += vbNewLine & "  ID [int] IDENTITY(1,1) NOT NULL"
        sql += vbNewLine & ", Tributo Char(4) NULL	"
        sql += vbNewLine & ", TipoTributo NvarChar(20) NULL	"
        sql += vbNewLine & ", AnnoRif Char(4) NULL	"
        ' The string default '0' is converted by SQL Server to bit 0, so a row inserted without
        ' these flags reads them as false.
        sql += vbNewLine & ", CodUff_SiNo Bit not null Default '0'	"
        sql += vbNewLine & ", CodAtto_SiNo Bit not null Default '0'	"
        sql += vbNewLine & ", ELEMENTI_IDENTIFICATIVI NvarChar(30) NULL	"
        sql += vbNewLine & ", AnnoMax Int NULL	"
        sql += vbNewLine & ", Descrizione Nvarchar(350) null 	"
        sql += vbNewLine & ") ON [PRIMARY]"

        cn.Execute(sql)

        Exit Sub
' Resume Next is commented out. After showing and saving the failed statement, the procedure ends
' and CreaTabelleAdE goes on with the next table. The same pattern holds in every CreaTabella
' procedure below.
L0:
        MsgBox(Err.Description)
        SalvaInTxtComando(sql)
        'Resume Next
    End Sub
    Public Sub CreaTabellaRegioni()
        On Error GoTo L0

        sql = "Create Table F24_Regioni ("
        sql += vbNewLine & "  ID [int] IDENTITY(1,1) NOT NULL"
        sql += vbNewLine & ",  Regione Nvarchar(25) NULL	"
        ' IdReg receives the region numbers 1 to 21 from CaricaTabelleAdE, independently of ID.
        sql += vbNewLine & ", IdReg Int NULL"
        sql += vbNewLine & ") ON [PRIMARY]"

        cn.Execute(sql)

        Exit Sub
L0:
        MsgBox(Err.Description)
        SalvaInTxtComando(sql)
        'Resume Next
    End Sub
    Public Sub CreaTabellaProvince()
        On Error GoTo L0

        sql = "Create Table F24_Province ("
        sql += vbNewLine & "  ID [int] IDENTITY(1,1) NOT NULL"
        ' Prov holds two-letter codes such as 'RM', and Città holds the matching city name.
        sql += vbNewLine & ",  Prov char(2) NULL	"
        sql += vbNewLine & ", Città nvarchar(25) NULL"
        sql += vbNewLine & ") ON [PRIMARY]"

        cn.Execute(sql)

        Exit Sub
L0:
        MsgBox(Err.Description)
        SalvaInTxtComando(sql)
        'Resume Next
    End Sub
    Public Sub CreaTabellaF24Codici()
        On Error GoTo L0

        sql = "Create Table F24_Codici ("
        sql += vbNewLine & "  ID [int] IDENTITY(1,1) NOT NULL"
        sql += vbNewLine & " , Causale Char(6) NULL	"
        sql += vbNewLine & " , TipoSoggetto Nvarchar(180)	"
        sql += vbNewLine & " , CodiceId Nvarchar(50)	"
        ' FormatoRif and Formato are fixed-width Char columns, so SQL Server pads shorter values
        ' with trailing spaces.
        sql += vbNewLine & " , FormatoRif Char(7) NULL	"
        sql += vbNewLine & " , Formato Char(1) NULL"
        sql += vbNewLine & ") ON [PRIMARY]"

        cn.Execute(sql)

        Exit Sub
L0:
        MsgBox(Err.Description)
        SalvaInTxtComando(sql)
        'Resume Next
    End Sub
    Public Sub CreaTabellaEntiRiscossione()
        On Error GoTo L0

        sql = "Create Table F24_EntiRiscossione ("
        sql += vbNewLine & "  ID [int] IDENTITY(1,1) NOT NULL"
        sql += vbNewLine & " , Codice Int Null	"
        sql += vbNewLine & " , EnteRiscossione Nvarchar(50) NULL	"
        sql += vbNewLine & " , Ente Nvarchar(50) NULL		"
        sql += vbNewLine & " , Prov nvarchar(30) NULL"
        sql += vbNewLine & ") ON [PRIMARY]"

        cn.Execute(sql)

        Exit Sub
L0:
        MsgBox(Err.Description)
        SalvaInTxtComando(sql)
        'Resume Next
    End Sub
    Public Sub CreaTabellaCodiciSediRiscossione()
        On Error GoTo L0

        sql = "Create Table F24_CodiciSediRiscossione ("
        sql += vbNewLine & "  ID [int] IDENTITY(1,1) NOT NULL"
        sql += vbNewLine & " , Codice Int NULL"
        sql += vbNewLine & " , Sede nvarchar(50) NULL "
        ' The three flag columns default to 0, so an inserted row that names none of them has all
        ' three false.
        sql += vbNewLine & " , ContrVMediceContr Bit not null default '0'"
        sql += vbNewLine & " , ContrG_artComm Bit not null default '0'"
        sql += vbNewLine & " , ContrAltri Bit not null default '0'"
        sql += vbNewLine & ") ON [PRIMARY]"

        cn.Execute(sql)

        Exit Sub
L0:
        MsgBox(Err.Description)
        SalvaInTxtComando(sql)
        'Resume Next
    End Sub
    Public Sub CreaTabellaAltriEntiPreviEdAss()
        On Error GoTo L0

        sql = "Create Table F24_AltriEntiPreviEdAss ("
        sql += vbNewLine & "  ID [int] IDENTITY(1,1) NOT NULL"
        sql += vbNewLine & " , Codice nvarchar(4) NULL"
        sql += vbNewLine & " , Descrizione nvarchar(50) NULL "
        sql += vbNewLine & ") ON [PRIMARY]"


        cn.Execute(sql)

        Exit Sub
L0:
        MsgBox(Err.Description)
        SalvaInTxtComando(sql)
        'Resume Next
    End Sub
    Public Sub CreaTabellaT1CodTerritorio()
        On Error GoTo L0

        sql = "Create Table F24_T1CodTerritorio ("
        sql += vbNewLine & "  ID [int] IDENTITY(1,1) NOT NULL"
        sql += vbNewLine & " , Codice Int NULL"
        sql += vbNewLine & " , Territorio nvarchar(50) NULL "
        sql += vbNewLine & ") ON [PRIMARY]"

        cn.Execute(sql)

        Exit Sub
L0:
        MsgBox(Err.Description)
        SalvaInTxtComando(sql)
        'Resume Next
    End Sub
    Public Sub CreaTabellaElide_TipiVer()
        On Error GoTo L0

        sql = "Create Table F24Elide_TipiVer ("
        sql += vbNewLine & "  ID [int] IDENTITY(1,1) NOT NULL"
        ' Codice allows a single character, so each type of payment is keyed by one letter or
        ' digit.
        sql += vbNewLine & " , Codice nvarchar(1) NULL"
        sql += vbNewLine & " , Descrizione nvarchar(50) NULL "
        sql += vbNewLine & ") ON [PRIMARY]"

        cn.Execute(sql)

        Exit Sub
L0:
        MsgBox(Err.Description)
        SalvaInTxtComando(sql)
        'Resume Next
    End Sub
    Public Sub CreaTabellaFE_Stati()
        On Error GoTo L0

        sql = "Create Table FE_Stati ("
        sql += vbNewLine & "  ID [int] IDENTITY(1,1) NOT NULL"
        sql += vbNewLine & " , Code char(2) NULL"
        sql += vbNewLine & " , Nome nvarchar(50) NULL "
        sql += vbNewLine & ") ON [PRIMARY]"

        cn.Execute(sql)

        Exit Sub
L0:
        MsgBox(Err.Description)
        SalvaInTxtComando(sql)
        'Resume Next
    End Sub
    Public Sub CreaTabellaFE_RegimeFiscale()
        On Error GoTo L0

        sql = "Create Table FE_RegimeFiscale ("
        sql += vbNewLine & "  ID [int] IDENTITY(1,1) NOT NULL"
        ' Code Char(4) matches the four-character RF codes. Nome allows 110 characters, which the
        ' longest description loaded by CaricaTabelleAdE must not exceed. Otherwise that row's
        ' INSERT fails, and CaricaAdE reports it and moves on.
        sql += vbNewLine & " , Code Char(4)  NULL"
        sql += vbNewLine & " , Nome nVarChar(110) NULL "
        sql += vbNewLine & ") ON [PRIMARY]"

        cn.Execute(sql)

        Exit Sub
L0:
        MsgBox(Err.Description)
        SalvaInTxtComando(sql)
        'Resume Next
    End Sub
    Public Sub CreaTabellaFE_TipoDoc()
        On Error GoTo L0

        sql = "Create Table FE_TipoDoc ("
        sql += vbNewLine & "  ID [int] IDENTITY(1,1) NOT NULL"
        sql += vbNewLine & " , Codice char(4) NULL"
        sql += vbNewLine & " , Descrizione nvarchar(150) NULL "
        ' The three document-type flags default to 0. CaricaTabelleAdE still sets all three
        ' explicitly for each row it loads.
        sql += vbNewLine & " , FE Bit not NULL default '0' "
        sql += vbNewLine & " , FES Bit not NULL default '0' "
        sql += vbNewLine & " , Esterometro Bit not NULL default '0' "
        sql += vbNewLine & ") ON [PRIMARY]"

        cn.Execute(sql)

        Exit Sub
L0:
        MsgBox(Err.Description)
        SalvaInTxtComando(sql)
        'Resume Next
    End Sub
    Public Sub CreaTabellaFE_Traiva()
        On Error GoTo L0

        sql = "Create Table FE_Traiva ("
        sql += vbNewLine & "  ID [int] IDENTITY(1,1) NOT NULL"
        sql += vbNewLine & " , Codice nvarchar(4) NULL"
        sql += vbNewLine & " , Descrizione nvarchar(100) NULL"
        ' Without ON [PRIMARY], this table and the two after it go to the database's default
        ' filegroup instead of naming the primary one.
        sql += vbNewLine & ")"

        cn.Execute(sql)

        Exit Sub
L0:
        MsgBox(Err.Description)
        SalvaInTxtComando(sql)
        'Resume Next
    End Sub
    Public Sub CreaTabellaFE_NaturaGiuridica()
        On Error GoTo L0

        sql = "Create Table FE_NaturaGiuridica ("
        sql += vbNewLine & "  ID [int] IDENTITY(1,1) NOT NULL"
        sql += vbNewLine & " , Codice Int  NULL"
        sql += vbNewLine & " , Descrizione nvarchar(120) NULL"
        ' Residente defaults to '1', unlike the '0' bit defaults elsewhere, so a row inserted
        ' without it counts as resident.
        sql += vbNewLine & " , Residente Bit Not Null Default '1'"
        sql += vbNewLine & ")"

        cn.Execute(sql)

        Exit Sub
L0:
        MsgBox(Err.Description)
        SalvaInTxtComando(sql)
        'Resume Next
    End Sub
    Public Sub CreaTabellaFE_CodiciDiCarica()
        On Error GoTo L0

        sql = "Create Table FE_CodiciDiCarica ("
        sql += vbNewLine & "  ID [int] IDENTITY(1,1) NOT NULL"
        sql += vbNewLine & " , Codice Int  NULL"
        ' Descrizione allows 500 characters. CaricaTabelleAdE loads no rows into this table.
        sql += vbNewLine & " , Descrizione nvarchar(500) NULL"
        sql += vbNewLine & ")"

        cn.Execute(sql)

        Exit Sub
L0:
        MsgBox(Err.Description)
        SalvaInTxtComando(sql)
        'Resume Next

    End Sub
    ''' <summary>
    ''' Defines FE_CodiciDiCarica with Descrizione capped at 100 characters. If that table already
    ''' exists on cn, the CREATE fails, and the handler shows the error and saves the statement.
    ''' </summary>
    Public Sub CreaTabella()
        On Error GoTo L0

        sql = "Create Table FE_CodiciDiCarica ("
        sql += vbNewLine & "  ID [int] IDENTITY(1,1) NOT NULL"
        sql += vbNewLine & " , Codice Int  NULL"
        sql += vbNewLine & " , Descrizione nvarchar(100) NULL"
        sql += vbNewLine & ")"

        cn.Execute(sql)

        Exit Sub
L0:
        MsgBox(Err.Description)
        SalvaInTxtComando(sql)
        'Resume Next

    End Sub
End Module
