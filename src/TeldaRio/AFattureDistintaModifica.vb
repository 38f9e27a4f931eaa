' Lists invoice-advance batches as one grid row per batch number, date and bank account, with
' importoriba summed, and lets the user undo, correct or print the chosen batch. Ridimensiona runs
' the grouped query and lays out the grid; it runs on load, on entering the search box, on Enter
' or Tab in it, and after an undo. Double-clicking a row stores its batch number in the shared
' Id_Distinta and saves the scroll and row positions, which the next Ridimensiona restores.
' Command1, Command2 and Command3 return at once when IsNt(Id_Distinta) is true, so a row must be
' picked first.
Option Strict Off
Option Explicit On
Imports System.Data
Friend Class AFattureDistintaModifica
	Inherits System.Windows.Forms.Form
	
	
    Dim sql As String

    Dim Command As SqlClient.SqlCommand
    Dim StringaExportDataGrid1 As String
    ''' <summary>
    ''' Index of the double-clicked row, reselected after each reload.
    ''' </summary>
    Dim PosDgv1 As Integer
    ''' <summary>
    ''' First visible row at the double-click, restored as the scroll position after each reload.
    ''' </summary>
    Dim PosStart1 As Integer

    Dim DataDefinitiva As Date

    Dim C_Sede As Short

    Private StatusStrip1 As New StatusStrip
    Private FilterStatusLabel As New ToolStripStatusLabel
    Private WithEvents ShowAllLabel As New ToolStripStatusLabel("Show &All")
	
	Private Sub Ridimensiona()

        ' Errors are skipped, so a failed query or a missing column lets the remaining layout
        ' steps run anyway.
        On Error Resume Next
        sql = "Select "

        sql = sql & vbCrLf & " NumeroDistinta,"

        sql = sql & vbCrLf & " DataDistinta,"

        sql = sql & vbCrLf & " conti.nomeconto,"
        sql = sql & vbCrLf & " sum(importoriba) as Importo,"
        sql = sql & vbCrLf & " idbancasbf"

        sql = sql & vbCrLf & " from "
        sql = sql & vbCrLf & " ClientiFattureAnticipate inner join conti on conti.idconto = ClientiFattureAnticipate.idbancasbf"

        ' Only batches dated strictly after DataStartElaborazione() are listed.
        sql = sql & vbCrLf & " where DataDistinta > " & DataStartElaborazione()

        ' The same IsNt test decides the parameter below; both must stay in step, or the command
        ' would name @NumeroDistinta without supplying it.
        If IsNt(Numero_Ricerca.Text) = False Then
            sql = sql & vbCrLf & "  and NumeroDistinta = @NumeroDistinta"
        End If

        ' Grouping by every non-summed column gives one row per batch, date and bank, with Importo
        ' as the total of its invoices.
        sql = sql & vbCrLf & " group by"
        sql = sql & vbCrLf & " NumeroDistinta,"
        sql = sql & vbCrLf & " DataDistinta,"
        sql = sql & vbCrLf & " conti.nomeconto,"
        sql = sql & vbCrLf & " idbancasbf"

        sql = sql & vbCrLf & " order by"
        sql = sql & vbCrLf & " NumeroDistinta,"
        sql = sql & vbCrLf & " DataDistinta,"
        sql = sql & vbCrLf & " conti.nomeconto"


        Apri_Cs()

        Elenco = New System.Data.DataTable

        Command = cs.CreateCommand
        Command.CommandText = sql
        If IsNt(Numero_Ricerca.Text) = False Then
            Command.Parameters.AddWithValue("@NumeroDistinta", Numero_Ricerca.Text)
        End If
        StringaExportDataGrid1 = Command.CommandText
        Elenco.Clear()

        Elenco.Load(Command.ExecuteReader)


        Command.Dispose()

        DataGrid1.InitializeLifetimeService()

        Dim bs = New BindingSource(Elenco, Nothing)

        DataGrid1.ReadOnly = False

        DataGrid1.DataSource = bs

        ' Each header is wrapped in an auto-filter header cell so columns can be filtered from the
        ' grid.
        If Not DataGrid1.DataSource Is Nothing Then
            For Each column As DataGridViewColumn In DataGrid1.Columns
                column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
                column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2F, GraphicsUnit.Pixel)
            Next

        End If

        DataGrid1.RowTemplate.Height = 19

        cs.Close()

        DataGrid1.ReadOnly = True

        For i = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(i).ReadOnly() = True
        Next

        ' Indexes follow the select order: 0 NumeroDistinta, 1 DataDistinta, 2 nomeconto, 3
        ' Importo, 4 idbancasbf.
        DataGrid1.Columns(0).Width = 100
        DataGrid1.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        DataGrid1.Columns(1).Width = 100
        DataGrid1.Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight


        DataGrid1.Columns(2).Width = 450

        DataGrid1.Columns(3).Width = 100
        DataGrid1.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        DataGrid1.Columns(4).Visible() = False

        ' Two decimals with culture group separators, e.g. 1234.5 shows as 1,234.50 under en-US.
        DataGrid1.Columns(3).DefaultCellStyle.Format = "#,##0.00"


        'toglie la selezione sulla prima riga

        On Error Resume Next
        DataGrid1.Rows(0).Selected = False

        ' Scrolls back first, then clears the default selection and reselects the saved row; an
        ' index beyond a shorter list just raises a skipped error.
        If IsNt(PosDgv1) = False Then

            DataGrid1.FirstDisplayedScrollingRowIndex = PosStart1

            DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False

            DataGrid1.Rows(0).Selected = False

            DataGrid1.Rows(PosDgv1).Selected = True

        End If

    End Sub
	
	Private Sub Command1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Command1.Click

        If IsNt(Id_Distinta) = True Then Exit Sub

        If MsgBox(S_Sicuro(), MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.No Then Exit Sub

        'riporto lo stato delle fatture alla condizione originale
        On Error Resume Next
        ' Reads every invoice in the batch so each can be released before the batch rows are
        ' deleted.
        sql = " select * FROM "

        sql = sql & vbCrLf & " ClientiFattureAnticipate  "

        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " NumeroDistinta = " & Id_Distinta

        With rrcd0

            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            ' A failed open leaves both tables untouched.
            If Err.Number <> 0 Then Exit Sub

            Do While Not .EOF

                ' Clears bank, Abi, Cab, transaction and presented flag on the matching
                ' ClientiAnticipoFatture row, matched by invoice number alone.
                sql = "UPDATE    ClientiAnticipoFatture"

                sql = sql & vbCrLf & "  SET  IDBanca = 0, Abi = NULL, Cab = NULL, idTransazione = 0, Presentata = 0"

                sql = sql & vbCrLf & " where "

                sql = sql & vbCrLf & " numerofattura = " & .Fields("NumeroFattura").Value

                EseguiSqlComm(sql)

                .MoveNext()

            Loop
            .Close()

        End With
        ' If an error is still recorded after the loop, the batch rows are kept.
        If Err.Number <> 0 Then Exit Sub

        ' Deletion comes after the reset because the loop above needs these rows to find the
        ' invoices.
        sql = "delete "

        sql = sql & vbCrLf & " FROM "

        sql = sql & vbCrLf & " ClientiFattureAnticipate  "

        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " NumeroDistinta = " & Id_Distinta

        EseguiSqlComm(sql)

        On Error Resume Next
        ' Reloads so the removed batch disappears from the grid.
        Ridimensiona()

    End Sub


	Private Sub Command2_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Command2.Click

        If IsNt(Id_Distinta) = True Then Exit Sub
        Call TreatForms.LoadForm("Correggi_DistintaAFatture", True)
        ' Hiding rather than closing means FormClosed, and so Back_Form, does not run here.
        Me.Hide()


	End Sub

	Private Sub Command3_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Command3.Click

        If IsNt(Id_Distinta) = True Then Exit Sub

        sql = " SELECT "

        sql = sql & vbCrLf & " *"

        sql = sql & vbCrLf & " FROM         "

        sql = sql & vbCrLf & " ClientiFattureAnticipate "


        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " NumeroDistinta = " & Id_Distinta


        On Error Resume Next
        ' Drop errors, such as the view not existing yet, are ignored so the create still runs.
        EseguiSqlComm("drop view EstrazioneAfDistinta ")


        On Error Resume Next
        ' The view holds every ClientiFattureAnticipate row of the chosen batch.
        EseguiSqlComm("create view [EstrazioneAfDistinta] as (" & sql & ")")


        Call RefreshLinks()

        Cursor = Cursors.AppStarting

        ' The cursor stays in its busy shape until the report call returns.
        AccessReport(Percorso_db, "DistintaAfStampa", 2)

        Cursor = Cursors.Default
	End Sub
	
	Private Sub Command4_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Command4.Click
		Me.Close()
	End Sub

	Private Sub DataGrid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.DoubleClick

        On Error Resume Next

        If IsNt(DataGrid1.Rows.Count) = True Then Exit Sub

        If IsNt(DataGrid1.Rows.Count) = False Then

            On Error Resume Next
            ' Saved so Ridimensiona can bring the user back to this row after a reload.
            PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
            PosDgv1 = DataGrid1.CurrentRow.Index
        End If

        ' Read by column name, so hiding or moving columns does not change which value is taken.
        Id_Distinta = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("NumeroDistinta").Value

        If IsNt(Id_Distinta) = True Then

            Command1.Enabled = False
            Command2.Enabled = False

        Else

            Command1.Enabled = True
            Command2.Enabled = True
            Command2.Focus()

        End If
	End Sub

	Private Sub AFattureDistintaModifica_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load

        On Error Resume Next
        ' Reset so a batch picked while the form was open earlier is not acted on.
        Id_Distinta = 0

        If IsNt(Id_Distinta) = True Then

            Command1.Enabled = False
            Command2.Enabled = False

        Else

            Command1.Enabled = True
            Command2.Enabled = True
            Command2.Focus()

        End If

        On Error Resume Next
        Ridimensiona()

    End Sub

	Private Sub AFattureDistintaModifica_FormClosed(ByVal eventSender As Object, ByVal eventArgs As FormClosedEventArgs) Handles Me.FormClosed
        Call Back_Form()
	End Sub

	''' <summary>
	''' Reloads and disables undo and correct because the picked batch may not match the new list;
	''' selecting the text lets typing replace it.
	''' </summary>
	Private Sub Numero_Ricerca_Enter(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Numero_Ricerca.Enter

        On Error Resume Next
        Call Ridimensiona()
        Command1.Enabled = False
        Command2.Enabled = False

        With Numero_Ricerca
            .Select(0, Len(.Text))
        End With
	End Sub

	Private Sub Numero_Ricerca_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Numero_Ricerca.KeyPress
		
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' Compares the character code with the Keys values: 13 for Enter, 9 for Tab.
		If KeyAscii = System.Windows.Forms.Keys.Enter Or KeyAscii = System.Windows.Forms.Keys.Tab Then

            On Error Resume Next
            Call Ridimensiona()

            ' With a number typed, focus moves to the grid so the filtered batch can be
            ' double-clicked.
            If IsNt(Me.Numero_Ricerca.Text) = False Then
                DataGrid1.Focus()
            End If

        End If

        ' KeyAscii is never changed above, so every key reaches the box unchanged and only a zero
        ' code would be suppressed.
        eventArgs.KeyChar = Chr(KeyAscii)


        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

	End Sub
End Class
