' Serves as a launcher for printouts and exports. Most buttons either open a named Access report
' from Percorso_db through GestioneAccess.AccessReport or load another form through TreatForms and
' hide this one. CaricaRiassuntoBusteStampa rebuilds tmpStampaBusteProgetti for one year from the
' BusteTesta/BusteDettaglio tables: it zeroes NULL amounts, inserts one summary row per payslip
' header, negates credit rows and converts rows in other currencies. Button9 writes two
' chart-of-accounts sheets into Bilancio.xlsx. CaricaDati rebuilds a per-machine donor table
' before the donations form opens. The methods share the global sql string, the connection cn and
' the recordsets rrcd1, rrcd2 and rrcd4, so a recordset must be closed before it is reopened.
Imports TeldaRio.ModuliUniversali
Imports Microsoft.Office.Interop
Imports ADODB
Friend Class Avvio_stampe
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Running progress value for CaricaRiassuntoBusteStampa. It is reset to 0 before it would pass
    ''' ProgressBar1.Maximum.
    ''' </summary>
    Private PP As Double
    ''' <summary>
    ''' Progress step per record, equal to Maximum / RecordCount. For example, Maximum 100 and 40
    ''' records give 2.5.
    ''' </summary>
    Private P As Double

    ''' <summary>
    ''' Rebuilds tmpStampaBusteProgetti for the year typed by the user. The steps run in a fixed
    ''' order: empty the table, replace NULL amounts with 0, insert the grouped rows, negate credit
    ''' rows, then convert the rows selected by the idValuta filter. Later steps read values written
    ''' by earlier ones.
    ''' </summary>
    Private Sub CaricaRiassuntoBusteStampa()
