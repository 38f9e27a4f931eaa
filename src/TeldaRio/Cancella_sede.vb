' Deletes a range of still-open double-entry rows from partitadoppia for one chosen sede, then
' purges supplier and customer ledger rows left without a matching transaction. C_Sede starts as
' the global sede on load and changes when a combo entry is committed. Entering Inizio fills
' Inizio and Fine with the lowest and highest matching numerotransazione for that sede. Command1
' checks sede permissions, reports the row count, asks for confirmation and runs the delete
' followed by the cleanup statements. The filter on tipoiva, spunta, definito and datatransazione
' is repeated in the lookup, count and delete queries, so they must be changed together.
Option Strict Off
Option Explicit On

Imports ADODB
Friend Class Cancella_sede
	Inherits System.Windows.Forms.Form
	Dim valida As Boolean
	''' <summary>
	''' Id of the sede whose rows are read and deleted: set from the global sede on load, from the
	''' combo on selection, and reset to 0 after a delete.
	''' </summary>
	Dim C_Sede As Double
	
	Private Sub DCSede_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DCSede.SelectionChangeCommitted
		
		If DCSede.SelectedValue Is Nothing Then Exit Sub
		
		' The selected value is converted implicitly to Double, which relies on Option Strict Off.
		C_Sede = DCSede.SelectedValue
		DCSede.Text = DCSede.GetItemText(DCSede.SelectedItem)
        If IsNothing.IsNt(C_Sede) Then C_Sede = 0
        ' Moving focus to Inizio triggers Inizio_Enter, which loads the transaction range for the
        ' newly chosen sede.
        Inizio.Focus()


    End Sub

    Private Sub DCSede_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCSede.Enter
		
		If IsNothing.IsNt(C_Sede) Then C_Sede = 0
		With DCSede
			Call DCSede.Select(0, Len(DCSede.Text))
		End With
	End Sub

    Private Sub DCSede_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCSede.KeyPress
		
		' Enter (13) or Tab (9) jumps to the delete button, but only when IsNt is false for
		' C_Sede.
		If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
			If Not (IsNothing.IsNt(C_Sede)) Then Command1.Focus()
		End If
	End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		
		If (IsNothing.IsNt((C_Sede))) Then Exit Sub
		If (IsNothing.IsNt(Inizio.Text)) Then Exit Sub
		If (IsNothing.IsNt(Fine.Text)) Then Exit Sub
		
		' Sede 1 can be cleared only when Id_sedeglobale is also 1.
		If C_Sede = 1 And C_Sede <> Id_sedeglobale Then
			MsgBox(S_WarnDatiProtetti)
			Exit Sub
		End If
		
		' Together with the next check, a sede for which F_Coordinamento is true can be cleared
		' only when Id_sedeglobale equals it or is 1.
		If Not F_Coordinamento(Id_sedeglobale) And F_Coordinamento(C_Sede) And Id_sedeglobale <> 1 Then
			MsgBox(S_WarnDatiProtetti)
			Exit Sub
		End If
		
		If F_Coordinamento(C_Sede) And C_Sede <> Id_sedeglobale And Id_sedeglobale <> 1 Then
			MsgBox(S_WarnDatiProtetti)
			Exit Sub
		End If
		
		
		
		sql = "select count(idtransazione) as contatore from partitadoppia "
		sql = sql & vbCrLf & " where "
		sql = sql & vbCrLf & " numerotransazione between "
		' Int(CDbl(...)) parses the text under the current culture and drops the fraction, so 12.7
		' becomes 12. Non-numeric text raises an error here, which Err_Command1 does not catch
		' because that handler is set only later.
		sql = sql & Int(CDbl(Inizio.Text))
		sql = sql & vbCrLf & " and "
		sql = sql & Int(CDbl(Fine.Text))
		sql = sql & vbCrLf & " and idsede = " & C_Sede
        sql = sql & vbCrLf & " and tipoiva is null"
        sql = sql & vbCrLf & " and (spunta = 0 or spunta is null)"
        sql = sql & vbCrLf & " and (definito = 0 or definito is null)"
        sql = sql & vbCrLf & " and datatransazione > " & StringaData(LaDataDef())
        Dim rs As New ADODB.Recordset
        With rs
            .Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                ' The count is shown before confirmation. A count for which IsNt holds stops the
                ' procedure without deleting.
                MsgBox(S_InfoRighe() & .Fields("Contatore").Value)
                If IsNothing.IsNt(.Fields("Contatore").Value) Then
                    .Close()
                    Exit Sub
                End If
            End If
            .Close()
        End With
		
		sql = "delete from partitadoppia "
		sql = sql & vbCrLf & " where "
		sql = sql & vbCrLf & " (numerotransazione between "
		sql = sql & Int(CDbl(Inizio.Text))
		sql = sql & vbCrLf & " and "
		sql = sql & Int(CDbl(Fine.Text))
		sql = sql & vbCrLf & ") and idsede = " & C_Sede
        sql = sql & vbCrLf & " and tipoiva is null"
        sql = sql & vbCrLf & " and (spunta = 0 or spunta is null)"
        sql = sql & vbCrLf & " and (definito = 0 or definito is null)"
        sql = sql & vbCrLf & " and datatransazione > " & StringaData(LaDataDef())
		
		' DefaultButton2 makes No the default, so pressing Enter cancels the delete.
		Select Case MsgBox(S_SicuroCancella, MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2)
			Case MsgBoxResult.No
				Exit Sub
		End Select
		' Failures from this point show the error text, and Resume Next continues with the
		' following statement, so the cleanup steps still run if one statement fails.
		On Error GoTo Err_Command1
		cn.Execute(sql)
		
		' The cleanup statements are not limited to C_Sede or to the range. Each one removes every
		' row in its table whose idtransazione no longer appears in partitadoppia.
		sql = "delete from FornitoriDebiti  "
		sql = sql & vbCrLf & " where not exists (select idtransazione from partitadoppia P"
		sql = sql & vbCrLf & " where P.idtransazione = FornitoriDebiti.idtransazione"
		sql = sql & vbCrLf & ")"
		Call EseguiSqlComm(sql)
		
		sql = "delete from Fornitoripagamenti  "
		sql = sql & vbCrLf & " where not exists (select idtransazione from partitadoppia P"
		sql = sql & vbCrLf & " where P.idtransazione = Fornitoripagamenti.idtransazione"
		sql = sql & vbCrLf & ")"
		Call EseguiSqlComm(sql)
		
		sql = "delete from Fornitoriratepagamenti  "
		sql = sql & vbCrLf & " where not exists (select idtransazione from partitadoppia P"
		sql = sql & vbCrLf & " where P.idtransazione = Fornitoriratepagamenti.idtransazione"
		sql = sql & vbCrLf & ")"
		Call EseguiSqlComm(sql)
		' This must run after the Fornitoripagamenti purge, so that rate rows pointing at payments
		' just removed have idrata reset to 0 instead of being deleted.
		sql = "update Fornitoriratepagamenti set idrata= 0  "
		sql = sql & vbCrLf & " where not exists (select id from Fornitoripagamenti P"
		sql = sql & vbCrLf & " where P.id = Fornitoriratepagamenti.idrata"
		sql = sql & vbCrLf & ")"
		Call EseguiSqlComm(sql)
		
		
		sql = "delete from clienticrediti  "
		sql = sql & vbCrLf & " where not exists (select idtransazione from partitadoppia P"
		sql = sql & vbCrLf & " where P.idtransazione = clienticrediti.idtransazione"
		sql = sql & vbCrLf & ")"
		Call EseguiSqlComm(sql)
		
		sql = "delete from clientiincassi  "
		sql = sql & vbCrLf & " where not exists (select idtransazione from partitadoppia P"
		sql = sql & vbCrLf & " where P.idtransazione = clientiincassi.idtransazione"
		sql = sql & vbCrLf & ")"
		Call EseguiSqlComm(sql)
		
		
		sql = "delete from ClientiRateIncassi  "
		sql = sql & vbCrLf & " where not exists (select idtransazione from partitadoppia P"
		sql = sql & vbCrLf & " where P.idtransazione = ClientiRateIncassi.idtransazione"
		sql = sql & vbCrLf & ")"
		Call EseguiSqlComm(sql)
		' The same order applies here: clientiincassi is purged first, so that rate rows with
		' stale idrata links are found.
		sql = "update ClientiRateIncassi set idrata= 0  "
		sql = sql & vbCrLf & " where not exists (select id from clientiincassi P"
		sql = sql & vbCrLf & " where P.id = ClientiRateIncassi.idrata"
		sql = sql & vbCrLf & ")"
		
		Call EseguiSqlComm(sql)
		
		
		
		' Resets the inputs so the next deletion starts from a fresh selection.
		Inizio.Text = 0
		C_Sede = 0
		Fine.Text = 0
		DCSede.Text = ""
        Me.Cursor = Cursors.Default
		
		Exit Sub
