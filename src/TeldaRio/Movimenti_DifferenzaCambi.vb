' Shows the rows of a double-entry ledger table in DataGrid1, filtered by project, currency, site
' and a date range, with four totals beside the grid. The table name comes from NomeContabilità
' and defaults to partitadoppiaValuta. The combo boxes store their choice in Id_Progetto, C_Valuta
' or C_Sede. Ridimensiona rebuilds the SQL from those values and the DataInizio/DataFine boxes on
' every refresh, and reloads the grid through a SqlClient command on cs. Calcola_totali reads the
' sums through an ADO recordset on cn and runs only at load and after a currency pick, so other
' filter changes leave the totals as they were.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Friend Class Movimenti_DifferenzaCambi
	Inherits System.Windows.Forms.Form
	
    Dim Saldo_euro As Double
    Dim Ricevuto_euro As Double
	
    Dim Pagato_euro As Double
    Dim i As Integer
	
    Dim Command01 As New SqlClient.SqlCommand
    ''' <summary>
    ''' PosDgv1 is the row index to reselect and PosStart1 the first row to scroll to after a
    ''' reload; Ridimensiona reads both, and within this class they keep their default of 0.
    ''' </summary>
    Dim PosDgv1 As Integer
    Dim PosStart1 As Integer
	
    ''' <summary>
    ''' Holds the exact SQL of the last grid load, written by Ridimensiona.
    ''' </summary>
    Dim StringaExportDataGrid1 As String
	
    ''' <summary>
    ''' Site filter matched against IdSedecompetenza; the handlers write 0 into it to clear the
    ''' filter.
    ''' </summary>
    Dim C_Sede As Double
	
    Dim Pagato_locale As Double
    Dim Ricevuto_locale As Double
	
    Dim Saldo_locale As Double
	
    ''' <summary>
    ''' Currency filter matched against idValuta; the handlers write 0 into it to clear the filter.
    ''' </summary>
    Dim C_Valuta As Double
	
    ''' <summary>
    ''' Shared query buffer; Calcola_totali and Ridimensiona each start it again with a plain
    ''' assignment, so no text carries over between them.
    ''' </summary>
    Dim sql As String
	
    Dim Posizione_datagr As Double
	
	
	
	'Per Modifica0709
	Private Sub Calcola_totali()
		' Sums the deposits and withdrawals in the row's own currency, and the Dare/Avere
		' rendiconto amounts, into four totals. Unlike the grid query, the project condition is
		' always added, only the transaction date is tested and the site filter is not applied, so
		' with a site chosen the totals cover more rows than the grid shows.
		sql = "Select sum(ImportoDepositi) as LocaleDare, sum(ImportoPrelievi) as LocaleAvere, sum(DareRendiconto) as EuroDare,  sum(AvereRendiconto) as EuroAvere from " & NomeContabilità & " "
        sql = sql & vbCrLf & " where " & NomeContabilità & ".IdProgetto = " & Id_Progetto
		' The date range is added only when both boxes have a value; BETWEEN includes both end
		' dates.
		If IsNt(DataInizio.Text) = False And IsNt(DataFine.Text) = False Then
			sql = sql & vbCrLf & " and "
			sql = sql & vbCrLf & " " & NomeContabilità & ".datatransazione between "
			Dim XD1 As Date = CDate(DataInizio.Text)
            sql = sql & StringaData(XD1)
			XD1 = CDate(DataFine.Text)
			sql = sql & vbCrLf & " and "
            sql = sql & StringaData(XD1)
        End If
		If IsNt(C_Valuta) = False Then
			sql = sql & vbCrLf & " and "
			sql = sql & vbCrLf & " " & NomeContabilità & ".idValuta = " & C_Valuta
		End If
		
		
        ' If the open fails, the message is shown and Resume Next continues at the following line.
        ' From there errors are ignored, so the field reads fail quietly, the boxes keep their
        ' previous text and Close_rrcd still runs.
        On Error GoTo errLeggiDati
        rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        On Error Resume Next
		rrcd0.MoveFirst()
		
		' TriState.False drops the leading zero and keeps two decimals, so a sum of 0.5 is shown
		' as .50.
		s_Dare_locale.Text = FormatNumber(rrcd0.Fields("LocaleDare").Value, 2, TriState.False)
        S_Avere_Locale.Text = FormatNumber(rrcd0.Fields("LocaleAvere").Value, 2, TriState.False)
		
		s_Dare_euro.Text = FormatNumber(rrcd0.Fields("eurodare").Value, 2, TriState.False)
        S_Avere_Euro.Text = FormatNumber(rrcd0.Fields("euroavere").Value, 2, TriState.False)
		
		Call Close_rrcd()
		Exit Sub
