' Drives the balance-sheet launch form: an area picker backed by Id_Area, a project picker, a date
' range and three buttons that each produce a balance output. On load the form sets the ledger
' table name to Partitadoppia, rebuilds the ControllaSedi view for the year after F_DataBilancio,
' fills the pickers and clears the shared project and area state. Each button checks that both
' dates are present and valid, rebuilds the working data through CreaTabellaBilanci and
' CaricaValoriBilanci, and then reshapes StampaBilLocale with direct SQL. One button then writes a
' flows workbook; the other two trim the table and open a report.
Imports TeldaRio.FunzioniFusione
Imports TeldaRio.ModuleTraduzioni
Imports TeldaRio.ModuliUniversali
Partial Friend Class Avvia_Bilanci
	Inherits System.Windows.Forms.Form

    Public WithEvents SSTab2 As System.Windows.Forms.TabControl
    Public WithEvents DcAreaBil As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Only a committed user choice reaches here. A null SelectedValue leaves Id_Area unchanged,
    ''' and a real value becomes the shared area id read by the rest of the form.
    ''' </summary>
    Private Sub DcAreaBil_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DcAreaBil.SelectionChangeCommitted
        If DcAreaBil.SelectedValue Is Nothing Then
            Exit Sub
        End If

        Id_Area = DcAreaBil.SelectedValue
        DcAreaBil.Text = DcAreaBil.GetItemText(DcAreaBil.SelectedItem)
    End Sub

    Private Sub DcAreaBil_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DcAreaBil.Enter
        On Error Resume Next

        ' The box is blanked first, so a cleared area (IsNt(Id_Area) true) shows empty rather than
        ' keeping stale text.
        DcAreaBil.Text = ""


        If IsNt(Id_Area) = False Then
            ' The description is looked up again from BilancioAreeAttETS by Id_Area rather than
            ' taken from the list.
            DcAreaBil.Text = CaricaValore("BilancioAreeAttETS", "DescrArea", "IdArea", Id_Area)
        End If
        ' The whole text is selected so the next keystroke replaces it instead of appending to it.
        DcAreaBil.Select(0, Len(DcAreaBil.Text))

    End Sub

    Private Sub DcAreaBil_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DcAreaBil.KeyUp
        ' Plain Delete, without Shift, resets the area to 0, the same reset value the Load handler
        ' uses.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Delete And eventArgs.Shift = False Then
            Id_Area = 0
            DcAreaBil.Text = ""
        End If

    End Sub
    Private Sub CaricaAreeBilanci()
        ' Only areas with IdArea 1 to 5 are offered, ordered by id, showing DescrArea and binding
        ' IdArea as the value.
        CaricaCB(DcAreaBil, "Select IdArea, DescrArea from BilancioAreeAttETS where IdArea between 1 and 5 order by IdArea", "DescrArea", "IdArea")
        On Error Resume Next

    End Sub
	Private Sub Avvia_Bilanci_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
		' Ripeti guards the check so it runs once; later activations skip it until Ripeti is set
		' true again. Without AB_Bilancio the form closes immediately.
		If Ripeti Then
			Ripeti = False
            If AB_Bilancio = False Then
                MsgBox(S_NonAutorizzato)
                Me.Close()
                Exit Sub
            End If
            DataInizio.Focus()

        End If
    End Sub
    Private Sub Avvia_Bilanci_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next

        NomeContabilità = "Partitadoppia"
        CreaTutte()

        On Error Resume Next

        C_Progetto = 0

        NomeContabilità = "Partitadoppia"
        Id_Area = 0

        On Error Resume Next

        Dim Anno As Integer
        ' The view covers the year after the balance date. For example, F_DataBilancio in 2023
        ' gives Anno 2024, so the range runs from 2024-01-01 to midnight at the start of
        ' 2024-12-31.
        Anno = Year(F_DataBilancio) + 1
        ' The view is dropped and recreated so its date filter follows the current Anno. Under
        ' Resume Next, a failed drop, such as when no view exists yet, does not stop the create.
        sql = "DROP view ControllaSedi "

        cn.Execute(sql)
        sql = "Create view ControllaSedi AS ("

        ' TOP (100) PERCENT is what lets SQL Server accept the ORDER BY inside a view definition.
        sql = sql & vbCrLf & " SELECT     TOP (100) PERCENT "
        ' The net amount per site and balance order is deposits minus withdrawals, summed over the
        ' year.
        sql = sql & vbCrLf & " SUM(P.EuroDepositi - P.EuroPrelievi) AS Euro, "
        sql = sql & vbCrLf & " P.IdSedeCompetenza, OrdineBilancio.Ordine, "
        sql = sql & vbCrLf & " elencosedi.Città"
        ' NomeContabilità supplies the ledger table name, set to Partitadoppia just above.
        sql = sql & vbCrLf & " FROM         " & NomeContabilità & " AS P INNER JOIN"
        sql = sql & vbCrLf & "                       conti ON P.IDConto = conti.IdConto INNER JOIN"
        sql = sql & vbCrLf & "                       OrdineBilancio ON conti.IdMacro = OrdineBilancio.IDMacroContiCoge INNER JOIN"
        sql = sql & vbCrLf & "                       elencosedi ON P.IdSedeCompetenza = elencosedi.IdSede"
        sql = sql & vbCrLf & " WHERE     (P.DataTransazione BETWEEN CONVERT(DATETIME, '" & Anno & "-01-01 00:00:00', 102) AND CONVERT(DATETIME, '" & Anno & "-12-31 00:00:00', 102))"
        sql = sql & vbCrLf & " GROUP BY P.IdSedeCompetenza, OrdineBilancio.Ordine, elencosedi.Città"
        sql = sql & vbCrLf & " ORDER BY P.IdSedeCompetenza"
        sql = sql & vbCrLf & " )"
        cn.Execute(sql)

        CaricaCB(DataProgetto, "SELECT ID, titolobreve From progetti ORDER BY titolobreve", "TitoloBreve", "id")

        On Error Resume Next

        C_Progetto = 0
        Id_Area = 0

        IsoValuta = "Euro"

        On Error Resume Next
        CaricaDcProgetti()
        CaricaAreeBilanci()

        NomeContabilità = "Partitadoppia"


    End Sub




    Private Sub ComContab3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComContab3.Click
        If IsNt(DataInizio.Text) Or IsNt(DataFine.Text) Then
            MsgBox(S_NonCompleto, MsgBoxStyle.OkOnly)
            DataInizio.Focus()
            Exit Sub
        End If
        If IsNt(DataInizio.Text) Or IsNt(DataFine.Text) Then
            MsgBox(S_NonCompleto, MsgBoxStyle.OkOnly)
            DataInizio.Focus()
            Exit Sub
        End If
        If IsDate(DataInizio.Text) = False Then
            DataInizio.Focus()
            Exit Sub
        End If
        If IsDate(DataFine.Text) = False Then
            DataFine.Focus()
            Exit Sub
        End If


        Me.Cursor = Cursors.WaitCursor


        ' The work table is rebuilt before loading values, so the statements below act only on
        ' this run's rows. ContiPatrimoniali is never assigned, so it is passed as False.
        CreaTabellaBilanci()

        Dim Euro As String
        Dim DataInizio1 As String
        Dim Datafine1 As String
        Dim Tutte As Boolean
        Dim ContiPatrimoniali As Boolean
        Dim Anno1 As Boolean
        Dim AnnoPrec As Boolean
        Dim ControllaAree As Boolean
        Euro = "Euro"
        DataInizio1 = DataInizio.Text
        Datafine1 = DataFine.Text
        Tutte = (Check3.CheckState = System.Windows.Forms.CheckState.Checked)
        Anno1 = False
        AnnoPrec = False
        ControllaAree = False

        CaricaValoriBilanci(Euro, DataInizio1, Datafine1, ContiPatrimoniali, Tutte, AnnoPrec, C_Progetto, True)

        ' In sections 3 to 6 the group code is prefixed to the account description. For example,
        ' IdGruppiR 'B.2' and Mastro 'Cassa' become 'B.2 Cassa'.
        sql = "Update  StampaBilLocale SET Mastro = IdGruppiR +' '+ Mastro WHERE  (IdQuadro Between 3 and 6)"
        cn.Execute(sql)

        ' Rows that are zero in both the current and the previous balance are dropped.
        sql = "DELETE FROM  StampaBilLocale WHERE  Saldo =0 AND SaldoPr =0"
        cn.Execute(sql)

        ' Single-digit A groups are zero-padded so they sort correctly as text. 'A.2' sorts after
        ' 'A.10', while 'A.02' sorts before it.
        sql = " UPDATE StampaBilLocale set IdGruppiR = 'A.01' where idgruppi = 'A.1' "
        cn.Execute(sql)
        sql = " UPDATE StampaBilLocale set IdGruppiR = 'A.02' where idgruppi = 'A.2' "
        cn.Execute(sql)
        sql = " UPDATE StampaBilLocale set IdGruppiR = 'A.03' where idgruppi = 'A.3' "
        cn.Execute(sql)
        sql = " UPDATE StampaBilLocale set IdGruppiR = 'A.04' where idgruppi = 'A.4' "
        cn.Execute(sql)
        sql = " UPDATE StampaBilLocale set IdGruppiR = 'A.05' where idgruppi = 'A.5' "
        cn.Execute(sql)
        sql = " UPDATE StampaBilLocale set IdGruppiR = 'A.06' where idgruppi = 'A.6' "
        cn.Execute(sql)
        sql = " UPDATE StampaBilLocale set IdGruppiR = 'A.07' where idgruppi = 'A.7' "
        cn.Execute(sql)
        sql = " UPDATE StampaBilLocale set IdGruppiR = 'A.08' where idgruppi = 'A.8' "
        cn.Execute(sql)
        sql = " UPDATE StampaBilLocale set IdGruppiR = 'A.09' where idgruppi = 'A.9' "
        cn.Execute(sql)

        ' Every group whose code starts with V is moved to area 99.
        sql = " UPDATE StampaBilLocale set IdAreaBil = 99 where idgruppi Like 'V%' "
        cn.Execute(sql)

        On Error GoTo esci
