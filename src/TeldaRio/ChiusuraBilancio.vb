' Closes an accounting period by building scratch tables from partitadoppia and posting balancing
' entries back into it. Command6 checks the base groups, fills Chiusura<NomePc> with balances
' summed between DataInizioPeriodo and DataDefinitiva (Calcola_Chiusure) and tags them with
' closing and opening groups (CaricaAperture). Command7 then marks the period as definito, writes
' closing and opening entry pairs through Aggiorna_Lgg and drops the table. Command4 and Command13
' follow the same two steps with Utile<NomePc> and Aggiorna_Lgg_Risultato. All steps share
' DateEnd, sql, TblInput and the rrcd0/rrcd4 recordsets.
Option Strict Off
Option Explicit On
Imports ADODB
Partial Friend Class ChiusuraBilancio
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Day after DataDefinitiva, set inside the opening loop of Aggiorna_Lgg and written as the
    ''' date of every opening entry.
    ''' </summary>
    Dim DataComodo As Date
    ''' <summary>
    ''' Progress counters reset by Calcola_Chiusure before the aggregate insert, where the bar is
    ''' only moved to fixed values.
    ''' </summary>
    Dim Passi, Passo_attuale As Double
    ''' <summary>
    ''' Step size and running position for the per-row progress in Aggiorna_Lgg. Passi1 is the bar's
    ''' Maximum divided by the row count, so a Maximum of 100 over 40 rows advances 2.5 per row.
    ''' </summary>
    Dim Passi1, Passo_attuale1 As Double
    Dim Passi2, Passo_attuale2 As Double
    ''' <summary>
    ''' Set by Calcola_Chiusure. CaricaAperture reads DateEnd to date every scratch row, so it must
    ''' run after Calcola_Chiusure in the same session, as Command6 does.
    ''' </summary>
    Dim DateStart, DateEnd As Date
    ''' <summary>
    ''' Rebuilds Chiusura&lt;NomePc&gt; from scratch. It holds one row per distinct key combination
    ''' of partitadoppia in the period, with net amounts. Rows with no net movement are removed, and
    ''' each remaining row gets the closing group its IDMacro calls for.
    ''' </summary>
    Private Sub Calcola_Chiusure()
        ' Any failing statement jumps to L1, which shows the error text and resumes at the next
        ' statement. A failed step is reported, but the procedure does not abort.
        On Error GoTo L1

        ' Checked before any database work, so a bad date leaves the scratch table untouched.
        If Not IsDate(DataDefinitiva.Text) Then
            MsgBox(S_WrongDate)
            DataDefinitiva.Focus()
            Exit Sub
        End If
        ProgressBar1.Visible = True

        ' If IsNt flags any of the five base-group lookups, the procedure stops before the old
        ' scratch table is dropped. Command6 repeats these checks before calling here.
        If IsNt(F_GruppoAvanzoEsercizioE) Then
            MsgBox(S_MissContiTabBase)
            Exit Sub
        End If
        If IsNt(F_GruppoAvanzoEsercizioP) Then
            MsgBox(S_MissContiTabBase)
            Exit Sub
        End If
        If IsNt(Id_GruppoChiusuraE) Then
            MsgBox(S_MissContiTabBase)
            Exit Sub
        End If
        If IsNt(Id_GruppoChiusuraP) Then
            MsgBox(S_MissContiTabBase)
            Exit Sub
        End If
        If IsNt(Id_GruppoApertura) Then
            MsgBox(S_MissContiTabBase)
            Exit Sub
        End If
        ApriDataBases.ApriTabT()
        ' DROP fails when the table does not exist yet, as on the first run. The error is ignored
        ' so the CREATE below still runs.
        On Error Resume Next
        EseguiSqlComm("drop table Chiusura" & NomePc)

        On Error GoTo L1
        ' The table name carries the NomePc suffix, so callers with different NomePc values build
        ' separate tables. The columns are the grouping keys of partitadoppia plus the Chiudere
        ' flag, the closing and opening group ids, the two net amounts and an identity key.
        sql = "CREATE TABLE [Chiusura" & NomePc & "] ("
        sql = sql & vbCrLf & "[IDMacro] int NULL"
        sql = sql & vbCrLf & ",[IDAreaBil] int NULL"
        sql = sql & vbCrLf & ",[IDGruppi] nVarchar(25) NULL"
        sql = sql & vbCrLf & ",[IDGruppo] int NULL"
        sql = sql & vbCrLf & ",[IdProgetto] int NULL"
        sql = sql & vbCrLf & ",[IdConto] int NULL"
        sql = sql & vbCrLf & ",[IdContatto] int NULL"
        sql = sql & vbCrLf & ",[IdValuta] int NULL"
        sql = sql & vbCrLf & ",[DataTransazione] smalldatetime NULL"
        ' Starts at 0 for every inserted row. CaricaAperture then rewrites it for the whole table.
        sql = sql & vbCrLf & ",[Chiudere] bit NOT NULL default '0'"
        sql = sql & vbCrLf & ",[IDC_Partita] int NULL"
        sql = sql & vbCrLf & ",[IDC_Partita_Apertura] int NULL"
        sql = sql & vbCrLf & ",[Valuta] money NULL"
        sql = sql & vbCrLf & ",[Euro] money NULL"
        sql = sql & vbCrLf & ",[IdNum] int not null identity(1,1)"
        sql = sql & vbCrLf & ",[IDC_Partita_magazzino] int NULL default '0'"
        sql = sql & vbCrLf & ")"
        EseguiSqlComm(sql)


        ' DateSerial rebuilds both dates from their year, month and day, dropping any time part.
        ' When the start is later than the end, the start falls back to the first day of year 2000
        ' so the BETWEEN range is not empty.
        DateStart = DateSerial(Year(DataInizioPeriodo.Text), Month(DataInizioPeriodo.Text), DateAndTime.Day(DataInizioPeriodo.Text))
        DateEnd = DateSerial(Year(DataDefinitiva.Text), Month(DataDefinitiva.Text), DateAndTime.Day(DataDefinitiva.Text))
        If DateStart > DateEnd Then
            DateStart = DateSerial(2000, 1, 1)
        End If
        ' ProgressBar2 is reset and kept hidden while the aggregate query runs.
        Passi = 0
        Passo_attuale = 0
        ProgressBar2.Value = Passo_attuale
        ProgressBar2.Enabled = True
        ProgressBar2.Visible = False
        ' Net amounts per key combination: Valuta sums ImportoDepositi minus ImportoPrelievi and
        ' Euro sums EuroDepositi minus EuroPrelievi. Two movements on the same keys, depositing
        ' 100 and withdrawing 30, give one row with 70. BETWEEN includes both end dates.
        sql = "INSERT INTO Chiusura" & NomePc & " ("
        sql = sql & vbCrLf & "IDMacro, IDAreaBil, IDGruppi, IDGruppo, IdProgetto, IDConto, IDContatto, IdValuta, Valuta, Euro"
        sql = sql & vbCrLf & ")"
        sql = sql & vbCrLf & "SELECT "
        sql = sql & vbCrLf & " IDMacro, IDAreaBil, IDGruppi, IDGruppo, IdProgetto, IDConto, IDContatto, IdValuta, SUM(ImportoDepositi - ImportoPrelievi) AS Valuta, SUM(EuroDepositi - EuroPrelievi) as Euro"
        sql = sql & vbCrLf & " FROM "
        sql = sql & vbCrLf & " partitadoppia"
        sql = sql & vbCrLf & " WHERE Datatransazione between " & StringaData(DateStart) & " and " & StringaData(DateEnd)
        sql = sql & vbCrLf & " GROUP BY "
        sql = sql & vbCrLf & " IDMacro, IDAreaBil, IDGruppi, IDGruppo, IdProgetto, IDConto, IDContatto, IdValuta"


        SalvaInTxtComando(sql)

        EseguiSqlComm(sql)
        ProgressBar2.Value = 0
        On Error GoTo L0
L0:
        ' NULL sums are turned into 0 first because "Valuta = 0" is not true for NULL in SQL.
        ' Without this, rows whose sums are NULL would escape the delete below.
        TblInput = "update  Chiusura" & NomePc & " set Valuta = 0 Where Valuta Is null "
        EseguiSqlComm(TblInput)
        TblInput = "update  Chiusura" & NomePc & " set Euro = 0 Where Euro Is null "
        EseguiSqlComm(TblInput)
        ' Rows where both nets are zero would produce no entries, so they are removed here.
        ' Aggiorna_Lgg also skips such rows.
        TblInput = "delete from  Chiusura" & NomePc & " Where Valuta = 0 And Euro  = 0  "
        EseguiSqlComm(TblInput)

        ' Rows with IDMacro 3 to 6, or whose idconto equals F_GruppoAvanzoEsercizioE(), get the
        ' Id_GruppoChiusuraE group as IDC_Partita.
        TblInput = "Update "
        TblInput = TblInput & " Chiusura" & NomePc
        TblInput = TblInput & " set IDC_Partita = " & Id_GruppoChiusuraE()
        TblInput = TblInput & " WHERE"
        TblInput = TblInput & "  (IDMacro between 3 and 6) "
        TblInput = TblInput & "  Or idconto= " & F_GruppoAvanzoEsercizioE()
        EseguiSqlComm(TblInput)
        ' The progress values here are fixed milestones, not measured progress.
        ProgressBar2.Value = 15
        ProgressBar2.Value = 30
        ' Runs after the first update, so a row that matches both conditions ends with the
        ' Id_GruppoChiusuraP group. Rows that match neither keep a NULL IDC_Partita.
        TblInput = "Update "
        TblInput = TblInput & " Chiusura" & NomePc
        TblInput = TblInput & " set IDC_Partita = " & Id_GruppoChiusuraP()
        TblInput = TblInput & " WHERE "
        TblInput = TblInput & "  (IDMacro between 1 and 2) "
        EseguiSqlComm(TblInput)
        ProgressBar2.Value = 45
        ProgressBar2.Value = 70
        ProgressBar2.Value = 85

        ProgressBar2.Value = ProgressBar2.Maximum
        ProgressBar1.Visible = False

        Close_rrcd()
        Exit Sub
' Error handler for the whole procedure. Resume Next continues with the statement after the one
' that failed.
L1:
        MsgBox(Err.Description)
        Resume Next
    End Sub
    ''' <summary>
    ''' Decides which scratch rows also produce opening entries, then stamps every row with the
    ''' closing date. All rows are first flagged chiudere; only IDMacro 1 to 2 rows are cleared and
    ''' so receive IDC_Partita_Apertura. Aggiorna_Lgg's second pass selects rows on
    ''' IDC_Partita_Apertura &gt; 0.
    ''' </summary>
    Private Sub CaricaAperture()
        Dim Idconto As Integer
        Idconto = Id_GruppoAperturaMagazzinoIniziale()

        TblInput = "UPDATE "
        TblInput = TblInput & " Chiusura" & NomePc
        TblInput = TblInput & " set "
        ' Any non-zero value sets a bit column to 1, so -1 flags every row before the IDMacro 1 to
        ' 2 rows are cleared below.
        TblInput = TblInput & " chiudere = -1"
        EseguiSqlComm(TblInput)
        ProgressBar2.Value = 0

        TblInput = "UPDATE "
        TblInput = TblInput & " Chiusura" & NomePc
        TblInput = TblInput & " set "
        TblInput = TblInput & " chiudere = 0"
        TblInput = TblInput & " WHERE "
        TblInput = TblInput & "  (IDMacro between 1 and 2) "
        EseguiSqlComm(TblInput)
        ProgressBar2.Value = 0
        ' From here on, errors are ignored so the remaining updates still run if one fails.
        On Error Resume Next
        TblInput = "delete from  " & " Chiusura" & NomePc & " Where Valuta = 0 And Euro  = 0"
        EseguiSqlComm(TblInput)
        ' These loops only sweep ProgressBar2 up and back down as visual feedback; no work happens
        ' inside them.
        For i = 1 To 100
            ProgressBar2.Value = i
        Next i
        For i = 1 To 100
            ProgressBar2.Value = 100 - i
        Next i
        ProgressBar2.Value = 0

        ' Only rows left at chiudere = 0 get an opening group. The others keep NULL, which the
        ' "IDC_Partita_Apertura > 0" filter in Aggiorna_Lgg excludes.
        TblInput = "UPDATE "
        TblInput = TblInput & " Chiusura" & NomePc
        TblInput = TblInput & " SET IDC_Partita_Apertura = " & Id_GruppoApertura()
        TblInput = TblInput & " where chiudere = 0 "
        EseguiSqlComm(TblInput)

        ' Every row takes DateEnd. Aggiorna_Lgg copies this date onto the closing entries and uses
        ' the following day for the openings.
        TblInput = "UPDATE  Chiusura" & NomePc
        TblInput = TblInput & " SET DataTransazione = " & StringaData(DateEnd)
        EseguiSqlComm(TblInput)
        ProgressBar2.Value = ProgressBar2.Maximum
    End Sub
    ''' <summary>
    ''' Before closing the form, fills any missing idSede in partitadoppia with Id_sedeglobale.
    ''' Errors are ignored so the form closes even if the update fails.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        On Error Resume Next

        sql = "UPDATE partitadoppia set idSede = " & Id_sedeglobale & " where IdSede is null"
        cn.Execute(sql)
        Me.Close()
    End Sub
    ''' <summary>
    ''' After confirmation, posts the rows prepared by Command4 in Utile&lt;NomePc&gt;. Answering No
    ''' leaves everything unchanged.
    ''' </summary>
    Private Sub Command13_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command13.Click
        If MsgBox(S_SalvoPn, MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
            On Error Resume Next
            Aggiorna_Lgg_Risultato()
        Else
            Exit Sub
        End If
        Me.Cursor = Cursors.AppStarting
        Me.Enabled = False
        Me.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Builds Utile&lt;NomePc&gt;: one row per area and project with the net of IDMacro 3 and 5
    ''' movements in the period. It then assigns each row the closing account and closing group for
    ''' its area, ready for Aggiorna_Lgg_Risultato.
    ''' </summary>
    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        If IsNt(Id_GruppoChiusuraACP) Then
            MsgBox(S_MissContiTabBase)
            Exit Sub
        End If
        ' The drop may fail when the table is absent, so that error is ignored. Later failures go
        ' to L0, which reports them and continues.
        On Error Resume Next
        cn.Execute("drop table Utile" & NomePc)
        Dim anno As Integer
        Dim idareabil, idprogetto As Double
        On Error GoTo L0
        sql = "CREATE TABLE [Utile" & NomePc & "] ("
        sql = sql & vbCrLf & "[IDConto] int NULL,"
        sql = sql & vbCrLf & "[DataTransazione] smalldatetime NULL,"
        sql = sql & vbCrLf & "[Importo] Decimal(18,2) NULL,"
        sql = sql & vbCrLf & "[Euro] Decimal(18,2) NULL,"
        sql = sql & vbCrLf & "[IdValuta] int NULL,"
        sql = sql & vbCrLf & "[IdProgetto] int NULL,"
        sql = sql & vbCrLf & "[idAreaBil] int NULL,"

        sql = sql & vbCrLf & "[IDC_Partita] int NULL,"
        sql = sql & vbCrLf & "IdNum int Not null identity(1,1)"
        sql = sql & vbCrLf & ")"
        cn.Execute(sql)

        ' Groups by IDAreaBil and IdProgetto, dates every row at DataDefinitiva and fixes IdValuta
        ' at 1001. IdConto and IdC_Partita are inserted as 0 and filled below. Two area-1
        ' movements on one project netting 50 and -20 give a single row of 30.
        sql = " INSERT INTO Utile" & NomePc & " ("
        sql = sql & vbCrLf & "DataTransazione "
        sql = sql & vbCrLf & ",Importo "
        sql = sql & vbCrLf & ",Euro "
        sql = sql & vbCrLf & ",idValuta "
        sql = sql & vbCrLf & ",IdProgetto "
        sql = sql & vbCrLf & ",IdAreaBil "
        sql = sql & vbCrLf & ",IdConto "
        sql = sql & vbCrLf & ",IdC_Partita "
        sql = sql & vbCrLf & ")"
        sql = sql & vbCrLf & "SELECT"
        sql = sql & vbCrLf & StringaData(CDate(DataDefinitiva.Text))
        sql = sql & vbCrLf & ",Sum(ImportoDepositi-ImportoPrelievi) "
        sql = sql & vbCrLf & ",Sum(EuroDepositi-Europrelievi) "
        sql = sql & vbCrLf & ",1001 "
        sql = sql & vbCrLf & ",IdProgetto "
        sql = sql & vbCrLf & ",IdAreaBil "
        sql = sql & vbCrLf & ",0 "
        sql = sql & vbCrLf & ",0 "
        sql = sql & vbCrLf & "From partitadoppia"
        sql = sql & vbCrLf & " WHERE "
        sql = sql & vbCrLf & "(DataTransazione between "
        ' Unlike Calcola_Chiusure, there is no fallback start date here, so a DataInizioPeriodo
        ' later than DataDefinitiva selects no rows.
        sql = sql & vbCrLf & StringaData(CDate(DataInizioPeriodo.Text))
        sql = sql & vbCrLf & " And "
        sql = sql & vbCrLf & StringaData(CDate(DataDefinitiva.Text))
        sql = sql & vbCrLf & ")"
        sql = sql & vbCrLf & " And (IDMacro = 3 Or IDMacro = 5)"
        sql = sql & vbCrLf & " GROUP BY IDAreaBil, IdProgetto"
        cn.Execute(sql)
        ' Replaces the area with the one stored on the project in progetti. A project with no
        ' matching progetti row gets a NULL area, which the loop below treats as 0.
        sql = "Update Utile" & NomePc & " Set IdAreaBil = " & "(SELECT idAreaBil " & "  From progetti " & "   where   Id= Utile" & NomePc & ".idProgetto)"
        cn.Execute(sql)
        ' Walks the table with a keyset cursor and writes the closing account for areas 1 to 5. It
        ' uses the row's project and the year of DataDefinitiva. Any other area keeps idConto 0.
        With rrcd0
            .Open("Utile" & NomePc, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            While Not rrcd0.EOF
                idareabil = 0
                If Not IsDBNull(.Fields("Idareabil").Value) Then idareabil = .Fields("Idareabil").Value
                idprogetto = .Fields("Idprogetto").Value
                anno = Year(DataDefinitiva.Text)
                Select Case idareabil
                    Case 1
                        .Fields("idConto").Value = Id_ContoChiusuraACE(idprogetto, anno)
                        .Update()
                    Case 2
                        .Fields("idConto").Value = Id_ContoChiusuraAAE(idprogetto, anno)
                        .Update()
                    Case 3
                        .Fields("idConto").Value = Id_ContoChiusuraAFRE(idprogetto, anno)
                        .Update()
                    Case 4
                        .Fields("idConto").Value = Id_ContoChiusuraASE(idprogetto, anno)
                        .Update()
                    Case 5
                        .Fields("idConto").Value = Id_ContoChiusuraAEE(idprogetto, anno)
                        .Update()
                End Select
                .MoveNext()
            End While
            .Close()
        End With
        ' Each area from 1 to 5 gets its own closing group as IDC_Partita. Rows in any other area
        ' keep the 0 inserted above.
        sql = "UPDATE Utile" & NomePc & " set IDC_Partita =" & Id_GruppoChiusuraACP()
        sql = sql & vbCrLf & " where idareabil = 1"
        cn.Execute(sql)
        sql = "UPDATE Utile" & NomePc & " set IDC_Partita =" & Id_GruppoChiusuraAAP()
        sql = sql & vbCrLf & " where idareabil = 2"
        cn.Execute(sql)
        sql = "UPDATE Utile" & NomePc & " set IDC_Partita =" & Id_GruppoChiusuraAFRP()
        sql = sql & vbCrLf & " where idareabil = 3"
        cn.Execute(sql)
        sql = "UPDATE Utile" & NomePc & " set IDC_Partita =" & Id_GruppoChiusuraASP()
        sql = sql & vbCrLf & " where idareabil = 4"
        cn.Execute(sql)
        sql = "UPDATE Utile" & NomePc & " set IDC_Partita =" & Id_GruppoChiusuraAEP()
        sql = sql & vbCrLf & " where idareabil = 5"
        cn.Execute(sql)
        Exit Sub
' Error handler: shows the message and resumes after the failing statement.
L0:
        MsgBox(Err.Description)
        Resume Next

    End Sub
    ''' <summary>
    ''' Checks that the base groups are configured, then builds and tags the scratch table. The form
    ''' is disabled while this runs.
    ''' </summary>
    Private Sub Command6_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command6.Click
        If IsNt(F_GruppoAvanzoEsercizioE) Then
            MsgBox(S_MissContiTabBase)
            Exit Sub
        End If
        If IsNt(F_GruppoAvanzoEsercizioP) Then
            MsgBox(S_MissContiTabBase)
            Exit Sub
        End If
        If IsNt(Id_GruppoApertura) Then
            MsgBox(S_MissContiTabBase)
            Exit Sub
        End If
        If IsNt(F_GruppoAvanzoEsercizioE) Then
            MsgBox(S_MissContiTabBase)
            Exit Sub
        End If
        If IsNt(F_GruppoAvanzoEsercizioP) Then
            MsgBox(S_MissContiTabBase)
            Exit Sub
        End If
        If IsNt(Id_GruppoChiusuraE) Then
            MsgBox(S_MissContiTabBase)
            Exit Sub
        End If
        If IsNt(Id_GruppoChiusuraP) Then
            MsgBox(S_MissContiTabBase)
            Exit Sub
        End If
        If IsNt(Id_GruppoApertura) Then
            MsgBox(S_MissContiTabBase)
            Exit Sub
        End If

        Me.Cursor = Cursors.AppStarting
        Me.Enabled = False

        ' Errors are ignored from here, so the form is always re-enabled at the end even if a step
        ' fails.
        On Error Resume Next
        ' Missing idcontatto, idconto and idprogetto become 0 before grouping. The keys copied
        ' into the scratch table, and later back into partitadoppia, are then 0 rather than NULL.
        sql = "Update partitadoppia set idcontatto = 0 where idcontatto Is null"
        cn.Execute(sql)

        sql = "Update partitadoppia set idconto = 0 where idconto Is null"
        cn.Execute(sql)
        sql = "Update partitadoppia set idprogetto = 0 where idprogetto Is null"
        cn.Execute(sql)

        ' The order is required: CaricaAperture works on the table and the DateEnd that
        ' Calcola_Chiusure has just produced.
        Calcola_Chiusure()
        CaricaAperture()

        Close_rrcd()

        Me.Enabled = True
        ProgressBar1.Visible = False
        ProgressBar2.Visible = False
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Posts the scratch table after confirmation. It first flags every movement up to and
    ''' including DataDefinitiva as definito and checks the table has rows, then writes the entries.
    ''' Whatever the answer, it fills missing IdTransazione values and drops the table, so Command6
    ''' has to run again before the next post.
    ''' </summary>
    Private Sub Command7_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command7.Click
        Me.Cursor = Cursors.AppStarting
        Me.Enabled = False
        Dim dataSuccessiva As Date
        If MsgBox(S_SalvoPn, MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
            Close_rrcd()

            ApriDataBases.ApriTabT()

            On Error Resume Next
            TblInput = "UPDATE "
            TblInput = TblInput & " partitadoppia "
            TblInput = TblInput & " Set definito = -1"
            ' DateSerial rolls over month and year ends, so day 31 of month 12 plus one becomes
            ' day 1 of month 1 of the next year. Comparing "< next day" also includes movements
            ' with a time part on the final day.
            dataSuccessiva = DateSerial(Year(DataDefinitiva.Text), Month(DataDefinitiva.Text), DateAndTime.Day(DataDefinitiva.Text) + 1)
            ' The literal is built as year-month-day and converted with SQL Server style 102.
            TblInput = TblInput & " WHERE (DataTransazione < " & "CONVERT(DATETIME,  '" & Year(dataSuccessiva) & "-" & Month(dataSuccessiva) & "-" & DateAndTime.Day(dataSuccessiva) & "',102))"
            EseguiSqlComm(TblInput)
            ProgressBar1.Value = 0
            ProgressBar2.Value = 0

            TblInput = "chiusura" & NomePc
            On Error GoTo L0
L0:
            ' An empty table stops the post here, restoring the form. This path exits before the
            ' table is dropped.
            rrcd0.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If rrcd0.EOF Then
                MsgBox(S_NoRcd)
                rrcd0.Close()
                Me.Enabled = True
                Me.Cursor = System.Windows.Forms.Cursors.Default
                Exit Sub
            End If
            rrcd0.Close()
            On Error Resume Next
            ' Aggiorna_Lgg writes the entry pairs. Aggiorna_Lgg_Oneri then only refreshes the
            ' counter row and reports completion. Errors from both are ignored.
            Aggiorna_Lgg()
            Close_rrcd()
            Aggiorna_Lgg_Oneri()
            On Error Resume Next
        End If

        ' New rows get IdTransazione = IdNum * 1000 + Id_sedeglobale, so IdNum 42 with sede 3
        ' gives 42003. The results stay distinct across sede values while Id_sedeglobale is
        ' between 0 and 999.
        sql = "UPDATE partitadoppia set IdTransazione = IdNum *1000 + " & Id_sedeglobale & " where idtransazione is null"
        cn.Execute(sql)

        ' Runs whether or not the user confirmed.
        TblInput = "DROP TABLE  " & "Chiusura" & NomePc
        cn.Execute(TblInput)

        Close_rrcd()
        Me.Enabled = True
        ProgressBar1.Visible = False
        ProgressBar2.Visible = False
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Writes the scratch table into partitadoppia as paired entries sharing one numerotransazione.
    ''' Each non-zero row gets a closing pair on its own date; rows with an opening group also get
    ''' an opening pair dated the next day. Within each pair, the second leg takes the opposite
    ''' side, so the pair nets to zero.
    ''' </summary>
    Private Sub Aggiorna_Lgg()
        Dim Idtransazione As Double
        If Not IsDate(DataDefinitiva.Text) Then
            MsgBox(S_WrongDate)
            DataDefinitiva.Focus()
            Exit Sub
        End If
        ' conta starts from the stored Contatore and adds the row counts of both passes. It is
        ' only used for the "n di total" label.
        Dim conta As Double = 0

        With rrcd0
            ' The contatorepd row is created when missing and a NULL Contatore is treated as 0.
            ' Iddate is then stamped with DataDefinitiva.
            .Open("contatorepd", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF Then
                .AddNew()
                .Fields("Contatore").Value = 0
            Else
                .MoveFirst()
                If IsDBNull(.Fields("Contatore").Value) Then
                    .Fields("Contatore").Value = 0
                End If
            End If
            conta = .Fields("Contatore").Value
            .Fields("Iddate").Value = CDate(DataDefinitiva.Text)
            .Update()
            .Close()
        End With
        ProgressBar1.Visible = True
        ProgressBar2.Visible = True


        TblInput = "Chiusura" & NomePc
        rrcd0.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        Passo_attuale1 = 0
        ProgressBar1.Value = 0
        rrcd0.MoveLast()
        ' Per-row progress step: a Maximum of 100 over 20 rows gives 5.
        Passi1 = ProgressBar1.Maximum / rrcd0.RecordCount
        conta = conta + rrcd0.RecordCount
        ProgressBar1.Value = 0

        ' Opened on a query matching idtransazione = 0 and used only as an insertion point for
        ' AddNew. The rows added here set no idtransazione; the update in Command7 fills it where
        ' it is NULL.
        TblOutput = "Select * from PartitaDoppia where idtransazione =0"
        rrcd4.Open(TblOutput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        rrcd0.MoveFirst()
        Dim ProgettoComodo As Double
        While Not rrcd0.EOF
            ' Rows whose Valuta and Euro are each missing or zero are skipped by the empty Then
            ' branch.
            If ((Not IsNumeric(rrcd0.Fields("Valuta").Value)) Or rrcd0.Fields("Valuta").Value = 0) And ((Not IsNumeric(rrcd0.Fields("Euro").Value)) Or rrcd0.Fields("Euro").Value = 0) Then
            Else

                ' Idtransazione is passed here before each pair, and the value it then holds is
                ' written as numerotransazione on both legs.
                AggiornaProgressivoPrimaNotaserie(Idtransazione)
                Me.Enabled = True
                Contatore.Text = Idtransazione & " di " & conta
                Contatore.Refresh()
                On Error GoTo L0
                rrcd4.AddNew()
                rrcd4.Fields("idconto").Value = rrcd0.Fields("idconto").Value
                If Not IsNt(rrcd0.Fields("idContatto").Value) Then
                    rrcd4.Fields("idContatto").Value = rrcd0.Fields("idContatto").Value
                Else
                    rrcd4.Fields("idContatto").Value = 0

                End If
                rrcd4.Fields("IdGruppo").Value = rrcd0.Fields("IdGruppo").Value
                rrcd4.Fields("IdProgetto").Value = rrcd0.Fields("IdProgetto").Value
                rrcd4.Fields("dataTransazione").Value = rrcd0.Fields("dataTransazione").Value
                rrcd4.Fields("DataFattura").Value = rrcd0.Fields("dataTransazione").Value
                rrcd4.Fields("numerotransazione").Value = Idtransazione
                rrcd4.Fields("IdSede").Value = Id_sedeglobale
                rrcd4.Fields("Ref_Nr").Value = ""
                rrcd4.Fields("Description").Value = "Chiusura periodo contabile"
                rrcd4.Fields("IdValuta").Value = rrcd0.Fields("IdValuta").Value
                rrcd4.Fields("Correzione").Value = -1
                rrcd4.Fields("Spunta").Value = -1
                rrcd4.Fields("Definito").Value = -1
                ' The leg on the original account reverses the row's balance. A positive Euro of
                ' 250 becomes europrelievi 250, and a negative -80 becomes eurodepositi 80. The
                ' side is chosen from the sign of Euro alone, and Valuta follows on the same side.
                If rrcd0.Fields("Euro").Value > 0 Then
                    rrcd4.Fields("importodepositi").Value = 0
                    rrcd4.Fields("importoprelievi").Value = rrcd0.Fields("Valuta").Value
                    rrcd4.Fields("eurodepositi").Value = 0
                    rrcd4.Fields("europrelievi").Value = rrcd0.Fields("Euro").Value
                End If
                If rrcd0.Fields("Euro").Value < 0 Then
                    rrcd4.Fields("importodepositi").Value = rrcd0.Fields("Valuta").Value * -1
                    rrcd4.Fields("importoprelievi").Value = 0
                    rrcd4.Fields("eurodepositi").Value = rrcd0.Fields("Euro").Value * -1
                    rrcd4.Fields("europrelievi").Value = 0
                End If
                ' For currency 1001, the local-currency columns are overwritten with the euro
                ' amounts, so both columns match.
                If rrcd4.Fields("IdValuta").Value = 1001 Then
                    rrcd4.Fields("importodepositi").Value = rrcd4.Fields("eurodepositi").Value
                    rrcd4.Fields("importoprelievi").Value = rrcd4.Fields("europrelievi").Value
                End If
                rrcd4.Fields("idModulo").Value = F_IdModulo(rrcd4.Fields("IdGruppo").Value)
                rrcd4.Fields("idQuadro").Value = F_IdQuadro(rrcd4.Fields("IdGruppo").Value)

                rrcd4.Fields("idMacro").Value = rrcd0.Fields("Idmacro").Value
                rrcd4.Fields("idAreaBil").Value = rrcd0.Fields("IdAreaBil").Value
                rrcd4.Fields("idGruppi").Value = rrcd0.Fields("idgruppi").Value
                rrcd4.Update()
                ' riga di raccordo in caso di rapporto che deve essere chiuso con chiusura di conto credito o debiti che comprende anche le aperture
                rrcd4.AddNew()
                rrcd4.Fields("idconto").Value = 0
                rrcd4.Fields("IdGruppo").Value = rrcd0.Fields("IDC_Partita").Value
                rrcd4.Fields("idprogetto").Value = 0
                rrcd4.Fields("idContatto").Value = 0
                rrcd4.Fields("dataTransazione").Value = rrcd0.Fields("dataTransazione").Value
                rrcd4.Fields("DataFattura").Value = rrcd0.Fields("dataTransazione").Value
                rrcd4.Fields("numerotransazione").Value = Idtransazione
                rrcd4.Fields("IdSede").Value = Id_sedeglobale
                rrcd4.Fields("Ref_Nr").Value = ""
                rrcd4.Fields("Description").Value = "Chiusura periodo contabile"
                rrcd4.Fields("IdValuta").Value = rrcd0.Fields("IdValuta").Value
                rrcd4.Fields("Correzione").Value = -1
                rrcd4.Fields("Spunta").Value = -1
                rrcd4.Fields("Definito").Value = -1

                If rrcd0.Fields("Euro").Value > 0 Then
                    rrcd4.Fields("importodepositi").Value = rrcd0.Fields("Valuta").Value
                    rrcd4.Fields("importoprelievi").Value = 0
                    rrcd4.Fields("eurodepositi").Value = rrcd0.Fields("Euro").Value
                    rrcd4.Fields("europrelievi").Value = 0
                End If
                If rrcd0.Fields("Euro").Value < 0 Then
                    rrcd4.Fields("importodepositi").Value = 0
                    rrcd4.Fields("importoprelievi").Value = rrcd0.Fields("Valuta").Value * -1
                    rrcd4.Fields("eurodepositi").Value = 0
                    rrcd4.Fields("europrelievi").Value = rrcd0.Fields("Euro").Value * -1
                End If
                If rrcd4.Fields("IdValuta").Value = 1001 Then
                    rrcd4.Fields("importodepositi").Value = rrcd4.Fields("eurodepositi").Value
                    rrcd4.Fields("importoprelievi").Value = rrcd4.Fields("europrelievi").Value
                End If
                rrcd4.Fields("idModulo").Value = F_IdModulo(rrcd4.Fields("IdGruppo").Value)
                rrcd4.Fields("idQuadro").Value = F_IdQuadro(rrcd4.Fields("IdGruppo").Value)

                ProgettoComodo = rrcd0.Fields("IdProgetto").Value
                ' When the group's idQuadro is neither 3 nor 5, the macro and gruppi come from
                ' group lookups and the area is 0. Otherwise they come from account lookups, with
                ' the area taken from the project.
                If rrcd4.Fields("idQuadro").Value <> 3 And rrcd4.Fields("idQuadro").Value <> 5 Then
                    rrcd4.Fields("idMacro").Value = F_IdMacroP(rrcd4.Fields("IdGruppo").Value)
                    rrcd4.Fields("idAreaBil").Value = 0
                    rrcd4.Fields("idGruppi").Value = F_IdGruppiP(rrcd4.Fields("IdGruppo").Value)
                Else
                    rrcd4.Fields("idMacro").Value = F_IdMacroC(rrcd4.Fields("IdConto").Value)
                    rrcd4.Fields("idAreaBil").Value = F_IdAreaBil(ProgettoComodo)
                    rrcd4.Fields("idGruppi").Value = F_IdGruppiC(rrcd4.Fields("IdConto").Value)
                End If

                rrcd4.Update()
            End If
            ' Advances the bar and wraps to 0 when the next step would pass Maximum, so Value
            ' never goes out of range. With Maximum 100 and a step of 30, the bar shows 30, 60,
            ' then 0.
            Passo_attuale1 = Passo_attuale1 + Passi1
            If Passo_attuale1 + Passi1 > ProgressBar1.Maximum Then
                Passo_attuale1 = 0
            End If
            ProgressBar1.Value = Passo_attuale1
            On Error GoTo L0
            rrcd0.MoveNext()
        End While
        rrcd0.Close()
        ' Second pass: only the rows CaricaAperture gave an opening group.
        TblInput = "select * from Chiusura" & NomePc & " where IDC_Partita_Apertura> 0"
        rrcd0.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        ProgressBar2.Value = 0
        rrcd0.MoveLast()
        Passo_attuale1 = 0
        Passi1 = ProgressBar2.Maximum / rrcd0.RecordCount
        conta = conta + rrcd0.RecordCount
        ProgressBar2.Visible = True
        rrcd0.MoveFirst()
        While Not rrcd0.EOF
            ' Day after DataDefinitiva, with the same month and year rollover as in Command7.
            DataComodo = DateSerial(Year(DataDefinitiva.Text), Month(DataDefinitiva.Text), DateAndTime.Day(DataDefinitiva.Text) + 1)
            If ((Not IsNumeric(rrcd0.Fields("Valuta").Value)) Or rrcd0.Fields("Valuta").Value = 0) And ((Not IsNumeric(rrcd0.Fields("Euro").Value)) Or rrcd0.Fields("Euro").Value = 0) Then
            Else

                AggiornaProgressivoPrimaNotaserie(Idtransazione)
                Contatore.Text = Idtransazione & " di " & conta
                Contatore.Refresh()
                rrcd4.AddNew()
                rrcd4.Fields("idconto").Value = rrcd0.Fields("idconto").Value
                rrcd4.Fields("IdGruppo").Value = rrcd0.Fields("IdGruppo").Value
                rrcd4.Fields("IdProgetto").Value = rrcd0.Fields("IdProgetto").Value

                If Not IsNt(rrcd0.Fields("idContatto").Value) Then
                    rrcd4.Fields("idContatto").Value = rrcd0.Fields("idContatto").Value
                Else
                    rrcd4.Fields("idContatto").Value = 0

                End If
                rrcd4.Fields("numerotransazione").Value = Idtransazione
                rrcd4.Fields("IdSede").Value = Id_sedeglobale
                rrcd4.Fields("Ref_Nr").Value = ""
                rrcd4.Fields("IdValuta").Value = rrcd0.Fields("IdValuta").Value
                rrcd4.Fields("dataTransazione").Value = DataComodo
                rrcd4.Fields("DataFattura").Value = DataComodo
                rrcd4.Fields("Description").Value = "Apertura periodo contabile"
                rrcd4.Fields("Ref_Nr").Value = ""
                rrcd4.Fields("Correzione").Value = -1
                rrcd4.Fields("Spunta").Value = -1
                rrcd4.Fields("Definito").Value = -1

                ' The opening leg restores the original balance on the account the next day. A
                ' positive Euro of 250 is posted as eurodepositi 250, so the closing pair and the
                ' opening pair together carry the balance across the period boundary.
                If rrcd0.Fields("Euro").Value > 0 Then
                    rrcd4.Fields("importodepositi").Value = rrcd0.Fields("Valuta").Value
                    rrcd4.Fields("importoprelievi").Value = 0
                    rrcd4.Fields("eurodepositi").Value = rrcd0.Fields("Euro").Value
                    rrcd4.Fields("europrelievi").Value = 0
                End If
                If rrcd0.Fields("Euro").Value < 0 Then
                    rrcd4.Fields("importodepositi").Value = 0
                    rrcd4.Fields("importoprelievi").Value = rrcd0.Fields("Valuta").Value * -1
                    rrcd4.Fields("eurodepositi").Value = 0
                    rrcd4.Fields("europrelievi").Value = rrcd0.Fields("Euro").Value * -1
                End If
                If rrcd4.Fields("IdValuta").Value = 1001 Then
                    rrcd4.Fields("importodepositi").Value = rrcd4.Fields("eurodepositi").Value
                    rrcd4.Fields("importoprelievi").Value = rrcd4.Fields("europrelievi").Value
                End If
                rrcd4.Fields("idModulo").Value = F_IdModulo(rrcd4.Fields("IdGruppo").Value)

                rrcd4.Fields("idQuadro").Value = F_IdQuadro(rrcd4.Fields("IdGruppo").Value)

                ProgettoComodo = rrcd0.Fields("IdProgetto").Value
                If rrcd4.Fields("idQuadro").Value <> 3 And rrcd4.Fields("idQuadro").Value <> 5 Then
                    rrcd4.Fields("idMacro").Value = F_IdMacroP(rrcd4.Fields("IdGruppo").Value)
                    rrcd4.Fields("idAreaBil").Value = 0
                    rrcd4.Fields("idGruppi").Value = F_IdGruppiP(rrcd4.Fields("IdGruppo").Value)
                Else
                    rrcd4.Fields("idMacro").Value = F_IdMacroC(rrcd4.Fields("IdConto").Value)
                    rrcd4.Fields("idAreaBil").Value = F_IdAreaBil(ProgettoComodo)
                    rrcd4.Fields("idGruppi").Value = F_IdGruppiC(rrcd4.Fields("IdConto").Value)
                End If

                rrcd4.Update()

                ' Counter leg on the IDC_Partita_Apertura group with the opposite side. Its
                ' classification always comes from group lookups with area 0, with no idQuadro
                ' check.
                rrcd4.AddNew()
                rrcd4.Fields("idGruppo").Value = rrcd0.Fields("IDC_Partita_Apertura").Value
                rrcd4.Fields("IdConto").Value = 0
                rrcd4.Fields("idprogetto").Value = 0
                rrcd4.Fields("idContatto").Value = 0
                rrcd4.Fields("numerotransazione").Value = Idtransazione
                rrcd4.Fields("IdSede").Value = Id_sedeglobale
                rrcd4.Fields("Ref_Nr").Value = ""
                rrcd4.Fields("dataTransazione").Value = DataComodo
                rrcd4.Fields("DataFattura").Value = DataComodo
                rrcd4.Fields("Description").Value = "Apertura periodo contabile"
                rrcd4.Fields("Ref_Nr").Value = ""
                rrcd4.Fields("IdValuta").Value = rrcd0.Fields("IdValuta").Value
                rrcd4.Fields("Correzione").Value = -1
                rrcd4.Fields("Spunta").Value = -1
                rrcd4.Fields("Definito").Value = -1

                If rrcd0.Fields("Euro").Value > 0 Then
                    rrcd4.Fields("importodepositi").Value = 0
                    rrcd4.Fields("importoprelievi").Value = rrcd0.Fields("Valuta").Value
                    rrcd4.Fields("eurodepositi").Value = 0
                    rrcd4.Fields("europrelievi").Value = rrcd0.Fields("Euro").Value
                End If
                If rrcd0.Fields("Euro").Value < 0 Then
                    rrcd4.Fields("importodepositi").Value = rrcd0.Fields("Valuta").Value * -1
                    rrcd4.Fields("importoprelievi").Value = 0
                    rrcd4.Fields("eurodepositi").Value = rrcd0.Fields("Euro").Value * -1
                    rrcd4.Fields("europrelievi").Value = 0
                End If
                If rrcd4.Fields("IdValuta").Value = 1001 Then
                    rrcd4.Fields("importodepositi").Value = rrcd4.Fields("eurodepositi").Value
                    rrcd4.Fields("importoprelievi").Value = rrcd4.Fields("europrelievi").Value
                End If
                rrcd4.Fields("idModulo").Value = F_IdModulo(rrcd4.Fields("IdGruppo").Value)

                rrcd4.Fields("idQuadro").Value = F_IdQuadro(rrcd4.Fields("IdGruppo").Value)

                rrcd4.Fields("idMacro").Value = F_IdMacroP(rrcd4.Fields("IdGruppo").Value)

                rrcd4.Fields("idAreaBil").Value = 0

                rrcd4.Fields("idGruppi").Value = F_IdGruppiP(rrcd4.Fields("IdGruppo").Value)
                rrcd4.Update()

            End If
            Passo_attuale1 = Passo_attuale1 + Passi1
            If Passo_attuale1 + Passi1 > ProgressBar2.Maximum Then
                Passo_attuale1 = 0
            End If
            ProgressBar2.Value = Passo_attuale1
            rrcd0.MoveNext()
        End While
        ' Errors are ignored while the recordsets are closed.
        On Error Resume Next

        rrcd0.Close()
        rrcd20.Close()
        rrcd4.Close()
        Close_rrcd()
        Exit Sub
' Error handler shared by both loops. It shows the message and resumes at the next statement.
L0:
        MsgBox(Err.Description)
        Resume Next
    End Sub
    ''' <summary>
    ''' Posts no entries. It only checks the date, creates or refreshes the contatorepd row the same
    ''' way as Aggiorna_Lgg, stamps Iddate and reports completion.
    ''' </summary>
    Private Sub Aggiorna_Lgg_Oneri()
        If Not IsDate(DataDefinitiva.Text) Then
            MsgBox(S_WrongDate)
            DataDefinitiva.Focus()
            Exit Sub
        End If

        With rrcd0
            .Open("contatorepd", cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF Then
                .AddNew()
                .Fields("Contatore").Value = 0
            Else
                .MoveFirst()
                If IsDBNull(.Fields("Contatore").Value) Then
                    .Fields("Contatore").Value = 0
                End If
            End If

            .Fields("Iddate").Value = CDate(DataDefinitiva.Text)
            .Update()
            .Close()
        End With
        ProgressBar1.Visible = True
        ProgressBar2.Visible = True
        MsgBox(S_Done)
        Exit Sub
        Resume Next
    End Sub
    ''' <summary>
    ''' Entering the date field disables every action button except Command1 and hides the progress
    ''' bars. The whole text is selected so typing replaces it.
    ''' </summary>
    Private Sub DataDefinitiva_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataDefinitiva.Enter
        Command1.Enabled = True
        Command4.Enabled = False
        Command6.Enabled = False
        Command7.Enabled = False
        Command13.Enabled = False
        ProgressBar1.Visible = False
        ProgressBar2.Visible = False
        With DataDefinitiva
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With
    End Sub
    ''' <summary>
    ''' Enter (13) or Tab (9) passes the text through Formatta_data and writes it back. The action
    ''' buttons are enabled, and focus moves to Command4, only when Formatta_data leaves NonValida
    ''' True; otherwise focus stays in the field.
    ''' </summary>
    Private Sub DataDefinitiva_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DataDefinitiva.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim NonValida As Boolean
        If KeyAscii = 13 Or KeyAscii = 9 Then
            Dim Data As String = DataDefinitiva.Text
            Formatta_data(Data, NonValida)
            DataDefinitiva.Text = Data
            If Not NonValida Then
                DataDefinitiva.Focus()
            Else
                Command4.Enabled = True
                Command6.Enabled = True
                Command7.Enabled = True
                Command13.Enabled = True
                Command4.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        ' A KeyAscii of 0 marks the key as handled so the control ignores it.
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Hides the language combo, sets it from Id_LinguaClient and fills the period start from
    ''' F_DataEsercizio. Errors are ignored throughout.
    ''' </summary>
    Private Sub ChiusuraBilancio_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next

        On Error Resume Next
        ComboLingua.Visible = False
        ComboLingua.Text = Id_LinguaClient

        DataInizioPeriodo.Text = F_DataEsercizio()
        Close_rrcd()
        Exit Sub
    End Sub
    ''' <summary>
    ''' Posts each row of Utile&lt;NomePc&gt; as a two-leg entry in currency 1001, dated with the
    ''' row's date. One leg sits on the row's closing account, whose group comes from
    ''' Conto_Collegato; the other sits on IDC_Partita with the opposite side. Afterwards it fills
    ''' missing IdTransazione and idSede values.
    ''' </summary>
    Private Sub Aggiorna_Lgg_Risultato()

        TblInput = "select * from Utile" & NomePc
        rrcd0.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If rrcd0.EOF Then
            MsgBox(S_NoRcd)
            rrcd0.Close()
            Exit Sub
        End If
        Dim creditori As Double
        Dim Idtransazione As Double
        Dim ProgettoComodo, Cc As Double
        creditori = 0
        ProgressBar1.Value = 0
        rrcd0.MoveLast()
        Cc = rrcd0.RecordCount
        ' With a single row, the bar goes straight to half. Otherwise Cc becomes the per-row step,
        ' so a Maximum of 100 over 4 rows gives 25.
        If Cc = 1 Then
            ProgressBar1.Value = ProgressBar1.Maximum / 2
        Else
            ProgressBar1.Value = 0
            Cc = ProgressBar1.Maximum / Cc
        End If

        TblOutput = "select * from partitadoppia where idtransazione =0"
        rrcd4.Open(TblOutput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        ' Errors inside the posting loop go to L0, which reports them and continues with the next
        ' statement.
        On Error GoTo L0
        rrcd0.MoveFirst()
        While Not rrcd0.EOF
            If IsNt(rrcd0.Fields("Euro").Value) Then
            Else
                AggiornaProgressivoPrimaNotaserie(Idtransazione)
                Contatore.Text = Idtransazione
                rrcd4.AddNew()
                rrcd4.Fields("idprogetto").Value = rrcd0.Fields("IdProgetto").Value
                rrcd4.Fields("Description").Value = "Risultato economico dell'esercizio "
                rrcd4.Fields("IdValuta").Value = 1001
                rrcd4.Fields("dataTransazione").Value = rrcd0.Fields("dataTransazione").Value
                rrcd4.Fields("DataFattura").Value = rrcd0.Fields("dataTransazione").Value
                rrcd4.Fields("Correzione").Value = -1
                rrcd4.Fields("Spunta").Value = -1
                rrcd4.Fields("Definito").Value = -1
                rrcd4.Fields("numerotransazione").Value = Idtransazione
                rrcd4.Fields("Idsede").Value = Id_sedeglobale
                rrcd4.Fields("Ref_Nr").Value = ""
                rrcd4.Fields("idconto").Value = rrcd0.Fields("idconto").Value
                rrcd4.Fields("IdGruppo").Value = Conto_Collegato(rrcd4.Fields("idconto").Value)
                rrcd4.Fields("importodepositi").Value = 0
                rrcd4.Fields("importoprelievi").Value = 0
                rrcd4.Fields("eurodepositi").Value = 0
                rrcd4.Fields("europrelievi").Value = 0
                ' The account leg takes the opposite side of the net, and a zero Euro leaves both
                ' sides 0. Euro -120 gives eurodepositi 120 here and europrelievi 120 on the
                ' counter leg below.
                If rrcd0.Fields("Euro").Value < 0 Then
                    rrcd4.Fields("eurodepositi").Value = rrcd0.Fields("Euro").Value * -1
                End If
                If rrcd0.Fields("Euro").Value > 0 Then
                    rrcd4.Fields("europrelievi").Value = rrcd0.Fields("Euro").Value
                End If
                ' The currency is always 1001 here, so the local columns simply copy the euro
                ' ones.
                rrcd4.Fields("importodepositi").Value = rrcd4.Fields("eurodepositi").Value
                rrcd4.Fields("importoprelievi").Value = rrcd4.Fields("europrelievi").Value

                rrcd4.Fields("idModulo").Value = F_IdModulo(rrcd4.Fields("IdGruppo").Value)
                rrcd4.Fields("idQuadro").Value = F_IdQuadro(rrcd4.Fields("IdGruppo").Value)
                ProgettoComodo = rrcd0.Fields("IdProgetto").Value

                If rrcd4.Fields("idQuadro").Value <> 3 And rrcd4.Fields("idQuadro").Value <> 5 Then
                    rrcd4.Fields("idMacro").Value = F_IdMacroP(rrcd4.Fields("IdGruppo").Value)
                    rrcd4.Fields("idAreaBil").Value = 0
                    rrcd4.Fields("idGruppi").Value = F_IdGruppiP(rrcd4.Fields("IdGruppo").Value)
                Else
                    rrcd4.Fields("idMacro").Value = F_IdMacroC(rrcd4.Fields("IdConto").Value)
                    rrcd4.Fields("idAreaBil").Value = F_IdAreaBil(ProgettoComodo)
                    rrcd4.Fields("idGruppi").Value = F_IdGruppiC(rrcd4.Fields("IdConto").Value)
                End If
                rrcd4.Update()
                ' aggiorno anche il risultato al passivo per chiudere senza accendersi l'utile al cliente

                rrcd4.AddNew()
                ' The counter leg carries project 0, so any area lookup in the classification
                ' below uses project 0.
                ProgettoComodo = 0
                rrcd4.Fields("idprogetto").Value = 0
                rrcd4.Fields("Description").Value = "Risultato economico dell'esercizio"
                rrcd4.Fields("IdValuta").Value = 1001
                rrcd4.Fields("dataTransazione").Value = rrcd0.Fields("dataTransazione").Value
                rrcd4.Fields("DataFattura").Value = rrcd0.Fields("dataTransazione").Value
                rrcd4.Fields("numerotransazione").Value = Idtransazione
                rrcd4.Fields("Idsede").Value = Id_sedeglobale
                rrcd4.Fields("Ref_Nr").Value = ""
                rrcd4.Fields("Correzione").Value = -1
                rrcd4.Fields("Spunta").Value = -1
                rrcd4.Fields("Definito").Value = -1

                rrcd4.Fields("idGruppo").Value = rrcd0.Fields("IDC_Partita").Value
                rrcd4.Fields("IdConto").Value = 0

                rrcd4.Fields("importodepositi").Value = 0
                rrcd4.Fields("importoprelievi").Value = 0
                rrcd4.Fields("europrelievi").Value = 0
                rrcd4.Fields("eurodepositi").Value = 0
                If rrcd0.Fields("Euro").Value < 0 Then
                    rrcd4.Fields("europrelievi").Value = rrcd0.Fields("Euro").Value * -1
                End If
                If rrcd0.Fields("Euro").Value > 0 Then
                    rrcd4.Fields("eurodepositi").Value = rrcd0.Fields("Euro").Value
                End If
                rrcd4.Fields("importodepositi").Value = rrcd4.Fields("eurodepositi").Value
                rrcd4.Fields("importoprelievi").Value = rrcd4.Fields("europrelievi").Value
                rrcd4.Fields("idModulo").Value = F_IdModulo(rrcd4.Fields("IdGruppo").Value)
                rrcd4.Fields("idQuadro").Value = F_IdQuadro(rrcd4.Fields("IdGruppo").Value)
                If rrcd4.Fields("idQuadro").Value <> 3 And rrcd4.Fields("idQuadro").Value <> 5 Then
                    rrcd4.Fields("idMacro").Value = F_IdMacroP(rrcd4.Fields("IdGruppo").Value)
                    rrcd4.Fields("idAreaBil").Value = 0
                    rrcd4.Fields("idGruppi").Value = F_IdGruppiP(rrcd4.Fields("IdGruppo").Value)
                Else
                    rrcd4.Fields("idMacro").Value = F_IdMacroC(rrcd4.Fields("IdConto").Value)
                    rrcd4.Fields("idAreaBil").Value = F_IdAreaBil(ProgettoComodo)
                    rrcd4.Fields("idGruppi").Value = F_IdGruppiC(rrcd4.Fields("IdConto").Value)
                End If
                rrcd4.Update()

            End If

            ' Unlike Aggiorna_Lgg, the bar is capped at Maximum instead of wrapping back to 0.
            If creditori + Cc < ProgressBar1.Maximum Then
                creditori = creditori + Cc
                ProgressBar1.Value = creditori
            Else
                ProgressBar1.Value = ProgressBar1.Maximum
            End If
            rrcd0.MoveNext()
        End While
        rrcd0.Close()
        rrcd4.Close()

        ' New rows get the same IdNum * 1000 + Id_sedeglobale identifier as in Command7, and any
        ' row without a sede gets Id_sedeglobale.
        sql = "UPDATE partitadoppia set IdTransazione = IdNum *1000 + " & Id_sedeglobale & " where idtransazione is null"
        cn.Execute(sql)
        sql = "UPDATE partitadoppia set idSede = " & Id_sedeglobale & " where IdSede is null"
        cn.Execute(sql)

        MsgBox(S_Done)
        Close_rrcd()
        Exit Sub
L0:
        MsgBox(Err.Description)
        Resume Next

    End Sub
    ''' <summary>
    ''' Closes the shared recordsets before Back_Form runs.
    ''' </summary>
    Private Sub ChiusuraBilancio_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Close_rrcd()
        Back_Form()
    End Sub

    ''' <summary>
    ''' The combo hides itself once a non-empty value is chosen.
    ''' </summary>
    Private Sub ComboLingua_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboLingua.SelectedIndexChanged
        If ComboLingua.Text <> "" Then ComboLingua.Visible = False
    End Sub
    ''' <summary>
    ''' The list is cleared and refilled on every entry, so the three codes never duplicate. The
    ''' current value comes from F_Lingua.
    ''' </summary>
    Private Sub ComboLingua_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboLingua.Enter
        On Error Resume Next
        With ComboLingua
            .Items.Clear()
            .Items.Add("EN")
            .Items.Add("ES")
            .Items.Add("IT")

        End With
        ComboLingua.Text = F_Lingua()

        With ComboLingua
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With
    End Sub
    ''' <summary>
    ''' Enter (13) or Tab (9) hides the combo when it holds a value.
    ''' </summary>
    Private Sub ComboLingua_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles ComboLingua.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            If ComboLingua.Text <> "" Then ComboLingua.Visible = False
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Command14_Click1(sender As Object, e As EventArgs)

    End Sub
End Class
