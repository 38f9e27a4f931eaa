''' <summary>
''' Lets the user pick a start and end date and, depending on the global Id_Scelta, either passes
''' the two dates to the MovimentiFiltri_Pd form or rebuilds SQL Server views and a temporary table
''' filtered on that range, then opens an Access report over them. Load prefills the range. Pressing
''' Enter in a date box normalises the text through Formatta_data and copies it into DateContab.
''' Command1_Click then does the branching work, splicing the dates into SQL text and dropping and
''' recreating each view. The shared recordsets rrcd0 and rrcd1 carry the certificate rows, and
''' closing the form can call Back_Form.
''' </summary>
Friend Class Scegli_date
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Set by Formatta_data in the two KeyPress handlers; False keeps focus in the box that was
    ''' typed into.
    ''' </summary>
    Dim valida As Boolean
    Dim Command As SqlClient.SqlCommand = cs.CreateCommand()

    ''' <summary>
    ''' Holds what TrovaVIEW returned before a view is dropped; when it is False, RefreshLinks is
    ''' called after the view is recreated.
    ''' </summary>
    Dim Risultato As Boolean
    ''' <summary>
    ''' Running progress value: it grows by P for each certificate row and goes back to 0 when the
    ''' next step would pass ProgressBar1.Maximum.
    ''' </summary>
    Dim PP As Double
    ''' <summary>
    ''' Progress step per row, equal to ProgressBar1.Maximum divided by the row count; e.g. Maximum
    ''' 100 and 4 rows give 25, so the bar reads 25, 50, 75, 100.
    ''' </summary>
    Dim P As Double
    ''' <summary>
    ''' Checks both dates, then branches on Id_Scelta; where the Eccola handler is active, runtime
    ''' errors show a message and the branch continues rather than aborting.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ' Both boxes must hold a date and be non-empty before anything runs; the first failing box
        ' takes focus and the sub exits, so no view is dropped on bad input.
        If IsDate(Me.Datainizio.Text) = False Then Me.Datainizio.Focus() : Exit Sub
        If IsNothing.IsNt(Me.Datainizio.Text) = True Then Me.Datainizio.Focus() : Exit Sub
        If IsDate(Me.Datafine.Text) = False Then Me.Datafine.Focus() : Exit Sub
        If IsNothing.IsNt(Me.Datafine.Text) = True Then Me.Datafine.Focus() : Exit Sub
        Cursor = Cursors.AppStarting
        Dim NomeForm As String
        ' The empty case and ids 2, 3, 99, 4, 44, 5, 24, 25 and 34 all do the same hand-off:
        ' ReplForm opens MovimentiFiltri_pd, both date texts are copied into its default instance,
        ' and this form closes, which fires the FormClosed handler below.
        If IsNothing.IsNt(Id_Scelta) = True Then
            NomeForm = "MovimentiFiltri_pd"
            ReplForm(NomeForm)
            MovimentiFiltri_Pd.DataInizio.Text = Me.Datainizio.Text
            MovimentiFiltri_Pd.DataFine.Text = Me.Datafine.Text
            Me.Close()
        ElseIf Id_Scelta = 1 Then
            ' Id 1 joins progetti, progettitermine and datereport on ID and keeps only datereport
            ' rows of kind 'Report' whose IdData falls in the range, both ends included by
            ' BETWEEN.
            sql = "select TOP 100 PERCENT"
            sql = sql & vbNewLine & "  progetti.ID, "
            sql = sql & vbNewLine & "  progetti.IDfinanziatore, "
            sql = sql & vbNewLine & "  progetti.titolobreve, "
            sql = sql & vbNewLine & "  progettitermine.IDstato, "
            sql = sql & vbNewLine & "  progetti.IdDateStart, "
            sql = sql & vbNewLine & "  progetti.IdDateProroga, "
            sql = sql & vbNewLine & "  progetti.IdDateEnd, "
            sql = sql & vbNewLine & "  progetti.Infoeuro,"
            sql = sql & vbNewLine & "  progetti.quotaong,"
            sql = sql & vbNewLine & "  progettitermine.Giorni, "
            sql = sql & vbNewLine & "  progettitermine.Audit, "
            sql = sql & vbNewLine & "  progettitermine.dataAudit, "
            sql = sql & vbNewLine & "  progettitermine.UltimoReport,"
            sql = sql & vbNewLine & "  progettitermine.dataRendiconto , "
            sql = sql & vbNewLine & "  datereport.IdData, "
            sql = sql & vbNewLine & "  datereport.KindOfReport,"
            sql = sql & vbNewLine & "  datereport.Periodo"
            sql = sql & vbNewLine & "  FROM "
            sql = sql & vbNewLine & "  progetti INNER JOIN"
            sql = sql & vbNewLine & "  progettitermine ON progetti.ID = progettitermine.ID "
            sql = sql & vbNewLine & "  INNER JOIN"
            sql = sql & vbNewLine & "  datereport ON progetti.ID = datereport.ID"
            sql = sql & vbNewLine & "  where    "
            sql = sql & vbNewLine & "  datereport.IdData between "
            ' StringaData turns each date into the text spliced after BETWEEN; CDate works here
            ' because IsDate already accepted both boxes at entry.
            Dim Data = CDate(Me.Datainizio.Text)
            sql = sql & StringaData(Data)
            Data = CDate(Me.Datafine.Text)
            sql = sql & vbNewLine & "  and    "
            sql = sql & StringaData(Data)
            sql = sql & vbNewLine & "  and  kindofreport ='Report'  "
            sql = sql & vbNewLine & "  order by "
            sql = sql & vbNewLine & "  datereport.IdData"
            ' Errors are ignored from here to the end of this branch, so a missing view on drop or
            ' a failed create does not stop the report from opening.
            On Error Resume Next
            EseguiSqlComm("drop view ScadenzeInterimProgetti ")
            On Error Resume Next
            EseguiSqlComm("create view [ScadenzeInterimProgetti] as (" & sql & ")")
            ' RefreshLinks runs unconditionally for this view, whereas the later branches consult
            ' TrovaVIEW first.
            RefreshLinks()
            Cursor = Cursors.AppStarting
            AccessReport(Percorso_db, "NoteDiDebitoEmesse", 2)
            Cursor = Cursors.Default
        ElseIf Id_Scelta = 2 Then
            Cursor = Cursors.AppStarting
            NomeForm = "MovimentiFiltri_pd"
            ReplForm(NomeForm)
            MovimentiFiltri_Pd.DataInizio.Text = Me.Datainizio.Text
            MovimentiFiltri_Pd.DataFine.Text = Me.Datafine.Text
            Me.Close()
            Cursor = Cursors.Default
        ElseIf Id_Scelta = 24 Then
            Cursor = Cursors.AppStarting
            ' Ids 24 and 34 differ from the plain hand-off only by copying Id_Progetto into the
            ' shared sql global before opening the next form.
            sql = Id_Progetto
            NomeForm = "MovimentiFiltri_pd"
            ReplForm(NomeForm)
            MovimentiFiltri_Pd.DataInizio.Text = Me.Datainizio.Text
            MovimentiFiltri_Pd.DataFine.Text = Me.Datafine.Text
            Me.Close()
            Cursor = Cursors.Default
        ElseIf Id_Scelta = 34 Then
            Cursor = Cursors.AppStarting
            sql = Id_Progetto
            NomeForm = "MovimentiFiltri_pd"
            ReplForm(NomeForm)
            MovimentiFiltri_Pd.DataInizio.Text = Me.Datainizio.Text
            MovimentiFiltri_Pd.DataFine.Text = Me.Datafine.Text
            Me.Close()
            Cursor = Cursors.Default
        ElseIf Id_Scelta = 25 Then
            Cursor = Cursors.AppStarting
            NomeForm = "MovimentiFiltri_pd"
            ReplForm(NomeForm)
            MovimentiFiltri_Pd.DataInizio.Text = Me.Datainizio.Text
            MovimentiFiltri_Pd.DataFine.Text = Me.Datafine.Text
            Me.Close()
            Cursor = Cursors.Default
        ElseIf Id_Scelta = 3 Or _
        Id_Scelta = 99 Then
            NomeForm = "MovimentiFiltri_pd"
            ReplForm(NomeForm)
            MovimentiFiltri_Pd.DataInizio.Text = Me.Datainizio.Text
            MovimentiFiltri_Pd.DataFine.Text = Me.Datafine.Text
            Me.Close()
            Cursor = Cursors.Default
        ElseIf Id_Scelta = 4 Then
            Cursor = Cursors.AppStarting
            ' Ids 4 and 44 set Id_Progetto to 0 before the hand-off, so the next form sees it as
            ' 0.
            Id_Progetto = 0
            NomeForm = "MovimentiFiltri_pd"
            ReplForm(NomeForm)
            MovimentiFiltri_Pd.DataInizio.Text = Me.Datainizio.Text
            MovimentiFiltri_Pd.DataFine.Text = Me.Datafine.Text
            Me.Close()
            Cursor = Cursors.Default
        ElseIf Id_Scelta = 44 Then
            Cursor = Cursors.AppStarting
            Id_Progetto = 0
            NomeForm = "MovimentiFiltri_pd"
            ReplForm(NomeForm)
            MovimentiFiltri_Pd.DataInizio.Text = Me.Datainizio.Text
            MovimentiFiltri_Pd.DataFine.Text = Me.Datafine.Text
            Me.Close()
            Cursor = Cursors.Default
        ElseIf Id_Scelta = 5 Then
            Cursor = Cursors.AppStarting
            NomeForm = "MovimentiFiltri_pd"
            ReplForm(NomeForm)
            MovimentiFiltri_Pd.DataInizio.Text = Me.Datainizio.Text
            MovimentiFiltri_Pd.DataFine.Text = Me.Datafine.Text
            Me.Close()
            Cursor = Cursors.Default
        ElseIf Id_Scelta = 7 Or _
         Id_Scelta = 73 Then
            Cursor = Cursors.AppStarting
            Risultato = False
            ' TrovaVIEW is asked before the drop, so Risultato reflects whether the view was found
            ' before this run rebuilt it.
            Risultato = TrovaVIEW("Certificazione")
            ' From here, a runtime error shows its description and execution resumes at the
            ' following statement (see Eccola), so even a failed create still reaches
            ' AccessReport.
            On Error GoTo Eccola
            ITA = "Vuoi solo la stampa dei residenti in Italia?"
            ENG = "You want to print only residents in Italy?"
            ESP = "Usted desea imprimir sólo los residentes en Italia?"
            POR = "Você quer imprimir apenas os residentes na Itália?"
            FRA = "Vous voulez imprimer seulement les résidents en Italie?"

            ' DefaultButton2 makes No, meaning every residence, the default choice. Cancel leaves
            ' before the old view is dropped.
            Dim Responso = MsgBox(S_Ask, MsgBoxStyle.YesNoCancel Or MsgBoxStyle.DefaultButton2)
            If Responso = MsgBoxResult.Cancel Then
                Cursor = Cursors.Default
                Exit Sub
            End If
            ' Only the drop runs with errors ignored, so a missing view on first use is harmless;
            ' the Eccola handler is restored right after.
            On Error Resume Next
            sql = "drop view Certificazione "
            EseguiSqlComm(sql)
            On Error GoTo Eccola

            ' Donazione is computed per transaction and idsede as the sum of EuroPrelievi minus
            ' EuroDepositi over rows on conti with IdMacro 1 or 4, cast to decimal(18,2); e.g.
            ' deposit rows of 50 and 20 with no withdrawals give -70.00.
            sql = "create view Certificazione as ("
            sql = sql & vbNewLine & " SELECT     "
            sql = sql & vbNewLine & " IDContatto, "
            sql = sql & vbNewLine & " cast(( "
            sql = sql & vbNewLine & "  select SUM(EuroPrelievi - EuroDepositi)as exprr1 "
            sql = sql & vbNewLine & "  FROM partitadoppia as z  INNER JOIN"
            sql = sql & vbNewLine & "  conti"
            sql = sql & vbNewLine & "  ON conti.IdConto = z.IDConto "
            sql = sql & vbNewLine & "  where (partitadoppia.NumeroTransazione =z.numerotransazione) "
            sql = sql & vbNewLine & "  and (partitadoppia.idsede = z.idsede)"
            sql = sql & vbNewLine & "  and (conti.IdMacro = 1 or conti.IdMacro = 4) "
            sql = sql & vbNewLine & "  )"
            sql = sql & vbNewLine & "  AS decimal(18, 2)) "
            sql = sql & vbNewLine & " As Donazione,"
            sql = sql & vbNewLine & " DataReport as datatransazione, "
            sql = sql & vbNewLine & " NumeroTransazione, "
            sql = sql & vbNewLine & " idsede, "
            sql = sql & vbNewLine & " Description, "
            sql = sql & vbNewLine & " IdProgetto"
            sql = sql & vbNewLine & " From partitadoppia"
            ' A row qualifies only if its transaction (same NumeroTransazione and idsede) has at
            ' least one row on an IdMacro 1 account whose idgruppi starts with A.1., and the row
            ' itself has eurodepositi above 0 and a positive idcontatto.
            sql = sql & vbNewLine & " Where Exists"
            sql = sql & vbNewLine & " (SELECT     conti.idgruppi, conti.IdMacro"
            sql = sql & vbNewLine & "  FROM partitadoppia as P  INNER JOIN"
            sql = sql & vbNewLine & "  conti"
            sql = sql & vbNewLine & "  ON conti.IdConto = p.IDConto "
            sql = sql & vbNewLine & "  where (partitadoppia.NumeroTransazione =P.numerotransazione) "
            sql = sql & vbNewLine & "  and (partitadoppia.idsede = p.idsede)"
            sql = sql & vbNewLine & "  and      (conti.IdMacro = 1) "
            sql = sql & vbNewLine & "  AND (conti.idgruppi  like N'A.1.%' ))"
            sql = sql & vbNewLine & " and partitadoppia.eurodepositi > 0 and partitadoppia.idcontatto > 0"

            ' Yes adds the requirement that the contact's contatti.idstato equals 1; No keeps
            ' every contact.
            If Responso = MsgBoxResult.Yes Then
                sql = sql & vbNewLine & " and Exists"
                sql = sql & vbNewLine & " (SELECT     c.idstato"
                sql = sql & vbNewLine & "  FROM contatti C"
                sql = sql & vbNewLine & "  where (partitadoppia.idcontatto =c.idcontatto) "
                sql = sql & vbNewLine & "  and (c.idstato = 1))"
            End If

            ' The date filter sits in HAVING on the grouped DataReport and is inclusive at both
            ' ends; DataReport is exposed as datatransazione in this variant.
            sql = sql & vbNewLine & " GROUP BY "
            sql = sql & vbNewLine & " IDContatto, "
            sql = sql & vbNewLine & " DataReport, "
            sql = sql & vbNewLine & " NumeroTransazione, "
            sql = sql & vbNewLine & " idsede, "
            sql = sql & vbNewLine & " Description, "
            sql = sql & vbNewLine & " IdProgetto"
            sql = sql & vbNewLine & " HAVING      "
            sql = sql & vbNewLine & " (DataReport BETWEEN "
            sql = sql & StringaData(CDate(Me.Datainizio.Text))
            sql = sql & vbNewLine & " AND "
            sql = sql & StringaData(CDate(Me.Datafine.Text))
            sql = sql & vbNewLine & " )  "
            sql = sql & vbNewLine & " )"
            On Error GoTo Eccola
            EseguiSqlComm(sql)
            ' RefreshLinks is called only when TrovaVIEW returned False before the drop.
            If Risultato = False Then
                RefreshLinks()
            End If
            Cursor = Cursors.AppStarting
            ' Id 7 opens report certificazioni and id 73 opens certificazioni1, both from
            ' Npw_personalizzate.mdb in NomeFolderTemp rather than Percorso_db.
            If Id_Scelta = 7 Then
                AccessReport(NomeFolderTemp & "\Npw_personalizzate.mdb", "certificazioni", 2)
            Else
                AccessReport(NomeFolderTemp & "\Npw_personalizzate.mdb", "certificazioni1", 2)
            End If
        ElseIf Id_Scelta = 71 Then
            ' Id 71 rebuilds the same Certificazione view without the residence prompt. The join
            ' to contatti forces the table prefix on IDContatto and idsede, and the date column
            ' keeps the name DataReport instead of the datatransazione alias used for ids 7 and
            ' 73.
            Cursor = Cursors.AppStarting
            Risultato = False
            Risultato = TrovaVIEW("Certificazione")
            On Error Resume Next
            sql = "drop view Certificazione "
            EseguiSqlComm(sql)
            On Error GoTo Eccola
            sql = "create view Certificazione as ("
            sql = sql & vbNewLine & " SELECT     "
            sql = sql & vbNewLine & " partitadoppia.IDContatto, "
            sql = sql & vbNewLine & " cast(( "
            sql = sql & vbNewLine & "  select SUM(EuroPrelievi - EuroDepositi)as exprr1 "
            sql = sql & vbNewLine & "  FROM partitadoppia as z  INNER JOIN"
            sql = sql & vbNewLine & "  conti"
            sql = sql & vbNewLine & "  ON conti.IdConto = z.IDConto "
            sql = sql & vbNewLine & "  where (partitadoppia.NumeroTransazione =z.numerotransazione) "
            sql = sql & vbNewLine & "  and (partitadoppia.idsede = z.idsede)"
            sql = sql & vbNewLine & "  and (conti.IdMacro = 1 or conti.IdMacro = 4) "
            sql = sql & vbNewLine & "  )"
            sql = sql & vbNewLine & "  AS decimal(18, 2)) "
            sql = sql & vbNewLine & " As Donazione,"
            sql = sql & vbNewLine & " DataReport, "
            sql = sql & vbNewLine & " NumeroTransazione, "
            sql = sql & vbNewLine & " partitadoppia.idsede, "
            sql = sql & vbNewLine & " Description, "
            sql = sql & vbNewLine & " IdProgetto"
            sql = sql & vbNewLine & " From partitadoppia inner join contatti on contatti.idcontatto = partitadoppia.idcontatto"
            sql = sql & vbNewLine & " Where Exists"
            sql = sql & vbNewLine & " (SELECT     conti.idgruppi, conti.IdMacro"
            sql = sql & vbNewLine & "  FROM partitadoppia as P  INNER JOIN"
            sql = sql & vbNewLine & "  conti"
            sql = sql & vbNewLine & "  ON conti.IdConto = p.IDConto "
            sql = sql & vbNewLine & "  where (partitadoppia.NumeroTransazione =P.numerotransazione) "
            sql = sql & vbNewLine & "  and (partitadoppia.idsede = p.idsede)"
            sql = sql & vbNewLine & "  and      (conti.IdMacro = 1) "
            sql = sql & vbNewLine & "  AND (conti.idgruppi  like N'A.1.%' ))"
            sql = sql & vbNewLine & " and partitadoppia.eurodepositi > 0 and partitadoppia.idcontatto > 0"
            ' Restricts the view to contacts that map through Donatori.IdNum to a DonatoriMailing
            ' row with seleziona = 1.
            sql = sql & vbNewLine & " and Exists (select donatori.idcontatto from donatorimailing "
            sql = sql & vbNewLine & " inner join  Donatori ON Donatori.IdNum = DonatoriMailing.idContatto"
            sql = sql & vbNewLine & " where Donatori.idcontatto = partitadoppia.idContatto and DonatoriMailing.seleziona = 1)"
            sql = sql & vbNewLine & " GROUP BY "
            sql = sql & vbNewLine & " partitadoppia.IDContatto, "
            sql = sql & vbNewLine & " DataReport, "
            sql = sql & vbNewLine & " NumeroTransazione, "
            sql = sql & vbNewLine & " partitadoppia.idsede, "
            sql = sql & vbNewLine & " Description, "
            sql = sql & vbNewLine & " IdProgetto"
            sql = sql & vbNewLine & " HAVING      "
            sql = sql & vbNewLine & " (DataReport BETWEEN "
            sql = sql & StringaData(CDate(Me.Datainizio.Text))
            sql = sql & vbNewLine & " AND "
            sql = sql & StringaData(CDate(Me.Datafine.Text))
            sql = sql & vbNewLine & " )  "
            sql = sql & vbNewLine & " )"
            On Error GoTo Eccola
            EseguiSqlComm(sql)
            If Risultato = False Then
                RefreshLinks()
            End If
            AccessReport(NomeFolderTemp & "\Npw_personalizzate.mdb", "certificazioni", 2)
            Cursor = Cursors.Default
        ElseIf Id_Scelta = 8 Or _
        Id_Scelta = 12 Or _
         Id_Scelta = 13 Then
            'EstrazioneF24
            Cursor = Cursors.AppStarting
            Risultato = False
            Risultato = TrovaVIEW("EstrazioneF24")
            On Error Resume Next
            sql = "drop view EstrazioneF24 "
            EseguiSqlComm(sql)
            On Error GoTo Eccola
            ' Ids 8, 12 and 13 share this view; the two range bounds are emitted as constant
            ' DataInizio and Datafine columns, so every row of the view carries the requested
            ' range.
            sql = "create view EstrazioneF24 as ("
            sql = sql & vbNewLine & " SELECT"
            sql = sql & StringaData(CDate(Me.Datainizio.Text)) & " As DataInizio,"
            sql = sql & StringaData(CDate(Me.Datafine.Text)) & " As Datafine,"
            sql = sql & vbNewLine & " GruppiCogeRiclCee.IdCodice, "
            sql = sql & vbNewLine & " GruppiCogeRiclCee.Conto, "
            sql = sql & vbNewLine & " GruppiCogeRiclCee.IDMacroContiCoge, "
            sql = sql & vbNewLine & " gruppicoge.Dettagli,"
            sql = sql & vbNewLine & " partitadoppia.NumeroTransazione, "
            sql = sql & vbNewLine & " partitadoppia.DataTransazione, "
            sql = sql & vbNewLine & " partitadoppia.description, "
            sql = sql & vbNewLine & " cast(partitadoppia.EuroDepositi  AS decimal(18, 2) ) as eurodepositi, "
            sql = sql & vbNewLine & " cast(partitadoppia.EuroPrelievi  AS decimal(18, 2) ) as EuroPrelievi, "
            sql = sql & vbNewLine & " partitadoppia.IdProgetto"
            sql = sql & vbNewLine & " FROM         "
            sql = sql & vbNewLine & " GruppiCogeRiclCee "
            ' GruppiCogeRiclCee and gruppicoge must match on both code and macro, then
            ' partitadoppia rows attach through IDGruppo; only macro 2, codes starting D.XI or
            ' D.XII, and gruppicoge.Number1 above 0 remain.
            sql = sql & vbNewLine & " INNER JOIN gruppicoge ON GruppiCogeRiclCee.IdCodice = gruppicoge.IdGruppi "
            sql = sql & vbNewLine & " AND GruppiCogeRiclCee.IDMacroContiCoge = gruppicoge.IDMacro "
            sql = sql & vbNewLine & " INNER JOIN"
            sql = sql & vbNewLine & " partitadoppia ON gruppicoge.IDGruppo = partitadoppia.idgruppo"
            sql = sql & vbNewLine & " WHERE     "
            sql = sql & vbNewLine & " (GruppiCogeRiclCee.IDMacroContiCoge = 2) "
            sql = sql & vbNewLine & " AND (GruppiCogeRiclCee.IdCodice LIKE N'D.XI%' OR"
            sql = sql & vbNewLine & " GruppiCogeRiclCee.IdCodice LIKE N'D.XII%') "
            sql = sql & vbNewLine & " AND (gruppicoge.Number1 > 0)"

            ' Ids 8 and 12 keep only rows whose transaction has some row with idcontatto above 0;
            ' id 13 skips that test and so also includes transactions with no contact.
            If Id_Scelta <> 13 Then
                sql = sql & vbNewLine & " AND EXISTS"
                sql = sql & vbNewLine & " (SELECT     idcontatto"
                sql = sql & vbNewLine & " FROM          partitadoppia M"
                sql = sql & vbNewLine & " WHERE      "
                sql = sql & vbNewLine & " m.idcontatto > 0 "
                sql = sql & vbNewLine & " AND partitadoppia.numerotransazione = M.numerotransazione AND Partitadoppia.idsede = M.idsede)"
            End If
            sql = sql & vbNewLine & " and      "
            sql = sql & vbNewLine & " (partitadoppia.DataTransazione BETWEEN "
            sql = sql & StringaData(CDate(Me.Datainizio.Text))
            sql = sql & vbNewLine & " AND "
            sql = sql & StringaData(CDate(Me.Datafine.Text))
            sql = sql & vbNewLine & " )"
            sql = sql & vbNewLine & " )"
            EseguiSqlComm(sql)
            If Risultato = False Then
                RefreshLinks()
            End If
            ' Exactly one report opens, all from Percorso_db: F24 for 8, F24Mensile for 12,
            ' F24MensileDettaglio for 13.
            If Id_Scelta = 8 Then
                AccessReport(Percorso_db, "F24", 2)
            End If
            If Id_Scelta = 12 Then
                AccessReport(Percorso_db, "F24Mensile", 2)
            End If
            If Id_Scelta = 13 Then
                AccessReport(Percorso_db, "F24MensileDettaglio", 2)
            End If
            Cursor = Cursors.Default
        ElseIf Id_Scelta = 14 Then
            Cursor = Cursors.AppStarting
            Risultato = False
            Risultato = TrovaVIEW("EstrazioneF24Loco")
            On Error Resume Next
            sql = "drop view EstrazioneF24Loco "
            EseguiSqlComm(sql)
            On Error GoTo Eccola
            ' Id 14 builds a separate view that adds IdValuta, the ImportoDepositi and
            ' ImportoPrelievi amounts beside the euro ones, and idsedecompetenza, and it has no
            ' contact test.
            sql = "create view EstrazioneF24Loco as ("
            sql = sql & vbNewLine & " SELECT"
            sql = sql & StringaData(CDate(Me.Datainizio.Text)) & " As DataInizio,"
            sql = sql & StringaData(CDate(Me.Datafine.Text)) & " As Datafine,"
            sql = sql & vbNewLine & " partitadoppia.IdValuta, "
            sql = sql & vbNewLine & " GruppiCogeRiclCee.IdCodice, "
            sql = sql & vbNewLine & " GruppiCogeRiclCee.Conto, "
            sql = sql & vbNewLine & " GruppiCogeRiclCee.IDMacroContiCoge, "
            sql = sql & vbNewLine & " gruppicoge.Dettagli,"
            sql = sql & vbNewLine & " partitadoppia.NumeroTransazione, "
            sql = sql & vbNewLine & " partitadoppia.DataTransazione, "
            sql = sql & vbNewLine & " partitadoppia.description, "
            sql = sql & vbNewLine & " cast(partitadoppia.ImportoDepositi  AS decimal(18, 2) ) as ImportoDepositi, "
            sql = sql & vbNewLine & " cast(partitadoppia.ImportoPrelievi  AS decimal(18, 2) ) as ImportoPrelievi, "
            sql = sql & vbNewLine & " cast(partitadoppia.EuroDepositi  AS decimal(18, 2) ) as eurodepositi, "
            sql = sql & vbNewLine & " cast(partitadoppia.EuroPrelievi  AS decimal(18, 2) ) as EuroPrelievi, "
            sql = sql & vbNewLine & " partitadoppia.idsedecompetenza,"
            sql = sql & vbNewLine & " partitadoppia.IdProgetto"
            sql = sql & vbNewLine & " FROM         "
            sql = sql & vbNewLine & " GruppiCogeRiclCee "
            sql = sql & vbNewLine & " INNER JOIN gruppicoge ON GruppiCogeRiclCee.IdCodice = gruppicoge.IdGruppi "
            sql = sql & vbNewLine & " AND GruppiCogeRiclCee.IDMacroContiCoge = gruppicoge.IDMacro "
            sql = sql & vbNewLine & " INNER JOIN"
            sql = sql & vbNewLine & " partitadoppia ON gruppicoge.IDGruppo = partitadoppia.idgruppo"
            sql = sql & vbNewLine & " WHERE     "
            sql = sql & vbNewLine & " (GruppiCogeRiclCee.IDMacroContiCoge = 2) "
            sql = sql & vbNewLine & " AND (GruppiCogeRiclCee.IdCodice LIKE N'D.XI%' OR"
            sql = sql & vbNewLine & " GruppiCogeRiclCee.IdCodice LIKE N'D.XII%') "
            sql = sql & vbNewLine & " AND (gruppicoge.Number1 > 0)"
            sql = sql & vbNewLine & " and      "
            sql = sql & vbNewLine & " (partitadoppia.DataTransazione BETWEEN "
            sql = sql & StringaData(CDate(Me.Datainizio.Text))
            sql = sql & vbNewLine & " AND "
            sql = sql & StringaData(CDate(Me.Datafine.Text))
            sql = sql & vbNewLine & " )"
            sql = sql & vbNewLine & " )"
            EseguiSqlComm(sql)
            If Risultato = False Then
                RefreshLinks()
            End If
            If Id_Scelta = 14 Then
                AccessReport(Percorso_db, "F24Loco", 2)
            End If
            Cursor = Cursors.Default
        ElseIf Id_Scelta = 9 Or _
        Id_Scelta = 10 Or _
        Id_Scelta = 11 Then
            If IsDate(Me.Datainizio.Text) = False Then Exit Sub
            If IsDate(Me.Datafine.Text) = False Then Exit Sub
            If IsNothing.IsNt(Me.Datainizio) = True Then Exit Sub
            If IsNothing.IsNt(Me.Datafine) = True Then Exit Sub
            ' The shared recordsets are closed and ApriTabT is called before the temporary-table
            ' commands run through EseguiSqlCommTmp.
            Close_rrcd()
            ApriTabT()
            On Error Resume Next
            ' The table name ends with NomePc, so each NomePc value gets its own table; it is
            ' dropped with errors ignored and recreated empty, with IdNum as an identity key and
            ' every amount defaulting to 0.
            sql = "drop table CertificatiEstrazioneF24" & NomePc
            EseguiSqlCommTmp(sql)
            sql = "create Table CertificatiEstrazioneF24" & NomePc & " ("
            sql = sql & vbNewLine & " IdNum int not null identity(1,1), "
            sql = sql & vbNewLine & " DataInizio smalldatetime null,"
            sql = sql & vbNewLine & " Datafine smalldatetime null,"
            sql = sql & vbNewLine & " ImportoTotale decimal(18,2) not null default 0,"
            sql = sql & vbNewLine & " idContatto int not null default 0,"
            sql = sql & vbNewLine & " numerotransazione int not null default 0,"
            sql = sql & vbNewLine & " idsede int not null default 0,"
            sql = sql & vbNewLine & " DataTransazione smalldatetime null,"
            sql = sql & vbNewLine & " DataPagamento smalldatetime null,"
            sql = sql & vbNewLine & " ImportoErario decimal(18,2) not null default 0,"
            sql = sql & vbNewLine & " ImportoPrevidenza decimal(18,2) not null default 0,"
            sql = sql & vbNewLine & " ImportoIva decimal(18,2) not null default 0, "
            sql = sql & vbNewLine & " Aliquota decimal(18,2) not null default 0, "
            sql = sql & vbNewLine & " Descrizione nvarchar(255) null , "
            sql = sql & vbNewLine & " ImportoCompensi decimal(18,2) not null default 0,"
            sql = sql & vbNewLine & " ImportoOneriP decimal(18,2) not null default 0,"
            sql = sql & vbNewLine & " ImportoQuiescenza decimal(18,2) not null default 0,"
            sql = sql & vbNewLine & " ImportoAltriOneri decimal(18,2) not null default 0,"
            sql = sql & vbNewLine & " ImportoRimborsi decimal(18,2) not null default 0 )"
            On Error GoTo Eccola
            EseguiSqlCommTmp(sql)

            ' EstrazioneRitenute lists each NumeroTransazione and IdSede pair in range that has a
            ' qualifying gruppicoge row (macro 2, D.XI or D.XII, Number1 above 0) and at least one
            ' row with idcontatto above 0; the GROUP BY gives one row per pair.
            sql = "drop view EstrazioneRitenute "
            EseguiSqlComm(sql)
            sql = "create view EstrazioneRitenute as ("
            sql = sql & vbNewLine & " SELECT"
            sql = sql & vbNewLine & " partitadoppia.NumeroTransazione, "
            sql = sql & vbNewLine & " partitadoppia.IdSede"
            sql = sql & vbNewLine & " FROM         "
            sql = sql & vbNewLine & " partitadoppia "
            sql = sql & vbNewLine & " INNER JOIN gruppicoge ON partitadoppia.Idgruppo = gruppicoge.IdGruppo "
            sql = sql & vbNewLine & " WHERE     "
            sql = sql & vbNewLine & " (gruppicoge.IDMacro = 2) "
            sql = sql & vbNewLine & " AND (gruppicoge.Idgruppi LIKE N'D.XI%' OR"
            sql = sql & vbNewLine & " gruppicoge.Idgruppi LIKE N'D.XII%') "
            sql = sql & vbNewLine & " AND (gruppicoge.Number1 > 0)"
            sql = sql & vbNewLine & " AND EXISTS"
            sql = sql & vbNewLine & " (SELECT     idcontatto"
            sql = sql & vbNewLine & " FROM          partitadoppia M"
            sql = sql & vbNewLine & " WHERE      "
            sql = sql & vbNewLine & " m.idcontatto > 0 "
            sql = sql & vbNewLine & " AND partitadoppia.numerotransazione = M.numerotransazione AND Partitadoppia.idsede = M.idsede)"
            sql = sql & vbNewLine & " and      "
            sql = sql & vbNewLine & " (partitadoppia.DataTransazione BETWEEN "
            sql = sql & StringaData(CDate(Me.Datainizio.Text))
            sql = sql & vbNewLine & " AND "
            sql = sql & StringaData(CDate(Me.Datafine.Text))
            sql = sql & vbNewLine & " )"
            sql = sql & vbNewLine & " group by"
            sql = sql & vbNewLine & " partitadoppia.NumeroTransazione, "
            sql = sql & vbNewLine & " partitadoppia.IdSede"
            sql = sql & vbNewLine & " )"
            On Error GoTo Eccola
            EseguiSqlComm(sql)
            ' The source query starts as ' SELECT'; Yes first adds the bustetesta part ending in
            ' 'Union SELECT', so the percipienti columns that follow complete either the only
            ' SELECT or the second one.
            sql = " SELECT"
            ITA = "Vuoi comprendere le buste paga?"
            ENG = "You want to include Payrolls?"
            ESP = "Usted desea incluir Payrolls?"
            POR = "Você deseja incluir folhas de pagamento?"
            FRA = "Vous voulez inclure la rémunération?"
            If MsgBox(S_Ask, MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                ' A payroll row is kept when its payment date is in range and partitadoppia holds
                ' the same transaction at the payroll's idsedelocale.
                sql = sql & vbNewLine & " bustetesta.IDContatto,"
                sql = sql & vbNewLine & " bustetesta.IdBusta,"
                sql = sql & vbNewLine & " bustetesta.Debito_Credito,"
                sql = sql & vbNewLine & " bustetesta.DataBusta,"
                sql = sql & vbNewLine & " bustetesta.NumeroTransazione,"
                sql = sql & vbNewLine & " BusteTestaPagamento.Datapagamento,"
                sql = sql & vbNewLine & " bustetesta.IdSede,"
                sql = sql & vbNewLine & " bustetesta.idSedeLocale"
                sql = sql & vbNewLine & " From bustetesta"
                sql = sql & vbNewLine & " INNER JOIN  BusteTestaPagamento ON bustetesta.IdBusta = BusteTestaPagamento.IdBusta"
                sql = sql & vbNewLine & " where "
                sql = sql & vbNewLine & "  "
                sql = sql & vbNewLine & " (BusteTestaPagamento.Datapagamento BETWEEN "
                sql = sql & StringaData(CDate(Me.Datainizio.Text))
                sql = sql & vbNewLine & " AND "
                sql = sql & StringaData(CDate(Me.Datafine.Text))
                sql = sql & vbNewLine & " )"
                sql = sql & vbNewLine & " and Exists"
                sql = sql & vbNewLine & " (SELECT     numerotransazione"
                sql = sql & vbNewLine & "  FROM          partitadoppia P"
                sql = sql & vbNewLine & "  WHERE      P.numerotransazione = bustetesta.numerotransazione AND P.idsede = bustetesta.idsedelocale)"
                ' UNION drops rows that come out identical in both parts.
                sql = sql & vbNewLine & " Union"
                sql = sql & vbNewLine & " SELECT"
            End If
            ' IdPercipienti and DataPercipienti are aliased to idbusta and DataBusta, so both
            ' parts yield the same eight column names and the loop below reads one set of names.
            sql = sql & vbNewLine & " Percipientitesta.IDContatto,"
            sql = sql & vbNewLine & " Percipientitesta.IdPercipienti as idbusta,"
            sql = sql & vbNewLine & " Percipientitesta.Debito_Credito,"
            sql = sql & vbNewLine & " Percipientitesta.DataPercipienti as DataBusta,"
            sql = sql & vbNewLine & " Percipientitesta.NumeroTransazione,"
            sql = sql & vbNewLine & " PercipientiTestaPagamento.Datapagamento,"
            sql = sql & vbNewLine & " Percipientitesta.IdSede,"
            sql = sql & vbNewLine & " Percipientitesta.idSedeLocale"
            sql = sql & vbNewLine & " From Percipientitesta"
            sql = sql & vbNewLine & " INNER JOIN  PercipientiTestaPagamento ON Percipientitesta.IdPercipienti = PercipientiTestaPagamento.IdPercipienti"
            sql = sql & vbNewLine & " where "
            sql = sql & vbNewLine & "  "
            sql = sql & vbNewLine & " (PercipientiTestaPagamento.Datapagamento BETWEEN "
            sql = sql & StringaData(CDate(Me.Datainizio.Text))
            sql = sql & vbNewLine & " AND "
            sql = sql & StringaData(CDate(Me.Datafine.Text))
            sql = sql & vbNewLine & " )"
            sql = sql & vbNewLine & " and Exists"
            sql = sql & vbNewLine & " (SELECT     numerotransazione"
            sql = sql & vbNewLine & "  FROM          partitadoppia M"
            sql = sql & vbNewLine & "  WHERE      M.numerotransazione = Percipientitesta.numerotransazione AND M.idsede = Percipientitesta.idsedelocale)"
            'Apro il recordset Principale
            On Error GoTo Eccola
            ' With the keyset cursor, RecordCount is read after MoveLast and the cursor then
            ' returns to the first row; an empty result leaves the progress bar hidden and the
            ' loop never runs.
            rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If rrcd0.EOF = False Then
                rrcd0.MoveLast()
                P = 0
                PP = 0
                'Attivo la progress bar
                P = ProgressBar1.Maximum / rrcd0.RecordCount
                rrcd0.MoveFirst()
                ProgressBar1.Visible = True
            End If
            ' The target table is opened by name on cn_temp, the same connection EseguiSqlCommTmp
            ' just used to create it.
            rrcd1.Open("CertificatiEstrazioneF24" & NomePc, cn_temp, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            Do While rrcd0.EOF = False
                With rrcd1
                    .AddNew()
                    ' Each source row becomes one new certificate row; idsede comes from
                    ' idsedelocale and the transaction date from the payroll or percipienti date.
                    .Fields("Datainizio").Value = Me.Datainizio.Text
                    .Fields("DataFine").Value = Me.Datafine.Text
                    .Fields("idContatto").Value = rrcd0.Fields("idContatto").Value
                    .Fields("numerotransazione").Value = rrcd0.Fields("numerotransazione").Value
                    .Fields("idsede").Value = rrcd0.Fields("idsedelocale").Value
                    .Fields("dataTransazione").Value = rrcd0.Fields("databusta").Value
                    .Fields("DataPagamento").Value = rrcd0.Fields("DataPagamento").Value
                    ' The description defaults to professional services and is overwritten when
                    ' F_IdTipoAnagrafica returns 4, 3 or 5; any other value keeps the default.
                    .Fields("descrizione").Value = "Causale: prestazione professionale"
                    If F_IdTipoAnagrafica(rrcd0.Fields("idContatto").Value) = 4 Then
                        .Fields("descrizione").Value = "Causale: lavoro dipendente"
                    End If
                    If F_IdTipoAnagrafica(rrcd0.Fields("idContatto").Value) = 3 Then
                        .Fields("descrizione").Value = "Causale: rapporto di collaborazione"
                    End If
                    If F_IdTipoAnagrafica(rrcd0.Fields("idContatto").Value) = 5 Then
                        .Fields("descrizione").Value = "Causale: rapporto di collaborazione"
                    End If

                    ' Debito rows store the helper amounts as returned; any other Debito_Credito
                    ' value takes Case Else and stores each amount negated.
                    Select Case rrcd0.Fields("Debito_Credito").Value
                        Case "Debito"
                            .Fields("ImportoPrevidenza").Value = F24DebitiPrevidenza(rrcd0.Fields("idContatto").Value, rrcd0.Fields("IdBusta").Value)
                            .Fields("ImportoIva").Value = F24IVA(rrcd0.Fields("idContatto").Value, rrcd0.Fields("IdBusta").Value)
                            .Fields("ImportoErario").Value = F24Irpef(rrcd0.Fields("idContatto").Value, rrcd0.Fields("IdBusta").Value)
                            .Fields("ImportoOneriP").Value = F24OneriPrevidenziali(rrcd0.Fields("idContatto").Value, rrcd0.Fields("IdBusta").Value)
                            .Fields("ImportoQuiescenza").Value = F24Quiescenza(rrcd0.Fields("numerotransazione").Value, rrcd0.Fields("idsede").Value)
                            .Fields("ImportoAltriOneri").Value = 0
                            .Fields("ImportoRimborsi").Value = F24RimborsiCoCoPro(rrcd0.Fields("idContatto").Value, rrcd0.Fields("IdBusta").Value)
                            ' ImportoCompensi excludes the quiescenza share, which is added back
                            ' separately in the total.
                            .Fields("ImportoCompensi").Value = F24Compensi(rrcd0.Fields("idContatto").Value, rrcd0.Fields("IdBusta").Value) - .Fields("ImportoQuiescenza").Value
                            ' The total adds compensi, rimborsi, altri oneri, quiescenza and IVA,
                            ' then subtracts erario and oneri; ImportoPrevidenza is stored but not
                            ' summed. E.g. compensi 1000 with quiescenza 50, rimborsi 20, IVA 0,
                            ' erario 200, oneri 100 gives ImportoCompensi 950 and total
                            ' 950+20+50-200-100 = 720.
                            .Fields("ImportoTotale").Value = .Fields("ImportoCompensi").Value + .Fields("ImportoRimborsi").Value + .Fields("ImportoAltriOneri").Value + .Fields("ImportoQuiescenza").Value + .Fields("ImportoIva").Value - .Fields("ImportoErario").Value - .Fields("ImportoOneriP").Value + 0
                        Case Else
                            .Fields("ImportoPrevidenza").Value = F24DebitiPrevidenza(rrcd0.Fields("idContatto").Value, rrcd0.Fields("IdBusta").Value) * -1
                            .Fields("ImportoIva").Value = F24IVA(rrcd0.Fields("idContatto").Value, rrcd0.Fields("IdBusta").Value) * -1
                            .Fields("ImportoErario").Value = F24Irpef(rrcd0.Fields("idContatto").Value, rrcd0.Fields("IdBusta").Value) * -1
                            .Fields("ImportoOneriP").Value = F24OneriPrevidenziali(rrcd0.Fields("idContatto").Value, rrcd0.Fields("IdBusta").Value) * -1

                            .Fields("ImportoQuiescenza").Value = F24Quiescenza(rrcd0.Fields("numerotransazione").Value, rrcd0.Fields("idsede").Value) * -1
                            .Fields("ImportoAltriOneri").Value = 0
                            .Fields("ImportoRimborsi").Value = F24RimborsiCoCoPro(rrcd0.Fields("idContatto").Value, rrcd0.Fields("IdBusta").Value) * -1
                            .Fields("ImportoCompensi").Value = (F24Compensi(rrcd0.Fields("idContatto").Value, rrcd0.Fields("IdBusta").Value) - F24Quiescenza(rrcd0.Fields("numerotransazione").Value, rrcd0.Fields("idsede").Value)) * -1
                            ' With every part negated, the same inputs give ImportoCompensi -950
                            ' and total -720.
                            .Fields("ImportoTotale").Value = .Fields("ImportoCompensi").Value + .Fields("ImportoRimborsi").Value + .Fields("ImportoAltriOneri").Value + .Fields("ImportoQuiescenza").Value + .Fields("ImportoIva").Value - .Fields("ImportoErario").Value - .Fields("ImportoOneriP").Value + 0
                    End Select
                    ' Aliquota is stored as returned on both paths, never negated.
                    .Fields("Aliquota").Value = F24Aliquota(rrcd0.Fields("idContatto").Value, rrcd0.Fields("IdBusta").Value)
                    .Update()
                End With
                ' If adding P would pass the maximum, PP is first reset to 0, which keeps the bar
                ' within its range; otherwise it just advances by P.
                If P + PP > ProgressBar1.Maximum Then
                    PP = 0
                End If
                PP = PP + P
                ProgressBar1.Value = PP
                rrcd0.MoveNext()
            Loop
            ' Close_rrcd runs after the last Update and before the report opens.
            Close_rrcd()
            ' One report per id, all from Percorso_db: F24CertificatiPercipienti for 9,
            ' F24CertificatiRiep1 for 10, F24Certificati101 for 11.
            If Id_Scelta = 9 Then
                AccessReport(Percorso_db, "F24CertificatiPercipienti", 2)
            End If
            If Id_Scelta = 10 Then
                AccessReport(Percorso_db, "F24CertificatiRiep1", 2)
            End If
            If Id_Scelta = 11 Then
                AccessReport(Percorso_db, "F24Certificati101", 2)
            End If
            Cursor = Cursors.Default
        End If
        ' Reached by every branch that does not exit early, so the cursor is reset even where a
        ' branch does not do it itself.
        Cursor = Cursors.Default
        ' Exit Sub keeps normal flow from falling into the handler.
        Exit Sub
' Shows the error text and resumes at the statement after the one that failed, so the branch goes
' on to later SQL and the report.
Eccola:
        MsgBox(Err.Description)
        Resume Next
    End Sub
    ''' <summary>
    ''' Closes without acting on the dates; FormClosed still runs.
    ''' </summary>
    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Selects the whole text on entry, so typing replaces the previous date.
    ''' </summary>
    Private Sub DataFine_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Datafine.Enter
        With Datafine
            .Select(0, Len(.Text))
        End With
    End Sub

    ''' <summary>
    ''' On Enter, a non-empty entry goes through Formatta_data, which sets valida and the normalised
    ''' Val_Data. Invalid text is reselected and keeps focus; valid text is written back, stored in
    ''' DateContab(1), and focus moves to Command1. An empty box does nothing.
    ''' </summary>
    Private Sub Datafine_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Datafine.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            If IsNothing.IsNt(Me.Datafine.Text) = False Then
                Val_Data = Me.Datafine.Text
                Formatta_data(Val_Data, valida)
                If valida = False Then
                    Me.Datafine.SelectionStart = 0
                    Me.Datafine.SelectionLength = Len(Me.Datafine.Text)
                    Me.Datafine.Focus()
                Else
                    Me.Datafine.Text = Val_Data
                    Me.Datafine.Text = Val_Data
                    DateContab(1) = Me.Datafine.Text
                    Command1.Focus()
                End If
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub DataInizio_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Datainizio.Enter
        With Datainizio
            .Select(0, Len(.Text))
        End With
    End Sub
    ''' <summary>
    ''' Same flow as Datafine_KeyPress, but a valid start date goes to DateContab(0) and focus moves
    ''' on to Datafine.
    ''' </summary>
    Private Sub DataInizio_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Datainizio.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            If IsNothing.IsNt(Me.Datainizio.Text) = False Then
                Val_Data = Me.Datainizio.Text
                Formatta_data(Val_Data, valida)
                If valida = False Then
                    Me.Datainizio.SelectionStart = 0
                    Me.Datainizio.SelectionLength = Len(Me.Datainizio.Text)
                    Me.Datainizio.Focus()
                Else
                    Me.Datainizio.Text = Val_Data
                    Me.Datainizio.Text = Val_Data
                    DateContab(0) = Me.Datainizio.Text
                    Me.Datafine.Focus()
                End If
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' F8 refills the start date from F_DataEsercizio, then lowers it to DataMinimaGruppo or
    ''' DataMinimaProgetto when either is earlier. The second test compares against the
    ''' already-lowered text, so the result is the earliest of the three. Nothing happens when
    ''' Id_Scelta is 99.
    ''' </summary>
    Private Sub Datainizio_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Datainizio.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        If KeyCode = System.Windows.Forms.Keys.F8 Then
            If Not Id_Scelta = 99 Then
                Me.Datainizio.Text = F_DataEsercizio()
                If DataMinimaGruppo() < CDate(Me.Datainizio.Text) Then : Me.Datainizio.Text = DataMinimaGruppo() : End If
                If DataMinimaProgetto() < CDate(Me.Datainizio.Text) Then : Me.Datainizio.Text = DataMinimaProgetto() : End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Prefills the start with F_DataEsercizio and the end with the latest
    ''' partitadoppia.datatransazione; errors are ignored, so either box may keep its designed text.
    ''' </summary>
    Private Sub Scegli_date_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        Me.Datainizio.Text = F_DataEsercizio()
        On Error Resume Next
        ' MAX returns one row even on an empty table, holding Null then, so the Null test leaves
        ' Datafine unchanged in that case.
        rrcd0.Open("select max(datatransazione) as Datareport from partitadoppia", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If IsNothing.IsNt(rrcd0.Fields("DataReport").Value) = False And rrcd0.EOF = False Then
            Me.Datafine.Text = CDate(rrcd0.Fields("DataReport").Value)
        End If
        ' rrcd0 is a shared recordset, closed here so Command1_Click can open it again.
        rrcd0.Close()
        Me.Datainizio.Focus()
    End Sub
    ''' <summary>
    ''' Back_Form runs only when IsLd reports Scegli_date as loaded; errors here are ignored.
    ''' </summary>
    Private Sub Scegli_date_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        If IsLd("Scegli_date") = False Then Exit Sub
        Back_Form()
    End Sub
End Class
