' Maintains the Comuni table of municipalities, each with a name, a two-letter province, a postal
' code and a state taken from Stati. Ridimensiona fills a read-only, filterable grid from a
' Comuni–Stati join. Double-clicking a row lets Visualizza copy it into the edit boxes and keep
' its key in C_Comune, while Azzera clears the boxes and that key for a new entry. Enter or Tab
' moves focus from name to province, postal code, the state combo and the save button.
' CmdSave_Click checks the input and duplicates, then Salvataggio writes through an ADODB
' recordset and reloads the grid at the last viewed row.
Option Strict Off
Option Explicit On
Imports ADODB
Friend Class FrmComuni
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Reassigned from cs.CreateCommand each time Ridimensiona runs, and disposed once its reader
	''' has been loaded.
	''' </summary>
	Dim Command As SqlClient.SqlCommand = New SqlClient.SqlCommand
	''' <summary>
	''' PosStart1 and PosDgv1 record the grid's first visible row and current row on double-click,
	''' so Ridimensiona can scroll back and reselect that row after a save reloads the data.
	''' </summary>
	Dim PosStart1 As Integer
	Dim PosDgv1 As Integer
	''' <summary>
	''' Holds the text of the last grid query.
	''' </summary>
	Dim StringaExportDataGrid1 As String
	Private StatusStrip1 As System.Windows.Forms.StatusStrip = New System.Windows.Forms.StatusStrip
	Private FilterStatusLabel As System.Windows.Forms.ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents ShowAllLabel As ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel("Show &All")
	''' <summary>
	''' IdNum of the record being edited. Azzera and Load set it to 0, and Salvataggio appends a new
	''' row instead of updating when IsNt(C_Comune) holds.
	''' </summary>
	Dim C_Comune As Double
	''' <summary>
	''' IdStato written with the record. It starts from Id_StatoGlobale and changes when a state is
	''' picked in DataCombo1 or a grid row is shown.
	''' </summary>
	Dim C_Stato As Double
	Private Sub DES_PROVIN_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DES_PROVIN.Enter
		With DES_PROVIN
			.Select(0, Len(.Text))
		End With
	End Sub
	Private Sub DES_COMUNE_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DES_COMUNE.Enter
		With DES_COMUNE
			.Select(0, Len(.Text))
		End With
	End Sub
	Private Sub COD_CAP_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles COD_CAP.Enter
		With COD_CAP
			.Select(0, Len(.Text))
		End With
	End Sub
	Private Sub COD_CAP_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles COD_CAP.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' 13 is Enter and 9 is Tab; an empty postal code becomes "0" before focus moves on to the
        ' state combo.
        If KeyAscii = 13 Or KeyAscii = 9 Then
            If IsNt(COD_CAP.Text) Then
                COD_CAP.Text = "0"
            End If
            DataCombo1.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Azzera()
        DES_COMUNE.Focus()
    End Sub
	Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
		Me.Close()
	End Sub
	''' <summary>
	''' SelectedValue is the idStato column bound by CaricaCB; with no selection C_Stato keeps its
	''' previous value.
	''' </summary>
	Private Sub DataCombo1_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataCombo1.SelectionChangeCommitted
		If DataCombo1.SelectedValue Is Nothing Then
		Else
			C_Stato = DataCombo1.SelectedValue
			DataCombo1.Text = DataCombo1.GetItemText(DataCombo1.SelectedItem)
			CmdSave.Focus()
		End If
		
	End Sub
	Private Sub DataCombo1_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataCombo1.KeyPress
        If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
            CmdSave.Focus()
        End If
	End Sub
    Private Sub DataCombo1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataCombo1.KeyUp
        ' F3 without Shift opens the states form and hides this one. Ripeti is cleared first, so
        ' the reload in Activated happens only if something sets it again.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F3 And eventArgs.Shift = 0 Then
            Cursor = System.Windows.Forms.Cursors.AppStarting
            Ripeti = False
            LoadForm("stati", True)
            Me.Hide()
            Cursor = System.Windows.Forms.Cursors.Default
        End If
    End Sub
	Private Sub DataCombo1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataCombo1.Enter
		' Sends focus back when the postal code holds non-numeric text; an empty box is let
		' through.
		If Not IsNumeric(COD_CAP.Text) And Not IsNt(COD_CAP.Text) Then
			COD_CAP.Focus()
			
		End If
		DataCombo1.Select(0, Len(DataCombo1.Text))
	End Sub
	Private Sub DES_COMUNE_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DES_COMUNE.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim test As Boolean = KeyAscii = 13 Or KeyAscii = 9
        If test Then
            DES_PROVIN.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
	Private Sub DES_PROVIN_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DES_PROVIN.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            ' The province defaults to the first two letters of the name, e.g. "Roma" gives "Ro",
            ' only when the province is empty and the name is not.
            If IsNt(DES_PROVIN.Text) And Not IsNt(DES_COMUNE.Text) Then
                DES_PROVIN.Text = Microsoft.VisualBasic.Left(DES_COMUNE.Text, 2)
            End If
            COD_CAP.Focus()
			
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
	Public WithEvents Elenco As DataTable = New DataTable
	Private Sub FrmComuni_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
		' Ripeti is shared state; clearing it before reloading means the Stati query runs once per
		' setting of the flag.
		If Ripeti Then
			Ripeti = False
			CaricaCB(DataCombo1, "SELECT * FROM stati order by descstato", "descstato", "idStato")
			
		End If
	End Sub
	Private Sub FrmComuni_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		On Error Resume Next
		CaricaCB(DataCombo1, "SELECT * FROM stati order by descstato", "descstato", "idStato")
		
        ' The default state comes from Id_StatoGlobale, and its description is looked up for
        ' display in the combo.
        C_Stato = Id_StatoGlobale
        DataCombo1.Text = CaricaValore("stati", "Descstato", "idstato", C_Stato)
        On Error Resume Next

		Ridimensiona()
        C_Comune = 0
		
		Ripeti = False
	End Sub
	Private Sub Ridimensiona()
        On Error Resume Next

        Apri_Cs()
        Dim Ds_Bindingsource As BindingSource
        Dim dt As New DataTable

        Command = cs.CreateCommand

        ' Column order in this SELECT fixes the grid indices used below and in Visualizza: 0
        ' IdNum, 1 name, 2 province, 3 postal code, 4 IdStato, 5 state description.
        Command.CommandText = "SELECT Comuni.IdNum, Comuni.DES_COMUNE, Comuni.DES_PROVIN, Comuni.COD_CAP, Stati.IdStato, Stati.DescStato FROM Comuni LEFT JOIN Stati ON Comuni.IdStato = Stati.IdStato order by descstato,des_comune"
        StringaExportDataGrid1 = Command.CommandText
        dt.Clear()
        dt.Load(Command.ExecuteReader())
        Command.Dispose()
        DataGrid1.InitializeLifetimeService()
        Ds_Bindingsource = New BindingSource(dt, Nothing)
        DataGrid1.ReadOnly = False
        DataGrid1.DataSource = Ds_Bindingsource

        If DataGrid1.DataSource Is Nothing Then

        Else
            For Each column As DataGridViewColumn In DataGrid1.Columns
                ' Wrapping each header cell adds the auto-filter dropdown to every column.
                column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
                column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)
            Next column
        End If

        DataGrid1.RowTemplate.Height = 19

        cs.Close()

        DataGrid1.ReadOnly = True

        For i = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(i).ReadOnly = True
        Next i

        ' IdNum and IdStato stay hidden; Visualizza still reads them by index.
        DataGrid1.Columns(0).Visible = False
        DataGrid1.Columns(1).Width = 250
        DataGrid1.Columns(2).Width = 70
        DataGrid1.Columns(3).Width = 90
        DataGrid1.Columns(4).Visible = False
        DataGrid1.Columns(5).Width = 120

        ' With an empty result Rows(0) raises an error, and On Error Resume Next carries on.
        DataGrid1.Rows(0).Selected = False


        ' Restores the view saved on the last double-click: scroll to PosStart1, clear the default
        ' selections, then select PosDgv1.
        If Not IsNt(PosDgv1) Then

            DataGrid1.FirstDisplayedScrollingRowIndex = PosStart1
            DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid1.Rows(0).Selected = False
            DataGrid1.Rows(PosDgv1).Selected = True

        End If



	End Sub
	''' <summary>
	''' Opens a pessimistic keyset recordset on cn, either the whole table plus AddNew for a new
	''' record or the single row with IdNum = C_Comune, then writes the fields and calls Update. On
	''' success it clears the form with Azzera and reloads the grid with Ridimensiona.
	''' </summary>
	Private Sub Salvataggio()
		'creo il recordset
		If IsNt(C_Comune) Then
			
			sql = "select * from comuni"
			rrcd1.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
			rrcd1.AddNew()
			
		Else
			
			'apro il recordset
			sql = "select * from  comuni where IdNum=" & C_Comune
			rrcd1.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
			rrcd1.MoveFirst()
			
		End If
		'aggiorno i campi
        On Error GoTo ErrSalva
		rrcd1.Fields("DES_COMUNE").Value = DES_COMUNE.Text
		' The province is cut to two characters and left untouched when empty; the postal code is
		' cut to five characters, e.g. "001234" stores "00123".
		If Not IsNt(Mid(DES_PROVIN.Text, 1, 2)) Then
			rrcd1.Fields("DES_PROVIN").Value = Mid(DES_PROVIN.Text, 1, 2)
			
		End If
		rrcd1.Fields("COD_CAP").Value = Mid(COD_CAP.Text, 1, 5)
		
		rrcd1.Fields("IdStato").Value = C_Stato
		
		rrcd1.Update()
		'chiudo il recordset
		Close_rrcd()
		On Error Resume Next
		Azzera()
		Ridimensiona()
		Cursor = System.Windows.Forms.Cursors.Default
		Exit Sub