errLeggiDati: 
		MsgBox(Err.Description)
        Resume Next
    End Sub
	
	Private Sub Command18_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command18.Click
		Me.Close()
		
	End Sub
	
    ''' <summary>
    ''' Clears the project, currency and site filters and reloads the grid; the totals are not
    ''' recomputed here.
    ''' </summary>
    Private Sub Command6_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command6.Click
        Id_Progetto = 0
        C_Valuta = 0
        DataCombo2.Text = ""
        C_Sede = 0
        DataCombo3.Text = ""
        Ridimensiona()
    End Sub
	
    Private Sub DataCombo2_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataCombo2.SelectionChangeCommitted
        If DataCombo2.SelectedValue Is Nothing Then Exit Sub
        On Error Resume Next
        ' If the selected value cannot be converted, the error is skipped and C_Valuta keeps its
        ' previous value, yet the grid and totals are still reloaded.
        C_Valuta = CDbl(DataCombo2.SelectedValue)
        DataCombo2.Text = DataCombo2.SelectedItem.ToString
        Call Ridimensiona()
        Call Calcola_totali()
        DataCombo3.Focus()
    End Sub
	
    Private Sub DataCombo2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataCombo2.Enter
        ' Selects the whole text on entry so that typing replaces it.
        DataCombo2.Select(0, Len(DataCombo2.Text))
    End Sub
	
    Private Sub DataCombo2_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataCombo2.KeyPress
        ' Enter (13) or Tab (9) reloads with the current filter and moves on; C_Valuta changes
        ' only through SelectionChangeCommitted, not through typed text.
        If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
            Call Ridimensiona()
            DataCombo3.Focus()
        End If
    End Sub
	
    Private Sub DataCombo2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataCombo2.KeyUp
        ' Delete clears the currency filter and reloads the grid, without recomputing the totals.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Delete Then
            C_Valuta = 0
            Call Ridimensiona()
        End If
    End Sub
	
    Private Sub DataCombo3_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataCombo3.SelectionChangeCommitted
        If DataCombo3.SelectedValue Is Nothing Then Exit Sub
        On Error Resume Next
        C_Sede = CDbl(DataCombo3.SelectedValue)
        DataCombo3.Text = DataCombo3.SelectedItem.ToString
        Call Ridimensiona()
        DataGrid1.Focus()
    End Sub
	
    Private Sub DataCombo3_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataCombo3.Enter
        ' Entering the site combo already clears C_Sede, but the grid keeps its rows until the
        ' next reload.
        DataCombo3.Text = "Seleziona"
        C_Sede = 0
        DataCombo3.Select(0, Len(DataCombo3.Text))
    End Sub
	
    Private Sub DataCombo3_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataCombo3.KeyPress
        If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
            Call Ridimensiona()
            DataGrid1.Focus()
        End If
    End Sub
	
    Private Sub DataCombo3_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataCombo3.KeyUp
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Delete Then
            C_Sede = 0
            Call Ridimensiona()
        End If
    End Sub
	
    Private Sub DcProgettoL_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DcProgettoL.SelectionChangeCommitted
        If DcProgettoL.SelectedValue Is Nothing Then Exit Sub
        ' With Option Strict Off, SelectedValue goes straight into Id_Progetto. The currency and
        ' site lists filled at load are not refilled for the new project.
        Id_Progetto = DcProgettoL.SelectedValue
        DcProgettoL.Text = DcProgettoL.SelectedItem.ToString

        If IsNt(Id_Progetto) = False Then
            DcProgettoL.Text = CaricaValore("progetti", "titolobreve", "id", Id_Progetto)
            Call Ridimensiona()
        End If
    End Sub
	
    Private Sub CaricaDcProgettiL()
        If IsNt(Id_Progetto) Then
            Id_Progetto = 0
        End If
		' Lists only projects that have at least one ledger row. GROUP BY removes the duplicates
		' the join produces, so a project with 40 rows appears once.
		sql = "Select id,titolobreve from progetti "
        sql = sql & vbCrLf & " inner join " & NomeContabilità & " on progetti.id = " & NomeContabilità & ".IdProgetto"
		sql = sql & vbCrLf & " group by id,titolobreve"
		sql = sql & vbCrLf & " order by titolobreve"
        Call CaricaCB(DcProgettoL, sql, "TitoloBreve", "id")
        ' A failed title lookup leaves the combo text unchanged.
        On Error Resume Next
        DcProgettoL.Text = CaricaValore("progetti", "titolobreve", "id", Id_Progetto)
    End Sub
	
    Private Sub DcProgettoL_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DcProgettoL.Enter
        If IsNt(Id_Progetto) Then
            Id_Progetto = 0
        End If
        ' Shows the current project's title and selects it so typing replaces it.
        DcProgettoL.Text = CaricaValore("progetti", "titolobreve", "id", Id_Progetto)
        With DcProgettoL
            DcProgettoL.Select(0, Len(DcProgettoL.Text))
        End With
    End Sub
	
    Private Sub DcProgettoL_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DcProgettoL.KeyPress
        If Asc(e.KeyChar) = 13 Then
            If IsNt(Id_Progetto) = False Then
                Call Ridimensiona()
            End If
        End If
    End Sub
	
    Private Sub DcProgettoL_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DcProgettoL.KeyUp
        ' Delete clears the project only without Shift; Shift is a Boolean, and 0 compares equal
        ' to False.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Delete And eventArgs.Shift = 0 Then
            Id_Progetto = 0
            Call Ridimensiona()
        End If
    End Sub
	
    Private Sub Movimenti_DifferenzaCambi_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        On Error Resume Next
        ' The grid fills the form width less 19. Label21 is pinned at the top-left across the full
        ' width, and since Height is not in the BoundsSpecified flags, the 0 passed for height is
        ' ignored.
        DataGrid1.Width = Me.Width - 19
        Label21.Width = Me.Width
        Label21.SetBounds(0, 0, Me.Width, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y Or Windows.Forms.BoundsSpecified.Width)
    End Sub
	
    Private Sub Movimenti_DifferenzaCambi_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Posizione_datagr = 0
        C_Valuta = 0
		' Falls back to the default ledger table when no name has been set.
		If IsNt(NomeContabilità) Then
			NomeContabilità = "partitadoppiaValuta"
		End If
		
        On Error Resume Next
        ' The language combo stays hidden until it is entered.
        ComboLingua.Visible = False
        ComboLingua.Text = Id_LinguaClient
		
        Call CaricaDcProgettiL()
		
		' Builds one currency entry per IdValuta present in the ledger, restricted to the project
		' when one is set. The LEFT JOIN keeps ids missing from valute, with an empty description.
		TblInput = " SELECT  " & NomeContabilità & ".IdValuta, "
        TblInput = TblInput & " valute.Descrizione"
        TblInput = TblInput & " FROM " & NomeContabilità & "  left JOIN"
		TblInput = TblInput & " valute ON valute.Id = " & NomeContabilità & ".IdValuta"
		If IsNt(Id_Progetto) = False Then
			TblInput = TblInput & " where "
			TblInput = TblInput & " " & NomeContabilità & ".IdProgetto=" & Id_Progetto
		End If
        TblInput = TblInput & " GROUP BY " & NomeContabilità & ".IdValuta, "
        TblInput = TblInput & " valute.Descrizione"
        TblInput = TblInput & " ORDER BY "
        TblInput = TblInput & " valute.Descrizione"
        Call CaricaCB(DataCombo2, TblInput, "Descrizione", "idValuta")
		
        On Error Resume Next

        ' The site list is always restricted by project, even when Id_Progetto is 0.
        Call CaricaCB(DataCombo3, "SELECT  P.IdSedecompetenza,E.Città FROM " & NomeContabilità & " As P " & _
                        "  LEFT JOIN ElencoSedi AS E ON P.IdSedeCompetenza = E.IdSede" & _
                        " where P.IdProgetto=" & Id_Progetto & " group by  P.IdSedecompetenza, E.Città ORDER BY E.Città", "Città", "IdSedecompetenza")


        On Error Resume Next
        Ridimensiona()
		
		
        On Error Resume Next
        If Posizione_datagr > 1 Then
        End If
		
		' Totals run after the grid is loaded, with the same project, currency and date values.
		Call Calcola_totali()

    End Sub
	
    ''' <summary>
    ''' Reloads the grid from the current filters and formats its columns. Any SQL error is skipped,
    ''' which leaves the grid as it was.
    ''' </summary>
    Private Sub Ridimensiona()
        Dim XD1 As Date

        On Error Resume Next
        ' Turns NULL spunta values into 0 before reading, for the current project or, with no
        ' project, for the whole table. This is a write to the table on every refresh.
        sql = "update " & NomeContabilità & " set spunta = 0 where spunta is null "
        If IsNt(Id_Progetto) = False Then
            sql = sql & vbCrLf & " and  "
            sql = sql & vbCrLf & " IdProgetto = " & Id_Progetto
        End If
        cn.Execute(sql)

        sql = "SELECT "
        sql = sql & vbCrLf & " P.IDTransazione,"
        sql = sql & vbCrLf & " P.DataTransazione, "
        sql = sql & vbCrLf & " P.Datareport, "
        sql = sql & vbCrLf & " P.NumeroTransazione, "
        sql = sql & vbCrLf & " P.Description,"
        sql = sql & vbCrLf & " P.Ref_Nr, "
        sql = sql & vbCrLf & " P.IdValuta, "
        sql = sql & vbCrLf & " V.Descrizione, "
        sql = sql & vbCrLf & " P.ImportoDepositi, "
        sql = sql & vbCrLf & " P.ImportoPrelievi, "
        sql = sql & vbCrLf & " P.DareRendiconto, "
        sql = sql & vbCrLf & " P.AvereRendiconto, "
        sql = sql & vbCrLf & " P.TassoCambio, "
        sql = sql & vbCrLf & " Progetti.TitoloBreve as Progetto, "
        ' Both 1 and -1 count as ticked; the cast to BIT makes the grid show a check-box column.
        sql = sql & vbCrLf & " CAST(CASE WHEN P.Spunta=1 or P.Spunta=-1 THEN 1 ELSE 0 END AS BIT) as Spunta, "
        sql = sql & vbCrLf & " P.IdSede, "
        sql = sql & vbCrLf & " E.Città, "
        sql = sql & vbCrLf & " P.seziva "
        sql = sql & vbCrLf & " FROM "

        ' The LEFT JOINs keep every ledger row even when the currency, project or site lookup has
        ' no match; the joined columns are then NULL.
        sql = sql & vbCrLf & " ((" & NomeContabilità & " AS P LEFT JOIN Valute AS V ON P.IdValuta = V.Id) "
        sql = sql & vbCrLf & " LEFT JOIN Progetti  ON P.IdProgetto = Progetti.ID) "
        sql = sql & vbCrLf & " LEFT JOIN ElencoSedi AS E ON P.IdSedecompetenza = E.IdSede "

        If IsNt(Id_Progetto) = False Then
            sql = sql & vbCrLf & " where "
            sql = sql & vbCrLf & " P.IdProgetto = " & Id_Progetto
        End If
        If IsNt(C_Sede) = False Then
            ' InStr tells whether a where clause is already present, so the first condition gets
            ' "where" and later ones get "and". For example, project 5 with currency 2 gives
            ' "where P.IdProgetto = 5 and (P.idValuta = 2)".
            Select Case InStr(1, sql, "where")
                Case 0
                    sql = sql & vbCrLf & " where "
                Case Else
                    sql = sql & vbCrLf & " and "
            End Select
            sql = sql & vbCrLf & " (  P.IdSedecompetenza = " & C_Sede & ")"
        End If
        If IsNt(C_Valuta) = False Then
            Select Case InStr(1, sql, "where")
                Case 0
                    sql = sql & vbCrLf & " where "
                Case Else
                    sql = sql & vbCrLf & "and "
            End Select
            sql = sql & vbCrLf & "  (  P.idValuta = " & C_Valuta & ")"
        End If
        ' A row passes if either its transaction date or its report date falls in the range, both
        ' ends included. So a movement dated before the range but reported inside it is shown.
        If IsNt(DataInizio.Text) = False And IsNt(DataFine.Text) = False Then
            Select Case InStr(1, sql, "where")
                Case 0
                    sql = sql & vbCrLf & " where "
                Case Else
                    sql = sql & vbCrLf & " and "
            End Select
            sql = sql & vbCrLf & " ("
            sql = sql & vbCrLf & " ("
            sql = sql & vbCrLf & " p.datatransazione between "
            XD1 = CDate(DataInizio.Text)
            sql = sql & StringaData(XD1)
            XD1 = CDate(DataFine.Text)
            sql = sql & vbCrLf & " and "
            sql = sql & StringaData(XD1)
            sql = sql & vbCrLf & " )"


            sql = sql & vbCrLf & " Or "
            sql = sql & vbCrLf & " ("
            sql = sql & vbCrLf & " p.DataReport between "
            XD1 = CDate(DataInizio.Text)
            sql = sql & StringaData(XD1)
            XD1 = CDate(DataFine.Text)
            sql = sql & vbCrLf & " and "
            sql = sql & StringaData(XD1)
            sql = sql & vbCrLf & " )"


            sql = sql & vbCrLf & " )"
        End If
        sql = sql & vbCrLf & " ORDER BY P.DataTransazione, P.NumeroTransazione"


        ' The rows are loaded into Table1 so that cs can be closed once the grid is bound.
        Call Apri_Cs()

        Dim Table1 As New DataTable

        Command01 = cs.CreateCommand

        Command01.CommandText = sql
        StringaExportDataGrid1 = Command01.CommandText
        Table1.Clear()
        Table1.Load(Command01.ExecuteReader)
        Command01.Dispose()

        DataGrid1.InitializeLifetimeService()

        Dim bind As New BindingSource(Table1, Nothing)
        DataGrid1.ReadOnly = False
        DataGrid1.DataSource = bind

        ' Each header gets an auto-filter cell, so the user can filter the loaded rows by column
        ' values without a new query.
        If Not DataGrid1.DataSource Is Nothing Then
            For Each Column As DataGridViewColumn In DataGrid1.Columns
                Column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(Column.HeaderCell)
                Column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2, GraphicsUnit.Pixel)
            Next
        End If
        DataGrid1.RowTemplate.Height = 19

        ' The rows already sit in Table1, so closing the connection does not empty the grid.
        cs.Close()

        ' The grid is made editable only while binding, then locked again along with each column.
        DataGrid1.ReadOnly = True

        On Error Resume Next

        On Error Resume Next
        For i = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns.Item(i).ReadOnly = True
        Next i
        ' Column indexes follow the SELECT order (0 IDTransazione, 4 Description, 7 Descrizione,
        ' 12 TassoCambio, 14 Spunta, 16 Città), so adding or reordering fields in the query shifts
        ' every index below.
        DataGrid1.Columns(0).Visible = False

        DataGrid1.Columns(1).Width = 90
        DataGrid1.Columns(2).Width = 90
        DataGrid1.Columns(3).Width = 70
        DataGrid1.Columns(4).Width = 250
        DataGrid1.Columns(5).Visible = False
        DataGrid1.Columns(6).Visible = False

        DataGrid1.Columns(7).Width = 70

        ' Columns 8 and 9 are ImportoDepositi/ImportoPrelievi and columns 10 and 11 are
        ' DareRendiconto/AvereRendiconto.
        DataGrid1.Columns(8).HeaderText = "Dare in Valuta"
        DataGrid1.Columns(9).HeaderText = "Avere in Valuta"
        DataGrid1.Columns(10).HeaderText = "Dare "
        DataGrid1.Columns(11).HeaderText = "Avere "

        DataGrid1.Columns(12).Width = 70
        DataGrid1.Columns(13).Visible = False
        DataGrid1.Columns(14).Width = 70
        DataGrid1.Columns(15).Visible = False
        DataGrid1.Columns(16).Width = 160
        DataGrid1.Columns(17).Visible = False
        DataGrid1.Columns(18).Visible = False


        ' The amount columns are right-aligned at width 120; columns 10 and 11 are widened to 140
        ' afterwards.
        For i = 8 To 11 Step 1
            DataGrid1.Columns(i).Width = 120
            DataGrid1.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        Next i

        For i = 12 To 12 Step 1
            DataGrid1.Columns(i).Width = 70
            DataGrid1.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Next i
        DataGrid1.Columns(10).Width = 140
        DataGrid1.Columns(11).Width = 140
        On Error Resume Next
        ' Clears the automatic selection of the first row.
        DataGrid1.Rows(0).Selected = False
        'Rende visibile nell'oggetto DataGridView importato da SQL SERVER la riga selezionata
        If IsNt(PosDgv1) = False Then
            ' Scrolls to PosStart1 and selects row PosDgv1; an index past the last row raises an
            ' error that is skipped.
            DataGrid1.FirstDisplayedScrollingRowIndex = PosStart1
            DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid1.Rows(0).Selected = False
            DataGrid1.Rows(PosDgv1).Selected = True
        End If

        Me.Cursor = System.Windows.Forms.Cursors.Default

    End Sub

    Private Sub Movimenti_DifferenzaCambi_FormClosed(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        ' Resets the shared Id_conto before Back_Form runs.
        Id_conto = 0
        Call Back_Form()
    End Sub

    Private Sub ComboLingua_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboLingua.SelectedIndexChanged

        If ComboLingua.Text <> "" Then
            ComboLingua.Visible = False
        End If

    End Sub
	
    Private Sub ComboLingua_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboLingua.Enter

        On Error Resume Next
        With ComboLingua
            ' The list is refilled with EN, ES and IT on every entry, and the text is set from
            ' F_Lingua("").
            .Items.Clear()
            .Items.Add("EN")
            .Items.Add("ES")
            .Items.Add("IT")

        End With
        ComboLingua.Text = F_Lingua("")
        With ComboLingua
            .Select(0, Len(.Text))
        End With
		
    End Sub
	
    Private Sub ComboLingua_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles ComboLingua.KeyPress
        ' Enter or Tab hides the combo once it has text; a NUL key character is marked handled.
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            If ComboLingua.Text <> "" Then
                ComboLingua.Visible = False
            End If
        End If
		
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
		
    End Sub
	
    Private Sub DataGrid1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp
        On Error Resume Next
        If DataGrid1 Is Nothing Then Exit Sub
        ' F12 changes only the row template, so the height applies to rows created at the next
        ' reload.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F12 Then
            DataGrid1.RowTemplate.Height = 19
        End If
    End Sub
End Class
