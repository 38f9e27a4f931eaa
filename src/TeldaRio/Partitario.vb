' Shows the ledger lines of one contact in a filterable grid, with the contact's name and city
' above and the totals of the listed amounts below. Load reads the contact id from VariabiliComuni
' into I_fornitore, fills the header labels from contatti and then calls Ridimensiona.
' Ridimensiona queries PartitaDoppia into Elenco, binds and formats the grid, and calls
' Calcola_totali, which sums the same rows and writes the balance and percentage labels. The sql
' field and I_fornitore are shared by both queries. The grid's click handler saves the scroll and
' row positions that Ridimensiona restores after binding.
Option Strict Off
Option Explicit On
Friend Class Partitario
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Totals set by Calcola_totali: Ricevuto_euro sums the Dare column, Pagato_euro sums the Avere
    ''' column, and Saldo_euro is their difference.
    ''' </summary>
    Dim Saldo_euro As Double

    Dim Ricevuto_euro As Double
    Dim Pagato_euro As Double
    Dim Command01 As New SqlClient.SqlCommand

    ''' <summary>
    ''' Row index and first visible row saved in DataGrid1_Click, read back at the end of
    ''' Ridimensiona.
    ''' </summary>
    Dim PosDgv1 As Integer
    Dim PosStart1 As Integer
    Dim StringaExportDataGrid1 As String
    Dim Val_Data As String
    Dim valida As Boolean
	''' <summary>
	''' Contact id taken from VariabiliComuni.Id_Fornitore on load and concatenated into both
	''' queries.
	''' </summary>
	Dim I_fornitore As Double
	''' <summary>
	''' Shared query text: Calcola_totali overwrites it, so once Ridimensiona returns it holds the
	''' totals query and not the grid query.
	''' </summary>
	Dim sql As String

    Private StatusStrip1 As New StatusStrip
    Private FilterStatusLabel As New ToolStripStatusLabel
    Private WithEvents ShowAllLabel As ToolStripStatusLabel = New ToolStripStatusLabel("Show &All")

    Private Sub Command18_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command18.Click
		
		Me.Close()
		
	End Sub

	Private Sub Partitario_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
		On Error Resume Next
		
		' The grid follows the form's size; for a form 1000 wide the grid is 971 wide.
		DataGrid1.Width = Me.Width - 29
		DataGrid1.Height = Me.Height - DataGrid1.Top - 68
		Label21.Width = Me.Width
		' Only X, Y and Width are applied, so the height of 0 passed here is ignored.
		Label21.SetBounds(0, 0, Me.Width, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y Or Windows.Forms.BoundsSpecified.Width)
	End Sub

	
	Private Sub Partitario_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Me.Left = 0
		
        ' From here on, a failing step moves on to the next line, so Ridimensiona still runs even
        ' if the contact lookup fails.
        On Error Resume Next
        I_fornitore = VariabiliComuni.Id_Fornitore

        If IsNothing.IsNt(I_fornitore) Then Exit Sub

        Dim rrcd As New ADODB.Recordset
		
		rrcd.Open("Select idcontatto,nomesocietà,città,C.idtipoanagrafica,T.tipoanagrafe from contatti AS C left join tipoanagrafica AS T on  C.idtipoanagrafica=T.idtipoanagrafica where idcontatto=" & I_fornitore, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
		' When no contact matches, the labels keep their current text, but the grid is still
		' loaded for I_fornitore.
		If rrcd.EOF Then
			rrcd.Close()
		Else
            Idconto.Text = CStr(rrcd.Fields("idcontatto").Value)
            Nomesocieta.Text = CStr(rrcd.Fields("Nomesocietà").Value)
            If Not IsNothing.IsNt(rrcd.Fields("Città").Value) Then Citta.Text = CStr(rrcd.Fields("Città").Value)
            rrcd.Close()
		End If
		
        Ridimensiona()
		
	End Sub
	
	Private Sub Ridimensiona()
        If IsNothing.IsNt(I_fornitore) Then Exit Sub
        On Error Resume Next
		
		
        sql = "SELECT "
        sql = sql & vbCrLf & " P.IDTransazione, "
        sql = sql & vbCrLf & " P.DataTransazione,"
        sql = sql & vbCrLf & " P.NumeroTransazione, "
        sql = sql & vbCrLf & " P.Description,"
        sql = sql & vbCrLf & " P.Ref_Nr, "
        sql = sql & vbCrLf & " P.EuroDepositi, "
        sql = sql & vbCrLf & " P.EuroPrelievi, "
        ' Either 1 or -1 becomes a true bit, and any other value, including NULL, becomes 0, so
        ' the grid shows a checkbox column.
        sql = sql & vbCrLf & " CAST(CASE WHEN P.Spunta=1 or P.Spunta=-1 THEN 1 ELSE 0 END AS BIT) as Spunta, "
        ' A constant zero that fills column 8, which is hidden below.
        sql = sql & vbCrLf & " 0 as SaldoEuro,"
        sql = sql & vbCrLf & " P.seziva,"
        sql = sql & vbCrLf & " P.numerofattura,"
        sql = sql & vbCrLf & " P.numerofatturaacquisto,"
        sql = sql & vbCrLf & " P.datafattura, p.tipoiva,PP.titolobreve,e.città"
        sql = sql & vbCrLf & " FROM "
        sql = sql & vbCrLf & " PartitaDoppia AS P "
        ' Entries with no project (the supplier's lines carry project 0) are kept by the left join;
        ' the inner join leaves out entries with no matching office. Calcola_totali uses the same
        ' joins and date filter so its totals cover the same rows as the grid.
        sql = sql & vbCrLf & " left join progetti AS PP on pp.id=p.IdProgetto "
        sql = sql & vbCrLf & " inner join elencosedi AS e on e.idsede=p.idsedecompetenza "
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " P.idcontatto=" & I_fornitore
        ' The comparison is strict, so entries dated exactly on LaDataDef are left out, both here
        ' and in the totals.
        sql = sql & vbCrLf & " and P.DataTransazione >" & StringaData(LaDataDef)
        sql = sql & vbCrLf & " ORDER BY "
        sql = sql & vbCrLf & " P.DataTransazione, "
        sql = sql & vbCrLf & " P.NumeroTransazione"

        Apri_Cs()


        Elenco = New DataTable
        Command01 = cs.CreateCommand
        Command01.CommandText = sql
        StringaExportDataGrid1 = Command01.CommandText
        Elenco.Clear()

        Elenco.Load(Command01.ExecuteReader)
        Command01.Dispose()


        DataGrid1.InitializeLifetimeService()

        Dim BS1 = New BindingSource(Elenco, Nothing)
        DataGrid1.ReadOnly = False

        DataGrid1.DataSource = BS1
        Dim column As DataGridViewColumn
        If DataGrid1.DataSource IsNot Nothing Then
            For Each column In Me.DataGrid1.Columns
                ' Each header cell is wrapped in the auto-filter header cell, which adds the
                ' filter drop-down to every column.
                column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
                column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2, GraphicsUnit.Pixel)
            Next
        End If

        DataGrid1.RowTemplate.Height = 19
        cs.Close()

        DataGrid1.ReadOnly = True

        ' The indexes below follow the order of the SELECT list, so adding or moving a selected
        ' column shifts every index after it. A missing index only skips that line.
        On Error Resume Next
        DataGrid1.Columns.Item(0).Visible = False
        'Colonna 1
        DataGrid1.Columns.Item(1).HeaderText = "  Data"
        DataGrid1.Columns.Item(1).Width = 100
        DataGrid1.Columns.Item(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        'Colonna 2
        DataGrid1.Columns.Item(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        DataGrid1.Columns.Item(2).HeaderText = "Prima N."
        DataGrid1.Columns.Item(2).Width = 80


        DataGrid1.Columns.Item(3).Width = 340
        ' Ref_Nr is hidden, and tipoiva (column 13) keeps its default look.
        DataGrid1.Columns.Item(4).Visible = False
        'Colonna 5
        DataGrid1.Columns.Item(5).HeaderText = "Dare "
        DataGrid1.Columns.Item(5).Width = 120

        'Colonna 6
        DataGrid1.Columns.Item(6).HeaderText = "Avere "
        DataGrid1.Columns.Item(6).Width = 120

        'Colonna 7
        DataGrid1.Columns.Item(7).Width = 58
        DataGrid1.Columns.Item(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        'Colonna 8
        DataGrid1.Columns.Item(8).Visible = False
        DataGrid1.Columns.Item(9).Visible = False

        DataGrid1.Columns.Item(10).Width = 58
        DataGrid1.Columns.Item(10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        DataGrid1.Columns.Item(10).HeaderText = "N.reg"

        DataGrid1.Columns.Item(11).Width = 58
        DataGrid1.Columns.Item(11).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        DataGrid1.Columns.Item(11).HeaderText = "N.Fatt"

        DataGrid1.Columns.Item(12).Visible = False
        DataGrid1.Columns.Item(12).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        DataGrid1.Columns.Item(12).HeaderText = "Data F. "

        DataGrid1.Columns.Item(14).Width = 250
        DataGrid1.Columns.Item(15).Width = 200
        DataGrid1.Columns.Item(14).HeaderText = "Progetto "
        DataGrid1.Columns.Item(15).HeaderText = "Competenza "

        ' This loop runs after the settings above, so its width of 100 replaces the 120 set for
        ' the Dare and Avere columns.
        For i = 5 To 6
            DataGrid1.Columns.Item(i).DefaultCellStyle.Format = "#,##0.00"
            DataGrid1.Columns.Item(i).Width = 100
            DataGrid1.Columns.Item(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Next


        ' Runs after the grid is bound, through the ADODB connection cn rather than cs.
        Calcola_totali()
        On Error Resume Next
        ' Restores the scroll position and row saved in DataGrid1_Click, clearing the selection the
        ' rebinding makes.
        DataGrid1.FirstDisplayedScrollingRowIndex = PosStart1
        DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
        DataGrid1.Rows(0).Selected = False
        DataGrid1.Rows(PosDgv1).Selected = True

	End Sub
	Private Sub Calcola_totali()
		
		' Uses the same joins and filters as the grid query, so the totals cover exactly the
		' listed rows.
		sql = "Select sum(EuroDepositi) as EuroDare, " & " sum(Europrelievi) as EuroAvere"
        sql = sql & vbCrLf & " FROM "
        sql = sql & vbCrLf & " PartitaDoppia AS P "
        sql = sql & vbCrLf & " left join progetti AS PP on pp.id=p.IdProgetto "
        sql = sql & vbCrLf & " inner join elencosedi AS e on e.idsede=p.idsedecompetenza "
        sql = sql & vbCrLf & " where "
        sql = sql & vbCrLf & " P.idcontatto=" & I_fornitore
        sql = sql & vbCrLf & " and P.DataTransazione >" & StringaData(LaDataDef())
        rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)


        On Error Resume Next
        ' The totals are reset first, so a field that fails the IsNt check leaves its total at
        ' zero instead of the value from the previous call.
        Saldo_euro = 0
        Ricevuto_euro = 0
        Pagato_euro = 0


        If Not IsNothing.IsNt(rrcd0.Fields("EuroDare").Value) Then Ricevuto_euro = CDbl(rrcd0.Fields("EuroDare").Value)
        If Not IsNothing.IsNt(rrcd0.Fields("EuroAvere").Value) Then Pagato_euro = CDbl(rrcd0.Fields("EuroAvere").Value)

        rrcd0.Close()


        ' For example, Dare 1500 and Avere 1000 give a balance of 500.
        Saldo_euro = Ricevuto_euro - Pagato_euro


        If Not IsNothing.IsNt(Pagato_euro) Then
            ' Dare as a percentage of Avere: 1500 / 1000 * 100 shows 150.00.
            PercS_Euro.Text = FormatNumber(Ricevuto_euro / Pagato_euro * 100, 2)
        Else
            PercS_Euro.Text = ""
        End If
        s_euro.Text = FormatNumber(Saldo_euro, 2)
    End Sub

    Private Sub DataGrid1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.Click
        If IsNothing.IsNt(DataGrid1.Rows.Count) Then Exit Sub
        On Error Resume Next
        ' Saves the view so that a later Ridimensiona can scroll back and reselect this row after
        ' rebinding.
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid1.CurrentRow.Index
    End Sub

    Private Sub DataGrid1_KeyUp(eventSender As Object, eventArgs As KeyEventArgs) Handles DataGrid1.KeyUp
        On Error Resume Next
        If DataGrid1 Is Nothing Then Exit Sub

        If eventArgs.KeyCode = Keys.F12 Then
            ' F12 resets the row template height to 19, the same value Ridimensiona sets. The
            ' template only affects rows created afterwards.
            DataGrid1.RowTemplate.Height = 19
        Else
        End If


    End Sub
End Class
