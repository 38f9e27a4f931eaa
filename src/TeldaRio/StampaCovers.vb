' Lists double-entry registrations with a positive deposit amount, filtered by a registration
' number range or by a date range, in a read-only grid with auto-filter headers, and prints them
' as a series through a report. Ridimensiona builds and runs the query and is called on load, when
' Enter or Tab is pressed in the filter boxes, and before each print. Command1_Click prints the
' range and can then store the highest printed number in CoverList. CaricaNumero reads that stored
' number to suggest the next starting number. The shared variables sql and i are used as scratch
' by several methods.
#Region "Imports"

Imports System.Data
Imports TeldaRio.ModuliUniversali
Imports System.ComponentModel
Imports Microsoft.Office.Interop
Imports System.Drawing.Printing

#End Region
Friend Class StampaCovers
   Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' A new command is taken from cs on each run of Ridimensiona, so the instance created here is
    ''' only a placeholder.
    ''' </summary>
    Dim Command01 As New SqlClient.SqlCommand

    ''' <summary>
    ''' Row index and first visible row, saved on double-click so that the selection and scroll
    ''' position come back after the grid is reloaded.
    ''' </summary>
    Dim PosDgv1 As Integer
    Dim PosStart1 As Integer
    ''' <summary>
    ''' Holds the text of the last query run by Ridimensiona.
    ''' </summary>
    Dim StringaExportDataGrid1 As String
    ''' <summary>
    ''' Range handed to the print routine; N_End is also the value written to CoverList.
    ''' </summary>
    Dim N_Start As Double
    Dim N_End As Double

#Region " Windows Form Designer generated code "

    Private StatusStrip1 As StatusStrip = New StatusStrip
    Private FilterStatusLabel As ToolStripStatusLabel = New ToolStripStatusLabel
    Private WithEvents ShowAllLabel As ToolStripStatusLabel = New ToolStripStatusLabel("Show &All")


    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
    End Sub

#End Region
    ''' <summary>
    ''' Proposes the number after the last one saved in CoverList: a stored 57 gives "58" in Text1,
    ''' and no stored value gives "1".
    ''' </summary>
    Private Sub CaricaNumero()
        i = 0
        If Not IsNt(CaricaValore("CoverList", "numerotransazione", "idsede", 0)) Then
            i = CaricaValore("CoverList", "numerotransazione", "idsede", 0)
        End If
        Text1.Text = i + 1

    End Sub

    ''' <summary>
    ''' A start number or a start date is required, and a start date needs an end date; otherwise
    ''' the grid keeps its current rows.
    ''' </summary>
    Private Sub Ridimensiona()
        On Error Resume Next
        If IsNt(Text1.Text) And IsNt(DataInCover.Text) Then Exit Sub
        If Not IsNt(DataInCover.Text) And IsNt(DataFinCover.Text) Then Exit Sub
        sql = "SELECT "
        sql = sql & vbCrLf & " NumeroTransazione, "
        sql = sql & vbCrLf & " DataTransazione, "
        sql = sql & vbCrLf & " Description, "
        sql = sql & vbCrLf & " IdProgetto,"
        sql = sql & vbCrLf & " Idtransazione"
        sql = sql & vbCrLf & " From Partitadoppia inner join GruppiCoge GC on GC.IdGruppo=partitadoppia.IdGruppo"
        sql = sql & vbCrLf & " Where "

        ' The number filters are checked before the date filter, so a filled Text1 overrides any
        ' dates.
        If Not IsNt(Text1.Text) And IsNt(Text2.Text) Then
            ' With integer numbers, "> start - 1" includes the start itself: Text1 "58" produces
            ' "> 57", so 58 and every later number match.
            sql = sql & " (NumeroTransazione > " & CDbl(Text1.Text) - 1 & ")"
            sql = sql & vbCrLf & " AND "
        ElseIf (Not IsNt(Text1.Text)) And (Not IsNt(Text2.Text)) Then
            ' BETWEEN is inclusive at both ends, so 58 to 60 returns 58, 59 and 60.
            sql = sql & " (NumeroTransazione between " & CDbl(Text1.Text) & _
            " and " & CDbl(Text2.Text) & ")"
            sql = sql & vbCrLf & " AND "
        ElseIf IsNt(Text1.Text) And (Not IsNt(DataInCover.Text)) And (Not IsNt(DataFinCover.Text)) Then
            sql = sql & " (DataTransazione between " & StringaData(DataInCover.Text) & _
            " and " & StringaData(DataFinCover.Text) & ")"
            ' Each filter branch ends with AND because the deposit condition below is always
            ' appended.
            sql = sql & vbCrLf & " AND "
        End If

        ' Check3 also limits the rows to accounts whose group has IdMacro 5. The same checkbox
        ' later decides whether the print includes its header.
        If Check3.CheckState = System.Windows.Forms.CheckState.Checked Then
            sql = sql & vbCrLf & " (( Importodepositi >0)"
            sql = sql & vbCrLf & " and (GC.IdMacro= 5) )"
        Else
            sql = sql & vbCrLf & " (  Importodepositi >0)"
        End If

        sql = sql & vbCrLf & " ORDER BY NumeroTransazione"
        Apri_Cs()
        Dim dt As New DataTable

        Command01 = cs.CreateCommand()
        ' From here on, a failing statement jumps to L0, which resumes at the next statement, so a
        ' query error leaves the grid partly set up instead of raising.
        On Error GoTo L0
        Command01.CommandText = sql
        StringaExportDataGrid1 = Command01.CommandText

        dt.Clear()
        dt.Load(Command01.ExecuteReader())
        Command01.Dispose()


        DataGrid1.InitializeLifetimeService()
        Dim src As New BindingSource(dt, vbNullString)
        DataGrid1.ReadOnly = False
        DataGrid1.DataSource = src

        If DataGrid1.DataSource IsNot Nothing Then
            ' Each header is wrapped in an auto-filter header cell so users can filter columns
            ' from the grid. The font is set per column.
            For Each col As DataGridViewColumn In DataGrid1.Columns
                col.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(col.HeaderCell)
                col.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2F, GraphicsUnit.Pixel)
            Next
        End If

        DataGrid1.RowTemplate.Height = 19
        cs.Close()
        DataGrid1.ReadOnly = True
        ' Every column is locked, as well as the grid itself, so the list cannot be edited.
        For i = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(i).ReadOnly = True
        Next i
        DataGrid1.Columns(0).HeaderText = "N.Registrazione"
        DataGrid1.Columns(0).Width = 120
        DataGrid1.Columns(1).HeaderText = "Data Reg."
        DataGrid1.Columns(1).Width = 120
        DataGrid1.Columns(2).HeaderText = "Descrizione movimento"
        DataGrid1.Columns(2).Width = 350
        DataGrid1.Columns(3).Visible = False
        DataGrid1.Columns(3).HeaderText = "Sede"
        DataGrid1.Columns(4).Visible = False
        DataGrid1.Columns(4).HeaderText = "Nr.Reg."
        DataGrid1.Columns(5).Visible = False
        DataGrid1.Columns(5).HeaderText = "Tipo"
        On Error Resume Next
        DataGrid1.Rows(0).Selected = False
        ' Reapplies the position saved by DataGrid1_DoubleClick. Errors are ignored here, so an
        ' index beyond the new row count is simply skipped.
        If Not IsNt(PosDgv1) Then
            DataGrid1.FirstDisplayedScrollingRowIndex = PosStart1
            DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid1.Rows(0).Selected = False
            DataGrid1.Rows(PosDgv1).Selected = True

        End If
        Exit Sub
