Module AgenziaDelleEntrateBase
    ''' <summary>
    ''' Each step traps its own error, so a failing table (for example one that already exists,
    ''' since Create Table fails on an existing name) only shows a message and the run continues
    ''' with the next table. No table references another, so the order matters only for the order of
    ''' messages and saved commands.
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
    Public Sub CreaTabellaVersamenti()
        ' Any error raised while building or executing the statement jumps to L0. Nothing is
        ' retried, and the routine returns normally to the caller.
        On Error GoTo L0

        ' The line breaks and tabs only format the text saved on failure; SQL Server treats them
        ' as ordinary whitespace.
        sql = "Create Table F24_TabVersamenti ("
        ' IDENTITY(1,1) numbers rows from 1 upward in steps of 1. Inserts must leave ID out unless
        ' IDENTITY_INSERT is switched on.
        sql += vbNewLine & "  ID [int] IDENTITY(1,1) NOT NULL"
        ' Char columns are fixed length. A shorter value is padded with spaces, so 'AB' is stored
        ' as 'AB  ' and comparisons should allow for the padding.
        sql += vbNewLine & ", Tributo Char(4) NULL	"
        sql += vbNewLine & ", TipoTributo NvarChar(20) NULL	"
        sql += vbNewLine & ", AnnoRif Char(4) NULL	"
        ' A string default of '0' is converted by SQL Server to the bit value 0, so rows inserted
        ' without this flag store false rather than NULL.
        sql += vbNewLine & ", CodUff_SiNo Bit not null Default '0'	"
        sql += vbNewLine & ", CodAtto_SiNo Bit not null Default '0'	"
        sql += vbNewLine & ", ELEMENTI_IDENTIFICATIVI NvarChar(30) NULL	"
        sql += vbNewLine & ", AnnoMax Int NULL	"
        ' Values longer than a column's declared length make the insert fail with a truncation
        ' error, so these sizes bound the data that can be loaded.
        sql += vbNewLine & ", Descrizione Nvarchar(350) null 	"
        sql += vbNewLine & ") ON [PRIMARY]"

        cn.Execute(sql)

        ' Exit Sub keeps the successful path from falling into the handler below, which would show
        ' an empty message and save a command that did not fail.
        Exit Sub
L0:
        MsgBox(Err.Description)
        ' sql still holds the statement built in this routine, because Execute was its last use,
        ' so the saved text is exactly the command that failed.
        SalvaInTxtComando(sql)
        'Resume Next
    End Sub
    Public Sub CreaTabellaRegioni()
        On Error GoTo L0

        sql = "Create Table F24_Regioni ("
        sql += vbNewLine & "  ID [int] IDENTITY(1,1) NOT NULL"
        sql += vbNewLine & ",  Regione Nvarchar(25) NULL	"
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
        ' Without ON [PRIMARY], the table goes to the database's default filegroup.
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
        ' Here the default is '1', so rows inserted without Residente count as resident.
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
        sql += vbNewLine & " , Descrizione nvarchar(500) NULL"
        sql += vbNewLine & ")"

        cn.Execute(sql)

        Exit Sub
L0:
        MsgBox(Err.Description)
        SalvaInTxtComando(sql)
        'Resume Next

    End Sub
    Public Sub CreaTabella()
        On Error GoTo L0

        sql = "Create Table FE_CodiciDiCarica ("
        sql += vbNewLine & "  ID [int] IDENTITY(1,1) NOT NULL"
        sql += vbNewLine & " , Codice Int  NULL"
        sql += vbNewLine & " , Descrizione nvarchar(100) NULL"

        cn.Execute(sql)

        Exit Sub
L0:
        MsgBox(Err.Description)
        SalvaInTxtComando(sql)
        'Resume Next

    End Sub
End Module