' The same confirmation text is set in five languages just before the question box. The box itself
' shows S_Ask.
ITA="Vuoi ricaricare i valori per la stampa?" & vbCrLf &  "Se lo hai appena fatto non è necessario ripetere l'elaborazione!!!!!"
ENG="Would you like reset records for the print? " & vbCrLf &  "If you had done just now, you don't need!!"
ESP="Te gustaría importación para la impresión? " & vbCrLf &  "Si hubieras hecho hace un momento, no es necesario !!"
POR="Você gustaria redefinir registros para a impressão? " & vbCrLf &  "Se você tivesse feito apenas agora, você não precisa !!"
FRA="Voulez-vous réinitialisation des enregistrements pour l'impression? " & vbCrLf &  "Si vous aviez fait tout à l'heure, vous ne devez pas !!"
' DefaultButton2 makes No the default, so pressing Enter cancels. Answering No leaves every table
' untouched.
If MsgBox(S_Ask, MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.No Then Exit Sub
io:
' The current year is assigned before the prompt so it stays in place if the typed value can't be
' converted. For example, Cancel returns an empty string, CInt fails, and control jumps to no with
' the current year still set.
AnnoPrev = DateAndTime.Year(Today)
On Error GoTo no
AnnoPrev = CInt(InputBox("AnnoPrev :", "Anno Prev da elaborare", CStr(DateAndTime.Year(Today)), 600, 600))
On Error Resume Next
' If IsNt or IsNumeric rejects the value, the year prompt is shown again.
If IsNt(AnnoPrev) Then GoTo io
If Not IsNumeric(AnnoPrev) Then GoTo io
no:


' The table is emptied first, so each run reflects only the chosen year and rows from a previous
' run are never negated twice.
EseguiSqlComm("delete from tmpStampaBusteProgetti")

' The NULL amounts must become 0 before the insert below. A NULL operand makes the whole SQL +
' expression NULL, so InpsDipendente 100 plus a NULL Oneri0 would give a NULL Oneri instead of
' 100.
EseguiSqlComm(" update bustedettaglio set EuroDepositi=0 where EuroDepositi is null")
EseguiSqlComm(" update bustedettaglio set EuroPrelievi=0 where EuroPrelievi is null")
EseguiSqlComm(" update bustetesta set NettoInBusta = 0 where NettoInBusta is null ")
EseguiSqlComm(" update bustetesta set InpsDipendente= 0 where InpsDipendente is null")
EseguiSqlComm(" update bustetesta set InailDipendente = 0 where InailDipendente is null")
EseguiSqlComm(" update bustetesta set InpsDatore = 0 where InpsDatore is null")
EseguiSqlComm(" update bustetesta set InailDatore = 0 where InailDatore is null")
EseguiSqlComm(" update bustetesta set Oneri0 = 0 where Oneri0 is null")
EseguiSqlComm(" update bustetesta set OneriOng0 = 0 where OneriOng0 is null")
EseguiSqlComm(" update bustetesta set Oneri1 = 0 where Oneri1 is null")
EseguiSqlComm(" update bustetesta set OneriOng1 = 0 where OneriOng1 is null")
EseguiSqlComm(" update bustetesta set Oneri2 = 0 where Oneri2 is null")
EseguiSqlComm(" update bustetesta set OneriOng2 = 0 where OneriOng2 is null")
EseguiSqlComm(" update bustetesta set Oneri3 = 0 where Oneri3 is null")
EseguiSqlComm(" update bustetesta set OneriOng3 = 0 where OneriOng3 is null")
EseguiSqlComm(" update bustetesta set Oneri4 = 0 where Oneri4 is null")
EseguiSqlComm(" update bustetesta set OneriOng4 = 0 where OneriOng4 is null")
EseguiSqlComm(" update bustetesta set IrpefNetta= 0 where IrpefNetta is null")
EseguiSqlComm(" update bustetesta set AddRegionale = 0 where AddRegionale is null")
EseguiSqlComm(" update bustetesta set AddComunale = 0 where AddComunale is null")
EseguiSqlComm(" update bustetesta set AltreTrattenute = 0 where AltreTrattenute is null")
EseguiSqlComm(" update BustePagaIrpef set ImportoDare= 0 where ImportoDare is null")
EseguiSqlComm(" update BustePagaIrpef set ImportoAvere= 0 where ImportoAvere is null")
EseguiSqlComm(" update BusteTestaPagamento set ImportoPrelievi = 0 where ImportoPrelievi is null")
EseguiSqlComm(" update BusteTestaPagamento set EuroPrelievi = 0 where EuroPrelievi is null")
EseguiSqlComm("update bustetesta set inpsdatore =0 where inpsdatore is null")
EseguiSqlComm("update bustetesta set inaildatore =0 where inaildatore is null")
' Builds the insert with one row per payslip header. The detail amounts are summed as deposits
' minus withdrawals, both in the payslip currency and in euro. The select list fills the target
' columns by position, so Oneri lands in OneriProgetto, DettaglioValProgetto in CostoValProgetto
' and DettaglioProgetto in CostoEuroProgetto.
sql = "INSERT INTO tmpStampaBusteProgetti ( "
sql += vbCrLf & " BusteDettaglio_IdBusta, "
sql += vbCrLf & " IDContatto,"
sql += vbCrLf & " Debito_Credito, "
sql += vbCrLf & " DataBusta, "
sql += vbCrLf & " DataReport, "
sql += vbCrLf & " DataPagamento, "
sql += vbCrLf & " IdSede, "
sql += vbCrLf & " IdSedeAmm, "
sql += vbCrLf & " IdValuta, "
sql += vbCrLf & " NumeroTransazione,"
sql += vbCrLf & " IdSedeLocale,"
sql += vbCrLf & " NettoInBusta,"
sql += vbCrLf & " OneriProgetto,"
sql += vbCrLf & " CostoValProgetto,"
sql += vbCrLf & " CostoEuroProgetto,"
sql += vbCrLf & " BusteTesta_IdBusta, "
sql += vbCrLf & " IdProgetto,"
sql += vbCrLf & " IDConto, "
sql += vbCrLf & " Description, "
sql += vbCrLf & " PercentualeProgetto )"
sql += vbCrLf & " SELECT "
' BusteDettaglio_IdBusta is always 0 because the detail rows are collapsed into the header row.
sql += vbCrLf & " 0 AS BusteDettaglio_IdBusta,"
sql += vbCrLf & " BusteTesta.IDContatto, "
sql += vbCrLf & " BusteTesta.Debito_Credito, "
sql += vbCrLf & " BusteTesta.DataBusta, "
sql += vbCrLf & " bustetesta.DataReport,"
sql += vbCrLf & " BusteTesta.DataPagamento, "
sql += vbCrLf & " BusteTesta.IdSede, "
sql += vbCrLf & " BusteTesta.IdSedeAmm, "
sql += vbCrLf & " BusteTesta.IdValuta,"
sql += vbCrLf & " BusteTesta.NumeroTransazione, "
sql += vbCrLf & " BusteTesta.IdSedeLocale,"
sql += vbCrLf & " bustetesta.NettoInBusta,"
' Oneri adds the employee and employer contributions, the Oneri0-4 and OneriOng0-4 charges,
' AltreTrattenute and IrpefNetta into one figure.
sql += vbCrLf & " bustetesta.InpsDipendente + bustetesta.InailDipendente + bustetesta.InpsDatore + bustetesta.InailDatore + bustetesta.AltreTrattenute+ bustetesta.Oneri0"
sql += vbCrLf & " + bustetesta.OneriOng0 + bustetesta.Oneri1 + bustetesta.OneriOng1 + bustetesta.Oneri2 + bustetesta.OneriOng2 + bustetesta.Oneri3 + bustetesta.OneriOng3"
sql += vbCrLf & " + bustetesta.Oneri4 + bustetesta.OneriOng4 + bustetesta.IrpefNetta AS Oneri,"
' For example, details 500/0 and 0/50 in deposits/withdrawals give 450.
sql += vbCrLf & " sum(BusteDettaglio.ImportoDepositi -BusteDettaglio.ImportoPrelievi) as  DettaglioValProgetto,"
sql += vbCrLf & " sum(BusteDettaglio.EuroDepositi -BusteDettaglio.EuroPrelievi) as  DettaglioProgetto,"
sql += vbCrLf & " BusteTesta.IdBusta AS BusteTesta_IdBusta, "
' When a payslip's details point to several projects, only the highest IdProgetto is kept.
sql += vbCrLf & " max(BusteDettaglio.IdProgetto) as idprogetto,"
' Constants fill IDConto with 0, Description with a blank and PercentualeProgetto with 100.
sql += vbCrLf & " 0 , "
sql += vbCrLf & " ' ', "
sql += vbCrLf & " 100"
sql += vbCrLf & " FROM BusteTesta "
' The inner join drops headers that have no detail rows.
sql += vbCrLf & " INNER JOIN BusteDettaglio ON BusteTesta.IdBusta = BusteDettaglio.IdBusta"
' Rows are filtered on the DataReport year. AnnoPrev is appended as a number.
sql += vbCrLf & " where year(BusteTesta. dataReport) = " & AnnoPrev
' Every non-aggregated column is listed, including each charge column that feeds Oneri, because
' the grouped select shows them outside any aggregate.
sql += vbCrLf & " GROUP BY "
sql += vbCrLf & " BusteTesta.IDContatto, "
sql += vbCrLf & " BusteTesta.Debito_Credito, "
sql += vbCrLf & " BusteTesta.DataBusta, "
sql += vbCrLf & " bustetesta.DataReport,"
sql += vbCrLf & " BusteTesta.DataPagamento, "
sql += vbCrLf & " BusteTesta.IdSede, "
sql += vbCrLf & " BusteTesta.IdSedeAmm, "
sql += vbCrLf & " BusteTesta.IdValuta,"
sql += vbCrLf & " BusteTesta.NumeroTransazione, "
sql += vbCrLf & " BusteTesta.IdSedeLocale,"
sql += vbCrLf & " bustetesta.NettoInBusta ,"
sql += vbCrLf & "  bustetesta.InpsDipendente,"
sql += vbCrLf & "  bustetesta.InailDipendente,"
sql += vbCrLf & "  bustetesta.InpsDatore ,"
sql += vbCrLf & "  bustetesta.InailDatore,"
sql += vbCrLf & "  bustetesta.AltreTrattenute,"
sql += vbCrLf & "  bustetesta.Oneri0,"
sql += vbCrLf & "  bustetesta.OneriOng0 ,"
sql += vbCrLf & "  bustetesta.Oneri1,"
sql += vbCrLf & "  bustetesta.OneriOng1 ,"
sql += vbCrLf & "  bustetesta.Oneri2 ,"
sql += vbCrLf & "  bustetesta.OneriOng2 ,"
sql += vbCrLf & "  bustetesta.Oneri3 ,"
sql += vbCrLf & "  bustetesta.OneriOng3,"
sql += vbCrLf & "  bustetesta.Oneri4 ,"
sql += vbCrLf & "  bustetesta.OneriOng4 ,"
sql += vbCrLf & "  bustetesta.IrpefNetta,"
sql += vbCrLf & " BusteTesta.IdBusta "

EseguiSqlComm(sql)
ProgressBar1.Visible = True
' Credit rows get negative CostoValProgetto and CostoEuroProgetto so they subtract in the report. The table is emptied
' and refilled on every run, so each row is flipped only once per load.
sql = "select * from tmpStampaBusteProgetti where tmpStampaBusteProgetti.Debito_Credito = 'Credito'"
' A keyset cursor with pessimistic locking lets the loop change the rows in place.
rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

If rrcd1.EOF Then

Else
rrcd1.MoveFirst()
Do While Not rrcd1.EOF
    ' The sign flips, so a credit of 450 is stored as -450 and subtracts when the report sums the
    ' rows.
    rrcd1!CostoValProgetto = rrcd1!CostoValProgetto * (-1)
    rrcd1!CostoEuroProgetto = rrcd1!CostoEuroProgetto * (-1)
    ' Cn_rrcd1Update saves the negated values before the cursor moves on.
    Cn_rrcd1Update(rrcd1)
    rrcd1.MoveNext()
Loop
End If

' rrcd1 is closed through Close_rrcd before it is reopened for the conversion pass.
Close_rrcd()
Dim nettoInBusta As Decimal
Dim databusta As Date
Dim idValuta As String
Dim pesos As Double
With rrcd1
' Only rows with idValuta above 1001 and a non-NULL NettoInBusta are converted. All other rows
' keep their stored amounts.
.Open(" select * from tmpStampaBusteProgetti where idValuta > 1001 and not NettoInBusta is null", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
If Not .EOF Then
    ' MoveLast runs before RecordCount is read so the count is known. This branch is reached only
    ' when a row exists, so the division never has a zero count.
    .MoveLast()
PP = 0
P = 0
P = ProgressBar1.Maximum / .RecordCount
    .MoveFirst()
End If
Do While Not .EOF 
    ' The local amount, payslip date and currency string are passed to F_CambioInforEuro, which
    ' returns the converted value.
    pesos = CDbl(!NettoInBusta)
    databusta = CDate(!databusta)
idValuta = StringaValuta(!IdValuta)

        nettoInBusta = F_CambioInforEuro(pesos, databusta, idValuta)

' Tasso records the original amount divided by the converted one. For example, 1000 local and 500
' converted give 2. When IsNt rejects the converted value, Tasso is 1.
If Not IsNt(nettoInBusta) Then

    !Tasso = !NettoInBusta / nettoInBusta
Else
    !Tasso = 1
End If
!NettoInBusta = nettoInBusta
    ' OneriProgetto is converted with the same date and currency. CostoValProgetto and
    ' CostoEuroProgetto are not touched in this loop.
    pesos = CDbl(!OneriProgetto)
        nettoInBusta = F_CambioInforEuro(pesos, databusta, idValuta)

!OneriProgetto = nettoInBusta
            .Update()

    ' The value wraps to 0 instead of passing Maximum, which ProgressBar.Value would reject. With
    ' Maximum 100 and a step of 30, the values are 30, 60, 90, then 30 again.
    If PP + P > ProgressBar1.Maximum Then PP = 0
        PP = PP + P
    ProgressBar1.Value = PP
    .MoveNext()
Loop
.Close()
End With
ProgressBar1.Visible = False

End Sub


    ''' <summary>
    ''' The report buttons below share one pattern: set a busy cursor, open the named Access report
    ''' from Percorso_db with argument 2, then restore the cursor.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Me.Cursor = Cursors.AppStarting
        GestioneAccess.AccessReport(Percorso_db, "stati", 2)

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Command11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command11.Click
        ' The registers form opens only when AB_Iva is set. Otherwise the S_NonAutorizzato message
        ' is shown and nothing loads.
        If Not AB_Iva Then
            MsgBox(S_NonAutorizzato) : Exit Sub
        Else
        End If
        TreatForms.LoadForm("Lgg_stamparegistri", True)
        ' The form is hidden, not closed, so it stays loaded while the next form is shown.
        Me.Hide()
    End Sub

    Private Sub Command12_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command12.Click
        Me.Cursor = Cursors.AppStarting
        GestioneAccess.AccessReport(Percorso_db, "CondizioniPagamento", 2)

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Command13_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command13.Click
        Me.Cursor = Cursors.AppStarting

        TreatForms.LoadForm("Avvia_Conciliazioni", True)
        Me.Hide()
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub Command14_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command14.Click
        ' Id_Progetto and Id_SedeAmm are reset to 0 before preparaMastri_Acces loads, the same as
        ' in the Load handler.
        Id_Progetto = 0
        Id_SedeAmm = 0
        TreatForms.LoadForm("preparaMastri_Acces", True)
        Me.Hide()
    End Sub

    Private Sub Command16_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command16.Click
        Me.Cursor = Cursors.WaitCursor

        GestioneAccess.AccessReport(Percorso_db, "ContattiCompatto", 2)

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        Me.Cursor = Cursors.AppStarting
        GestioneAccess.AccessReport(Percorso_db, "comuni", 2)

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Command20_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command20.Click
        Me.Cursor = Cursors.WaitCursor

        GestioneAccess.AccessReport(Percorso_db, "Contatti", 2)

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Command30_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command30.Click
        Me.Cursor = Cursors.AppStarting

        GestioneAccess.AccessReport(Percorso_db, "Exchange Rates", 2)

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Command42_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command42.Click
        Me.Cursor = Cursors.AppStarting

        GestioneAccess.AccessReport(Percorso_db, "GruppiCoge", 2)

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Command43_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command43.Click
        Me.Cursor = Cursors.AppStarting

        GestioneAccess.AccessReport(Percorso_db, "EstraiClassificazionePdC", 2)

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Both shared filters are reset each time the form loads. The busy cursor set here is not
    ''' restored in this handler.
    ''' </summary>
    Private Sub Avvio_stampe_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Id_Progetto = 0
        Id_SedeAmm = 0
        On Error Resume Next
        Me.Cursor = Cursors.AppStarting

    End Sub

    ''' <summary>
    ''' Closing the form releases the shared recordsets through Close_rrcd and hands control back
    ''' through TreatForms.Back_Form.
    ''' </summary>
    Private Sub Avvio_stampe_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Close_rrcd()
        TreatForms.Back_Form()
    End Sub

    ''' <summary>
    ''' Writes the account groups from GruppiCoge into two sheets of Bilancio.xlsx and then saves
    ''' the workbook. Both sheets list the groups in BudgetItem order and add sub-rows only for
    ''' IdMacro 1 and 4. They differ only in what the IdMacro 4 sub-rows show.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click

        Dim riga As Short
        Dim Fornitori, Gruppi, SottoGruppi As String
        Dim c As Short
        Dim r As New Recordset
        Dim i, j As Integer
        Dim NomeFile, NomeSheet As String


        ' The workbook sits in NomeFolderTemp. GetExcel opens it into the global MyXl, and
        ' FocusSheet makes the named sheet current through xlSheet.
        NomeFile = NomeFolderTemp & "\" & "Bilancio.xlsx"
        GetExcel(NomeFile)
        Fornitori = ""
        Gruppi = ""
        SottoGruppi = ""
        MyXl.Application.Visible = True
        NomeSheet = "PianoDeiConti"
        FocusSheet(NomeSheet)
        ' Every cell is selected so the two font blocks apply to the whole sheet. The second block
        ' adds the 8-point size.
        MyXl.Application.Cells.Select()
        xlSheet.Range("A1").Activate()
        With MyXl.Application.Selection.Font
            .Name = "Times New Roman"
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = Microsoft.Office.Interop.Excel.XlUnderlineStyle.xlUnderlineStyleNone
        End With
        With MyXl.Application.Selection.Font
            .Name = "Times New Roman"
            .Size = 8
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = Microsoft.Office.Interop.Excel.XlUnderlineStyle.xlUnderlineStyleNone
        End With

        ' Row 1 column B holds the company name and row 2 the title. Data starts at row j, which
        ' is 5, and the first value given to riga is overwritten.
        riga = 2
        j = 5
        MyXl.Application.Cells(1, 2).Value = Nome_Azienda
        MyXl.Application.Cells(2, 2).Value = "Piano dei conti classificato"
        riga = j
        sql = "SELECT     IdGruppi, Gruppi, Sottogruppi, Dettagli, BudgetItem, IDMacro,idgruppo"
        sql += vbCrLf & " From GruppiCoge"
        sql += vbCrLf & " ORDER BY BudgetItem"
        rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' From here any error continues with the next statement. For example, MoveFirst on an
        ' empty GruppiCoge simply falls through to the EOF test.
        On Error Resume Next
        With rrcd1
            .MoveFirst()
            riga = j
            Do While Not .EOF
                c = 1
                MyXl.Application.Cells(riga, 1).Select()
                MyXl.Application.Cells(riga, c).Value = !BudgetItem
                c = c + 1
                ' A group or subgroup name is written only when it differs from the previous row.
                ' Because the rows are sorted by BudgetItem, the groups "A","A","B" show as A,
                ' blank, B in column 2.
                If Not (!gruppi = Gruppi) Then
                    Gruppi = !gruppi
                    MyXl.Application.Cells(riga, c).Value = !gruppi
                End If
                c = c + 1
                If Not (!sottogruppi = SottoGruppi) Then
                    SottoGruppi = !sottogruppi
                    MyXl.Application.Cells(riga, c).Value = !sottogruppi
                End If
                c = c + 1
                MyXl.Application.Cells(riga, c).Value = !Dettagli
                ' IdMacro 1 adds one row per project in a balance area, and IdMacro 4 adds one row
                ' per project linked through conti. Any other value adds no sub-rows.
                Select Case !IdMacro

                    Case 1
                        sql = " select id, titolobreve from progetti inner join AreaBilProgetti on progetti.id = AreaBilProgetti.idprogetto"
                        sql += vbCrLf & " where "
                        ' IdGruppi chooses the area: A.1.3 gives IdAreaBil 2, A.1.4 gives 3, and
                        ' A.1.1, A.1.2 or any other code gives 1.
                        If !IdGruppi = "A.1.1" Then
                            sql += vbCrLf & " IdAreaBil = 1"
                        Else
                            If !IdGruppi = "A.1.2" Then
                                sql += vbCrLf & " IdAreaBil = 1"
                            Else
                                If !IdGruppi = "A.1.3" Then
                                    sql += vbCrLf & " IdAreaBil = 2"
                                Else
                                    If !IdGruppi = "A.1.4" Then
                                        sql += vbCrLf & " IdAreaBil = 3"
                                    Else
                                        sql += vbCrLf & " IdAreaBil = 1"
                                    End If
                                End If
                            End If
                        End If
                        rrcd2.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

                        ' Each sub-row repeats the group's Dettagli in column 4 and puts F_AreaBil
                        ' for the project in column 5 and its short title in column 6. !Dettagli
                        ' still reads rrcd1 because of the With block.
                        Do While Not rrcd2.EOF
                            riga = riga + 1
                            MyXl.Application.Cells(riga, 4).Value = !Dettagli
                            MyXl.Application.Cells(riga, 5).Value = F_AreaBil(rrcd2!id)
                            MyXl.Application.Cells(riga, 6).Value = rrcd2!titolobreve
                            rrcd2.MoveNext()
                        Loop
                        rrcd2.Close()


                    Case 4

                        sql = " select  "
                        sql += vbCrLf & "  progetti.id,progetti.TitoloBreve"
                        sql += vbCrLf & " FROM         "
                        sql += vbCrLf & " gruppicoge INNER JOIN conti ON conti.idGruppo = gruppicoge.IDGruppo "
                        sql += vbCrLf & " INNER JOIN progetti ON conti.IdProgetto = progetti.ID"
                        sql += vbCrLf & " where "
                        ' IdGruppo is appended as a number.
                        sql += vbCrLf & " conti.idGruppo=" & !IdGruppo
                        ' Grouping collapses a project that is reached through several accounts
                        ' into one row.
                        sql += vbCrLf & " GROUP BY progetti.id, progetti.TitoloBreve"

                        rrcd2.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

                        Do While Not rrcd2.EOF
                            riga = riga + 1
                            MyXl.Application.Cells(riga, 4).Value = !Dettagli
                            MyXl.Application.Cells(riga, 5).Value = F_AreaBil(rrcd2!id)
                            MyXl.Application.Cells(riga, 6).Value = rrcd2!titolobreve


                            rrcd2.MoveNext()
                        Loop
                        rrcd2.Close()

                End Select

                ' Moves past the group row and any sub-rows written for it.
                riga = riga + 1
                .MoveNext()
            Loop
        End With
        ' Leaves one blank row, then writes the "Totale generale" label with columns 2 to 4 set to
        ' empty strings.
        riga = riga + 1
        riga = riga + 1
        c = 1
        MyXl.Application.Cells(riga, c).Value = "Totale generale"

        c = c + 1
        MyXl.Application.Cells(riga, c).Value = ""
        c = c + 1
        MyXl.Application.Cells(riga, c).Value = ""
        c = c + 1
        MyXl.Application.Cells(riga, c).Value = ""

        c = c + 1
        i = riga
        rrcd1.Close()


        MyXl.Application.Visible = True

        ' The second sheet repeats the layout above. The only change is that the IdMacro 4
        ' sub-rows list funders instead of projects.
        NomeSheet = "PianoDeiContiEnte"
        FocusSheet(NomeSheet)
        MyXl.Application.Cells.Select()
        xlSheet.Range("A1").Activate()
        With MyXl.Application.Selection.Font
            .Name = "Times New Roman"
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = Microsoft.Office.Interop.Excel.XlUnderlineStyle.xlUnderlineStyleNone
        End With
        With MyXl.Application.Selection.Font
            .Name = "Times New Roman"
            .Size = 8
            .Strikethrough = False
            .Superscript = False
            .Subscript = False
            .OutlineFont = False
            .Shadow = False
            .Underline = Microsoft.Office.Interop.Excel.XlUnderlineStyle.xlUnderlineStyleNone
        End With

        riga = j
        sql = "SELECT     IdGruppi, Gruppi, Sottogruppi, Dettagli, BudgetItem, IDMacro,idgruppo"
        sql += vbCrLf & " From GruppiCoge"
        sql += vbCrLf & " ORDER BY BudgetItem"
        rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        On Error Resume Next
        With rrcd1
            .MoveFirst()
            riga = j
            Do While Not .EOF
                c = 1
                MyXl.Application.Cells(riga, 1).Select()
                MyXl.Application.Cells(riga, c).Value = !BudgetItem
                c = c + 1
                If Not (!gruppi = Gruppi) Then
                    Gruppi = !gruppi
                    MyXl.Application.Cells(riga, c).Value = !gruppi
                End If
                c = c + 1
                If Not (!sottogruppi = SottoGruppi) Then
                    SottoGruppi = !sottogruppi
                    MyXl.Application.Cells(riga, c).Value = !sottogruppi
                End If
                c = c + 1
                MyXl.Application.Cells(riga, c).Value = !Dettagli
                Select Case !IdMacro

                    Case 1
                        sql = " select id, titolobreve from progetti inner join AreaBilProgetti on progetti.id = AreaBilProgetti.idprogetto"
                        sql += vbCrLf & " where "
                        If !IdGruppi = "A.1.1" Then
                            sql += vbCrLf & " IdAreaBil = 1"
                        Else
                            If !IdGruppi = "A.1.2" Then
                                sql += vbCrLf & " IdAreaBil = 1"
                            Else
                                If !IdGruppi = "A.1.3" Then
                                    sql += vbCrLf & " IdAreaBil = 2"
                                Else
                                    If !IdGruppi = "A.1.4" Then
                                        sql += vbCrLf & " IdAreaBil = 3"
                                    Else
                                        sql += vbCrLf & " IdAreaBil = 1"
                                    End If
                                End If
                            End If
                        End If
                        rrcd2.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

                        Do While Not rrcd2.EOF
                            riga = riga + 1
                            MyXl.Application.Cells(riga, 4).Value = !Dettagli
                            MyXl.Application.Cells(riga, 5).Value = F_AreaBil(rrcd2!id)
                            MyXl.Application.Cells(riga, 6).Value = rrcd2!titolobreve
                            rrcd2.MoveNext()
                        Loop
                        rrcd2.Close()


                    Case 4

                        sql = " select  "
                        sql += vbCrLf & " finanziatore.Finanziatore"
                        sql += vbCrLf & " FROM         "
                        sql += vbCrLf & " gruppicoge INNER JOIN conti ON conti.idGruppo = gruppicoge.IDGruppo "
                        sql += vbCrLf & " INNER JOIN progetti ON conti.IdProgetto = progetti.ID"
                        ' Joining to finanziatore and grouping by its name gives one row per
                        ' distinct funder of the projects on the group's accounts.
                        sql += vbCrLf & " INNER JOIN finanziatore ON progetti.idFinanziatore = finanziatore.idFinanziatore"
                        sql += vbCrLf & " where "
                        sql += vbCrLf & " conti.idGruppo=" & !IdGruppo
                        sql += vbCrLf & " GROUP BY finanziatore.Finanziatore"

                        rrcd2.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

                        Do While Not rrcd2.EOF
                            riga = riga + 1
                            MyXl.Application.Cells(riga, 4).Value = !Dettagli
                            MyXl.Application.Cells(riga, 5).Value = rrcd2!finanziatore

                            rrcd2.MoveNext()
                        Loop
                        rrcd2.Close()

                End Select

                riga = riga + 1
                .MoveNext()
            Loop
        End With
        riga = riga + 1
        riga = riga + 1
        c = 1
        MyXl.Application.Cells(riga, c).Value = "Totale generale"

        c = c + 1
        MyXl.Application.Cells(riga, c).Value = ""
        c = c + 1
        MyXl.Application.Cells(riga, c).Value = ""
        c = c + 1
        MyXl.Application.Cells(riga, c).Value = ""

        c = c + 1
        i = riga
        rrcd1.Close()

        ' Excel is hidden again before SalvaXls saves the workbook.
        MyXl.Application.Visible = False

        SalvaXls("PianoDeiConti")
        Exit Sub
        Resume Next
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Cursor = Cursors.AppStarting
        ' Id_Scelta is set before Scegli_date loads. Button1 does the same with a different value.
        Id_Scelta = 7
        TreatForms.LoadForm("Scegli_date", True)
        Me.Hide()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Id_Scelta = 73
        TreatForms.LoadForm("Scegli_date", True)
        Me.Hide()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Command101_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Command101.Click
        Id_Scelta = 98
        ' CaricaDati runs first, so the donor table is filled before DonatiElencoAgEntrate opens.
        CaricaDati()

        TreatForms.LoadForm("DonatiElencoAgEntrate", True)
        Me.Hide()

    End Sub
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Cursor = Cursors.AppStarting

        GestioneAccess.AccessReport(Percorso_db, "BookingProgettiArea", 2)

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub ComBudget9_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ComBudget9.Click
        TreatForms.LoadForm("StampaCovers", True)
        Me.Hide()
    End Sub

    Private Sub Command27_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command27.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds the TabellaIntroiti table for this machine with one row per tax code, holding the
    ''' total donations for the declaration year.
    ''' </summary>
    Private Sub CaricaDati()

        Dim AnnoDich As Short
        On Error Resume Next
        ' The table name ends with NomePc, so each machine works on its own copy. Under Resume
        ' Next the DROP failing on a missing table does not stop the method.
        sql = ("DROP TABLE [TabellaIntroiti" & NomePc & "]")
        cn.Execute(sql)

        ' C1 defaults to 1, C3 holds the whole-euro total starting at 0, C5 defaults to 'A', and
        ' Flag records the result of the code check.
        sql = "CREATE TABLE [TabellaIntroiti" & NomePc & "]("
        sql += vbCrLf & "    [Id] [int] IDENTITY(1,1) NOT NULL,"
        sql += vbCrLf & "    [C1] [int] NOT NULL Default 1,"
        sql += vbCrLf & "    [C2] [char](16) NULL,"
        sql += vbCrLf & "    [C3] [numeric](9, 0) Not NULL Default 0,"
        sql += vbCrLf & "    [C4] [char](1771) NULL,"
        sql += vbCrLf & "    [C5] [char](1) Not NULL Default 'A',"
        sql += vbCrLf & "    [Flag] [bit] Not NULL Default 0,"
        sql += vbCrLf & "    [IdContatto] [int] NULL"
        sql += vbCrLf & ") "

        cn.Execute(sql)

        ' AnnoDich is a new local, so unless IsNt rejects it the year comes from Year(Today) - 1.
        ' The value is also copied into VariabiliComuni.AnnoDich.
        If IsNt(AnnoDich) Then AnnoDich = Year(Today) - 1
        VariabiliComuni.AnnoDich = AnnoDich

        ' Sums europrelievi per contact for the year's partitadoppia rows. Each transaction,
        ' matched on NumeroTransazione and idsede, must have both a positive deposit on an
        ' IdMastro 3 account in group C.IV.1.1 and a row on an IdMastro 1 account whose group
        ' starts with A.1.
        sql = " SELECT     "
        sql += vbCrLf & "  P.IDContatto "
        sql += vbCrLf & " , C.Nomesocietà "
        sql += vbCrLf & " , C.Città  "
        sql += vbCrLf & " , C.TelefonoUfficio as Telefono  "
        sql += vbCrLf & " , C.IndirizzoPostaElettronica as EMail  "
        sql += vbCrLf & " , C.Codicefiscale "
        sql += vbCrLf & "   ,sum (P.europrelievi) as donazione"
        sql += vbCrLf & "  From partitadoppia P inner join contatti C on C.idcontatto = P.idcontatto"
        sql += vbCrLf & "  Where Exists"
        sql += vbCrLf & "  (SELECT     conti.idgruppi, conti.IdMastro"
        sql += vbCrLf & "   FROM partitadoppia as PP  "
        sql += vbCrLf & "   INNER JOIN conti  ON conti.IdConto = PP.IDConto "
        sql += vbCrLf & "   where (P.NumeroTransazione =PP.numerotransazione) "
        sql += vbCrLf & "   and (P.idsede = PP.idsede)"
        sql += vbCrLf & "   and      (conti.IdMastro = 3) "
        sql += vbCrLf & "  and PP.eurodepositi > 0 "
        sql += vbCrLf & "   AND (conti.idgruppi  like N'C.IV.1.1' ))"
        sql += vbCrLf & " and Exists"
        sql += vbCrLf & " (SELECT     conti.idgruppi, conti.IdMastro"
        sql += vbCrLf & "  FROM partitadoppia as PP  "
        sql += vbCrLf & "  INNER JOIN conti  ON conti.IdConto = pp.IDConto "
        sql += vbCrLf & "  where (PP.NumeroTransazione =P.numerotransazione) "
        sql += vbCrLf & "  and (PP.idsede = p.idsede)"
        sql += vbCrLf & "  and      (conti.IdMastro = 1) "
        sql += vbCrLf & "  AND (conti.idgruppi  like N'A.1.%' ))"
        sql += vbCrLf & " AND year(DataReport) =" & AnnoDich
        sql += vbCrLf & "  GROUP BY "
        sql += vbCrLf & "  P.IDContatto "
        sql += vbCrLf & " , C.Nomesocietà "
        sql += vbCrLf & " , C.Città  "
        sql += vbCrLf & " , C.TelefonoUfficio  "
        sql += vbCrLf & " , C.IndirizzoPostaElettronica   "
        sql += vbCrLf & " , C.Codicefiscale "
        Dim avanzamento As Double
        Dim P As Double
        ProgressBar1.Visible = True

        With rrcd1
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            avanzamento = 0
            P = 0
            If Not .EOF Then
                .MoveLast()
                ' As in CaricaRiassuntoBusteStampa, the progress step is computed only when at
                ' least one row exists.
                P = ProgressBar1.Maximum / .RecordCount
                .MoveFirst()
            End If
            Do While Not .EOF
                ' Contacts are matched on the tax code, so contacts that share a code add into one
                ' row. A contact without a code always gets a new row.
                sql = "Select * from TabellaIntroiti" & NomePc
                If Not IsNt(!Codicefiscale) Then
                    sql += vbCrLf & " where C2 = '" & Replace(!Codicefiscale.Value & "", "'", "''") & "'"
                    rrcd4.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                    ' A new row starts with C3 at 0 so the addition below starts from zero.
                    If rrcd4.EOF Then
                        rrcd4.AddNew()
                        rrcd4!C3 = 0
                        rrcd4!idContatto = !idContatto
                        rrcd4!flag = True
                    End If
                Else
                    rrcd4.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                    rrcd4.AddNew()
                    rrcd4!C3 = 0
                    rrcd4!idContatto = !idContatto
                    rrcd4!C4 = !nomesocietà & " " & !telefono & " " & !Email
                    rrcd4!flag = True

                End If
                ' C1, C2 and C4 are rewritten on every pass, so a shared row keeps the data of the
                ' last contact added.
                rrcd4!C1 = 1
                rrcd4!C2 = !Codicefiscale.Value
                rrcd4!C4 = !nomesocietà & " " & !telefono & " " & !Email
                ' Int drops the fraction before adding. For example, donations of 25.75 and 40.20
                ' give 25 + 40 = 65.
                rrcd4!C3 = rrcd4!C3 + Int(!Donazione)
                Dim CCF As String
                CCF = ""
                ' The code is upper-cased first. A purely numeric code is checked with F_CheckPIva
                ' and any other with F_CheckCFISC, and Flag stores the result.
                If Not IsNt(!Codicefiscale.Value) Then CCF = UCase(!Codicefiscale.Value)
                If Not IsNumeric(CCF) Then
                    rrcd4!flag = F_CheckCFISC(CCF)
                Else
                    rrcd4!flag = F_CheckPIva(CCF)
                End If
                rrcd4.Update()
                rrcd4.Close()
                If avanzamento + P > ProgressBar1.Maximum Then avanzamento = 0
                avanzamento = avanzamento + P
                ProgressBar1.Value = avanzamento
                ' From this point an error shows its description at no, and Resume Next continues
                ' with the statement after the one that failed.
                On Error GoTo no
                .MoveNext()
            Loop
            .Close()
        End With

        ProgressBar1.Visible = False

        ' Exit Sub keeps the normal path from falling into the handler.
        Exit Sub

no:
        MsgBox(Err.Description)
        Resume Next

    End Sub
End Class