esci:
        NomeContabilità = "Partitadoppia"
        rrcd1.Open(NomeContabilità, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
        On Error Resume Next
        rrcd1.Close()

        ' Both dates already passed IsDate above before they are parsed here. The flows are built
        ' for the selected project in C_Progetto.
        CreaFlussiBilancio(DateTime.Parse(DataInizio.Text), DateTime.Parse(DataFine.Text), C_Progetto)

        ' The flows workbook is opened from the temp folder, its Flows sheet focused and filled, then
        ' saved as FinFlows.
        GetExcel(NomeFolderTemp & "\Flows.xlsx")
        FocusSheet("Flows")
        ' The sheet must be focused before this call, because ScriviFlussiBilancio writes into
        ' whichever sheet FocusSheet selected.
        ScriviFlussiBilancio()
        NomeFile = "FinFlows"
        SalvaXls(NomeFile)

        Close_rrcd()

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub Avvia_Bilanci_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Back_Form()
    End Sub

    ''' <summary>
    ''' iTabIndex is Static and initialised only on the first call, so the Select tests the
    ''' previously selected tab. It is updated to the new tab at the end of the handler.
    ''' </summary>
    Private Sub SSTab2_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SSTab2.SelectedIndexChanged
        Static iTabIndex As Short = SSTab2.SelectedIndex
        Select Case iTabIndex
            Case 0 ' maggiori spese
                DataInizio.Focus()
            Case 1 ' maggiori entrate
                DataInizio.Focus()
            Case 3 ' maggiori assets
                DataInizio.Focus()
            Case 4 ' maggiori assets
                DataInizio.Focus()
            Case Else
        End Select
        iTabIndex = SSTab2.SelectedIndex
    End Sub
    ''' <summary>
    ''' Reads the query result to its last row, so RecordCount is filled in and Budgetitem comes
    ''' from that last row. The function returns 0 when the query yields no rows.
    ''' </summary>
    Private Function ContaRigheExp(ByVal Str As String, ByVal MastroEnd As String) As Integer
        Dim Cont As Integer
        On Error GoTo Errori

        Cont = 0
        MastroEnd = ""
        With rrcd3
            .Open(Str, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockOptimistic)
            If .EOF = False Then
                .MoveLast()
                Cont = .RecordCount
                MastroEnd = rrcd3.Fields("Budgetitem").Value
            End If
            .Close()
        End With
ExitFunction:
        ContaRigheExp = Cont
        Exit Function

' The error message is shown and the function exits, returning whatever Cont holds.
Errori:
        MsgBox(Err.Description)
        ' The recordset is closed after a failure so that a later Open on rrcd3 does not find it
        ' still open.
        If rrcd3.State = ADODB.ObjectStateEnum.adStateOpen Then rrcd3.Close()
        Resume ExitFunction
    End Function
    ' Maggiori Entrate  
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        If IsNt(DataInizio.Text) Or IsNt(DataFine.Text) Then
            MsgBox(S_NonCompleto, MsgBoxStyle.OkOnly)
            DataInizio.Focus()
            Exit Sub
        End If

        If IsNt(DataInizio.Text) Or IsNt(DataFine.Text) Then
            MsgBox(S_NonCompleto, MsgBoxStyle.OkOnly)
            DataInizio.Focus()
            Exit Sub
        End If
        If IsDate(DataInizio.Text) = False Then
            DataInizio.Focus()
            Exit Sub
        End If
        If IsDate(DataFine.Text) = False Then
            DataFine.Focus()
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        CreaTabellaBilanci()

        Dim Euro As String
        Dim DataInizio1 As String
        Dim Datafine1 As String
        Dim Tutte As Boolean
        Dim ContiPatrimoniali As Boolean
        Dim Anno1 As Boolean
        Dim AnnoPrec As Boolean
        Dim ControllaAree As Boolean
        Euro = "Euro"

        DataInizio1 = DataInizio.Text
        Datafine1 = DataFine.Text
        ' CBool maps Unchecked (0) to False, and both Checked (1) and Indeterminate (2) to True.
        Tutte = CBool(Check3.CheckState)
        Anno1 = False
        AnnoPrec = False
        ControllaAree = False

        CaricaValoriBilanci(Euro, DataInizio1, Datafine1, ContiPatrimoniali, Tutte, AnnoPrec, C_Progetto, True)

        ' Keeps every section except IdQuadro 3 to 6 for the BilancioGarmevexSP report.
        sql = "Delete StampaBilLocale Where"
        sql = sql & vbCrLf & vbTab & "IdQuadro between 3 and 6 "

        cn.Execute(sql)

        ' Links are refreshed after the delete, before the report is opened.
        CollegaTabelleLinked.RefreshLinks()

        AccessReport(Percorso_db, "BilancioGarmevexSP", 2)

        Me.Cursor = Cursors.Default
    End Sub

    '' MaggioriSpese
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If IsNt(DataInizio.Text) Or IsNt(DataFine.Text) Then
            MsgBox(S_NonCompleto, MsgBoxStyle.OkOnly)
            DataInizio.Focus()
            Exit Sub
        End If

        If IsNt(DataInizio.Text) Or IsNt(DataFine.Text) Then
            MsgBox(S_NonCompleto, MsgBoxStyle.OkOnly)
            DataInizio.Focus()
            Exit Sub
        End If
        If IsDate(DataInizio.Text) = False Then
            DataInizio.Focus()
            Exit Sub
        End If
        If IsDate(DataFine.Text) = False Then
            DataFine.Focus()
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        CreaTabellaBilanci()

        Dim Euro As String
        Dim DataInizio1 As String
        Dim Datafine1 As String
        Dim Tutte As Boolean
        Dim ContiPatrimoniali As Boolean
        Dim Anno1 As Boolean
        Dim AnnoPrec As Boolean
        Dim ControllaAree As Boolean
        Euro = "Euro"

        DataInizio1 = DataInizio.Text
        Datafine1 = DataFine.Text
        Tutte = CBool(Check3.CheckState)
        Anno1 = False
        AnnoPrec = False
        ControllaAree = False
        CaricaValoriBilanci(Euro, DataInizio1, Datafine1, ContiPatrimoniali, Tutte, AnnoPrec, C_Progetto, True)
        ' This is the inverse of Button1: only sections 3 to 6 are kept.
        sql = "Delete StampaBilLocale Where"
        sql = sql & vbCrLf & vbTab & "NOT IdQuadro between 3 and 6 "

        cn.Execute(sql)

        ' Section 4 rows take both IdQuadro and Ordine 6, so in the report they fall under section
        ' 6.
        sql = "UPDATE StampaBilLocale SET Ordine = 6, IdQuadro = 6  Where"
        sql = sql & vbCrLf & vbTab & "IdQuadro =4 "

        cn.Execute(sql)

        CollegaTabelleLinked.RefreshLinks()

        AccessReport(Percorso_db, "BilancioGarmevexPP", 2)

        Me.Cursor = Cursors.Default

    End Sub
End Class
