' Lists accounting transactions in VAT sections whose deposits minus withdrawals do not net to
' zero, and lets the user open one for correction. Every activation runs CaricaDati, which calls
' CreaTemp and then Ridimensiona to query, bind and format the grid. Double-clicking a row copies
' its transaction, site, VAT section, VAT type and invoice number into shared module-level values.
' It then loads either the corrispettivi form or, after building temporary tables, M_Iva, and
' hides itself.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Data


Friend Class Find_error_Iva
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Replaced by cs.CreateCommand in each Ridimensiona run and disposed once the reader has been
    ''' loaded.
    ''' </summary>
    Dim Command01 As SqlClient.SqlCommand = New SqlClient.SqlCommand
    Dim PosDgv1 As Integer
    Dim PosStart1 As Integer
    ''' <summary>
    ''' Keeps the text of the last query run for the grid.
    ''' </summary>
    Dim StringaExportDataGrid1 As String

    Private StatusStrip1 As StatusStrip = New StatusStrip
    Private FilterStatusLabel As ToolStripStatusLabel = New ToolStripStatusLabel
    Private WithEvents ShowAllLabel As ToolStripStatusLabel = New ToolStripStatusLabel("Show &All")
    ''' <summary>
    ''' Applied to every column's cells after each rebinding, because new columns come with default
    ''' styles.
    ''' </summary>
    Private FontGriglia As Drawing.Font = New Drawing.Font("Microsoft Sans Serif", 10.2, GraphicsUnit.Pixel)

    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Me.Close()
    End Sub
    Private Sub DataGrid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.DoubleClick


        Dim ok As Boolean
        Dim fo As String

        If DataGrid1.CurrentRow Is Nothing Then
            Exit Sub
        End If
        If IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("numerotransazione").Value) = False Then

            ' These shared values are what the form opened below receives.
            N_transizione = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("numerotransazione").Value
            If IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idsede").Value) = False Then
                Sede_Passaggio = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idsede").Value
            Else
                ' A row with no idsede falls back to site 1.
                Sede_Passaggio = 1
            End If
            ' The temporary table is emptied before the row's values are read, so the next form
            ' never sees leftovers from an earlier selection.
            EseguiSqlComm("delete from " & NomeTemp)
            C_Sezionale_Iva = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("SezIva").Value
            C_TipoIva = Trim(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("tipoiva").Value)
            C_fattura = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("NumeroFattura").Value

            ' If any of the five values is null, nothing is opened and this form stays visible.
            If IsNt(C_Sezionale_Iva) = False And IsNt(C_TipoIva) = False And IsNt(C_fattura) = False And IsNt(Sede_Passaggio) = False And IsNt(N_transizione) = False Then

                ' vediamo se è corrispettivo
                If C_TipoIva = "C" Then
                    ' Type "C" rows go straight to the corrispettivi form without building
                    ' temporary tables; the Trim above lets a padded "C " match too.
                    fo = "I_IvaCorrispettiviCor"
                    ok = True
                    LoadForm(fo, ok)
                    Me.Hide()
                    Exit Sub

                End If


                CreaTemp()
                If IsNt(Sede_Passaggio) = True Or IsNt(N_transizione) = True Then
                    Exit Sub
                End If


                ' CreaTemp, CreaTempLgg and CaricaTempPn run in this order, and all three finish
                ' before M_Iva is loaded.
                CreaTempLgg()
                CaricaTempPn()

                Cursor = Cursors.AppStarting
                fo = "M_Iva"
                ok = True
                LoadForm(fo, ok)
                Cursor = Cursors.Default
                ' Hiding rather than closing keeps this form alive and skips Back_Form; when it is
                ' activated again, the list is rebuilt.
                Me.Hide()

            End If
        End If

    End Sub
	Private Sub Find_error_Iva_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        ' Reloading on each activation shows changes made in the forms opened from here.
        CaricaDati()
    End Sub

    Private Sub Find_error_Iva_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.Text = F_Versione()
    End Sub
    Private Sub Ridimensiona()
        On Error GoTo ErroreRidimensiona
        TblOutput = "SELECT "
        TblOutput = TblOutput + " E.NumeroTransazione,"
        TblOutput = TblOutput + " E.IdSede,"
        ' For example, deposits of 100 and withdrawals of 90.50 in one group give 9.50, while 100
        ' against 100 gives 0 and the HAVING clause drops the row.
        TblOutput = TblOutput + " sum(eurodepositi-europrelievi) as differenza,"
        TblOutput = TblOutput + " E.SezIva,"
        TblOutput = TblOutput + " E.TipoIva,"
        TblOutput = TblOutput + " E.numerofattura"
        TblOutput = TblOutput + " FROM PartitaDoppia as E "
        ' Only rows with a VAT section above zero are checked.
        TblOutput = TblOutput + " where  e.seziva > 0  "
        TblOutput = TblOutput + " group BY "
        TblOutput = TblOutput + " E.NumeroTransazione,"
        TblOutput = TblOutput + " E.IdSede,"

        TblOutput = TblOutput + " E.NumeroTransazione, "
        TblOutput = TblOutput + " E.IdSede, "

        TblOutput = TblOutput + " E.SezIva, "
        TblOutput = TblOutput + " E.TipoIva,"
        TblOutput = TblOutput + " E.numerofattura"
        TblOutput = TblOutput + " having"
        TblOutput = TblOutput + " sum(eurodepositi-europrelievi) > 0 "
        TblOutput = TblOutput + " or "
        TblOutput = TblOutput + " sum(eurodepositi-europrelievi) < 0 "
        TblOutput = TblOutput + " ORDER BY "
        TblOutput = TblOutput + " E.NumeroTransazione"

        Apri_Cs()

        ' A fresh table is made on every load, so nothing from an earlier load can remain.
        Errori = New System.Data.DataTable
        Command01 = cs.CreateCommand()
        Command01.CommandText = TblOutput
        StringaExportDataGrid1 = Command01.CommandText
        Errori.Clear()
        Errori.Load(Command01.ExecuteReader)
        Command01.Dispose()

        DataGrid1.InitializeLifetimeService()

        ' The BindingSource sits between table and grid so the auto-filter header cells have a
        ' source they can filter.
        Dim bs As New BindingSource(Errori, Nothing)
        DataGrid1.ReadOnly = False

        DataGrid1.DataSource = bs

        If Not DataGrid1.DataSource Is Nothing Then

            For Each column As DataGridViewColumn In DataGrid1.Columns
                'Codice aggiuntivo, inserito nel loop che crea le colone. 
                'La prima inizializzazione del nostro filtro è quella dove andremo a sostituire 
                'l'header di default con il nostro header custumizzato 
                column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
                column.DefaultCellStyle.Font = FontGriglia
            Next

        End If

        DataGrid1.AutoResizeColumns()
        DataGrid1.AutoResizeRows()

        cs.Close()
        DataGrid1.ReadOnly = True

        ' Column indexes follow the SELECT order: 0 transaction, 1 site (hidden), 2 difference,
        ' then SezIva, TipoIva and invoice number.
        DataGrid1.Columns(1).Visible = False
        For i = 2 To 2
            DataGrid1.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ' For example, 1234.5 is shown as 1,234.50, with separators that follow the current
            ' culture.
            DataGrid1.Columns(i).DefaultCellStyle.Format = "#,##0.00"
            DataGrid1.Columns(i).Width = 100
        Next

        ' With six columns this centres indexes 3 and 4; the last column, the invoice number, is
        ' right-aligned below.
        For i = 3 To DataGrid1.Columns.Count - 2
            DataGrid1.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        Next i
        For i = DataGrid1.Columns.Count - 1 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Next i
        Exit Sub
ErroreRidimensiona:
        ' Any failure during query, binding or formatting ends up here; the connection is closed
        ' before the form closes.
        MsgBox(Err.Description, MsgBoxStyle.Critical)
        If Not cs Is Nothing Then cs.Close()
        ' The list reloads on every activation, so the form closes rather than show the message again.
        Me.Close()
    End Sub

    Private Sub Find_error_Iva_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Errors from Back_Form are ignored so closing always completes.
        On Error Resume Next
        Back_Form()
    End Sub
    Private Sub CaricaDati()

        CreaTemp()
        Ridimensiona()

        Cursor = Cursors.Default

    End Sub

    Private Sub DataGrid1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp
        On Error Resume Next

        If DataGrid1 Is Nothing Then
            Exit Sub
        End If
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F12 Then
            ' RowTemplate sets the height for rows created later; rows already shown keep their
            ' current height.
            DataGrid1.RowTemplate.Height = 19
        Else

        End If
    End Sub

End Class
