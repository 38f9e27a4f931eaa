' Presents the accounting start menu, where each button checks the global permission flags, shows
' S_NonAutorizzato when access is denied, and otherwise opens another form through
' TreatForms.LoadForm and hides this one. Hiding rather than closing keeps this form from raising
' FormClosed, so TreatForms.Back_Form runs only when the form really closes, as it does after the
' button that stamps missing idSede values. Two longer handlers work with Excel. One imports
' journal rows from a workbook into a per-machine staging table, resolves names into ids, flags
' unresolved rows and then opens ContabilizzaXlsPn. The other fills a template workbook with
' lookup lists for a chosen year. Both build their SQL in the shared sql variable and run it
' through cn.Execute.
Option Strict Off
Option Explicit On
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports ADODB

Imports Excel = Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop

Friend Class Avvio_contabilita
    Inherits System.Windows.Forms.Form
    Dim C_Fornitore As Double

    Dim CommDG As SqlCommand = New SqlCommand()
    Dim dt As DataTable = New DataTable


    ''' <summary>
    ''' Opens Avvio_NoteDebito only when AB_Personale is set and AB_Progetta is not; a failed check
    ''' shows S_NonAutorizzato and leaves this form visible. The AppStarting cursor covers the form
    ''' load and is reset after this form is hidden.
    ''' </summary>
    Private Sub Command11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command11.Click
        '--- Note di debito Donor
        '^^^^^^^^^^^^^^^^^^^^^^^
        '^^^^^^^^^^^^^^^^^^^^^^^

        If AB_Personale = False Then
            MsgBox(S_NonAutorizzato) : Exit Sub
        End If
        If AB_Progetta = True Then
            MsgBox(S_NonAutorizzato) : Exit Sub
        End If
        Me.Cursor = Cursors.AppStarting
        TreatForms.LoadForm("Avvio_NoteDebito", True)
        Me.Hide()
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Assigns Id_sedeglobale to every partitadoppia row whose IdSede is null, then closes the
    ''' form, which raises FormClosed and so calls TreatForms.Back_Form. Because On Error Resume
    ''' Next is active, a failing UPDATE does not prevent the close.
    ''' </summary>
    Private Sub Command33_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command33.Click
        '  aggiorna i record d partita doppia sul db
        On Error Resume Next
        '  aggiorna i record d partita doppia sul db
        sql = "UPDATE partitadoppia set idSede = " & Id_sedeglobale & " where IdSede is null"
        cn.Execute(sql)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Uses the same two-flag gate as the other entry buttons, here on AB_Inserisci. CreaTempLgg
    ''' runs before i_partita_doppia_ConValuta is loaded, just as it does in the Load handler.
    ''' </summary>
    Private Sub Command5_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command5.Click
        '--- Inserimento
        '^^^^^^^^^^^^^^
        '^^^^^^^^^^^^^^

        If AB_Inserisci = False Then
            MsgBox(S_NonAutorizzato) : Exit Sub
        End If
        If AB_Progetta = True Then
            MsgBox(S_NonAutorizzato) : Exit Sub
        End If
        Me.Cursor = Cursors.AppStarting
        CreaTempLgg()
        TreatForms.LoadForm("i_partita_doppia_ConValuta", True)
        Me.Hide()
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Only AB_Bilancio is checked here; unlike the neighbouring buttons, AB_Progetta does not
    ''' block access and the cursor is left unchanged.
    ''' </summary>
    Private Sub Command63_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command63.Click
        '---- S_chiusure scritture
        If AB_Bilancio = False Then
            MsgBox(S_NonAutorizzato) : Exit Sub
        End If

        TreatForms.LoadForm("ChiusuraBilancio", True)
        Me.Hide()

    End Sub

    ''' <summary>
    ''' Requires AB_Cancella to be set and AB_Progetta to be cleared before it opens Cancella_sede.
    ''' </summary>
    Private Sub Command7_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command7.Click
        ' CANCELLA PRIMANOTA
        If AB_Cancella = False Then
            MsgBox(S_NonAutorizzato) : Exit Sub
        End If
        If AB_Progetta = True Then
            MsgBox(S_NonAutorizzato) : Exit Sub
        End If

        TreatForms.LoadForm("Cancella_sede", True)
        Me.Hide()
    End Sub

    ''' <summary>
    ''' No permission flag is checked before CalcolaDiffCambi opens; the wait cursor is restored
    ''' once this form is hidden.
    ''' </summary>
    Private Sub Command72_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        TreatForms.LoadForm("CalcolaDiffCambi", True)
        Me.Hide()
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub Command74_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        TreatForms.LoadForm("cambiUicImportaCsv", True)
        Me.Hide()
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub Command75_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        TreatForms.LoadForm("DifferenzeCambiRegistra", True)
        Me.Hide()
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' The correction form uses the same gate as insertion: AB_Inserisci must be set and
    ''' AB_Progetta cleared.
    ''' </summary>
    Private Sub Command8_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command8.Click
        '--- Correzione Registrazione contabile
        '^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^
        '^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^

        If AB_Inserisci = False Then
            MsgBox(S_NonAutorizzato) : Exit Sub
        End If
        If AB_Progetta = True Then
            MsgBox(S_NonAutorizzato) : Exit Sub
        End If
        Me.Cursor = Cursors.AppStarting
        TreatForms.LoadForm("correzione_contabilità", True)
        Me.Hide()
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' NomeContabilità is set to "Partitadoppia" before I_DiffCambi is loaded, and no permission
    ''' check is made.
    ''' </summary>
    Private Sub Command80_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command80.Click
        NomeContabilità = "Partitadoppia"
        TreatForms.LoadForm("I_DiffCambi", True)
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Only AB_Inserisci is required here; AB_Progetta does not block Find_error.
    ''' </summary>
    Private Sub Command9_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command9.Click
        '      Cerca valvole in partita doppia

        If AB_Inserisci = False Then
            MsgBox(S_NonAutorizzato) : Exit Sub
        End If
        Me.Cursor = Cursors.AppStarting
        TreatForms.LoadForm("Find_error", True)
        Me.Hide()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Sede_contabilita_aperta runs before On Error Resume Next is set, so errors are suppressed
    ''' only in the later steps. ComboLingua is hidden but still receives Id_LinguaClient as its
    ''' text. When AB_Disabilita is set, the user sees S_NonAutorizzato, yet the form still finishes
    ''' loading.
    ''' </summary>
    Private Sub Avvio_contabilita_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim anno_bilancio As Integer

        Sede_contabilita_aperta()
        On Error Resume Next
        CreaTempLgg()
        ComboLingua.Visible = False
        ComboLingua.Text = Id_LinguaClient
        If Not AB_Disabilita Then
            On Error Resume Next
            anno_bilancio = (Year(F_DataBilancio)) + 1
        Else
            MsgBox(S_NonAutorizzato)
        End If
    End Sub

    Private Sub Sede_contabilita_aperta()
        Text1.Text = Nome_Azienda
    End Sub



    ''' <summary>
    ''' Returns to the previous form through TreatForms.Back_Form whenever this form closes. The
    ''' menu buttons only hide the form, so they do not trigger this.
    ''' </summary>
    Private Sub Avvio_contabilita_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        TreatForms.Back_Form()
    End Sub

    ''' <summary>
    ''' The staging table name is suffixed with NomePc, so each machine works on its own
    ''' ImportaDaXlsMe table. The table is dropped and recreated on every run, and On Error Resume
    ''' Next ignores a failing DROP, for example on a first run when the table does not exist yet.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim nomeFileXls As String

        On Error Resume Next

        sql = "DROP TABLE ImportaDaXlsMe" & NomePc : cn.Execute(sql)

        ' The id columns start as NULL and are filled by the lookups below. Errore is NOT NULL
        ' with default 0, so each imported row starts unflagged. IDNum identity gives every row
        ' its own key, while Id may repeat across rows.
        sql = "CREATE TABLE ImportaDaXlsMe" & NomePc & " ("
        sql &= " IDNum int NOT  NULL Identity (1,1) "
        sql &= ", Id Int NULL"
        sql &= ", DataTransazione [smalldatetime]  NULL"
        sql &= ", DataDoc [smalldatetime]  NULL"
        sql &= ", Progetto nvarchar (30)  NULL"
        sql &= ", Conto nvarchar (25)  NULL"
        sql &= ", BudgetLine nvarchar (25)  NULL"
        sql &= ", Debitore nvarchar (50)  NULL"
        sql &= ", Description [nvarchar](200) NULL"
        sql &= ", Ref_Nr [nvarchar](200) NULL"
        sql &= ", Curr [nvarchar](5) NULL"
        sql &= ", Dare Decimal(18,2) NULL"
        sql &= ", Avere Decimal(18,2) NULL"
        sql &= ", DareE Decimal(18,2) NULL"
        sql &= ", AvereE Decimal(18,2) NULL"

        sql &= ", ProgettoCp nvarchar (30)  NULL"
        sql &= ", ContoCp nvarchar (255)  NULL"
        sql &= ", BudgetLineCp nvarchar (25)  NULL"
        sql &= ", DebitoreCp nvarchar (50)  NULL"
        sql &= ",  idGruppo int null"
        sql &= ",  idGruppoCp int null"
        sql &= ",  idConto int null"
        sql &= ",  idContoCp int null"

        sql &= ",  idContatto int null"
        sql &= ",  idContattoCp int null"
        sql &= ",  idValuta int null"
        sql &= ",  idProgetto int null"
        sql &= ",  idProgettoCp int null"
        sql &= ",  Errore Bit Not null Default 0"
        sql &= " )"

        cn.Execute(sql)

        ' ApriFileExcel returns the chosen path in nomeFileXls. When IsNt reports it, the handler
        ' exits and leaves the freshly created table empty.
        ApriFileExcel(Me.CommonDialog1Open, nomeFileXls)
        If IsNt(nomeFileXls) Then Exit Sub

        ' The rows are loaded from the workbook, and Excel is closed through CloseExcel before any
        ' SQL touches the imported data.
        ImportaRigheConEuro(nomeFileXls)
        CloseExcel()

        ' elimino le righe senza importo in euro e in divisa
        cn.Execute("delete from ImportaDaXlsMe" & NomePc & " where Dare = 0 and Avere = 0 and DareE = 0 and AvereE = 0 ")

        ' The lookups below skip rows whose source column is empty, so this pass leaves their ids
        ' at 0 instead of NULL; for example, a row with no Progetto keeps idProgetto = 0.
        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set idgruppo= 0  where idgruppo is NULL"
        cn.Execute(sql)
        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set idgruppoCp= 0  where idgruppoCp is NULL"
        cn.Execute(sql)
        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set idConto= 0  where idConto is NULL"
        cn.Execute(sql)
        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set idContoCp= 0  where idContoCp is NULL"
        cn.Execute(sql)

        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set idContatto= 0  where idContatto is NULL"
        cn.Execute(sql)
        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set idContattoCp= 0  where idContattoCp is NULL"
        cn.Execute(sql)

        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set  idValuta= 0  where idValuta is NULL"
        cn.Execute(sql)

        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set idProgetto= 0  where idProgetto is NULL"
        cn.Execute(sql)
        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set idProgettoCp= 0  where idProgettoCp is NULL"
        cn.Execute(sql)


        ' From here on, errors jump to handler labels that show Err.Description and Resume Next. A
        ' failing lookup, such as an SQL Server error when a subquery returns more than one row,
        ' is reported and the remaining statements still run.
        On Error GoTo errore

        ' Each lookup is a correlated scalar subquery. A name with exactly one match stores that
        ' id, while a name with no match sets the id back to NULL, overwriting the 0 from the
        ' previous pass.
        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set idprogetto = (Select id from Progetti where titoloBreve = ImportaDaXlsMe" & NomePc & ".progetto) where not progetto is null"
        cn.Execute(sql)
        ' progettoCp is matched with LIKE while progetto uses =, so wildcard characters in a
        ' counterpart project cell act as a pattern.
        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set idprogettoCp = (Select id from Progetti where titoloBreve like ImportaDaXlsMe" & NomePc & ".progettoCp) where not progettoCp is null "
        cn.Execute(sql)
        ' Example: a Curr value with no row in valute gets idValuta NULL here, becomes 0 in the
        ' later zeroing pass, and is then flagged with Errore = 1.
        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set idValuta = (Select id from valute where descrizione = ImportaDaXlsMe" & NomePc & ".Curr) where not Curr is null"
        cn.Execute(sql)
        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set idContatto = ( Select idcontatto from Contatti where nomesocietà = ImportaDaXlsMe" & NomePc & ".Debitore)   where not Debitore is null"
        cn.Execute(sql)
        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set idContattoCp = (Select idcontatto from Contatti where nomesocietà = ImportaDaXlsMe" & NomePc & ".DebitoreCp) where not DebitoreCp is null"
        cn.Execute(sql)


        ' errore1 behaves exactly like errore. The handler is switched back to errore before the
        ' idContocp lookup.
        On Error GoTo errore1


        ' idGruppo is assigned in three passes, each overriding the previous one. It comes first
        ' from GruppiCoge by matching Conto to BudgetItem, then from the contact's Tipoanagrafica
        ' where one exists, and last from Conti for rows with IdConto > 0. So a row whose Conto
        ' matches a GruppiCoge item and whose IdConto also resolves ends with that account's
        ' IdGruppo.
        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set idGruppo = (Select idGruppo from GruppiCoge "
        sql = sql & " where BudgetItem like ImportaDaXlsMe" & NomePc & ".conto ) where not Conto is null"
        cn.Execute(sql)

        ' idConto matches on Contoreport, on the already resolved idprogetto and on the year of
        ' DataTransazione, so the project lookup must run first. The row filter tests BudgetLine,
        ' but the match itself uses the Conto column.
        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set idConto = (Select idconto from Conti "
        sql = sql & " where Contoreport like ImportaDaXlsMe" & NomePc & ".conto and idprogetto = ImportaDaXlsMe" & NomePc & ".idprogetto  and anno = year(ImportaDaXlsMe" & NomePc & ".datatransazione)) where not BudgetLine is null"
        cn.Execute(sql)

        On Error GoTo errore
        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set idContocp = (Select idconto from Conti "
        sql = sql & " where Contoreport = ImportaDaXlsMe" & NomePc & ".contocp and idprogetto = ImportaDaXlsMe" & NomePc & ".idprogettoCp and anno = year(ImportaDaXlsMe" & NomePc & ".datatransazione)) where not BudgetLinecp is null"
        cn.Execute(sql)
        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set idGruppoCp = (Select idGruppo from GruppiCoge "
        sql = sql & " where BudgetItem like ImportaDaXlsMe" & NomePc & ".contoCp ) where not ContoCp is null"
        cn.Execute(sql)

        ' The outer WHERE repeats the subquery so that only rows whose contact has a group are
        ' changed. Rows without one keep the idGruppo from GruppiCoge instead of falling back to
        ' NULL.
        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set idGruppo = (SELECT  Tipoanagrafica.IdGruppo"
        sql = sql & " FROM Contatti INNER JOIN"
        sql = sql & "               Tipoanagrafica ON Contatti.IdTipoAnagrafica = Tipoanagrafica.IdTipoAnagrafica "
        sql = sql & " where IdContatto like ImportaDaXlsMe" & NomePc & ".IdContatto ) "
        sql = sql & " where not (SELECT  Tipoanagrafica.IdGruppo"
        sql = sql & "                FROM Contatti INNER JOIN"
        sql = sql & "                Tipoanagrafica ON Contatti.IdTipoAnagrafica = Tipoanagrafica.IdTipoAnagrafica "
        sql = sql & "                where IdContatto like ImportaDaXlsMe" & NomePc & ".IdContatto )  is null"
        cn.Execute(sql)

        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set idGruppoCp = (SELECT  Tipoanagrafica.IdGruppo"
        sql = sql & " FROM Contatti INNER JOIN"
        sql = sql & "               Tipoanagrafica ON Contatti.IdTipoAnagrafica = Tipoanagrafica.IdTipoAnagrafica "
        sql = sql & " where IdContatto like ImportaDaXlsMe" & NomePc & ".IdContattoCp ) "
        sql = sql & " where not (SELECT  Tipoanagrafica.IdGruppo"
        sql = sql & "                FROM Contatti INNER JOIN"
        sql = sql & "                Tipoanagrafica ON Contatti.IdTipoAnagrafica = Tipoanagrafica.IdTipoAnagrafica "
        sql = sql & "                where IdContatto like ImportaDaXlsMe" & NomePc & ".IdContattoCp )  is null"
        cn.Execute(sql)

        ' correzione per i conti budgitem dell'ets
        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set idGruppo = (SELECT  IdGruppo"
        sql = sql & " FROM Conti "
        sql = sql & " where IdConto = ImportaDaXlsMe" & NomePc & ".IdConto ) "
        ' Only rows with a resolved account are touched; rows with IdConto 0 keep the group set by
        ' the earlier passes.
        sql = sql & " where IdConto > 0 "
        cn.Execute(sql)

        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set idGruppoCp = (SELECT  IdGruppo"
        sql = sql & " FROM Conti "
        sql = sql & " where IdConto = ImportaDaXlsMe" & NomePc & ".IdContoCp ) "
        sql = sql & " where IdContoCp > 0  and not IdContoCp is null"
        cn.Execute(sql)

        ' incremento il campo errore per ogni errore di decodifica (piu' colonne portano ad un plus errore)
        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set Errore =0 where Errore is NULL"
        cn.Execute(sql)

        ' partita semplice nationale
        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set  idgruppo= 0  where idgruppo is NULL"
        ' Lookups that found no match left NULL behind. Turning those into 0 lets the Errore rules
        ' test "= 0" for both never-looked-up and unmatched ids.
        cn.Execute(sql)
        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set idgruppoCp= 0  where idgruppoCp is NULL"
        cn.Execute(sql)
        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set idConto= 0  where idConto is NULL"
        cn.Execute(sql)
        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set idContoCp= 0  where idContoCp is NULL"
        cn.Execute(sql)
        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set idContatto= 0  where idContatto is NULL"
        cn.Execute(sql)
        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set idContattoCp= 0  where idContattoCp is NULL"
        cn.Execute(sql)
        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set idValuta= 0  where idValuta is NULL"
        cn.Execute(sql)
        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set idProgetto= 0  where idProgetto is NULL"
        cn.Execute(sql)
        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set idProgettoCp= 0  where idProgettoCp is NULL"
        cn.Execute(sql)
        ' A row is flagged when an id is 0 although its source text was given. idValuta = 0 alone
        ' is enough, so a row with an empty or unknown Curr is flagged. A row with Conto set,
        ' idgruppo 0 and DareE 100 is flagged; the same row with DareE and AvereE both 0 is not
        ' caught by the two idgruppo rules.
        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set Errore =1 where   idValuta =0"
        cn.Execute(sql)
        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set Errore =1 where IdProgetto=0 and NOT Progetto IS NULL"
        cn.Execute(sql)

        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set Errore =1 where IdProgettoCp=0 and NOT ProgettoCp IS NULL"
        cn.Execute(sql)
        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set Errore =1 where idgruppo= 0 and Not DareE =0 and Not CONTO is NULL"
        cn.Execute(sql)
        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set Errore =1 where idgruppo= 0 and Not AvereE =0 and Not CONTO is NULL"
        cn.Execute(sql)
        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set Errore =1 where  IdConto=0  and not Progetto is NULL"
        cn.Execute(sql)
        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set Errore =1 where idconto= 0 and IdProgetto >0"
        cn.Execute(sql)
        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set Errore =1 where IdContatto=0 and NOT Debitore is NULL"
        cn.Execute(sql)
        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set Errore =1 where  IdGruppoCp=0  and NOT CONTOCP is NULL"
        cn.Execute(sql)
        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set Errore =1 where  IdContoCp=0  and NOT ProgettoCp is NULL"
        cn.Execute(sql)
        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set Errore =1 where IdProgettoCp=0 and NOT ProgettoCp is NULL"
        cn.Execute(sql)
        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set Errore =1 where IdContattoCp=0 and NOT DebitoreCp  is NULL"
        cn.Execute(sql)

        ' A group that appears in TipoAnagrafica needs a contact, so a row with such a group and
        ' no resolved contact is flagged. The next rule applies the same check to the non-Cp
        ' columns.
        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set Errore =1 where IdContattoCp=0 and Exists(Select idgruppo from TipoAnagrafica where idgruppo = ImportaDaXlsMe" & NomePc & ".IdgruppoCp) AND IdgruppoCp > 0"
        cn.Execute(sql)
        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set Errore =1 where IdContatto=0 and Exists(Select idgruppo from TipoAnagrafica where idgruppo = ImportaDaXlsMe" & NomePc & ".Idgruppo) AND Idgruppo>0"
        cn.Execute(sql)

        ' Spreads the flag to every row sharing an Id. Inside the subquery, the unqualified id and
        ' errore refer to alias B, so B.id is compared with the outer row's id. If rows with IDNum
        ' 4 and 5 both have Id 12 and only row 5 is flagged, row 4 becomes flagged too; rows with
        ' a NULL Id are unaffected.
        sql = "UPDATE ImportaDaXlsMe" & NomePc & " set Errore =1 where exists (select id from ImportaDaXlsMe" & NomePc & " B  where id = ImportaDaXlsMe" & NomePc & ".id and errore = 1)"
        cn.Execute(sql)

        ' lancio la form Contabilizza
        TreatForms.LoadForm("ContabilizzaXlsPn", True)
        Me.Hide()

        ' Stops normal completion from falling through into the handler labels below.
        Exit Sub

errore:

        MsgBox(Err.Description)
        ' Resume Next continues with the statement after the one that failed, so one bad lookup
        ' does not abort the import.
        Resume Next

errore1:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    ''' <summary>
    ''' The year defaults to the current one. The InputBox result is assigned to an Integer, so text
    ''' that cannot be converted, including the empty string returned on Cancel, raises an error.
    ''' That error jumps to NebulizzaForm and ends the handler before any workbook is opened.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim InizioAnno As String

        Dim m_xlApp As Excel.Application
        Dim m_xlWrk As Excel.Workbook
        Dim m_XlSheet As Excel.Worksheet

        Dim anno As Integer

erroreAnno:
        anno = Year(Today)

        On Error GoTo NebulizzaForm
        anno = InputBox("Anno :", "Anno da elaborare", Year(Today), 600, 600)

        If Not IsNumeric(anno) Then GoTo erroreAnno
        If IsNt(anno) Then GoTo erroreAnno


        Dim filexls As String

        ' The template PN_Ets.xlsx is read from NomeFolderTemp, and the filled workbook is saved
        ' at the end under PrimaNota_Std_ followed by the chosen year.
        filexls = NomeFolderTemp & "\PN_Ets.xlsx"
        GetExcel(filexls)
        MyXl.Application.Visible = True
        Dim nomeFoglio As String
        ' The Filtri sheet receives plain lookup lists, each written from its anchor cell:
        ' currencies at G2, GruppiCoge items at A2, projects at F2, contacts at E2 and the year's
        ' accounts at C3.
        nomeFoglio = "Filtri"
        FocusSheet(nomeFoglio)
        sql = "Select Descrizione From Valute Order By Descrizione"
        ExportRsetInXls("G2", sql)
        sql = "Select "
        sql &= vbCrLf & "BudgetItem, Dettagli"
        sql &= vbCrLf & "From Gruppicoge"
        sql &= vbCrLf & "Order By BudgetItem"
        ExportRsetInXls("A2", sql)

        sql = "Select "
        sql &= vbCrLf & "Titolobreve"
        sql &= vbCrLf & "From Progetti"
        sql &= vbCrLf & "Order By Titolobreve"
        ExportRsetInXls("F2", sql)

        sql = "Select "
        sql &= vbCrLf & "Nomesocietà"
        sql &= vbCrLf & "From Contatti"
        sql &= vbCrLf & "Order By Nomesocietà"
        ExportRsetInXls("E2", sql)

        sql = "Select "
        sql &= vbCrLf & "Contoreport,Nomeconto"
        sql &= vbCrLf & "From Conti"

        ' Only accounts of the chosen year are exported, matching the year test the import uses
        ' for idConto. GROUP BY without aggregates removes duplicate Contoreport and Nomeconto
        ' pairs.
        sql &= vbCrLf & "WHERE Anno =" & anno
        sql &= vbCrLf & "GROUP By Contoreport,Nomeconto"
        sql &= vbCrLf & "Order By Contoreport,Nomeconto"
        ExportRsetInXls("C3", sql)

        ' The Guide sheet gets project and account combinations for IDMacro 3 at A3 and IDMacro 5
        ' at I3, then GruppiCoge items with linked contacts for IDMacro 1 or 6 at E3 and 2 or 4 at
        ' M3. None of these lists is filtered by year.
        nomeFoglio = "Guide"
        FocusSheet(nomeFoglio)
        sql = "Select "
        sql &= vbCrLf & "Progetti.TitoloBreve"
        sql &= vbCrLf & ", Gruppicoge.BudgetItem"
        sql &= vbCrLf & ", Conti.ContoReport"
        sql &= vbCrLf & ", Conti.Nomeconto"
        sql &= vbCrLf & "From Conti "
        sql &= vbCrLf & "INNER Join Progetti ON Conti.IdProgetto = Progetti.ID "
        sql &= vbCrLf & "INNER Join Gruppicoge ON Conti.IdGruppo = Gruppicoge.IDGruppo"
        sql &= vbCrLf & " WHERE (Conti.IDMacro = 3)"
        sql &= vbCrLf & "Group By "
        sql &= vbCrLf & "Conti.ContoReport"
        sql &= vbCrLf & ", Progetti.TitoloBreve"
        sql &= vbCrLf & ", Conti.Nomeconto"
        sql &= vbCrLf & ", Gruppicoge.BudgetItem"
        sql &= vbCrLf & "ORDER BY Progetti.TitoloBreve, Conti.ContoReport"
        ExportRsetInXls("A3", sql)

        sql = "Select "
        sql &= vbCrLf & "Progetti.TitoloBreve"
        sql &= vbCrLf & ", Gruppicoge.BudgetItem"
        sql &= vbCrLf & ", Conti.ContoReport"
        sql &= vbCrLf & ", Conti.Nomeconto"
        sql &= vbCrLf & "From Conti "
        sql &= vbCrLf & "INNER Join Progetti ON Conti.IdProgetto = Progetti.ID "
        sql &= vbCrLf & "INNER Join Gruppicoge ON Conti.IdGruppo = Gruppicoge.IDGruppo"
        sql &= vbCrLf & " WHERE (Conti.IDMacro = 5)"
        sql &= vbCrLf & "Group By "
        sql &= vbCrLf & "Conti.ContoReport"
        sql &= vbCrLf & ", Progetti.TitoloBreve"
        sql &= vbCrLf & ", Conti.Nomeconto"
        sql &= vbCrLf & ", Gruppicoge.BudgetItem"
        sql &= vbCrLf & "ORDER BY Progetti.TitoloBreve, Conti.ContoReport"
        ExportRsetInXls("I3", sql)


        ' The LEFT OUTER joins keep GruppiCoge items that have no Tipoanagrafica or contact, which
        ' gives a NULL NomeSocietà. The empty literal takes the second output column, keeping
        ' NomeSocietà in third place.
        sql = "Select "
        sql &= vbCrLf & " Gruppicoge.BudgetItem"
        sql &= vbCrLf & ", ''"
        sql &= vbCrLf & ", Contatti.NomeSocietà"
        sql &= vbCrLf & ", Gruppicoge.Dettagli"
        sql &= vbCrLf & "From Gruppicoge "
        sql &= vbCrLf & "LEFT OUTER Join Tipoanagrafica ON Gruppicoge.IDGruppo = Tipoanagrafica.IdGruppo "
        sql &= vbCrLf & "LEFT OUTER Join Contatti ON Tipoanagrafica.IdTipoAnagrafica = Contatti.IdTipoAnagrafica"

        sql &= vbCrLf & " WHERE  (Gruppicoge.IDMacro = 1) OR  (Gruppicoge.IDMacro = 6)"
        sql &= vbCrLf & "Group By "
        sql &= vbCrLf & " Gruppicoge.BudgetItem"
        sql &= vbCrLf & ", Contatti.NomeSocietà"
        sql &= vbCrLf & ", Gruppicoge.Dettagli"
        sql &= vbCrLf & "ORDER BY Gruppicoge.BudgetItem, Contatti.NomeSocietà"
        ExportRsetInXls("E3", sql)

        sql = "Select "
        sql &= vbCrLf & " Gruppicoge.BudgetItem"
        sql &= vbCrLf & ", ''"
        sql &= vbCrLf & ", Contatti.NomeSocietà"
        sql &= vbCrLf & ", Gruppicoge.Dettagli"
        sql &= vbCrLf & "From Gruppicoge "
        sql &= vbCrLf & "LEFT OUTER Join Tipoanagrafica ON Gruppicoge.IDGruppo = Tipoanagrafica.IdGruppo "
        sql &= vbCrLf & "LEFT OUTER Join Contatti ON Tipoanagrafica.IdTipoAnagrafica = Contatti.IdTipoAnagrafica"
        sql &= vbCrLf & " WHERE  (Gruppicoge.IDMacro = 2) OR  (Gruppicoge.IDMacro = 4)"
        sql &= vbCrLf & "Group By "
        sql &= vbCrLf & " Gruppicoge.BudgetItem"
        sql &= vbCrLf & ", Contatti.NomeSocietà"
        sql &= vbCrLf & ", Gruppicoge.Dettagli"
        sql &= vbCrLf & "ORDER BY Gruppicoge.BudgetItem, Contatti.NomeSocietà"
        ExportRsetInXls("M3", sql)
        InizioAnno = "PrimaNota_Std_" & anno
        SalvaXls(InizioAnno)

NebulizzaForm:

    End Sub
End Class
