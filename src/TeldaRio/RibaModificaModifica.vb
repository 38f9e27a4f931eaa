' Edits the RiBa instalments of the customer held in Id_Fornitore. A grid lists that customer's
' clientiriba rows that have no DataPresentazione, and a double-click copies one row into the
' input boxes. Pressing Enter or Tab in the amount box then saves the row and reloads the grid.
' Saving writes the clientiriba row, finds or creates the matching ClientiCrediti invoice and
' ClientiIncassi instalment, links them, and recounts the instalments of that invoice.
' Id_Pagamento, Id_Debito and C_Riga carry the identity of the row being edited through
' Visualizza, Salvataggio and Command3_Click, and Azzera sets them back to zero after each save or
' delete.
Option Strict Off
Option Explicit On

#Region "Importazioni"
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
#End Region


Friend Class RibaModificaModifica
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Running total built by Calcola_Saldi. It is zeroed between the customer balance and the
    ''' invoice balance.
    ''' </summary>
    Dim C_Saldo As Decimal
    ''' <summary>
    ''' Command reused by Ridimensiona to read the grid rows over the cs connection. It is disposed
    ''' after each load.
    ''' </summary>
    Dim Command As New SqlCommand

	''' <summary>
	''' Scroll position and current row index of DataGrid2, saved on double-click so that
	''' Ridimensiona can restore them after the reload that follows a save or delete.
	''' </summary>
	Dim PosStart2 As Double
    Dim PosDgv2 As Double

    ''' <summary>
    ''' Keeps the text of the last query that loaded DataGrid2.
    ''' </summary>
    Dim StringaExportDataGrid2 As String
    ''' <summary>
    ''' Has two uses in one save. Coming from the grid, it is the IdScadenziario of the row, which
    ''' is a ClientiIncassi id. During Salvataggio it is overwritten with the ClientiCrediti
    ''' idDebito of the invoice.
    ''' </summary>
    Dim C_Riga As Integer

    Dim ImportoConVirgola As String
    ''' <summary>
    ''' Id of the clientiriba row being edited. Salvataggio adds a new row when IsNothing.IsNt is
    ''' true for it, and otherwise updates the row with this id.
    ''' </summary>
    Dim Id_Pagamento As Double
	Dim C_Pagamento As Double
    Dim valida As Boolean
	
	
    ''' <summary>
    ''' Validates the five required boxes, writes the instalment to clientiriba, ClientiCrediti and
    ''' ClientiIncassi in that order, links the rows, and then clears the form.
    ''' </summary>
    Private Sub Salvataggio()
		
        ' Each required box is checked in turn, and the first one that fails gets the focus.
        ' Nothing reaches the database until all five pass.
        If IsNothing.IsNt(ImportoRata.Text) Then
            MsgBox(S_NonCompleto)
            ImportoRata.Focus()
            Exit Sub
        End If
		
        If IsNothing.IsNt(DataScadenza.Text) Then
            MsgBox(S_NonCompleto)
            DataScadenza.Focus()
            Exit Sub
        End If
        If IsNothing.IsNt(DataFattura.Text) Then
            MsgBox(S_NonCompleto)
            DataFattura.Focus()
            Exit Sub
        End If
        If IsNothing.IsNt(DataEmissione.Text) Then
            MsgBox(S_NonCompleto)
            DataEmissione.Focus()
            Exit Sub
        End If
		
        If IsNothing.IsNt(Descrizione.Text) Then
            MsgBox(S_NonCompleto)
            Descrizione.Focus()
            Exit Sub
        End If
        ' From here on, a step that raises an error stops the save and the error is reported.
        On Error GoTo ErroreSalvataggio

        ' New entry: a clientiriba row is added, seeded with the current Id_Debito and the
        ' customer. For an existing entry, the row with Id_Pagamento is opened with a pessimistic
        ' lock.
        If IsNothing.IsNt(Id_Pagamento) Then
            Sql = " select * from clientiriba"
            rrcd1.Open(Sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            rrcd1.AddNew()
            On Error GoTo ErroreSalvataggio
            rrcd1.Fields("idDebito").Value = Id_Debito
            rrcd1.Fields("idFornitore").Value = Id_Fornitore
        Else
            Sql = " select * from Clientiriba where id = " & Id_Pagamento
            rrcd1.Open(Sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            rrcd1.MoveFirst()
        End If

        rrcd1.Fields("RataNr").Value = RataNr.Text
        ' C_Riga is copied into Id_Debito here, before the invoice lookup below overwrites C_Riga.
        ' Id_Debito therefore still holds the ClientiIncassi id that the incassi step opens later.
        If IsNothing.IsNt(C_Riga) = False Then
            rrcd1.Fields("IdScadenziario").Value = C_Riga
            Id_Debito = C_Riga
        End If

        If IsNothing.IsNt(NrRate.Text) = False Then rrcd1.Fields("NrRate").Value = NrRate.Text
        rrcd1.Fields("DataEmissione").Value = DataEmissione.Text
        rrcd1.Fields("DataFattura").Value = DataFattura.Text
        rrcd1.Fields("DataScadenza").Value = DataScadenza.Text
        rrcd1.Fields("ImportoPagamento").Value = ImportoRata.Text
        If IsNothing.IsNt(FatturaNr.Text) = False Then rrcd1.Fields("NumeroFattura").Value = FatturaNr.Text
        rrcd1.Fields("Note").Value = Descrizione.Text
        ' The first Update stores the clientiriba data. IdScadenziario is written again further
        ' down, once the ClientiIncassi id is known.
        rrcd1.Update()
        ' An invoice number that already exists in Clienticrediti is reused, and its idDebito
        ' becomes C_Riga. An unknown number creates a new invoice whose amount equals this
        ' instalment's amount. Quotes are doubled so the number fits in the SQL literal.
        If IsNothing.IsNt(FatturaNr.Text) = False Then
            Sql = " select * from Clienticrediti where numerofattura = '" & Replace(FatturaNr.Text, "'", "''") & "'"
            rrcd3.Open(Sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If rrcd3.EOF = False Then
                rrcd3.MoveFirst()
                C_Riga = rrcd3.Fields("idDebito").Value
            Else
                rrcd3.AddNew()
                rrcd3.Fields("idFornitore").Value = Id_Fornitore
                rrcd3.Fields("DataEmissione").Value = DataEmissione.Text
                rrcd3.Fields("NumeroFattura").Value = FatturaNr.Text
                rrcd3.Fields("ImportoDebito").Value = ImportoRata.Text
                rrcd3.Fields("descrizione").Value = "Fattura Nr." & FatturaNr.Text
                rrcd3.Fields("IDPagamento").Value = 54
                rrcd3.Fields("Riba").Value = 1
                rrcd3.Update()
                ' The key of the new invoice is read back from the recordset after Update and kept
                ' in C_Riga, to become the idDebito of the incasso.
                C_Riga = rrcd3.Fields("idDebito").Value

            End If
        Else
            ' With no invoice number, every save adds a new ClientiCrediti row. Its NumeroFattura
            ' is the empty box text.
            Sql = " select * from Clienticrediti "
            rrcd3.Open(Sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            rrcd3.AddNew()
            rrcd3.Fields("idFornitore").Value = Id_Fornitore
            rrcd3.Fields("DataEmissione").Value = DataEmissione.Text
            rrcd3.Fields("NumeroFattura").Value = FatturaNr.Text
            rrcd3.Fields("ImportoDebito").Value = ImportoRata.Text
            rrcd3.Fields("descrizione").Value = "Fattura Nr." & FatturaNr.Text
            rrcd3.Fields("IDPagamento").Value = 54
            rrcd3.Fields("Riba").Value = 1
            rrcd3.Update()
            C_Riga = rrcd3.Fields("idDebito").Value
        End If

        ' When Id_Debito is set, the ClientiIncassi row with that id is updated, or added if no
        ' row matches. Only the branch below sets the presentata, IdBanca, pagato, idtransazione
        ' and Bloccata defaults.
        If IsNothing.IsNt(Id_Debito) = False Then
            Sql = " select * from ClientiIncassi where id = " & Id_Debito
            rrcd2.Open(Sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If rrcd2.EOF = False Then
                rrcd2.MoveFirst()
            Else
                rrcd2.AddNew()
            End If
        Else
            ' The id = 0 filter opens an updatable recordset on ClientiIncassi without loading the
            ' whole table, so that a row can be added to it.
            Sql = " select * from ClientiIncassi where id = 0"
            rrcd2.Open(Sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            rrcd2.AddNew()
            rrcd2.Fields("presentata").Value = 0
            rrcd2.Fields("IDPagamento").Value = 54
            rrcd2.Fields("IdBanca").Value = 0
            rrcd2.Fields("pagato").Value = 0
            rrcd2.Fields("idtransazione").Value = 0
            rrcd2.Fields("Bloccata").Value = 0
        End If

        ' The incasso is tied to the invoice key in C_Riga, not to Id_Debito. ImportoPagamento and
        ' ImportoPagato both receive the instalment amount.
        rrcd2.Fields("idDebito").Value = C_Riga
        rrcd2.Fields("idFornitore").Value = Id_Fornitore
        If IsNothing.IsNt(NrRate.Text) = False Then rrcd2.Fields("NrRate").Value = NrRate.Text
        rrcd2.Fields("RataNr").Value = RataNr.Text
        rrcd2.Fields("iddata").Value = DataEmissione.Text
        rrcd2.Fields("DataPagamento").Value = DataScadenza.Text
        rrcd2.Fields("ImportoPagamento").Value = ImportoRata.Text
        rrcd2.Fields("ImportoPagato").Value = ImportoRata.Text
        rrcd2.Fields("Note").Value = Descrizione.Text
        rrcd2.Fields("Riba").Value = 1

        rrcd2.Update()
        ' Once the incasso is updated, its id is written back to clientiriba.IdScadenziario. This
        ' closes the link that Visualizza and Command3_Click later read from the grid.
        rrcd1.Fields("IdScadenziario").Value = rrcd2.Fields("id").Value
        rrcd1.Update()
        rrcd1.Close()


        'numero rata
        Sql = " select count(rataNr) as NumeroRate from ClientiIncassi where idDebito = " & C_Riga
        ' Counts the incassi of the invoice. For example, if the invoice now has three
        ' ClientiIncassi rows, NrRate becomes 3.
        rrcd0.Open(Sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        rrcd0.MoveFirst()
        NrRate.Text = rrcd0.Fields("NumeroRate").Value

        ' Writes the fresh count to every incasso of the same invoice, so that all of them show
        ' the same total.
        Sql = "Update ClientiIncassi set nrrate = " & NrRate.Text & " where idDebito = " & C_Riga
        EseguiSqlComm(Sql)
        Close_rrcd()
		
        ' Restores the rate-number box to an OLE system colour and makes it editable again before
        ' the form is cleared.
        RataNr.BackColor = System.Drawing.ColorTranslator.FromOle(&H80000005)
        RataNr.Enabled = True
        RataNr.ReadOnly = False

        Azzera()

        Exit Sub
' Any error after validation lands here. The message is shown and the recordsets are closed, but
' the boxes keep their values so the user can retry.
ErroreSalvataggio:
        MsgBox(Err.Description)
        Close_rrcd()
    End Sub

    ''' <summary>
    ''' Clears the input boxes and the three ids, then recomputes the balances. Amount boxes show 0
    ''' formatted with two decimals rather than being left empty.
    ''' </summary>
    Private Sub Azzera()

		DataEmissione.Text = ""
        DataScadenza.Text = ""
        RataNr.Text = ""
        NrRate.Text = ""
        FatturaNr.Text = ""
        DataFattura.Text = ""
        ImportoRata.Text = FormatNumber(0, 2)
        SaldoFattura.Text = FormatNumber(0, 2)

        Descrizione.Text = ""
        Id_Pagamento = 0
        Id_Debito = 0
        C_Riga = 0
        Calcola_Saldi()
    End Sub
	
	''' <summary>
	''' Deletes the grid's current row. The clientiriba row is removed by its id, and the
	''' ClientiIncassi row by the IdScadenziario link. The ClientiCrediti invoice is left in place.
	''' </summary>
	Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
		
		Id_Pagamento = DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("id").Value
		C_Riga = 0
        If Not IsNothing.IsNt(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("IdScadenziario").Value) Then
            Id_Debito = DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("IdScadenziario").Value
            C_Riga = DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("IdScadenziario").Value
        End If
        ' With Resume Next, a failed delete does not stop the second delete or the reset and
        ' reload that follow.
        On Error Resume Next
        If IsNothing.IsNt(Id_Pagamento) = False Then
			Sql = "delete from clientiriba where id = " & Id_Pagamento
			EseguiSqlComm(Sql)
		End If
		
		If IsNothing.IsNt(C_Riga) = False Then
			Sql = "delete from clientiincassi where id = " & C_Riga
			EseguiSqlComm(Sql)
			
		End If
		
		Azzera()
		
		On Error Resume Next
		' Reloads the grid so the deleted row disappears.
		Ridimensiona()
		
	End Sub
	
	Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
		
		' Closing the form triggers FormClosed, which calls Back_Form.
		Me.Close()
		
	End Sub
	
	Private Sub DataEmissione_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataEmissione.Enter
		With DataEmissione
			' Selects the whole text on entry, so typing replaces the old date.
			.Select(0, Len(.Text))
		End With
	End Sub
	
	Private Sub DataEmissione_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DataEmissione.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		
		' Enter (13) or Tab (9) runs Formatta_data on the text through Val_Data and valida. An
		' invalid date keeps the focus here with its text selected. A valid date is written back
		' in formatted form and moves the focus on.
		If KeyAscii = 13 Or KeyAscii = 9 Then
			Val_Data = DataEmissione.Text
			Formatta_data(Val_Data, valida)
			If valida = False Then
				DataEmissione.SelectionStart = 0
				DataEmissione.SelectionLength = Len(DataEmissione.Text)
				DataEmissione.Focus()
			Else
				DataEmissione.Text = Val_Data
                ' Focus order for Enter/Tab across the form is Descrizione, FatturaNr,
                ' DataFattura, DataEmissione, DataScadenza, RataNr, ImportoRata. The last step in
                ' the amount box saves the entry.
                DataScadenza.Focus()
			End If
		End If
		' The key is passed back unchanged. It is marked handled only when KeyAscii is 0.
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub DataFattura_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataFattura.Enter
		With DataFattura
			.Select(0, Len(.Text))
		End With
	End Sub
	
	Private Sub DataFattura_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DataFattura.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		
		' Same date check as DataEmissione. A valid invoice date moves the focus to DataEmissione.
		If KeyAscii = 13 Or KeyAscii = 9 Then
			Val_Data = DataFattura.Text
			Formatta_data(Val_Data, valida)
			If valida = False Then
				DataFattura.SelectionStart = 0
				DataFattura.SelectionLength = Len(DataFattura.Text)
				DataFattura.Focus()
			Else
                DataFattura.Text = Val_Data
				DataEmissione.Focus()
			End If
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
    ''' <summary>
    ''' Stores the scroll position and row index for Ridimensiona, then loads the current row into
    ''' the boxes.
    ''' </summary>
    Private Sub DataGrid2_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles DataGrid2.DoubleClick
        On Error Resume Next
        If IsNothing.IsNt(DataGrid2.Rows.Count) Then Exit Sub
        PosStart2 = DataGrid2.FirstDisplayedScrollingRowIndex
        PosDgv2 = DataGrid2.CurrentRow.Index
        Visualizza()
        Descrizione.Focus()
    End Sub

    Private Sub DataScadenza_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataScadenza.Enter
        With DataScadenza
            .Select(0, Len(.Text))
        End With
    End Sub

    Private Sub DataScadenza_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DataScadenza.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        ' Same date check. A valid due date moves the focus to the rate number.
        If KeyAscii = 13 Or KeyAscii = 9 Then
            Val_Data = DataScadenza.Text
            Formatta_data(Val_Data, valida)
            If valida = False Then
                DataScadenza.SelectionStart = 0
                DataScadenza.SelectionLength = Len(DataScadenza.Text)
                DataScadenza.Focus()
            Else
                DataScadenza.Text = Val_Data
                RataNr.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Descrizione_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Descrizione.Enter
        With Descrizione
            .Select(0, Len(.Text))
        End With
    End Sub


    Private Sub Descrizione_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Descrizione.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		
		' Enter or Tab moves the focus on without further checks. Descrizione is the first field
		' of the sequence.
		If KeyAscii = 13 Or KeyAscii = 9 Then
			FatturaNr.Focus()
		End If
		
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
    Private Sub FatturaNr_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FatturaNr.Enter
        With FatturaNr
            .Select(0, Len(.Text))
        End With
    End Sub

    Private Sub FatturaNr_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles FatturaNr.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        ' The invoice number is not checked here. Salvataggio uses it to find or create the
        ' invoice.
        If KeyAscii = 13 Or KeyAscii = 9 Then
            DataFattura.Focus()
        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Loads the combo with only the contact whose id is Id_Fornitore, shows its name, and builds
    ''' the grid through Ridimensiona.
    ''' </summary>
    Private Sub RibaModificaModifica_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
        CaricaCB(DataCombo1, "SELECT  IdContatto, mnemo + ' * ' + NomeSocietà as NomeSocietà, idpagamento From contatti where idcontatto = " & Id_Fornitore, "nomesocietà", "idcontatto")
        On Error Resume Next
        DataCombo1.Text = CaricaValore("contatti", "nomesocietà", "idcontatto", Id_Fornitore)
        CondizioniPagamento.Refresh()

        On Error Resume Next
        Sql = "SELECT  "
        Sql = Sql & vbCrLf & " ClientiCrediti.IdDebito,"
        Sql = Sql & vbCrLf & " ClientiCrediti.NumeroFattura,"
        Sql = Sql & vbCrLf & " ClientiCrediti.DataEmissione"
        Sql = Sql & vbCrLf & " FROM  "
        Sql = Sql & vbCrLf & " ClientiCrediti "
        Sql = Sql & vbCrLf & " where "
        Sql = Sql & vbCrLf & " ClientiCrediti.IDFornitore = " & Id_Fornitore
        Sql = Sql & vbCrLf & " GROUP BY "
        Sql = Sql & vbCrLf & " ClientiCrediti.IdDebito, "
        Sql = Sql & vbCrLf & " ClientiCrediti.DataEmissione, "
        Sql = Sql & vbCrLf & " ClientiCrediti.NumeroFattura"
        ' Ridimensiona builds its own query into Sql before running it.
        Ridimensiona()

    End Sub
    ''' <summary>
    ''' Reloads DataGrid2 from clientiriba for the customer and lays out its columns. Errors are
    ''' skipped, so a layout step that fails leaves the rest of the grid as loaded.
    ''' </summary>
    Private Sub Ridimensiona()

        On Error Resume Next
        Sql = "SELECT  "
        Sql = Sql & vbCrLf & " *"
        Sql = Sql & vbCrLf & " FROM  "
        Sql = Sql & vbCrLf & " clientiriba "
        Sql = Sql & vbCrLf & " where "
        Sql = Sql & vbCrLf & " IDFornitore = " & Id_Fornitore
        Sql = Sql & vbCrLf & " and "
        ' Only instalments with no DataPresentazione are listed.
        Sql = Sql & vbCrLf & " DataPresentazione is null"
        Apri_Cs()

        Scadenze = New Data.DataTable

        Command = cs.CreateCommand
        Command.CommandText = Sql
        StringaExportDataGrid2 = Command.CommandText

        Scadenze.Clear()
        Scadenze.Load(Command.ExecuteReader)
        Command.Dispose()
        DataGrid2.InitializeLifetimeService()
        ' The grid is bound through a BindingSource. Each header is wrapped in an auto-filter
        ' header cell, and each column gets a 10.2-pixel font.
        Dim bs2 As New BindingSource(Scadenze, Nothing)

        DataGrid2.ReadOnly = False
        DataGrid2.DataSource = bs2
        If Not DataGrid2.DataSource Is Nothing Then
            For Each Col As DataGridViewColumn In DataGrid2.Columns
                Col.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(Col.HeaderCell)
                Col.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2, GraphicsUnit.Pixel)
            Next
        End If
        DataGrid2.RowTemplate.Height = 19
        cs.Close()

        DataGrid2.ReadOnly = True

        With DataGrid2
            ' Columns are set up by position, so the layout depends on the column order of
            ' clientiriba. Indices 0–2, 5, 6, 8 and 11–16 are hidden, and 3, 4, 7, 9, 10, 17 and
            ' 18 are sized.
            For i = 1 To .Columns.Count - 1
                .Columns(i).ReadOnly = True
            Next i

            .Columns(0).Visible = False
            .Columns(1).Visible = False
            .Columns(2).Visible = False

            .Columns(3).Width = 120
            .Columns(3).HeaderText = "N. Fatt."
            .Columns(4).Width = 100
            .Columns(4).HeaderText = "Data" & vbCrLf & " Fatt."
            .Columns(5).Visible = False
            .Columns(6).Visible = False
            .Columns(7).Width = 100
            .Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns(7).HeaderText = "Data" & vbCrLf & "Emiss."
            .Columns(8).Visible = False
            .Columns(8).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns(9).Width = 100
            .Columns(9).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns(9).HeaderText = "Data" & vbCrLf & "Scad."
            .Columns(10).Width = 120
            .Columns(10).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(10).HeaderText = "Importo"

            .Columns(17).Width = 250
            .Columns(17).HeaderText = "Descrizione"
            .Columns(18).Width = 100
        End With

        For i = 11 To 16
            DataGrid2.Columns(i).Visible = False

        Next
		
		' The grid shows amounts with four decimals, while the amount box rounds to two.
		DataGrid2.Columns(10).DefaultCellStyle.Format = "#,##0.0000"
		
		On Error Resume Next
		' Restores the view saved on double-click: the first visible row goes back to PosStart2,
		' and only row PosDgv2 is left selected.
		If IsNothing.IsNt(PosDgv2) = False Then
			DataGrid2.FirstDisplayedScrollingRowIndex = PosStart2
			DataGrid2.Rows(DataGrid2.FirstDisplayedScrollingRowIndex).Selected = False
			DataGrid2.Rows(0).Selected = False
			DataGrid2.Rows(PosDgv2).Selected = True
			
		End If
	End Sub
	
    ''' <summary>
    ''' The combo holds only the current customer, so a committed selection changes nothing. The
    ''' handler returns at once on an empty value.
    ''' </summary>
    Private Sub DataCombo1_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles DataCombo1.SelectionChangeCommitted

		If DataCombo1.SelectedValue Is Nothing Then
			Exit Sub
		End If
		
	End Sub
	
    ''' <summary>
    ''' Clears the form first, then fills it from the grid's current row. A row without an id leaves
    ''' the form cleared.
    ''' </summary>
    Private Sub Visualizza()
		
        On Error Resume Next

        Azzera()


        If IsNothing.IsNt(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("id").Value) Then Exit Sub
        Id_Pagamento = DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("id").Value
        ' Id_Debito and C_Riga take the row's IdScadenziario, the ClientiIncassi id that
        ' Salvataggio will update.
        If Not IsNothing.IsNt(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("IdScadenziario").Value) Then
            Id_Debito = DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("IdScadenziario").Value
            C_Riga = DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("IdScadenziario").Value
        End If

        On Error Resume Next
        FatturaNr.Text = DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("NumeroFattura").Value
        DataFattura.Text = DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("DataFattura").Value
        If IsNothing.IsNt(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("Note").Value) = False Then Descrizione.Text = DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("Note").Value
        ' The invoice balance is recomputed only when the row is linked to an incasso. Dates are
        ' shown in short format, and the amount with two decimals.
        If IsNothing.IsNt(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("IdScadenziario").Value) = False Then Calcola_Saldi()
        If IsNothing.IsNt(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("DataEmissione").Value) = False Then DataEmissione.Text = FormatDateTime(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("DataEmissione").Value, DateFormat.ShortDate)
        If IsNothing.IsNt(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("DataScadenza").Value) = False Then DataScadenza.Text = FormatDateTime(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("DataScadenza").Value, DateFormat.ShortDate)
        If IsNothing.IsNt(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("RataNr").Value) = False Then RataNr.Text = DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("RataNr").Value
        If IsNothing.IsNt(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("NrRate").Value) = False Then NrRate.Text = DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("NrRate").Value
        If IsNothing.IsNt(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("ImportoPagamento").Value) = False Then ImportoRata.Text = FormatNumber(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("ImportoPagamento").Value, 2)

        Descrizione.Focus()
    End Sub

    ''' <summary>
    ''' Customer balance is the sum of ImportoDebito over ClientiCrediti minus the sum of
    ''' ImportoPagamento over ClientiIncassi for Id_Fornitore. For example, invoices of 1,000.00 and
    ''' 500.00 against instalments of 600.00 show 900.00. The invoice balance repeats the same
    ''' calculation restricted to the invoice of the instalment Id_Debito. C_Saldo holds both results in turn.
    ''' </summary>
    Private Sub Calcola_Saldi()
        Dim Stringa_Somma As String

        ' Totals are computed only when a customer is set. With no matching invoices, SUM yields
        ' no value and the total starts at 0.
        If IsNothing.IsNt(Id_Fornitore) = False Then
            Stringa_Somma = "SELECT SUM(ImportoDebito) AS sommafatture FROM ClientiCrediti where idfornitore =" & Id_Fornitore
            rrcd0.Open(Stringa_Somma, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If rrcd0.EOF = False Then
                rrcd0.MoveFirst()
                If IsNothing.IsNt(rrcd0.Fields("sommafatture").Value) = False Then
                    C_Saldo = rrcd0.Fields("sommafatture").Value
                Else
                    C_Saldo = 0
                End If
            Else
                C_Saldo = 0
            End If
			
            rrcd0.Close()
			

            'TOGLIERE I PAGAMENTI PER FORNITORE
            Stringa_Somma = "SELECT sum( ImportoPagamento) AS sommafatture FROM ClientiIncassi where idfornitore =" & Id_Fornitore
            rrcd0.Open(Stringa_Somma, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If rrcd0.EOF = False Then
                rrcd0.MoveFirst()
                If IsNothing.IsNt(rrcd0.Fields("sommafatture").Value) = False Then C_Saldo = C_Saldo - rrcd0.Fields("sommafatture").Value
            End If
            rrcd0.Close()
        End If

        ' The customer balance is shown before C_Saldo is zeroed and reused for the invoice
        ' balance.
        Saldo.Text = FormatNumber(C_Saldo, 2)
        C_Saldo = 0
		

        If IsNothing.IsNt(Id_Debito) = False Then
            ' Id_Debito holds a ClientiIncassi id here. The subquery turns it into the invoice
            ' key, so both sums cover the instalment's whole invoice.
            Stringa_Somma = "SELECT SUM(ImportoDebito) AS sommafatture FROM ClientiCrediti where iddebito = (select idDebito from ClientiIncassi where id = " & Id_Debito & ")"
            rrcd0.Open(Stringa_Somma, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If rrcd0.EOF = False Then
                rrcd0.MoveFirst()
                If IsNothing.IsNt(rrcd0.Fields("sommafatture").Value) = False Then
                    C_Saldo = rrcd0.Fields("sommafatture").Value
                Else
                    C_Saldo = 0
                End If
            Else
                C_Saldo = 0
            End If
			
            rrcd0.Close()
			
            'TOGLIERE I PAGAMENTI Fattura ATTENZIONE GIUSTO Id_Debito
            Stringa_Somma = "SELECT sum( ImportoPagamento) AS sommafatture FROM ClientiIncassi where iddebito = (select idDebito from ClientiIncassi where id = " & Id_Debito & ")"
            rrcd0.Open(Stringa_Somma, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If rrcd0.EOF = False And IsNothing.IsNt(rrcd0.Fields("sommafatture").Value) = False Then
                rrcd0.MoveFirst()
                If IsNothing.IsNt(rrcd0.Fields("sommafatture").Value) = False Then C_Saldo = C_Saldo - rrcd0.Fields("sommafatture").Value
            End If
        End If

        ' Close_rrcd closes rrcd0, which the last query leaves open.
        SaldoFattura.Text = FormatNumber(C_Saldo, 2)
        Close_rrcd()
    End Sub

	Private Sub RibaModificaModifica_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		On Error Resume Next
		' Errors raised by Back_Form are ignored while the form closes.
		Back_Form()
	End Sub
	
	Private Sub ImportoRata_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ImportoRata.Enter
		With ImportoRata
			.Select(0, Len(.Text))
		End With
	End Sub
	
	''' <summary>
	''' Enter or Tab with a numeric amount normalises the decimal separator through
	''' ControllaVirgola, formats the amount with two decimals, saves, and reloads the grid. A
	''' non-numeric amount keeps the focus here without saving.
	''' </summary>
	Private Sub ImportoRata_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles ImportoRata.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		
		If KeyAscii = 13 Or KeyAscii = 9 Then
			
            If IsNumeric(ImportoRata.Text) = False Then
                'resta sul campoimporto
            Else
                ImportoConVirgola = ImportoRata.Text
                ControllaVirgola(ImportoConVirgola)
                ImportoRata.Text = FormatNumber(ImportoConVirgola, 2)
                Salvataggio()
                On Error Resume Next
                Ridimensiona()

            End If
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub RataNr_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RataNr.Enter
		
		'im programmation modifica campo rata 
        RataNr.Enabled = True
        RataNr.ReadOnly = False
		With RataNr
			.Select(0, Len(.Text))
		End With
		
	End Sub
	
	Private Sub RataNr_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles RataNr.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		
		' Enter or Tab moves the focus to the amount, whose Enter/Tab starts the save.
		If KeyAscii = 13 Or KeyAscii = 9 Then
			ImportoRata.Focus()
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub DataGrid2_KeyUp(ByVal eventSender As Object, ByVal eventArgs As KeyEventArgs) Handles DataGrid2.KeyUp
		On Error Resume Next
		If DataGrid2 Is Nothing Then Exit Sub

		' F12 sets the row template height back to 19. This changes only the template, not the
		' existing rows.
		If eventArgs.KeyCode = Keys.F12 Then
			DataGrid2.RowTemplate.Height = 19
		Else
			
		End If
		
	End Sub
End Class