' On a field or Update error the message is shown, the pending edit is cancelled and the recordset
' closed; the boxes keep their entries so the user can retry.
ErrSalva:
		MsgBox(Err.Description)
		Resume SalvaAnnulla
SalvaAnnulla:
		On Error Resume Next
		rrcd1.CancelUpdate()
		Close_rrcd()
		Cursor = System.Windows.Forms.Cursors.Default
	End Sub
	Private Sub Azzera()

		C_Comune = 0
        C_Stato = Id_StatoGlobale
        DataCombo1.Text = CaricaValore("stati", "Descstato", "idstato", C_Stato)

		DES_COMUNE.Text = ""
		DES_PROVIN.Text = ""
		COD_CAP.Text = ""
	End Sub
	
	Private Sub Visualizza()
		On Error Resume Next
		
		
		' Every read uses the current row; errors such as a missing current row are skipped by On
		' Error Resume Next.
		If Not IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(0).Value) Then
			C_Comune = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(0).Value
			
			DES_COMUNE.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(1).Value
		End If
		
		If Not IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(2).Value) Then
			DES_PROVIN.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(2).Value
		End If
		If Not IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(3).Value) Then
			
            COD_CAP.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(3).Value
			
            ' Pads the postal code with leading zeros to five characters. Each branch rebuilds the
            ' text from the original cell value, so only the first matching length check changes
            ' it and the later ones see length five. A cell holding 123 has length 3, fails the
            ' checks for fewer than 1, 2 and 3, matches the check for fewer than 4, becomes
            ' "00123" and skips the last check.
            If Len(COD_CAP.Text) < 1 Then
				COD_CAP.Text = "00000"
            End If


            If Len(COD_CAP.Text) < 2 Then
                COD_CAP.Text = "0000" & DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(3).Value
            End If
            If Len(COD_CAP.Text) < 3 Then
                COD_CAP.Text = "000" & DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(3).Value
            End If

            If Len(COD_CAP.Text) < 4 Then
                COD_CAP.Text = "00" & DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(3).Value
            End If

            If Len(COD_CAP.Text) < 5 Then
                COD_CAP.Text = "0" & DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(3).Value
            End If

        End If

        ' IdStato from the hidden column 4 sets C_Stato, and its description is loaded into the
        ' combo.
        C_Stato = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(4).Value
        If Not IsNt(C_Stato) Then
            DataCombo1.Text = CaricaValore("stati", "Descstato", "idstato", C_Stato)
        End If
	End Sub
	Private Sub FrmComuni_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		On Error Resume Next
		Back_Form()
	End Sub
    Private Sub DataGrid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.DoubleClick

        If DataGrid1 Is Nothing OrElse DataGrid1.CurrentRow Is Nothing Then

        Else
            ' The position is saved before Visualizza so a later save can bring the grid back to
            ' this row.
            PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
            PosDgv1 = DataGrid1.CurrentRow.Index

            Visualizza()

            DES_COMUNE.Focus()
        End If


    End Sub

    Private Sub DataGrid1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp

        On Error Resume Next
        If DataGrid1 Is Nothing Then Exit Sub

        If eventArgs.KeyCode = System.Windows.Forms.Keys.F12 Then

            DataGrid1.RowTemplate.Height = 19

        Else

        End If

    End Sub
    Private Sub CmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        ' An empty name or state makes the click do nothing, with no message.
        If IsNt(DES_COMUNE.Text) Then

        ElseIf IsNt(C_Stato) Then

        Else
            ' F_DoubleString gets the table, name column, key column, typed name and current key;
            ' when it returns True the S_DoubledData message is shown and nothing is saved.
            If F_DoubleString("comuni", "DES_COMUNE", "IdNum", DES_COMUNE.Text, C_Comune) Then
                MsgBox(S_DoubledData)
            Else

                Salvataggio()

            End If
        End If
    End Sub
End Class
