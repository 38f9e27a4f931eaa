' Lets the user pick a project and convert its open double-entry transactions into euro using UIC
' exchange-rate periods, then rerun the balance check. The combo handlers store the chosen project
' in Id_Progetto, which Command1 requires before it calls Compute_Uic. Compute_Uic reads the rate
' periods for currencies used in PartitaDoppia and issues one UPDATE per period, after which
' ControllaQuadratura runs over a five-year range. The check box and option buttons choose which
' transaction date is matched against each period, and Option51 also sets the recalculation flag
' passed to the balance check.
Option Strict Off
Option Explicit On
Friend Class Cambi_ApplicaUic
	Inherits System.Windows.Forms.Form
	
	Dim C_cambio As Double
	Dim C_Valuta As Double
    ''' <summary>
    ''' Applies one UPDATE per rate period to the selected project's unlocked PartitaDoppia rows,
    ''' advancing ProgressBar1 as it goes.
    ''' </summary>
    Private Sub Compute_Uic()


        'aprire tabella tassi di cambio UIC
        'per tutte le transazioni fare il cambio
        'se ci sono valute diverse cambia al tasso di quella data
        Dim CambioUic As Double

        Dim Esercizio As Date
        Esercizio = F_DataEsercizio()
        ProgressBar1.Visible = True
        sql = "SELECT     "
        sql = sql & vbCrLf & " CambiUic.IsoValuta, "
        sql = sql & vbCrLf & " CambiUic.Inizio, "
        sql = sql & vbCrLf & " CambiUic.Fine, "
        sql = sql & vbCrLf & " valute.id as IdValuta, "
        sql = sql & vbCrLf & " valute.descrizione, "
        sql = sql & vbCrLf & " CambiUic.Tasso"
        sql = sql & vbCrLf & " FROM "
        sql = sql & vbCrLf & " CambiUic "
        sql = sql & vbCrLf & " INNER JOIN"
        sql = sql & vbCrLf & " valute ON CambiUic.IsoValuta = valute.Descrizione "
        ' The EXISTS keeps only currencies that occur in PartitaDoppia; with Check2 unchecked it
        ' also keeps only periods whose Inizio falls after the fiscal-year date.
        sql = sql & vbCrLf & " where exists (select idValuta from"
        sql = sql & vbCrLf & " PartitaDoppia "
        sql = sql & vbCrLf & " where PartitaDoppia.IdValuta = valute.Id "
        If Check2.CheckState <> System.Windows.Forms.CheckState.Checked Then
            sql = sql & vbCrLf & " and "
            sql = sql & vbCrLf & " ( "
            sql = sql & vbCrLf & " inizio "
            sql = sql & vbCrLf & " >  " & StringaData(Esercizio)
            sql = sql & vbCrLf & ")"
        End If
        sql = sql & vbCrLf & ")" ' closes the EXISTS
        ' Grouping on every selected column collapses duplicate rate rows, so each period is
        ' applied once.
        sql = sql & vbCrLf & " GROUP BY "

        sql = sql & vbCrLf & " valute.id, "
        sql = sql & vbCrLf & " valute.Descrizione, "
        sql = sql & vbCrLf & " CambiUic.IsoValuta, "
        sql = sql & vbCrLf & " CambiUic.Inizio,"
        sql = sql & vbCrLf & " CambiUic.Fine,"
        sql = sql & vbCrLf & " CambiUic.Tasso"

        ' Periods of the same currency run in start order, so where two periods overlap, the later
        ' one's UPDATE overwrites the earlier one for the shared dates.
        sql = sql & vbCrLf & " ORDER BY CambiUic.IsoValuta, CambiUic.Inizio"
        rrcd20.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)


        Passi = 0
        Passo_attuale = 0
        Dim InizioUic As Date
        Dim FineUic As Date
        If rrcd20.EOF <> True Then
            ' Moving to the end makes the keyset cursor report the full RecordCount; Passi then
            ' becomes the per-row step, e.g. Maximum 100 over 3 rows gives 33.333333.
            rrcd20.MoveLast()

            Passi = rrcd20.RecordCount

            Passi = Math.Round(ProgressBar1.Maximum / Passi, 6)
            rrcd20.MoveFirst()
        End If
        While rrcd20.EOF <> True
            CambioUic = rrcd20.Fields("Tasso").Value
            If IsNt(CambioUic) Then
                CambioUic = 1
            End If
            ' The rate is held as an integer in millionths, e.g. 1.0856 becomes 1085600, so the
            ' SQL text carries no decimal separator.
            CambioUic = Int(Math.Round(CambioUic * 1000000, 0))
            sql = " update PartitaDoppia set  "

            ' Amounts are divided by the rate: 100 at 1085600 gives round(100 * 1000000 / 1085600,
            ' 2) = 92.11 euro, and tassocambio is stored back as 1.0856.
            sql = sql & vbCrLf & " europrelievi = round(importoprelievi * 1000000/ " & CambioUic & ", 2),"
            sql = sql & vbCrLf & " eurodepositi = round(importodepositi * 1000000/ " & CambioUic & ", 2)"

            sql = sql & vbCrLf & ", tassocambio = round(" & CambioUic & "/1000000.0, 4)"
            sql = sql & vbCrLf & " where "
            ' Only rows not marked Definito, outside SezIva, in the current project and dated
            ' after LaDataDef are touched.
            sql = sql & vbCrLf & " (Definito =0 or Definito is null) "
            sql = sql & vbCrLf & " and "
            sql = sql & vbCrLf & " (SezIva =0 or SezIva is null) "
            sql = sql & vbCrLf & " and "
            sql = sql & vbCrLf & " ( IdProgetto = " & Id_Progetto

            sql = sql & vbCrLf & ") "
            sql = sql & vbCrLf & " and (datatransazione > " & StringaData(LaDataDef()) & ") "
            sql = sql & vbCrLf & " and ( "
            ' The date tested against the period is datafattura when Check2 is ticked, otherwise
            ' DataReport when Option51 is set, otherwise datatransazione.
            If Check2.CheckState = System.Windows.Forms.CheckState.Checked Then
                sql = sql & vbCrLf & " datafattura "
            Else
                If Option51.Checked Then
                    sql = sql & vbCrLf & " DataReport "
                Else
                    sql = sql & vbCrLf & " datatransazione "
                End If
            End If
            InizioUic = rrcd20.Fields("Inizio").Value
            FineUic = rrcd20.Fields("Fine").Value
            ' BETWEEN includes both Inizio and Fine.
            sql = sql & vbCrLf & " between " & StringaData(InizioUic)
            sql = sql & vbCrLf & " AND " & StringaData(FineUic)
            sql = sql & vbCrLf & ") "
            sql = sql & vbCrLf & " and "

            sql = sql & vbCrLf & "(idValuta = " & rrcd20.Fields("IdValuta").Value & " )"

            ' Any failure in the UPDATE jumps to Gest.
            On Error GoTo Gest
            EseguiSqlComm(sql)
            Passo_attuale = Passo_attuale + Passi
            ' Rounded steps can overshoot, e.g. 6 rows at 16.666667 sum to 100.000002, and
            ' ProgressBar1.Value would reject a value above Maximum.
            If Passo_attuale > ProgressBar1.Maximum Then
                Passo_attuale = ProgressBar1.Maximum
            End If
            ProgressBar1.Value = Passo_attuale
            rrcd20.MoveNext()
        End While
        ProgressBar1.Visible = False