Err_Command1: 
		MsgBox(Err.Description)
        Resume Next
	End Sub
	
    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Me.Close()
	End Sub
	
    Private Sub Fine_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Fine.Enter
		
		With Fine
			.Select(0, Len(.Text))
		End With
	End Sub
	
    Private Sub Fine_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Fine.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = 13 Then
            If Not (IsNothing.IsNt(Fine.Text)) Then Command1.Focus()
        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
	
    Private Sub Inizio_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Inizio.Enter


        ' Without a sede, focus returns to the combo and no range is loaded.
        If IsNothing.IsNt(C_Sede) Then
            DCSede.Focus()
            Exit Sub
        End If
        ' Presetting 0 leaves both fields at 0 when no row matches, because MIN and MAX then
        ' return null. This runs on every entry into Inizio, so it overwrites a range typed
        ' earlier.
        Inizio.Text = 0
        Fine.Text = 0

        sql = "select min(numerotransazione) as numerotransazione from partitadoppia where  idsede = " & C_Sede
        sql = sql & vbCrLf & " and tipoiva is null"
        sql = sql & vbCrLf & " and (spunta = 0 or spunta is null)"
        sql = sql & vbCrLf & " and (definito = 0 or definito is null)"
        sql = sql & vbCrLf & " and datatransazione > " & StringaData(LaDataDef())
        ' rrcd0 and sql are shared outside this form. The recordset is closed after each read so
        ' it can be reopened for the MAX query.
        rrcd0.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        ' FormatNumber with 0 decimals may add the culture's group separator, so 1234 can show as
        ' 1.234. CDbl in Command1 reads the text back under the same culture.
        If Not IsNothing.IsNt(rrcd0.Fields("numerotransazione").Value) And Not rrcd0.EOF Then Inizio.Text = FormatNumber(rrcd0.Fields("numerotransazione").Value, 0)
        rrcd0.Close()

        sql = "select max(numerotransazione) as numerotransazione from partitadoppia where  idsede = " & C_Sede
        sql = sql & vbCrLf & " and tipoiva is null"
        sql = sql & vbCrLf & " and (spunta = 0 or spunta is null)"
        sql = sql & vbCrLf & " and (definito = 0 or definito is null)"
        sql = sql & vbCrLf & " and datatransazione > " & StringaData(LaDataDef())
        rrcd0.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If Not IsNothing.IsNt(rrcd0.Fields("numerotransazione").Value) And Not rrcd0.EOF Then Fine.Text = FormatNumber(rrcd0.Fields("numerotransazione").Value, 0)
        rrcd0.Close()

        With Inizio
            .Select(0, Len(.Text))
        End With


    End Sub

    Private Sub Inizio_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Inizio.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        ' Enter moves on to Fine only when IsNt is false for the Inizio text. Fine's handler does
        ' the same toward the delete button.
        If KeyAscii = 13 Then
            If Not (IsNothing.IsNt(Inizio.Text)) Then Fine.Focus()
        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        ' KeyAscii is not altered above, so only a character with code 0 is swallowed.
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Cancella_sede_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next

        ' Starting from the global sede lets Inizio_Enter load a range before any combo selection.
        C_Sede = Id_sedeglobale

        On Error Resume Next

    End Sub
    ''' <summary>
    ''' Fills DCSede with the sedi that have at least one partitadoppia row. The join uses IDSEDE
    ''' when IsNt is false for Id_Scelta and IDSEDECOMPETENZA otherwise. GROUP BY collapses the
    ''' duplicates the join produces, and rows are ordered by città.
    ''' </summary>
    Private Sub CaricaDcSedi()
        If IsNothing.IsNt(C_Sede) Then C_Sede = 0
        sql = "SELECT E.idsede, città From elencosedi E "
        sql = sql & vbCrLf & " INNER JOIN PARTITADOPPIA p ON "
        If Not IsNothing.IsNt(Id_Scelta) Then
            sql = sql & vbCrLf & " P.IDSEDE "
        Else
            sql = sql & vbCrLf & " P.IDSEDECOMPETENZA "
        End If
        sql = sql & vbCrLf & " = E.IDSEDE GROUP BY E.idsede, città ORDER BY città"
        Call CaricaCB(DCSede, sql, "città", "idsede")


    End Sub

    Private Sub Cancella_sede_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
		
		Call Back_Form
	End Sub
End Class
