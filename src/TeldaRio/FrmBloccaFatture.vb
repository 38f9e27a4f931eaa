' Lets the user view the invoices of a chosen contact type and mark them as blocked or unblocked.
' Choosing a type in DataCombo1 stores its id in tipo and calls Ridimensiona, which rebuilds the
' query, reloads SaldiFornitori and rebinds DataGrid1. A tipo of 1 reads the
' ClientiCrediti/ClientiIncassi pair, and any other value reads the
' FornitoriDebiti/FornitoriPagamenti pair. A double-click flips Bloccata for one invoice, while
' keys Z and X set it for every invoice of the contact in the current row; each writes the invoice
' table and its payment table, then reloads. PosStart1 and PosDgv1 carry the scroll position and
' current row across each reload.
Option Explicit On

Friend Class FrmBloccaFatture

	Inherits System.Windows.Forms.Form
    Dim C_Saldo As Decimal
    Dim Command01 As New SqlClient.SqlCommand
    ''' <summary>
    ''' Index of the current grid row, saved by the double-click and key handlers before an update
    ''' so Ridimensiona can reselect it after the reload.
    ''' </summary>
    Dim PosDgv1 As Integer
    ''' <summary>
    ''' First visible row index, saved with PosDgv1 and written back to
    ''' FirstDisplayedScrollingRowIndex so the grid does not jump to the top after a reload.
    ''' </summary>
    Dim PosStart1 As Integer
    ''' <summary>
    ''' Copy of the last SELECT text that Ridimensiona executed.
    ''' </summary>
    Dim StringaExportDataGrid1 As String
    Private C_fornitore As Double
    Private Absolute_Position As Double
    Dim valida As Boolean
    ''' <summary>
    ''' Id of the contact type picked in DataCombo1. It selects the table pair (1 for the client
    ''' tables, any other value for the supplier tables) and the WHERE filter. It starts at 0, so
    ''' the first load goes through the supplier branch.
    ''' </summary>
    Dim tipo As Double

    ''' <summary>
    ''' Closing the form raises FormClosed, so Back_Form also runs on this path.
    ''' </summary>
    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Me.Close()
    End Sub

    Private Sub DataCombo1_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataCombo1.SelectionChangeCommitted
        ' With nothing selected there is no type to load, so tipo and the grid are left as they
        ' are.
        If DataCombo1.SelectedValue Is Nothing Then
            Exit Sub
        End If
        ' The busy cursor stays on until Ridimensiona returns.
        Me.Cursor = Cursors.AppStarting
        tipo = DataCombo1.SelectedValue
        DataCombo1.Text = DataCombo1.GetItemText(DataCombo1.SelectedItem)
        Ridimensiona()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub DataGrid1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataGrid1.DoubleClick
        'modifica lo stato della fattura
        ' C_fornitore is never set on this form: the contact type chosen is what fills the grid.
        If IsNt(tipo) Then Exit Sub


        If IsNt(DataGrid1.Rows.Count) Then Exit Sub
        ' From here on, errors are skipped, so a failing statement does not stop the steps that
        ' follow it.
        On Error Resume Next
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid1.CurrentRow.Index

        ' A tipo of 1 targets the client credit and receipt tables; any other value targets the
        ' supplier debt and payment tables.
        If tipo = 1 Then
            sql = "update clienticrediti"
            sql1 = "update clientiincassi"
        Else
            sql = "update fornitoridebiti"
            sql1 = "update fornitoripagamenti"
        End If

        ' Toggle: a row whose Bloccata is True is unblocked, and any other value (False or null)
        ' is blocked. The new value is written as the string '0' or '1'.
        If (DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Bloccata").Value = True) Then
            sql = sql & vbCrLf & " set Bloccata =  '0'"
            sql1 = sql1 & " set Bloccata =  '0'"
        Else
            sql = sql & vbCrLf & " set bloccata =  '1'"
            sql1 = sql1 & " set bloccata =  '1'"
        End If
        ' Both statements key on IdDebito, so every payment row of the invoice is switched as
        ' well. For example, an invoice shown as three grid rows (one per left-joined payment)
        ' changes on all three.
        sql = sql & vbCrLf & " where iddebito = " & CLng(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idDebito").Value)

        sql1 = sql1 & " where iddebito = " & CLng(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idDebito").Value)

        ' The invoice table is updated first, then the payment table, as two separate commands.
        EseguiSqlComm(sql)
        EseguiSqlComm(sql1)

        On Error Resume Next
        ' Reload so the grid shows the new flag; the positions saved above are restored inside
        ' Ridimensiona.
        Ridimensiona()

    End Sub

    Private Sub DataGrid1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp

        On Error Resume Next
        If DataGrid1 Is Nothing Then Exit Sub
        ' The position is saved before any key is checked, so a reload triggered by Z or X returns
        ' to the same spot.
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid1.CurrentRow.Index
        ' F12 clears every auto-filter set through the column headers and resets the row template
        ' height, without touching the database.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F12 Then
            DataGridViewAutoFilterColumnHeaderCell.RemoveFilter((DataGrid1))
            DataGrid1.RowTemplate.Height = (19)
            Exit Sub
        End If
        If DataGrid1.CurrentRow Is Nothing Then Exit Sub
        ' Z blocks every invoice of the contact in the current row. idFornitore is
        ' contatti.IdContatto from the query, so the update reaches all of that contact's invoices
        ' and their payment rows, not only the selected one.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.Z Then
            On Error Resume Next

            If tipo = 1 Then
                sql = "update clienticrediti"
                sql1 = "update clientiincassi"
            Else
                sql = "update fornitoridebiti"
                sql1 = "update fornitoripagamenti"
            End If
            sql = sql & vbCrLf & " set Bloccata =  '1'"
            sql1 = sql1 & " set Bloccata =  '1'"

            If tipo = 1 Then
                sql = sql & vbCrLf & " where IDFornitore = " & CLng(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idFornitore").Value)
                sql1 = sql1 & " where idfornitore = " & CLng(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idFornitore").Value)
            Else
                sql = sql & vbCrLf & " where IDFornitore = " & CLng(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idFornitore").Value)
                sql1 = sql1 & " where idfornitore = " & CLng(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idFornitore").Value)
            End If


            EseguiSqlComm(sql)
            EseguiSqlComm(sql1)
            ' ScadenziarioChiuso rows are deleted by idcontatto using Id_Fornitore, not the
            ' current row's idFornitore cell.
            EseguiSqlComm("delete from ScadenziarioChiuso where  idcontatto= " & Id_Fornitore)
            Ridimensiona()
            On Error Resume Next
        End If
        ' X is the reverse of Z: it sets Bloccata to '0' for all invoices and payment rows of the
        ' contact in the current row, and it does not touch ScadenziarioChiuso.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.X Then
            On Error Resume Next

            If tipo = 1 Then
                sql = "update clienticrediti"
                sql1 = "update clientiincassi"
            Else
                sql = "update fornitoridebiti"
                sql1 = "update fornitoripagamenti"
            End If
            sql = sql & vbCrLf & " set Bloccata =  '0'"
            sql1 = sql1 & " set Bloccata =  '0'"


            If tipo = 1 Then
                sql = sql & vbCrLf & " where IDFornitore = " & CLng(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idFornitore").Value)
                sql1 = sql1 & " where idfornitore = " & CLng(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idFornitore").Value)
            Else
                sql = sql & vbCrLf & " where IDFornitore = " & CLng(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idFornitore").Value)
                sql1 = sql1 & " where idfornitore = " & CLng(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idFornitore").Value)
            End If

            EseguiSqlComm(sql)
            EseguiSqlComm(sql1)

            Ridimensiona()

            ' The invoice-table update in sql runs a second time after the reload. It sets the
            ' same value, so the stored flags match the first run.
            EseguiSqlComm(sql)
        End If

    End Sub

    Private Sub FrmBloccaFatture_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Fills DataCombo1 with TipoAnagrafe as the text and idTipoAnagrafica as the value, sorted
        ' by name and leaving out ids 1, 6, 8, 12 and 13.
        sql = "SELECT TipoAnagrafica.IdTipoAnagrafica, TipoAnagrafica.TipoAnagrafe From TipoAnagrafica "
        sql = sql & vbCrLf & " where not  "
        sql = sql & vbCrLf & " " & vbCrLf
        sql = sql & vbCrLf & "  ( idtipoanagrafica = 1 "
        sql = sql & vbCrLf & "                      or idtipoanagrafica = 8   "
        sql = sql & vbCrLf & "                      or idtipoanagrafica = 6   "
        sql = sql & vbCrLf & "                      or idtipoanagrafica = 12   "
        sql = sql & vbCrLf & "                      or idtipoanagrafica = 13   "
        sql = sql & vbCrLf & "  )"
        sql = sql & vbCrLf & " ORDER BY TipoAnagrafica.TipoAnagrafe"
        CaricaCB(DataCombo1, sql, "TipoAnagrafe", "idTipoAnagrafica")

        On Error Resume Next
        ' The first fill runs with tipo still 0, so Ridimensiona takes the supplier branch.
        Ridimensiona()

    End Sub

    ''' <summary>
    ''' Rebuilds and rebinds the grid from scratch. The column indexes used below follow the SELECT
    ''' order: 0 IdDebito, 1 NumeroFattura, 2 DataEmissione, 3 Descrizione, 4 ImportoDebito, 5
    ''' Scadenze, 6 Pagato, 7 IdPagamento, 8 ModoPagamento, 9 bloccata, 10 nomesocietà, 11
    ''' idFornitore. Both branches keep this order, so the same layout code serves either one.
    ''' </summary>
    Private Sub Ridimensiona()
        On Error Resume Next

        If tipo = 1 Then
            sql = "SELECT  "
            sql = sql & vbCrLf & " ClientiCrediti.IdDebito,"
            sql = sql & vbCrLf & " ClientiCrediti.NumeroFattura,"
            sql = sql & vbCrLf & " ClientiCrediti.DataEmissione,"
            sql = sql & vbCrLf & " ClientiCrediti.Descrizione, "
            sql = sql & vbCrLf & " ClientiCrediti.ImportoDebito, "
            ' The left joins keep invoices that have no payment rows (Scadenze and Pagato then
            ' null) and repeat an invoice once for each payment row.
            sql = sql & vbCrLf & " ClientiIncassi.ImportoPagamento AS Scadenze,"
            sql = sql & vbCrLf & " ClientiIncassi.ImportoPagato AS Pagato,"
            sql = sql & vbCrLf & " ClientiCrediti.IdPagamento, "
            sql = sql & vbCrLf & " CondizioniPagamento.Descrizione AS ModoPagamento, clienticrediti.bloccata,"
            sql = sql & vbCrLf & " contatti.nomesocietà, contatti.IdContatto AS idFornitore"
            sql = sql & vbCrLf & " FROM  "
            sql = sql & vbCrLf & " contatti "
            sql = sql & vbCrLf & " inner join ClientiCrediti "
            sql = sql & vbCrLf & " on contatti.idcontatto = ClientiCrediti.idfornitore"
            sql = sql & vbCrLf & " left join ClientiIncassi "
            sql = sql & vbCrLf & " ON ClientiCrediti.IdDebito = ClientiIncassi.IdDebito"
            sql = sql & vbCrLf & " left join CondizioniPagamento"
            sql = sql & vbCrLf & " ON ClientiCrediti.IdPagamento = CondizioniPagamento.IDPagamento"

            ' In the client branch the type filter is always applied, with tipo concatenated into
            ' the text.
            sql = sql & vbCrLf & " where contatti.IdTipoAnagrafica =" & tipo

            sql = sql & vbCrLf & " ORDER BY "
            sql = sql & vbCrLf & " contatti.NomeSocietà, "
            sql = sql & vbCrLf & " ClientiCrediti.DataEmissione, "
            sql = sql & vbCrLf & " ClientiCrediti.NumeroFattura,"
            sql = sql & vbCrLf & " ClientiCrediti.ImportoDebito"
        Else

            sql = "SELECT  "
            sql = sql & vbCrLf & " FornitoriDebiti.IdDebito,"
            sql = sql & vbCrLf & " FornitoriDebiti.NumeroFattura,"
            sql = sql & vbCrLf & " FornitoriDebiti.DataEmissione,"
            sql = sql & vbCrLf & " FornitoriDebiti.Descrizione, "
            sql = sql & vbCrLf & " FornitoriDebiti.ImportoDebito, "
            sql = sql & vbCrLf & " FornitoriPagamenti.ImportoPagamento AS Scadenze,"
            sql = sql & vbCrLf & " FornitoriPagamenti.ImportoPagato AS Pagato,"
            sql = sql & vbCrLf & " FornitoriDebiti.IdPagamento, "
            sql = sql & vbCrLf & " CondizioniPagamento.Descrizione AS ModoPagamento, FornitoriDebiti.bloccata,"
            sql = sql & vbCrLf & " contatti.nomesocietà, contatti.IdContatto AS idFornitore"
            sql = sql & vbCrLf & " FROM  "
            sql = sql & vbCrLf & " contatti "
            sql = sql & vbCrLf & " inner join FornitoriDebiti "
            sql = sql & vbCrLf & " on contatti.idcontatto = FornitoriDebiti.idfornitore"
            sql = sql & vbCrLf & " left join FornitoriPagamenti "
            sql = sql & vbCrLf & " ON FornitoriDebiti.IdDebito = FornitoriPagamenti.IdDebito"
            sql = sql & vbCrLf & " left join CondizioniPagamento"
            sql = sql & vbCrLf & " ON FornitoriDebiti.IdPagamento = CondizioniPagamento.IDPagamento"
            ' The supplier query filters only when IsNt(tipo) is false; otherwise it lists the
            ' debts of contacts of every type.
            If Not IsNt(tipo) Then
                sql = sql & vbCrLf & " where contatti.IdTipoAnagrafica =" & tipo
            End If

            sql = sql & vbCrLf & " ORDER BY "
            sql = sql & vbCrLf & " contatti.NomeSocietà, "
            sql = sql & vbCrLf & " FornitoriDebiti.DataEmissione, "
            sql = sql & vbCrLf & " FornitoriDebiti.NumeroFattura,"
            sql = sql & vbCrLf & " FornitoriDebiti.ImportoDebito"
        End If

        ' cs is used right after Apri_Cs and closed once the table is filled.
        Apri_Cs()
        ' A new table is created on each reload, and Load reads the whole reader before cs is
        ' closed.
        SaldiFornitori = New DataTable
        Command01 = cs.CreateCommand
        Command01.CommandText = sql
        StringaExportDataGrid1 = Command01.CommandText
        SaldiFornitori.Clear()
        SaldiFornitori.Load(Command01.ExecuteReader)

        Command01.Dispose()
        DataGrid1.InitializeLifetimeService()
        ' The grid is bound through a BindingSource rather than directly to the table, which is
        ' what the auto-filter header cells below work against.
        Dim bindingSource1 = New BindingSource(SaldiFornitori, Nothing)
        DataGrid1.ReadOnly = False
        DataGrid1.DataSource = bindingSource1

        If Not DataGrid1.DataSource Is Nothing Then

            For Each column As DataGridViewColumn In DataGrid1.Columns
                ' Each header is wrapped in an auto-filter cell, which gives the drop-down filters
                ' that F12 clears.
                column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
                column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2F, GraphicsUnit.Pixel)
            Next


        End If
        DataGrid1.RowTemplate.Height = (19)

        cs.Close()
        ' Grid-level ReadOnly is set after binding. The column loop below starts at 1, so it skips
        ' column 0, which is hidden.
        DataGrid1.ReadOnly = True

        On Error Resume Next

        With DataGrid1
            For i = 1 To (.Columns.Count - 1)
                .Columns(i).ReadOnly = True
            Next i

            .Columns(6).ReadOnly = False
            .Columns(0).HeaderText = "Id*"
            .Columns(0).Visible = (False)
            .Columns(1).HeaderText = "Num. Fatt."
            .Columns(2).HeaderText = "Data emiss."
            .Columns(3).HeaderText = "Descrizione"
            .Columns(4).HeaderText = "Importo"
            .Columns(5).HeaderText = "Scadenze"
            .Columns(6).HeaderText = "Pagato"
            .Columns(7).HeaderText = "idpagamento"
            .Columns(8).HeaderText = "Modalità pagamento"
            .Columns(9).HeaderText = "Bloccato"


            .Columns(0).Visible = (False)
            .Columns(1).Width = (80)
            .Columns(2).Width = (100)
            .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns(3).Width = 400
            .Columns(4).Width = 120
            .Columns(5).Width = 120
            .Columns(6).Width = 120
            .Columns(7).Visible = (False)

            .Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(6).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(8).Visible = (False)

            .Columns(9).Width = 120
            .Columns(10).Width = 280

        End With

        With DataGrid1

            ' Amounts show four decimals with grouping; for example, 1234.5 displays as 1,234.5000
            ' in a culture that uses those separators.
            .Columns(4).DefaultCellStyle.Format = "#,##0.0000"
            .Columns(5).DefaultCellStyle.Format = "#,##0.0000"
            .Columns(6).DefaultCellStyle.Format = "#,##0.0000"
            .Columns(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        End With


        On Error Resume Next

        ' Clears the default selection on the first row before the saved position is applied.
        DataGrid1.Rows(0).Selected = False


        ' When a position was saved, the grid scrolls back to PosStart1 and selects PosDgv1. If
        ' the reload returned fewer rows, the failing line is skipped and the grid keeps its
        ' default position.
        If Not IsNt(PosDgv1) Then

            DataGrid1.FirstDisplayedScrollingRowIndex = PosStart1
            DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid1.Rows(0).Selected = False
            DataGrid1.Rows(PosDgv1).Selected = True
        Else
            DataGrid1.Rows(PosDgv1).Selected = False
        End If


        Exit Sub
Errori:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub FrmBloccaFatture_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Back_Form runs on every close, including the Command4 path.
        Back_Form()
    End Sub

    ''' <summary>
    ''' Data behind DataGrid1; Ridimensiona replaces it with a new table on every reload.
    ''' </summary>
    Public WithEvents SaldiFornitori As New System.Data.DataTable
    Private WithEvents ShowAllLabel As New System.Windows.Forms.ToolStripStatusLabel("Show &All")
    Private StatusStrip1 As New System.Windows.Forms.StatusStrip
    Private FilterStatusLabel As New System.Windows.Forms.ToolStripStatusLabel
End Class