Esci:
        Close_rrcd()
        Exit Sub
        Resume Esci
' Gest shows the error and Resume Next continues with the statement after the failing one, so the
' remaining periods are still processed.
Gest:
        MsgBox(Err.Description)
        Resume Next
    End Sub
	
	
	
	''' <summary>
	''' Does nothing until a project is chosen; otherwise converts, then checks balances.
	''' </summary>
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        If IsNt(Id_Progetto) Then
            Exit Sub
        End If
		
		Me.Cursor = System.Windows.Forms.Cursors.AppStarting
		Compute_Uic()
		
		
		Dim DateStart As Date
        Dim DateEnd As Date
        DateStart = F_DataEsercizio()
        ' The balance check covers the fiscal-year date through 31 December five years later.
        DateEnd = DateSerial(Year(DateStart) + 5, 12, 31)
        Dim RicalcAvere As Boolean
        RicalcAvere = False
        ' Option51, which also selects DataReport as the matching date, asks ControllaQuadratura
        ' to recalculate.
        If Option51.Checked Then RicalcAvere = True
        ControllaQuadratura(DateStart, DateEnd, 0, Id_Progetto, 0, RicalcAvere, 0, 0)
        ProgressBar1.Visible = False
		
		Close_rrcd()
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
	
	Private Sub Command35_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command35.Click
        Me.Close()
	End Sub
	
	Private Sub Cambi_ApplicaUic_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Back_Form()
	End Sub
    Private Sub DcProgettoL1_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DcProgettoL1.SelectionChangeCommitted
        If DcProgettoL1.SelectedValue Is Nothing Then
            Exit Sub
        End If
        ' The selected id becomes the Id_Progetto that scopes every update.
        Id_Progetto = DcProgettoL1.SelectedValue
        DcProgettoL1.Text = DcProgettoL1.GetItemText(DcProgettoL1.SelectedItem)
        Command1.Focus()
    End Sub
    Private Sub DcProgettoL1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DcProgettoL1.Enter
        If IsNt(Id_Progetto) Then Id_Progetto = 0
        With DcProgettoL1
            .Text = CaricaValore("progetti", "titolobreve", "id", Id_Progetto)
            ' Selecting the whole title lets typing replace it at once.
            .Select(0, Len(DcProgettoL1.Text))
        End With

    End Sub
    Private Sub DcProgettoL1_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DcProgettoL1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' Enter (13) or Tab (9) moves straight to the convert button.
        If KeyAscii = 13 Or KeyAscii = 9 Then
            Command1.Focus()
        End If
    End Sub
    Private Sub CaricaDcProgettiL()
        If IsNt(Id_Progetto) Then
            Id_Progetto = 0
        End If
        sql = "Select id,titolobreve from progetti order by titolobreve"
        CaricaCB(DcProgettoL1, sql, "TitoloBreve", "id")
        ' A failure while showing the current title is ignored, leaving the loaded list usable.
        On Error Resume Next
        With DcProgettoL1
            .Text = CaricaValore("progetti", "titolobreve", "id", Id_Progetto)
        End With
    End Sub
	Private Sub Cambi_ApplicaUic_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        CaricaDcProgettiL()
        If IsNt(Id_Progetto) Then Exit Sub
        DcProgettoL1.Text = CaricaValore("progetti", "titolobreve", "id", Id_Progetto)
    End Sub
    Private Sub Check2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check2.Click
        If Check2.CheckState = System.Windows.Forms.CheckState.Checked Then
        End If
    End Sub
    Private Sub Option50_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option50.CheckedChanged
        ' Checking either option clears the other, so at most one is ever checked; unchecking one
        ' leaves the other alone.
        Dim Checkato As Boolean = eventSender.Checked
        If Checkato Then
            If Option50.Checked Then
                Option51.Checked = False
            End If
        End If
    End Sub
    Private Sub Option51_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option51.CheckedChanged
        Dim Checkato As Boolean = eventSender.Checked
        If Checkato Then
            If Option51.Checked Then
                Option50.Checked = False
            End If
        End If
    End Sub
End Class
