' A menu form for the payment schedules of customer credits and supplier debts. Most buttons
' either open another form through TreatForms.LoadForm and hide this one, or print an Access
' report through GestioneAccess.AccessReport with a busy cursor shown meanwhile. On load the form
' sets its title and company name, tries to create the ScadenziarioChiuso table, and runs
' CalcolaScadenze.PuliziaScadenziari. Command9 empties every schedule table and reloads it from
' the debts and credits loaders. Carica_Scadenze_Stipendi writes monthly salary debts and tax
' contributions, and closing the form hands control to TreatForms.Back_Form.
Option Strict Off
Option Explicit On
Imports ADODB
Friend Class Avvio_Scadenziario
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Form-level counter that Carica_Scadenze_Stipendi uses as its month index, so its value is
    ''' still set after that loop ends.
    ''' </summary>
    Dim i As Double
	
	Dim Conto_Chiusura As Double
	Dim Conto_Fornitori As Double
	
	''' <summary>
	''' Progress state for Carica_Scadenze_Stipendi. Passi first holds the employee count and is
	''' then overwritten with the bar increment per employee, while Passo_attuale accumulates those
	''' increments.
	''' </summary>
	Dim Passo_attuale As Double
	Dim Passi As Double
	Dim Conto_Apertura As Double
	Dim Conto_BancaP As Double
	
	Dim Conto_Cassa As String
	Dim Conto_BancaA As String
	Dim Conto_CassaLoco As String
	Dim Conto_BancaALoco As String
    Dim P As Double
    Dim PP As Double
	
    Dim DataApertura As Date
	
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ' The AppStarting cursor is shown only while the report call runs and is set back to
        ' Default after it.
        Me.Cursor = System.Windows.Forms.Cursors.AppStarting
        Call GestioneAccess.AccessReport(Percorso_db, "ClientiCrediti", 2)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Exit Sub
    End Sub

    Private Sub Command10_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command10.Click
        ' The schedules are cleaned with PuliziaScadenziari before the editing form opens, so that
        ' form starts from the cleaned tables; the buttons that skip this call open their forms
        ' directly.
        Call CalcolaScadenze.PuliziaScadenziari()
        Call TreatForms.LoadForm("ScadenziariRegistrazionePagamenti", True)
        Me.Hide()
        Exit Sub
    End Sub

    Private Sub Command11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command11.Click
        Call TreatForms.LoadForm("preparaEstratticonti", True)
        Me.Hide()
        Exit Sub
    End Sub

    Private Sub Command12_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command12.Click
        Call CalcolaScadenze.PuliziaScadenziari()
        Call TreatForms.LoadForm("frmFornitoriDebiti_C", True)
        Me.Hide()
        Exit Sub
    End Sub

    Private Sub Command13_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command13.Click
        ' Id_Scelta is shared state that is set before Scegli_Fatture loads. This button passes
        ' 22, while Command7 and Command8 open the same form with 21.
        Id_Scelta = 22
        Call TreatForms.LoadForm("Scegli_Fatture", True)
        Me.Hide()
        Exit Sub
    End Sub

    Private Sub Command14_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command14.Click
        Call TreatForms.LoadForm("PagamentiDistintaModifica", True)
        Me.Hide()
        Exit Sub
    End Sub

    Private Sub Command15_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command15.Click
        Me.Cursor = System.Windows.Forms.Cursors.AppStarting
        Call GestioneAccess.AccessReport(Percorso_db, "FornitoriDebitiPagamenti", 2)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Exit Sub
    End Sub

    Private Sub Command16_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command16.Click
        MsgBox(S_WIP)
        Exit Sub
    End Sub

    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        Call CalcolaScadenze.PuliziaScadenziari()
        Call TreatForms.LoadForm("frmClientiCrediti_C", True)
        Me.Hide()
        Exit Sub
    End Sub

    Private Sub Command27_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command27.Click
        Me.Close()
        Exit Sub
    End Sub

    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        Call CalcolaScadenze.PuliziaScadenziari()
        Call TreatForms.LoadForm("frmBloccaFatture", True)
        Me.Hide()
        Exit Sub
    End Sub

    Private Sub Command39_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command39.Click
        Me.Cursor = System.Windows.Forms.Cursors.AppStarting
        Call GestioneAccess.AccessReport(Percorso_db, "FornitoriDebiti", 2)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Exit Sub
    End Sub

    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Call TreatForms.LoadForm("PagamentiEmissione", True)
        Me.Hide()
        Exit Sub
    End Sub

    Private Sub Command42_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command42.Click
    End Sub

    Private Sub Command44_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command44.Click
        Call CalcolaScadenze.PuliziaScadenziari()
        ' Order matters: cleanup runs first, then the monthly due dates are computed, and only
        ' then is ScadenzeMensili printed, so the report reads the freshly calculated rows.
        Call CalcolaScadenziario.Calcola_scadenze_mese()
        Me.Cursor = System.Windows.Forms.Cursors.AppStarting
        Call GestioneAccess.AccessReport(Percorso_db, "ScadenzeMensili", 2)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Exit Sub
    End Sub

    Private Sub Command5_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command5.Click
        MsgBox(S_WIP)
        Exit Sub
    End Sub

    Private Sub Command6_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command6.Click
        Me.Cursor = System.Windows.Forms.Cursors.AppStarting
        Call GestioneAccess.AccessReport(Percorso_db, "ClientiCreditiTutti", 2)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Exit Sub
    End Sub

    Private Sub Command7_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command7.Click
        Me.Cursor = System.Windows.Forms.Cursors.AppStarting
        ' The cursor is restored right after LoadForm returns, and only then is this form hidden.
        Id_Scelta = 21
        Call TreatForms.LoadForm("Scegli_Fatture", True)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Hide()
        Exit Sub
    End Sub

    Private Sub Command8_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command8.Click
        Id_Scelta = 21
        ' Unlike Command7, which also passes 21, this handler leaves the menu visible and does not
        ' change the cursor.
        Call TreatForms.LoadForm("Scegli_Fatture", True)
        Exit Sub
    End Sub

    Private Sub Command9_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command9.Click
        Dim Risp As Short

        ' DefaultButton2 makes No the preselected answer, so pressing Enter does not start the
        ' destructive rebuild.
        Risp = MsgBox(S_Sicuro & vbCrLf & S_Distrugge, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2)

        If Risp = MsgBoxResult.No Then
            Exit Sub
        End If
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        ' All seven schedule tables are emptied before the reload, so the following loaders
        ' rebuild from nothing rather than merging with old rows.
        Call ModuliUniversali.EseguiSqlComm("delete from fornitoripagamenti")
        Call ModuliUniversali.EseguiSqlComm("delete from fornitoridebiti ")
        Call ModuliUniversali.EseguiSqlComm("delete from Clienticrediti")
        Call ModuliUniversali.EseguiSqlComm("delete from clientiincassi")
        Call ModuliUniversali.EseguiSqlComm("delete from FornitoriRatePagamenti")
        Call ModuliUniversali.EseguiSqlComm("delete from ClientiRateIncassi")
        Call ModuliUniversali.EseguiSqlComm("delete from ScadenziarioChiuso")

        ' Debts are reloaded before credits, both with argument 0.
        Call CalcolaScadenze.CaricaDebitiScad(0)
        Call CalcolaScadenze.CaricaCreditiScad(0)

        ' Runs after the reload: null amounts and null Bloccata flags are set to 0 in both payment
        ' tables, so the loaded rows hold numbers instead of NULL.
        cn.Execute("update clientiincassi set importopagato = 0 where importopagato is null")
        cn.Execute("update clientiincassi set importopagamento = 0 where importopagamento is null")
        cn.Execute("Update ClientiIncassi set Bloccata=0  where Bloccata IS NULL")

        cn.Execute("update fornitoripagamenti set importopagato = 0 where importopagato is null")
        cn.Execute("update fornitoripagamenti set importopagamento = 0 where importopagamento is null")
        cn.Execute("Update fornitoripagamenti set Bloccata=0  where Bloccata IS NULL ")
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Exit Sub
ErrGestione:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub MascheraAttivata(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        'questa procedura ogni volta che ritorniamo su questa form esegue le seguenti voci
        On Error Resume Next
        ' Ripeti is a shared flag. When it is set, the selected supplier, customer and project ids
        ' are cleared on the next activation, and the flag is then reset so the clearing happens
        ' once per request.
        If Ripeti = True Then
            Id_Fornitore = 0
            Id_Cliente = 0
            Id_Progetto = 0
            Ripeti = False
        End If
    End Sub

    Private Sub Avvio_Scadenziario_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Text = F_Versione()
        Call Sede_contabilita_aperta()

        ' From here on errors do not stop loading. If CREATE TABLE fails, for example because
        ' ScadenziarioChiuso already exists, PuliziaScadenziari still runs.
        On Error Resume Next
        ' The column definitions use SQL Server syntax, where IDENTITY(1,1) numbers rows
        ' automatically. Command9 empties this table along with the other schedule tables.
        sql = "CREATE TABLE ScadenziarioChiuso("
        sql = sql & vbCrLf & "   [IDAutonumber] [int] IDENTITY(1,1) NOT NULL,"
        sql = sql & vbCrLf & "   [NumeroTransazione] [int] NULL,"
        sql = sql & vbCrLf & "   [IdSede] [int] NULL,"
        sql = sql & vbCrLf & "   [IdContatto] [int] NULL"
        sql = sql & vbCrLf & ")"
        Call ModuliUniversali.EseguiSqlComm(sql)

        Call CalcolaScadenze.PuliziaScadenziari()
    End Sub

    Private Sub Sede_contabilita_aperta()
        Combo1.Text = ApriSql.Nome_Azienda
    End Sub

    ''' <summary>
    ''' Builds, for each staff member of AnnoStipendi or later, one salary debt per month in
    ''' Fornitoridebiti plus INPS, IRPEF and INAIL amounts in altridebiti. It then deletes the debts
    ''' of non-staff contacts of idtipoanagrafica above 2. Errors are skipped, so a failing step
    ''' does not stop the run.
    ''' </summary>
    Private Sub Carica_Scadenze_Stipendi()
        'in base a questa finestra devo creare le registrazioni delle voci
        On Error Resume Next
        'calcolo data inizio
        Dim Inizio As Date
        Dim Fine As Date
        Dim AnnoStipendi As Short
        TblInput = "SELECT iddate From  contatorepd"
        rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        rrcd0.MoveFirst()
        ' Inizio is the day after the first contatorepd iddate. DateSerial rolls an overflowing
        ' day into the next month, so the last day of a year gives the first day of the next year.
        Inizio = DateSerial(Year(rrcd0.Fields("iddate").Value), Month(rrcd0.Fields("iddate").Value), DateAndTime.Day(rrcd0.Fields("iddate").Value) + 1)
        rrcd0.Close()
        TblInput = "SELECT id, IDConto, tasso, idpagamento From  bustetabellacontiutili "
        Dim TassoINPS As Double
        Dim ContoINPS As Double
        Dim TassoINAIL As Double
        Dim ContoINAIL As Double
        Dim TassoIRPEF As Double
        Dim ContoIRPEF As Double
        Dim PagamentoPrevi As Double
        Dim PagamentoErario As Double
        Dim PrevidenzaSociale As Double


        With rrcd0
            .Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            ' The first row is skipped. The next three rows are read, in recordset order, as INPS,
            ' IRPEF and INAIL, each with a conto and a rate. A missing IDPagamento falls back to
            ' 1.
            .MoveFirst()
            'INPS
            .MoveNext()
            'registrazione
            ContoINPS = .Fields("idconto").Value
            TassoINPS = .Fields("Tasso").Value
            If (Not IsNt(.Fields("IDPagamento").Value)) Then
                PagamentoPrevi = .Fields("IDPagamento").Value
            Else
                PagamentoPrevi = 1
            End If
            'IRPEF
            .MoveNext()
            'registrazione
            ContoIRPEF = .Fields("idconto").Value
            TassoIRPEF = .Fields("Tasso").Value
            If (Not IsNt(.Fields("IDPagamento").Value)) Then
                PagamentoErario = .Fields("IDPagamento").Value
            Else
                PagamentoErario = 1
            End If
            'INAIL
            rrcd0.MoveNext()
            'registrazione
            ContoINAIL = .Fields("idconto").Value
            TassoINAIL = .Fields("Tasso").Value
            If (Not IsNt(.Fields("IDPagamento").Value)) Then
                ' PrevidenzaSociale ends up as the INAIL row's IDPagamento, or 1 if that row
                ' has none, and it is written as the INAIL payment below.
                PrevidenzaSociale = .Fields("IDPagamento").Value
            Else
                PrevidenzaSociale = 1
            End If
            .Close()
        End With
        ' When IsNt reports a rate, the rate is rebuilt from the previous year's pay slips as
        ' employer total × 100 / total deposits. For example, 1,500 INPS over 12,000 in salaries
        ' gives 12.5. With no pay-slip rows, fixed fallback rates are used instead.
        If IsNt(TassoINPS) Or IsNt(TassoINAIL) Or IsNt(TassoIRPEF) Then
            TblInput = "SELECT     YEAR(bustetesta.DataBusta) AS ANNO, " & " SUM(bustetesta.InpsDatore) AS INPS, " & "          SUM(bustetesta.InailDatore) AS INAIL, SUM(bustetesta.IrpefLorda) AS IRPEF, " & "          SUM(bustedettaglio.eurodepositi) As stipendi " & " FROM         bustetesta INNER JOIN " & "          bustedettaglio ON bustetesta.IdBustaPaga = bustedettaglio.IdBusta INNER JOIN " & "         contatorepd ON YEAR(bustetesta.DataBusta) = YEAR(contatorepd.IdDate) + 1 " & " GROUP BY YEAR(bustetesta.DataBusta), YEAR(contatorepd.IdDate)"
            rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not rrcd0.EOF Then
                rrcd0.MoveFirst()
                If (IsNt(TassoINPS)) Then
                    TassoINPS = rrcd0.Fields("Inps").Value * 100 / rrcd0.Fields("stipendi").Value
                End If
                If (IsNt(TassoINAIL)) Then
                    TassoINAIL = rrcd0.Fields("Inail").Value * 100 / rrcd0.Fields("stipendi").Value
                End If
                If (IsNt(TassoIRPEF)) Then
                    TassoIRPEF = rrcd0.Fields("Irpef").Value * 100 / rrcd0.Fields("stipendi").Value
                End If
            Else
                TassoINPS = 12.666666666666666
                TassoINAIL = 1.3333333333333333
                TassoIRPEF = 22
            End If
            rrcd0.Close()
        End If
        ' When IsNt reports AnnoStipendi, the year of Inizio is used. This year filters both the
        ' staff query and the final cleanup query.
        If (IsNt(AnnoStipendi)) Then
            AnnoStipendi = Year(Inizio)
        End If
        'ora devo controlllare se qualche dipendente è stato inserito nell'anno successivo anche agli stipendi
        TblInput = "Select * from personale where anno = " & AnnoStipendi & " or anno > " & AnnoStipendi
        rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        rrcd1.Open("Fornitoridebiti", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        rrcd2.Open("altridebiti", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        ' The bar runs on a scale of 100000. With 4 employees it starts at 25000 and Passi becomes
        ' 25000, the step added after each employee. A single employee shows 5000 and then jumps
        ' to 100000.
        If Not rrcd0.EOF Then
            rrcd0.MoveLast()
            Passo_attuale = 0
            Passi = rrcd0.RecordCount
            If Passi = 1 Then
                ProgressBar1.Value = 5000
            Else
                ProgressBar1.Value = 100000 / Passi
                Passi = 100000 / Passi
            End If
            rrcd0.MoveFirst()
        End If

        While Not rrcd0.EOF
            'per ogni dipendente devo calcolare gli stipendi
            'per ogni primo giorno del mese se c'e lo stipendio per quel dipendente
            Fine = DateSerial(Year(rrcd0.Fields("DataStart").Value), Month(rrcd0.Fields("DataStart").Value) + 1, 0)
            If Not IsNt(rrcd0.Fields("duratacontratto").Value) And Not IsNt(rrcd0.Fields("salario").Value) Then
                ' Starting at 2 writes duratacontratto − 1 months. For example, a duration of 12
                ' writes 11 month-end rows per account, from the start month onward. A duration
                ' below 2 writes nothing.
                For i = 2 To rrcd0.Fields("duratacontratto").Value
                    ' The filter looks for an existing debt of this person, site 1, supplier and
                    ' month-end date. A match is overwritten and a miss is added, so a second run
                    ' updates rows instead of duplicating them. The date goes into the filter
                    ' between # delimiters as its string conversion.
                    rrcd1.Filter = " idTransazione = " & rrcd0.Fields("Idpersona").Value & " and idsede = " & 1 & " and idFornitore  = " & rrcd0.Fields("idContatto").Value & " and DataEmissione = #" & Fine & "#"
                    If rrcd1.EOF Then
                        rrcd1.AddNew()
                    Else
                        rrcd1.MoveFirst()
                    End If
                    With rrcd1
                        .Fields("idtransazione").Value = rrcd0.Fields("Idpersona").Value
                        .Fields("descrizione").Value = "Emolumento  " & rrcd0.Fields("cognome").Value
                        .Fields("ImportoDebito").Value = rrcd0.Fields("salario").Value
                        .Fields("idFornitore").Value = rrcd0.Fields("idContatto").Value
                        .Fields("IDPagamento").Value = 1
                        .Fields("DataEmissione").Value = Fine
                        .Fields("idsede").Value = 1
                    End With
                    rrcd1.Update()
                    ' Requery after each Update lets the next filter see the row just written.
                    rrcd1.Requery()
                    'devo pure gestire i pagamenti INPS
                    rrcd2.Filter = " idTransazione = " & rrcd0.Fields("Idpersona").Value & " and idsede = " & 1 & " and idconto  = " & ContoINPS & " and DataEmissione = #" & Fine & "#"
                    If rrcd2.EOF Then
                        rrcd2.AddNew()
                    Else
                        rrcd2.MoveFirst()
                    End If
                    With rrcd2
                        .Fields("idtransazione").Value = rrcd0.Fields("Idpersona").Value
                        .Fields("descrizione").Value = "Emolumento  " & rrcd0.Fields("cognome").Value
                        .Fields("ImportoDebito").Value = Math.Round(rrcd0.Fields("salario").Value * TassoINPS / 100, 2)
                        .Fields("idconto").Value = ContoINPS
                        .Fields("IDPagamento").Value = PagamentoPrevi
                        .Fields("DataEmissione").Value = Fine
                        .Fields("idsede").Value = 1
                    End With
                    rrcd2.Update()
                    rrcd2.Requery()
                    'devo pure gestire i pagamenti IRPEF

                    rrcd2.Filter = " idTransazione = " & rrcd0.Fields("Idpersona").Value & " and idsede = " & 1 & " and idconto  = " & ContoIRPEF & " and DataEmissione = #" & Fine & "#"
                    If rrcd2.EOF Then
                        rrcd2.AddNew()
                    Else
                        rrcd2.MoveFirst()
                    End If
                    With rrcd2
                        .Fields("idtransazione").Value = rrcd0.Fields("Idpersona").Value
                        .Fields("descrizione").Value = "Emolumento  " & rrcd0.Fields("cognome").Value
                        .Fields("ImportoDebito").Value = Math.Round(rrcd0.Fields("salario").Value * TassoIRPEF / 100, 2)
                        .Fields("idconto").Value = ContoIRPEF
                        .Fields("IDPagamento").Value = PagamentoErario
                        .Fields("DataEmissione").Value = Fine
                        .Fields("idsede").Value = 1
                    End With
                    rrcd2.Update()
                    rrcd2.Requery()
                    'devo pure gestire i pagamenti INAIL
                    rrcd2.Filter = " idTransazione = " & rrcd0.Fields("Idpersona").Value & " and idsede = " & 1 & " and idconto  = " & ContoINAIL & " and DataEmissione = #" & Fine & "#"
                    If rrcd2.EOF Then
                        rrcd2.AddNew()
                    Else
                        rrcd2.MoveFirst()
                    End If
                    With rrcd2
                        .Fields("idtransazione").Value = rrcd0.Fields("Idpersona").Value
                        .Fields("descrizione").Value = "Emolumento  " & rrcd0.Fields("cognome").Value
                        .Fields("ImportoDebito").Value = Math.Round(rrcd0.Fields("salario").Value * TassoINAIL / 100, 2)
                        .Fields("idconto").Value = ContoINAIL
                        .Fields("IDPagamento").Value = PrevidenzaSociale
                        .Fields("DataEmissione").Value = Fine
                        .Fields("idsede").Value = 1
                    End With
                    rrcd2.Update()
                    rrcd2.Requery()
                    ' Moves Fine to the last day of month Month(DataStart)+i−1. When i is 2, the
                    ' next iteration writes the month after the start month.
                    Fine = DateSerial(Year(rrcd0.Fields("DataStart").Value), Month(rrcd0.Fields("DataStart").Value) + i, 0)
                Next
            End If
            ' The accumulated position is clamped to 100000, so rounding in the per-employee step
            ' cannot push the bar past the top.
            If Passi <> 1 Then
                Passo_attuale = Passo_attuale + Passi
                If Passo_attuale > 100000 Then
                    Passo_attuale = 100000
                End If
                ProgressBar1.Value = Passo_attuale
            Else
                ProgressBar1.Value = 100000
            End If

            rrcd0.MoveNext()
        End While
        ' Close_rrcd is called here before rrcd0 is reopened for the cleanup query.
        Call ModuliUniversali.Close_rrcd()
        ' This removes supplier debts of contacts with idtipoanagrafica above 2 that are not staff
        ' for AnnoStipendi or a later year.
        sql = "select fornitoridebiti.*,contatti.idtipoanagrafica from fornitoridebiti  inner join contatti on fornitoridebiti.idfornitore = contatti.idcontatto  where not exists " & " (select * from personale where  personale.anno >= " & AnnoStipendi & " and fornitoridebiti.idFornitore = personale.idcontatto  ) and  contatti.idtipoanagrafica > 2"
        rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        While Not rrcd0.EOF
            ' The payments of a debt are deleted before the debt itself, one iddebito at a time.
            Call ModuliUniversali.EseguiSqlComm("delete from fornitoripagamenti where iddebito = " & rrcd0.Fields("idDebito").Value)
            Call ModuliUniversali.EseguiSqlComm("delete from fornitoridebiti where iddebito = " & rrcd0.Fields("idDebito").Value)
            rrcd0.MoveNext()
        End While
        Call ModuliUniversali.Close_rrcd()
        ' The bar is hidden only after both the generation pass and the cleanup pass have
        ' finished.
        ProgressBar1.Visible = False
    End Sub

    Private Sub Avvio_Scadenziario_FormClosed(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Closing this form returns control through TreatForms.Back_Form rather than ending the
        ' application here.
        Call TreatForms.Back_Form()
    End Sub
End Class