L0:
        Resume Next
    End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ' Nothing is printed when the grid is empty or when the filters are incomplete, using the
        ' same rules as Ridimensiona.
        If IsNt(DataGrid1.Rows.Count) Then Exit Sub
        If IsNt(Text1.Text) And IsNt(DataInCover.Text) Then Exit Sub
        If Not IsNt(DataInCover.Text) And IsNt(DataFinCover.Text) Then Exit Sub

        ' The grid is reloaded first so that the last row reflects the current filters.
        Ridimensiona()
        N_Start = 0
        N_End = 0
        If IsNt(DataGrid1.Rows.Count) Then Exit Sub
        If Not IsNt(Text2.Text) Then
            N_Start = CDbl(Text1.Text) + 0
            N_End = CDbl(Text2.Text) + 0
        ElseIf Not IsNt(Text1.Text) Then
            N_Start = CDbl(Text1.Text) + 0 - 1
            C_rig = 0
            C_rig = DataGrid1.Rows.Count - 1
            N_riga = DataGrid1.Rows(C_rig).Cells("numerotransazione").Value
            N_End = N_riga
        End If

        ' The conversion maps Checked to True and Unchecked to False.
        Dim stampaintestazione As Boolean = Check3.CheckState
        Me.Cursor = Cursors.AppStarting
        If Not IsNt(DataInCover.Text) And Not IsNt(DataFinCover.Text) Then
            CreaStampaSerieRegistrazionePdDataTransazione(N_Start, N_End, stampaintestazione, 0, 0, 0, DataInCover.Text, DataFinCover.Text)


        Else
            CreaStampaSerieRegistrazionePdDataTransazione(N_Start, N_End, stampaintestazione, 0, 0, 0, "", "")

        End If
        ' Opens the report built from the table that the previous call filled.
        AccessReport(Percorso_db, "StampaRicevutaTabella", 2)

        Me.Cursor = Cursors.Default

        ' After a date-only print N_End is 0, so nothing is stored. Otherwise the user is asked
        ' before saving.
        If IsNt(N_End) Then Exit Sub
        If MsgBox(S_Salvo, MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        sql = "select * from  CoverList"
        ' If CoverList is empty, a row is inserted for the current site. Otherwise the first row
        ' returned is updated, and only when N_End is higher, so the stored number never goes
        ' down.
        With rrcd1
            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic, ADODB.CommandTypeEnum.adCmdUnspecified)
            If .EOF Then
                .AddNew()
                .Fields("numerotransazione").Value = N_End
                .Fields("idprogetto").Value = 0
                .Fields("idsede").Value = Id_sedeglobale
            Else
                If .Fields("numerotransazione").Value < N_End Then
                    .Fields("numerotransazione").Value = N_End
                End If
            End If
            .Update()
            .Close()
        End With

    End Sub

    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Remembers the clicked row for Ridimensiona and records its number in N_transizione, then
    ''' moves focus to the print button.
    ''' </summary>
    Private Sub DataGrid1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGrid1.DoubleClick
        If IsNt(DataGrid1.Rows.Count) Then Exit Sub

        On Error Resume Next
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid1.CurrentRow.Index
        N_transizione = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("numerotransazione").Value
        Command1.Focus()
    End Sub

    Private Sub StampaCovers_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Text = F_Versione()
        ' The CREATE fails when CoverList already exists, and the error is ignored, so the table
        ' is created only on the first run.
        On Error Resume Next

        sql = "CREATE TABLE [CoverList]("
        sql = sql & vbCrLf & "   [Id] [int] IDENTITY(1,1) NOT NULL,"
        sql = sql & vbCrLf & "   [idProgetto] [int] NULL,"
        sql = sql & vbCrLf & "   [idSede] [int] NULL,"
        sql = sql & vbCrLf & "   [NumeroTransazione] [int] NULL"
        sql = sql & vbCrLf & ")"
        cn.Execute(sql)

        On Error Resume Next
        ' Fills the grid. If the filter boxes start empty, it returns without querying.
        Ridimensiona()
        Close_rrcd()

    End Sub

    Private Sub StampaCovers_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        ' Errors are ignored so that closing always completes.
        TreatForms.Back_Form()
    End Sub


    ''' <summary>
    ''' Selects the whole text on entry so that typing replaces the old number.
    ''' </summary>
    Private Sub Text1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text1.Enter
        On Error Resume Next
        With Text1
            .SelectionStart = 0
            .SelectionLength = Len(Text1.Text)
        End With
    End Sub


    Private Sub Text1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text1.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Enter or Tab refreshes the grid with the new start number and moves on to the end
        ' number.
        If (KeyAscii = System.Windows.Forms.Keys.Enter) Or (KeyAscii = System.Windows.Forms.Keys.Tab) Then
            Ridimensiona()
            Text2.Focus()

        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub


    Private Sub Text2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text2.Enter
        On Error Resume Next
        With Text2
            .SelectionStart = 0
            .SelectionLength = Len(Text2.Text)
        End With
    End Sub


    Private Sub Text2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text2.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Enter or Tab refreshes the grid and moves on to the start date.
        If (KeyAscii = System.Windows.Forms.Keys.Enter) Or (KeyAscii = System.Windows.Forms.Keys.Tab) Then
            Ridimensiona()
            DataInCover.Focus()

        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub DataGrid1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp
        On Error Resume Next
        If DataGrid1 Is Nothing Then Exit Sub
        ' Only rows created after the reset use this height.
        If eventArgs.KeyCode = Windows.Forms.Keys.F12 Then 'ripristina dimensione originale
            DataGrid1.RowTemplate.Height = 19

        End If

    End Sub
    Private Sub DataInCover_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataInCover.Enter
        With DataInCover
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With

    End Sub
    Private Sub DataInCover_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DataInCover.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Enter or Tab enables the end date and normalises the start date through Formatta_data.
        ' On success, it copies the date into the end date and clears both number boxes, since
        ' Ridimensiona would otherwise prefer the number filter.
        If (KeyAscii = System.Windows.Forms.Keys.Enter) Or (KeyAscii = System.Windows.Forms.Keys.Tab) Then
            DataFinCover.Enabled = True
            Val_Data = DataInCover.Text
            Formatta_data(Val_Data, Risultato_Data)

            If Risultato_Data Then
                DataInCover.Text = Val_Data
                DataFinCover.Text = Val_Data
                Text1.Text = ""
                Text2.Text = ""
            End If
            DataFinCover.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub

    Private Sub DataFinCover_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataFinCover.Enter
        With DataFinCover
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With
    End Sub

    Private Sub DataFinCover_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DataFinCover.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If (KeyAscii = System.Windows.Forms.Keys.Enter) Or (KeyAscii = System.Windows.Forms.Keys.Tab) Then
            ' An empty end date is ignored. Otherwise it is normalised, the number boxes are
            ' cleared on success, and the grid is reloaded by date.
            If Not IsNt(DataFinCover.Text) Then

                Val_Data = DataFinCover.Text
                Formatta_data(Val_Data, Risultato_Data)

                If Risultato_Data Then
                    DataFinCover.Text = Val_Data
                    Text1.Text = ""
                    Text2.Text = ""
                End If
                Ridimensiona()
            End If

        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub
End Class
