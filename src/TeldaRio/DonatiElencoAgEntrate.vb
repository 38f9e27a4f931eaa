' Shows donors from the TabellaIntroiti table suffixed with NomePc, joined to contatti, in a
' filterable read-only grid, copies that grid into an Excel sheet, and writes the fixed-width text
' file ElencoDonatori.txt. Ridimensiona rebuilds the grid query on load and whenever Check1 is
' clicked, optionally keeping only Flag = 0 rows. Command10 first stores one header row in
' TabellaTestaElenco and one trailer row in TabellaCodaElenco. It then refills tabellaintroiti
' from rows with Flag = 1 and a 16-character C2. Only after that does it ask for a folder and
' write the header, the detail lines and the trailer in that order, checking that each line is
' 1800 characters.
Imports Microsoft.Office.Interop
Imports VB = Microsoft.VisualBasic

Friend Class DonatiElencoAgEntrate
	Inherits System.Windows.Forms.Form
    '^^  SCRIPT PER CALCOLI BARRA
    Dim PP As Double
    Dim P As Double
    '^^ DATA TABLE E COMANDO
    Public WithEvents Elenco As New DataTable
    Private Command01 As New SqlClient.SqlCommand
    Dim PosDgv1 As Integer
    Dim PosStart1 As Integer
    '^^ guarda le modifiche per export
    Private StringaExportDataGrid1 As String

    ''' <summary>
    ''' Toggling Check1 reruns the grid query so the Flag = 0 filter is added or dropped.
    ''' </summary>
    Private Sub Check1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check1.Click
        Ridimensiona()
    End Sub
	''' <summary>
	''' Selects the whole text on entry so typing replaces the current code.
	''' </summary>
	Private Sub C_Fisc_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C_Fisc.Enter
        On Error Resume Next
        With C_Fisc
            .Select(0, VB.Len(.Text))
        End With
    End Sub
	Private Sub C_Fisc_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles C_Fisc.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Dim errore As Boolean
		' Keys.Tab and Keys.Enter equal the character codes 9 and 13, so the typed character can
		' be compared to them directly. On either key the code is uppercased and passed to CFISC,
		' and the value of x, which CFISC may change, is written back.
		If KeyAscii = System.Windows.Forms.Keys.Tab Or KeyAscii = System.Windows.Forms.Keys.Enter Then
			If IsNt(C_Fisc) = True Then Exit Sub
			C_Fisc.Text = UCase(C_Fisc.Text)
            With C_Fisc
                Dim x As String
                x = .Text
                CFISC(x, errore)
                .Text = x
            End With
		End If
		eventArgs.KeyChar = VB.Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	Private Sub Command10_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command10.Click
        Dim Directory As String

            Dim nonusato As String
            Dim nonusato1 As String
            nonusato = "         "
            nonusato1 = ""
            ' Builds nonusato1 as 1800 spaces using the shared counter VariabiliComuni.i; only its
            ' first 1771 are used, as the C4 filler of each detail row.
            VariabiliComuni.i = 1
            Do Until VariabiliComuni.i > 1800
                nonusato1 = nonusato1 & " "
                VariabiliComuni.i = VariabiliComuni.i + 1
            Loop
            Dim B1 As New ADODB.Recordset
            '^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^
            With rrcd1
                ' The header table holds one reused row: if it is empty a new row is added,
                ' otherwise the first existing row is overwritten. T01 is the only value that
                ' differs from the trailer, 0 here and 9 there.
                .Open("TabellaTestaElenco", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If .EOF Then .AddNew()
                .Fields("T01").Value = "0" ' posizione due seconda sequernza per facilitare l'unione con riga di coda
                .Fields("T02").Value = "EON00"
                .Fields("T03").Value = "0"
                .Fields("T09").Value = "1"
                .Fields("T11").Value = Text2.Text
                .Fields("T17").Value = "A"
                .Fields("T04").Value = "                 "
                ' CheckState is stored as its numeric value, 0 when unchecked and 1 when checked,
                ' giving a one-character flag.
                .Fields("T10").Value = Check2.CheckState
                .Fields("T12").Value = Format(AnnoDich, "0000")
                .Fields("T13").Value = c_fisc.Text
                .Fields("T14").Value = "1"
                .Fields("T16").Value = ""
                .Fields("T18").Value = vbCrLf


                ' Failures in the header, the trailer and the datiazienda lookups show their
                ' message through Errore, and execution continues with the following statement.
                On Error GoTo Errore
                ' Appends 1536 spaces one at a time to the emptied T16, giving the fixed-width
                ' filler for the unused area.
                For VariabiliComuni.i = 1 To 1536 'rimette gli spazi dei campi non usati
                    .Fields("T16").Value = .Fields("T16").Value & " "
                Next

                sql = "select * from datiazienda"
                B1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                ' Company data fills T05 to T08 and T15 only if datiazienda has a row. Mid caps
                ' the name, city and province at 60, 40 and 2 characters so the line length stays
                ' bounded.
                If B1.EOF = False Then
                    .Fields("T05").Value = B1.Fields("Codicefiscale").Value
                    .Fields("T06").Value = Mid(B1.Fields("nome").Value, 1, 60) '654321098765432109876543210987654321098765432109876543210
                    .Fields("T07").Value = Mid(B1.Fields("città").Value, 1, 40)
                    .Fields("T08").Value = Mid(B1.Fields("Provincia").Value, 1, 2)
                    .Fields("T15").Value = B1.Fields("indirizzopostaelettronica").Value
                End If
                B1.Close()
                .Update()
                .Close()

                ''''''''''''''''''''''''''''''''''''''''''''' coda
                .Open("TabellaCodaElenco", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If .EOF Then .AddNew()
                .Fields("T01").Value = "9" ' posizione due seconda sequernza per facilitare l'unione con riga di coda
                .Fields("T02").Value = "EON00"
                .Fields("T03").Value = "0"
                .Fields("T09").Value = "1"
                .Fields("T11").Value = Text2.Text
                .Fields("T17").Value = "A"
                .Fields("T04").Value = "                 "
                .Fields("T10").Value = Check2.CheckState
                .Fields("T12").Value = Format(AnnoDich, "0000")
                .Fields("T13").Value = c_fisc.Text
                .Fields("T14").Value = "1"
                .Fields("T16").Value = ""
                .Fields("T18").Value = vbCrLf


                On Error GoTo Errore
                For VariabiliComuni.i = 1 To 1536 'rimette gli spazi dei campi non usati
                    .Fields("T16").Value = .Fields("T16").Value & " "
                Next
                sql = "select * from datiazienda"
                With B1
                    .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                    If .EOF = False Then
                        ' Inside With B1, the trailer fields are addressed through rrcd1
                        ' explicitly so the company values land in the trailer row and not in B1.
                        rrcd1.Fields("T05").Value = .Fields("Codicefiscale").Value
                        rrcd1.Fields("T06").Value = Mid(.Fields("nome").Value, 1, 60) '654321098765432109876543210987654321098765432109876543210
                        rrcd1.Fields("T07").Value = Mid(.Fields("città").Value, 1, 40)
                        rrcd1.Fields("T08").Value = Mid(.Fields("Provincia").Value, 1, 2)
                        rrcd1.Fields("T15").Value = .Fields("indirizzopostaelettronica").Value
                    End If
                    .Close()
                End With
                .Update()
                .Close()
            End With

            sql = " SELECT     "
            sql = sql & vbCrLf & "  P.IDContatto "

            '^^ nome beneficiario
            '            10        20        30        40        50       60
            'pos.   1234567890123456789012345678901234567890123456789012345678901234567890
            sql = sql & vbCrLf & " , C.Nomesocietà "
            '^^ indirizzo
            '            130
            'pos.   7890
            sql = sql & vbCrLf & " , C.Città  "
            sql = sql & vbCrLf & " , C.TelefonoUfficio as Telefono  "
            sql = sql & vbCrLf & " , C.IndirizzoPostaElettronica as EMail  "
            sql = sql & vbCrLf & "   ,C1"
            sql = sql & vbCrLf & "   ,C2"
            sql = sql & vbCrLf & "   ,C3"
            sql = sql & vbCrLf & "   ,C4"
            sql = sql & vbCrLf & "   ,C5"
            sql = sql & vbCrLf & "   ,Flag As Giusto"

            sql = sql & vbCrLf & "  From TabellaIntroiti" & NomePc & " P inner join contatti C on C.idcontatto = P.idcontatto"
            ' Only rows flagged 1 with a 16-character C2 reach the file. For example, a C2 of 11
            ' characters is left out here even though the grid still lists it.
            sql = sql & vbCrLf & " where Flag = 1 and (len(C2) = 16)" '^^^^ elimina i CF errati
            sql = sql & vbCrLf & " order by  C.Nomesocietà "
            sql = sql & vbCrLf & "   ,C2"

            ' Empties tabellaintroiti before the refill so the file holds only this run's rows.
            cn.Execute("delete from tabellaintroiti ")
            rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            ProgressBar1.Visible = True
            PP = 0
            P = 0
            ProgressBar1.Value = PP
            ' Moving to the last record makes RecordCount reliable before the step is computed.
            ' With ProgressBar1.Maximum at 100 and 4 records, P is 25, so the bar reads 25, 50,
            ' 75, 100. With no records P stays 0 and the loop does not run.
            If rrcd1.EOF = False Then
                rrcd1.MoveLast()
                Text1.Text = rrcd1.RecordCount
                P = ProgressBar1.Maximum / rrcd1.RecordCount
                rrcd1.MoveFirst()
            End If
            rrcd4.Open("tabellaintroiti", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

            ' Re-arms the handler so a failing row reports its error and the copy carries on with
            ' the next statement.
            On Error GoTo Errore
            Do Until rrcd1.EOF = True
                rrcd4.AddNew()

                rrcd4.Fields("C1").Value = rrcd1.Fields("C1").Value
                rrcd4.Fields("C2").Value = rrcd1.Fields("C2").Value
                ' C3 is zero-padded to 9 digits, so 1234 becomes 000001234. With C2 at 16, C3 at
                ' 9, C4 at 1771 and C6 at 2 characters, C1 and C5 together must supply 2
                ' characters for the 1800-character check to pass.
                rrcd4.Fields("C3").Value = Format(rrcd1.Fields("C3").Value, "000000000")
                rrcd4.Fields("C4").Value = VB.Left(nonusato1, 1771)
                rrcd4.Fields("C5").Value = rrcd1.Fields("C5").Value
                rrcd4.Fields("C6").Value = vbCrLf
                rrcd4.Fields("flag").Value = rrcd1.Fields("Giusto").Value
                rrcd4.Update()
                ' Resets PP to 0 whenever another step would pass Maximum, so the Value assignment
                ' never goes out of range.
                If PP + P > ProgressBar1.Maximum Then PP = 0
                PP = PP + P

                ProgressBar1.Value = PP
                rrcd1.MoveNext()
            Loop
            rrcd1.Close()
            rrcd4.Close()

            ''^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^
            'apre il file da modificare, aggiornato con i dati dei beneficiari.
            '^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^

            Directory = BrowseFolder(Me.Handle.ToInt32, "Seleziona la cartella dove salvare il file ElencoDonatori")
            ' Cancelling the folder choice returns here after the three tables have already been
            ' rewritten, and no file is produced.
            If IsNt(Directory) = True Then Exit Sub
            Directory = Directory & "\"
            ' The StreamWriter replaces any existing ElencoDonatori.txt and writes the system ANSI
            ' code page, so each character takes one byte as the check below counts.
            objStreamWriter = New System.IO.StreamWriter(Directory & "ElencoDonatori.txt", False, System.Text.Encoding.Default)

            '^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^
            With rrcd1
                .Open("Select * from TabellaTestaElenco", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

                ' The sql variable is reused as a line buffer. The header fields are joined from
                ' T01 to T18 with no separators, so the field order fixes the column positions in
                ' the file.
                sql = .Fields("T01").Value
                sql = sql & .Fields("T02").Value
                sql = sql & .Fields("T03").Value
                sql = sql & .Fields("T04").Value
                sql = sql & .Fields("T05").Value
                sql = sql & .Fields("T06").Value
                sql = sql & .Fields("T07").Value
                sql = sql & .Fields("T08").Value
                sql = sql & .Fields("T09").Value
                sql = sql & .Fields("T10").Value
                sql = sql & .Fields("T11").Value
                sql = sql & .Fields("T12").Value
                sql = sql & .Fields("T13").Value
                sql = sql & .Fields("T14").Value
                sql = sql & .Fields("T15").Value
                sql = sql & .Fields("T16").Value
                sql = sql & .Fields("T17").Value
                sql = sql & .Fields("T18").Value '   vblf a capo

                ' A wrong length only shows a message; the line is written anyway.
                If VB.Len(sql) <> 1800 Then MsgBox("Riga di " & VB.Len(sql) & " caratteri invece di 1800")
                .Close()
                objStreamWriter.Write(sql)

            End With

            '^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^
            With rrcd1
                ' Detail lines are written in id order, between the header and the trailer.
                .Open("select * from tabellaintroiti  order by  id", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                ProgressBar1.Visible = True
                PP = 0
                P = 0
                ProgressBar1.Value = PP
                If .EOF = False Then
                    .MoveLast()
                    Text1.Text = .RecordCount
                    P = ProgressBar1.Maximum / .RecordCount
                    .MoveFirst()
                End If
                Do Until .EOF = True
                    sql = .Fields("C1").Value
                    sql = sql & .Fields("C2").Value
                    sql = sql & .Fields("C3").Value
                    sql = sql & .Fields("C4").Value
                    sql = sql & .Fields("C5").Value
                    sql = sql & .Fields("C6").Value

                    If VB.Len(sql) <> 1800 Then MsgBox("Riga di " & VB.Len(sql) & " caratteri invece di 1800")
                    objStreamWriter.Write(sql)
                    If PP + P > ProgressBar1.Maximum Then PP = 0
                    PP = PP + P
                    ProgressBar1.Value = PP
                    .MoveNext()
                Loop
                .Close()
            End With
            '^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^
            '^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^
            With rrcd1
                ' The trailer is built exactly like the header, from the same T01 to T18 order.
                .Open("Select * from TabellaCodaElenco", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                sql = .Fields("T01").Value
                sql = sql & .Fields("T02").Value
                sql = sql & .Fields("T03").Value
                sql = sql & .Fields("T04").Value
                sql = sql & .Fields("T05").Value
                sql = sql & .Fields("T06").Value
                sql = sql & .Fields("T07").Value
                sql = sql & .Fields("T08").Value
                sql = sql & .Fields("T09").Value
                sql = sql & .Fields("T10").Value
                sql = sql & .Fields("T11").Value
                sql = sql & .Fields("T12").Value
                sql = sql & .Fields("T13").Value
                sql = sql & .Fields("T14").Value
                sql = sql & .Fields("T15").Value
                sql = sql & .Fields("T16").Value
                sql = sql & .Fields("T17").Value
                sql = sql & .Fields("T18").Value '   vblf a capo

                If VB.Len(sql) <> 1800 Then MsgBox("Riga di " & VB.Len(sql) & " caratteri invece di 1800")
                objStreamWriter.Write(sql)
                .Close()
            End With
            ' Closing the writer flushes the header, detail and trailer lines to the file.
            objStreamWriter.Close()

        ProgressBar1.Visible = False
        Exit Sub
Errore:
        MsgBox(Err.Description)
        Resume Next
    End Sub
    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Me.Close()
    End Sub

    Private Sub Command9_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command9.Click

        Dim NomeFile As String
        Dim NomeFoglio As String

        ' GetExcel opens ExpForm.xlsx from the temp folder, and FocusSheet brings the ExpForm
        ' sheet forward before the paste.
        NomeFile = NomeFolderTemp & "\ExpForm.xlsx"
        GetExcel(NomeFile)
        MyXl.Visible = True
        'xlSheet = dichiarazione excel pubblica in Modulo Excel
        NomeFoglio = "ExpForm"
        FocusSheet(NomeFoglio)

        ' ''''''''''''''''''''''''''''''''''''''''
        ' Copy the DataGridView to the clipboard
        ' ''''''''''''''''''''''''''''''''''''''''

        DataGrid1.SelectAll()


        '>>>>>>>>>>>>>>>>> nuova istruzione per excel 20-11-2014
        Clipboard.SetDataObject(DataGrid1.GetClipboardContent)
        '<<<<<<<<<<<<<<<<<<<<<<<<<<<<<

        xlSheet.Range("A1").Activate()
        ' Pastes the whole selected grid, taken from the clipboard, starting at A1.
        xlSheet.Paste()
        With xlSheet
            .Cells.Select()
            ' Sets a fixed row height first, then autofits columns and rows to the pasted content.
            .Cells.RowHeight = 14.4
            .Cells.EntireColumn.AutoFit()
            .Cells.EntireRow.AutoFit()

            ' Removes the first pasted column and shifts the remaining columns left.
            .Columns("A:A").Select()
            MyXl.Selection.Delete(Shift:=Excel.XlDirection.xlToLeft)

        End With

        NomeFoglio = Me.Name
        NomeFoglio = "Estrazione"
        ' The workbook is saved through SalvaXls under the name Estrazione.
        SalvaXls(NomeFoglio)

    End Sub

    Private Sub DonatiElencoAgEntrate_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        On Error Resume Next
    End Sub

    Private Sub DonatiElencoAgEntrate_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        ' Back_Form runs when the form closes; any error it raises is ignored.
        Call Back_Form()
    End Sub
    ''' <summary>
    ''' Rebuilds the grid from the data source. Because of On Error Resume Next, a failing step is
    ''' skipped silently and the later steps still run, so the grid can end up partly set up.
    ''' </summary>
    Private Sub Ridimensiona()
        On Error Resume Next
        sql = " SELECT     "
        sql = sql & vbCrLf & "  P.IDContatto "
        '            10        20        30        40        50       60
        'pos.   1234567890123456789012345678901234567890123456789012345678901234567890
        sql = sql & vbCrLf & " , C.Nomesocietà "
        '            130
        'pos.   7890
        sql = sql & vbCrLf & " , C.Città  "
        sql = sql & vbCrLf & " , C.TelefonoUfficio as Telefono  "
        sql = sql & vbCrLf & " , C.IndirizzoPostaElettronica as EMail  "
        ' Giusto is a text label: Flag 1 or -1 reads 'CF Giusto', and any other value, including
        ' 0, reads 'CF Err'.
        sql = sql & vbCrLf & "   ,(CASE WHEN Flag=1 or Flag=-1 THEN 'CF Giusto' ELSE 'CF Err' END) As Giusto"

        sql = sql & vbCrLf & "   ,C1"
        sql = sql & vbCrLf & "   ,C2"
        sql = sql & vbCrLf & "   ,C3"
        sql = sql & vbCrLf & "   ,C4"
        sql = sql & vbCrLf & "   ,C5"
        sql = sql & vbCrLf & "  From TabellaIntroiti" & NomePc & " P inner join contatti C on C.idcontatto = P.idcontatto"
        ' Any non-zero CheckState, checked or indeterminate, limits the list to Flag = 0 rows.
        If Check1.CheckState Then
            sql = sql & vbCrLf & " where Flag = 0" '^^^^ per mostrare solo gli errati
        End If
        sql = sql & vbCrLf & " order by  C.Nomesocietà "
        sql = sql & vbCrLf & "   ,C2"

        Call Apri_Cs()
        Elenco = New DataTable
        ' Create the Command Object
        Command01 = cs.CreateCommand
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''


        ' Assign the SQL statement to the Command Object 
        Command01.CommandText = sql
        ' Keeps the query text behind the current grid contents.
        StringaExportDataGrid1 = Command01.CommandText

        Elenco.Clear()


        ' Load reads the whole result into Elenco before the command is disposed and the
        ' connection closed.
        Elenco.Load(Command01.ExecuteReader)

        Command01.Dispose()
        DataGrid1.InitializeLifetimeService()


        '^^^^^^^^^^^^^^^^^^^ autofiltro ^^^^^^^^^^^^^^^^^^^^^^^^^^^

        Dim V As New BindingSource(Elenco, Nothing)
        ' ^^^^ necessari per l'autofiltro e el modifiche della grid
        DataGrid1.ReadOnly = False
        DataGrid1.DataSource = V

        '^^^^^^^^^^^ autofiltro varia grid1.deve essere dopo il datasource
        If Not DataGrid1.DataSource Is Nothing Then
            ' Wraps each generated header cell in an autofilter header cell, keeping the original
            ' cell, and sets a 10.2-pixel font for the column.
            For Each column As DataGridViewColumn In DataGrid1.Columns
                column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
                column.DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.GraphicsUnit.Pixel)
            Next
        End If

        cs.Close()

        DataGrid1.Refresh()
        ' After binding, the grid and every column are locked read-only.
        DataGrid1.ReadOnly = True
        For VariabiliComuni.i = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(VariabiliComuni.i).ReadOnly = True
        Next

        ' Indexes follow the SELECT order: 0 IDContatto (hidden), 1 Nomesocietà, 2 Città, 3
        ' Telefono, 4 EMail, 5 Giusto, and 6 to 10 C1 to C5. Adding or moving a selected column
        ' shifts these widths and the numeric format meant for C3 at index 8.
        DataGrid1.Columns(0).Visible = False
        DataGrid1.Columns(1).Width = 250
        DataGrid1.Columns(2).Width = 180
        DataGrid1.Columns(3).Width = 160
        DataGrid1.Columns(4).Width = 160
        DataGrid1.Columns(6).Width = 50
        DataGrid1.Columns(7).Width = 160
        DataGrid1.Columns(8).Width = 120
        DataGrid1.Columns(9).Width = 350
        DataGrid1.Columns(10).Width = 40
        DataGrid1.Columns(8).DefaultCellStyle.Format = "#,##0.00"
        DataGrid1.Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

    End Sub

	Private Sub Text2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyUp
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000

	End Sub

	Private Sub DonatiElencoAgEntrate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '^^^^ effettua le modifiche nella grid1 

        Ridimensiona()
        ' Shows the number of grid rows after the first load.
        Text1.Text = DataGrid1.Rows.Count
    End Sub

    Private Sub DataGrid1_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGrid1.ColumnHeaderMouseClick
    End Sub

    Private Sub DonatiElencoAgEntrate_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Keeps a 30-pixel margin on the right and bottom so the grid follows the form size.
        ' Label21 is stretched across the full width at the top with its height unchanged, because
        ' Height is not among the specified bounds.
        DataGrid1.Width = Me.Width - 30
        DataGrid1.Height = Me.Height - DataGrid1.Top - 30
        Label21.Width = Me.Width
        Label21.SetBounds(0, 0, Me.Width, 0, BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)
        Label21.TextAlign = ContentAlignment.BottomCenter
    End Sub
End Class
