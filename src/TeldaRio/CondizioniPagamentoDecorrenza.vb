' Maintains the CondizioniPagamentoDecorrenza table from a form: a grid lists the rows,
' double-clicking one copies it into the edit boxes, and pressing Enter or Tab in the description
' saves the boxes back. On load the month-name table is filled and Ridimensiona reads the rows
' through the SqlClient connection cs. Saving goes instead through the ADODB recordset rrcd1 on
' cn, then clears the boxes and reloads the grid. C_Id carries the key of the row picked in the
' grid from Visualizza to Salvataggio and is reset to 0 after each save or by Azzera. Enter or Tab
' walks the boxes in a fixed ring: four days, three months, description, then back to the first
' day.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class CondizioniPagamentoDecorrenza
	Inherits System.Windows.Forms.Form
	Dim Command01 As New SqlClient.SqlCommand
	''' <summary>
	''' Holds the text of the last grid query built in Ridimensiona.
	''' </summary>
	Private StringaExportDataGrid1 As String
	''' <summary>
	''' Key of the row loaded by Visualizza, taken from the IDDecorrenza column; Salvataggio uses it
	''' to choose between opening that row and adding a new one.
	''' </summary>
	Dim C_Id As Double
	''' <summary>
	''' Month names by number, filled by Array_mese at load; only indices 1 to 12 are set, so 0 and
	''' 13 stay empty and NomeMese never reads them.
	''' </summary>
	Dim ArrMese1(13) As String
	Private StatusStrip1 As New StatusStrip
    Private FilterStatusLabel As New System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents ShowAllLabel As System.Windows.Forms.ToolStripStatusLabel = New ToolStripStatusLabel("Show &All")

    Private Sub Array_mese()

        ArrMese1(1) = "Gennaio"
        ArrMese1(2) = "Febbraio"
        ArrMese1(3) = "Marzo"
        ArrMese1(4) = "Aprile"
        ArrMese1(5) = "Maggio"
        ArrMese1(6) = "Giugno"
        ArrMese1(7) = "Luglio"
        ArrMese1(8) = "Agosto"
        ArrMese1(9) = "Settembre"
        ArrMese1(10) = "Ottobre"
        ArrMese1(11) = "Novembre"
        ArrMese1(12) = "Dicembre"
    End Sub
    ''' <summary>
    ''' Turns a month box's text into its Italian name, or an empty string for anything non-numeric
    ''' or outside 1 to 12. The range test runs on the Double before CInt rounds it, so "12.4"
    ''' passes and maps to Dicembre while "12.6" fails and gives "". It relies on Array_mese having
    ''' run, which the Load handler does first.
    ''' </summary>
    Private Function NomeMese(ByVal Testo As String) As String
        If Not IsNumeric(Testo) Then Return ""
        Dim N As Double = CDbl(Testo)
        If N < 1 Or N > 12 Then Return ""
        Return ArrMese1(CInt(N))
    End Function
    ''' <summary>
    ''' Copies the grid's current row into the edit boxes. With On Error Resume Next, a failing
    ''' line, such as when there is no current row, is skipped and leaves that box as it was.
    ''' </summary>
    private Sub Visualizza()
        On Error Resume Next
        C_Id  = DataGrid1.Rows(Datagrid1.currentrow.index).cells("IDDecorrenza").value
        Descrizione.Text  = DataGrid1.Rows(Datagrid1.currentrow.index).cells("Descrizione").value  
        GiornoScadenza.Text  = DataGrid1.Rows(Datagrid1.currentrow.index).cells("GiornoScadenza").value  
        GiornoScadenza1.Text  = DataGrid1.Rows(Datagrid1.currentrow.index).cells("GiornoScadenza1").value
        GiornoScadenza2.Text  = DataGrid1.Rows(Datagrid1.currentrow.index).cells("GiornoScadenza2").value
        GiornoScadenza3.Text  = DataGrid1.Rows(Datagrid1.currentrow.index).cells("GiornoScadenza3").value  
        Mese1.Text  = DataGrid1.Rows(Datagrid1.currentrow.index).cells("Mese1").value  
        Mese2.Text  = DataGrid1.Rows(Datagrid1.currentrow.index).cells("Mese2").value  
        Mese3.Text  = DataGrid1.Rows(Datagrid1.currentrow.index).cells("Mese3").value  

        ' Salvataggio stores 0 for an empty box, so a 0 here means unset and is shown blank. The
        ' blanking cascades: a 0 in a slot also clears every later slot, so days 30, 0, 15 display
        ' as just 30. The order of these lines matters, since blanks set by an earlier line make
        ' the later "0" tests false.
        If GiornoScadenza.Text = "0" Then GiornoScadenza.Text = "" : GiornoScadenza1.Text = "" : GiornoScadenza2.Text = "" : GiornoScadenza3.Text = ""
        If GiornoScadenza1.Text = "0" Then  GiornoScadenza1.Text = "" :  GiornoScadenza2.Text = "" :  GiornoScadenza3.Text = ""
        If GiornoScadenza2.Text = "0" Then   GiornoScadenza2.Text = "" :  GiornoScadenza3.Text = ""
        If GiornoScadenza3.Text = "0" Then GiornoScadenza3.Text = ""
        ' Same cascade for the three excluded months.
        If Mese1.Text = "0" Then Mese1.Text = "" : Mese2.Text = "" : Mese3.Text = ""
        If Mese2.Text = "0" Then Mese2.Text = "" : Mese3.Text = ""
        If Mese3.Text = "0" Then Mese3.Text = ""
    End Sub
    ''' <summary>
    ''' Reloads the grid from the table, sorted by description, and lays out its columns. The rows
    ''' are read fully into a DataTable so the connection opened by Apri_Cs can be closed right
    ''' after; the grid binds to the table through a BindingSource. Errors at any step are skipped
    ''' by On Error Resume Next, which can leave the grid partly set up.
    ''' </summary>
    private Sub Ridimensiona()
        On Error Resume Next
        ' The column order here fixes the indexes used below: 0 the key, 1 the description, 2 to 5
        ' the four days, 6 to 8 the three months; reordering the select changes which column each
        ' layout line touches.
        Sql = " select"
        Sql = Sql & VB.Chr(13) & VB.Chr(10) & " IDDecorrenza,"
        Sql = Sql & VB.Chr(13) & VB.Chr(10) & " Descrizione,"
        Sql = Sql & VB.Chr(13) & VB.Chr(10) & " GiornoScadenza,"
        Sql = Sql & VB.Chr(13) & VB.Chr(10) & " GiornoScadenza1,"
        Sql = Sql & VB.Chr(13) & VB.Chr(10) & " GiornoScadenza2,"
        Sql = Sql & VB.Chr(13) & VB.Chr(10) & " GiornoScadenza3,"
        Sql = Sql & VB.Chr(13) & VB.Chr(10) & " Mese1,"
        Sql = Sql & VB.Chr(13) & VB.Chr(10) & " Mese2,"
        Sql = Sql & VB.Chr(13) & VB.Chr(10) & " Mese3 from  CondizioniPagamentoDecorrenza order by descrizione"
        Call Apri_Cs()
        Dim myTable As New DataTable
        Command01 = cs.CreateCommand()
        Command01.CommandText = Sql
        StringaExportDataGrid1 = Command01.CommandText
        myTable.Clear()
        myTable.Load(Command01.ExecuteReader)
        Command01.Dispose()
        DataGrid1.InitializeLifetimeService()
        Dim Sbind As BindingSource
        Sbind = New BindingSource(myTable, Nothing)
        DataGrid1.ReadOnly = False
        DataGrid1.DataSource = Sbind
        If Not DataGrid1.DataSource Is Nothing Then
            Dim column As DataGridViewColumn
            ' Each header is wrapped in an auto-filter header cell built from the original, and
            ' cells get a 10.2-pixel font.
            For Each column In DataGrid1.Columns
                column.HeaderCell = _
                        New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
                column.DefaultCellStyle.Font = _
                 New Font("Microsoft Sans Serif", 10.2F, GraphicsUnit.Pixel)
            Next column
        End If
        DataGrid1.AutoResizeColumns()
        DataGrid1.AutoResizeRows()

        cs.Close()
        DataGrid1.Refresh()

        ' The grid is for viewing only; edits happen in the boxes and are written by Salvataggio.
        DataGrid1.ReadOnly = True
        On Error Resume Next

        For i = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns.Item(i).ReadOnly = True
        Next i
        ' Hides the key column; it stays in the data so Visualizza can still read IDDecorrenza.
        DataGrid1.Columns.Item(0).Visible = False
        DataGrid1.Columns.Item(1).Width = 250
        DataGrid1.Columns.Item(1).HeaderText = "Scadenze  "
        For i = 2 To 5
            DataGrid1.Columns.Item(i).HeaderText = "GG"
            DataGrid1.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            DataGrid1.Columns.Item(i).Width = 50
        Next i
        DataGrid1.Columns.Item(6).HeaderText = "Escluso"
        DataGrid1.Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        DataGrid1.Columns.Item(6).Width = 50
        DataGrid1.Columns.Item(7).HeaderText = "Escluso"
        DataGrid1.Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        DataGrid1.Columns.Item(7).Width = 50
        DataGrid1.Columns.Item(8).HeaderText = "Escluso"
        DataGrid1.Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        DataGrid1.Columns.Item(8).Width = 50

    End Sub

    Private Sub Chiudi_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Chiudi.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Loads the clicked row for editing and puts the cursor on the first day, starting the
    ''' Enter/Tab ring.
    ''' </summary>
    private Sub DataGrid1_DoubleClick(sender As Object, e As EventArgs) Handles Datagrid1.Doubleclick
        Call Visualizza()
        GiornoScadenza.Focus()
    End Sub

    ''' <summary>
    ''' When a first day is present, rebuilds the description from the boxes on entering it,
    ''' replacing whatever it held. For days 10 and 20 with month 8 it becomes "Sc.il 10 - 20 del
    ''' mese escluso Agosto"; a second month 9 appends "  Settembre" with two spaces. With no first
    ''' day, the text stays and is only selected.
    ''' </summary>
    private Sub Descrizione_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Descrizione.Enter
        If IsNT(Me.GiornoScadenza.Text) = False Then

            If IsNT(Me.GiornoScadenza.Text) = False Then Me.Descrizione.Text = "Sc.il " + Me.GiornoScadenza.Text
            If IsNT(Me.GiornoScadenza1.Text) = False Then Me.Descrizione.Text = Me.Descrizione.Text + " - " + Me.GiornoScadenza1.Text
            If IsNT(Me.GiornoScadenza2.Text) = False Then Me.Descrizione.Text = Me.Descrizione.Text +  " - " + Me.GiornoScadenza2.Text  
            If IsNT(Me.GiornoScadenza3.Text) = False Then Me.Descrizione.Text = Me.Descrizione.Text +  " - " + Me.GiornoScadenza3.Text  
            Me.Descrizione.Text = Me.Descrizione.Text + " del mese"
            ' The month part is built together with the day part, whenever a first day is given.
            ' A month field must hold 1 to 12. Any other value adds no name.
            If IsNT(Me.Mese1.Text) = False Then Me.Descrizione.Text = Me.Descrizione.Text + " escluso " + NomeMese(Me.Mese1.Text)
            If IsNT(Me.Mese2.Text) = False Then Me.Descrizione.Text = Me.Descrizione.Text + "  " + NomeMese(Me.Mese2.Text)
            If IsNT(Me.Mese3.Text) = False Then Me.Descrizione.Text = Me.Descrizione.Text + "  " + NomeMese(Me.Mese3.Text)
        End If


        ' Selects all the text so typing replaces it and Enter accepts it as it is.
        Me.Descrizione.SelectionStart = 0 : Me.Descrizione.SelectionLength = Len(Me.Descrizione.Text)
    End Sub

    ''' <summary>
    ''' Enter or Tab here is the save trigger: Salvataggio writes the boxes, clears them and reloads
    ''' the grid, then focus returns to the first day for the next entry.
    ''' </summary>
    private Sub Descrizione_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Descrizione.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If (KeyAscii = System.Windows.Forms.Keys.Return) Or (KeyAscii = System.Windows.Forms.Keys.Tab) Then
            Call Salvataggio()
            GiornoScadenza.Focus()
        End If
        ' Puts the character back unchanged; a key code of 0 would mark it as handled so the box
        ' ignores it.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Fills the month names, then loads the grid; errors in either are skipped.
    ''' </summary>
    private Sub CondizioniPagamentoDecorrenza_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        Call Array_mese()
        Call ridimensiona()

    End Sub
    ''' <summary>
    ''' Writes the boxes to the table through rrcd1 with a keyset cursor and pessimistic lock.
    ''' Nothing is saved when the description is empty. When C_Id is set, the row with that key is
    ''' opened and updated, or added when no such row exists; otherwise a new row is appended.
    ''' </summary>
    private Sub Salvataggio()
        If IsNT(Me.Descrizione.Text) = True Then Exit Sub


        If IsNT(Me.C_Id) = False Then
            TblInput = " SELECT * from CondizioniPagamentoDecorrenza"
            ' The key is concatenated as text, so C_Id 7 gives "WHERE  iddecorrenza = 7".
            TblInput = TblInput + " WHERE  iddecorrenza = " + CStr(C_Id)
            rrcd1.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If rrcd1.EOF = True Then
                rrcd1.AddNew()
            End If
        Else
            ' Opens the whole table as the target for AddNew.
            TblInput = " SELECT * from CondizioniPagamentoDecorrenza"
            rrcd1.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            rrcd1.AddNew()
        End If
        ' From here to Update, any error jumps to Annulla.
        On Error GoTo Annulla
        rrcd1.Fields("Descrizione").Value = Descrizione.Text
        ' An empty box is stored as 0, which Visualizza shows as blank again; a filled box is
        ' stored as its text. The same rule applies to each of the seven fields below.
        If IsNT(Me.GiornoScadenza.Text) = False Then
            rrcd1.Fields("GiornoScadenza").Value = GiornoScadenza.Text
        Else
            rrcd1.Fields("GiornoScadenza").Value = 0
        End If
        If IsNT(Me.GiornoScadenza1.Text) = False Then
            rrcd1.Fields("GiornoScadenza1").Value = GiornoScadenza1.Text
        Else
            rrcd1.Fields("GiornoScadenza1").Value = 0
        End If
        If IsNT(Me.GiornoScadenza2.Text) = False Then
            rrcd1.Fields("GiornoScadenza2").Value = GiornoScadenza2.Text
        Else
            rrcd1.Fields("GiornoScadenza2").Value = 0
        End If
        If IsNT(Me.GiornoScadenza3.Text) = False Then
            rrcd1.Fields("GiornoScadenza3").Value = GiornoScadenza3.Text
        Else
            rrcd1.Fields("GiornoScadenza3").Value = 0
        End If
        If IsNT(Me.Mese1.Text) = False Then
            rrcd1.Fields("Mese1").Value = Mese1.Text
        Else
            rrcd1.Fields("Mese1").Value = 0
        End If
        If IsNT(Me.Mese2.Text) = False Then
            rrcd1.Fields("Mese2").Value = Mese2.Text
        Else
            rrcd1.Fields("Mese2").Value = 0
        End If
        If IsNT(Me.Mese3.Text) = False Then
            rrcd1.Fields("Mese3").Value = Mese3.Text
        Else
            rrcd1.Fields("Mese3").Value = 0
        End If

        rrcd1.Update()
        On Error GoTo 0
        Call Close_rrcd()
        ' Clears the key and the boxes, then reloads the grid so it shows the saved row; reload
        ' errors are skipped by the Resume Next.
        C_Id = 0
        Call Azzera()
        On Error Resume Next
        Call Ridimensiona()
        Exit Sub
Annulla:
        ' Keeps the error, cancels any pending AddNew or edit so the recordset can be closed, then
        ' rethrows the error to the caller.
        Dim Errore As Exception = Err.GetException()
        If rrcd1.EditMode <> ADODB.EditModeEnum.adEditNone Then rrcd1.CancelUpdate()
        Call Close_rrcd()
        Throw Errore
    End Sub
    ''' <summary>
    ''' Empties every box and the key, leaving the form ready for a fresh entry.
    ''' </summary>
    private Sub Azzera()
        Descrizione.Text = ""
        C_Id = 0
        GiornoScadenza.Text = ""
        GiornoScadenza1.Text = ""
        GiornoScadenza2.Text = ""
        GiornoScadenza3.Text = ""
        Mese1.Text = ""
        Mese2.Text = ""
        Mese3.Text = ""
    End Sub


    ''' <summary>
    ''' Runs Back_Form whenever the form closes.
    ''' </summary>
    private Sub CondizioniPagamentoDecorrenza_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Call Back_Form()
    End Sub

    ''' <summary>
    ''' Enter or Tab moves to the next box in the ring; other keys pass through unchanged. The
    ''' handlers below follow the same pattern, each with its own next box.
    ''' </summary>
    private Sub GiornoScadenza_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles GiornoScadenza.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If (KeyAscii = System.Windows.Forms.Keys.Return) Or (KeyAscii = System.Windows.Forms.Keys.Tab) Then
            GiornoScadenza1.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub

    private Sub GiornoScadenza1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles GiornoScadenza1.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If (KeyAscii = System.Windows.Forms.Keys.Return) Or (KeyAscii = System.Windows.Forms.Keys.Tab) Then
            GiornoScadenza2.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    private Sub GiornoScadenza2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles GiornoScadenza2.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If (KeyAscii = System.Windows.Forms.Keys.Return) Or (KeyAscii = System.Windows.Forms.Keys.Tab) Then
            GiornoScadenza3.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    private Sub GiornoScadenza3_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles GiornoScadenza3.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If (KeyAscii = System.Windows.Forms.Keys.Return) Or (KeyAscii = System.Windows.Forms.Keys.Tab) Then
            Mese1.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    private Sub Mese1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Mese1.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If (KeyAscii = System.Windows.Forms.Keys.Return) Or (KeyAscii = System.Windows.Forms.Keys.Tab) Then
            Mese2.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    private Sub Mese2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Mese2.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If (KeyAscii = System.Windows.Forms.Keys.Return) Or (KeyAscii = System.Windows.Forms.Keys.Tab) Then
            Mese3.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The last month box hands focus to the description, whose Enter handler rebuilds the text
    ''' before the save.
    ''' </summary>
    private Sub Mese3_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Mese3.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If (KeyAscii = System.Windows.Forms.Keys.Return) Or (KeyAscii = System.Windows.Forms.Keys.Tab) Then
            Descrizione.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' F12 sets the template row height to 19; grid rows created afterwards, such as on the next
    ''' reload, take that height.
    ''' </summary>
    private Sub DataGrid1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Datagrid1.KeyUp

        On Error Resume Next
        If DataGrid1 Is Nothing Then Exit Sub


        Select Case eventArgs.KeyCode
            Case System.Windows.Forms.Keys.F12
                DataGrid1.RowTemplate.Height = 19
            Case Else
        End Select

    End Sub
End Class
