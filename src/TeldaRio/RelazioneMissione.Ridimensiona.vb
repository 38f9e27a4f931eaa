' Loads and edits the yearly sections of a mission report stored in
' BilancioRelazioneDiMissioneAnni. Ridimensiona fills DataGrid2 with the sections of the year
' typed in AnnoB. Double-clicking a row runs Visualizza, which copies the row's id, type, text and
' done flag into form-level fields and TextBox1, then calls the loader for that type. Salvataggio
' writes TextBox1 back to that row, marks it done, clears the fields with Azzera and reloads
' DataGrid2. RidimensionaTab binds a query supplied by its caller to DataGrid1 and formats its
' amount columns, and both grid loaders restore the position that Visualizza saved in PosStart2
' and PosDgv2.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Imports Microsoft.Office.Interop
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports System.Windows.Forms.DataGridView
Partial Public Class RelazioneMissione
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only Enter (13) and Tab (9) act: when IsNt reports the year text, the box is set to "0";
    ''' otherwise CaricaAnno runs. Every other key passes through unchanged, since KeyAscii is
    ''' written back as it was read.
    ''' </summary>
    Private Sub AnnoB_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles AnnoB.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            If IsNt(AnnoB.Text) Then
                AnnoB.Text = "0"
            Else
                CaricaAnno()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Reloads DataGrid2 with the sections of the year in AnnoB, ordered by IdTipo. On Error Resume
    ''' Next covers the whole method, so a failed query or a missing column leaves the grid partly
    ''' set up and shows no message.
    ''' </summary>
    Private Sub Ridimensiona()
        On Error Resume Next
        sql = "SELECT "
        sql = sql & vbCrLf & "IdNum"
        sql = sql & vbCrLf & ",Anno"
        sql = sql & vbCrLf & ",IdTipo"
        sql = sql & vbCrLf & ", Descrizione"
        sql = sql & vbCrLf & ", Fatto"
        sql = sql & vbCrLf & " FROM "
        sql = sql & vbCrLf & " BilancioRelazioneDiMissioneAnni AS T  "
        sql = sql & vbCrLf & " WHERE "
        ' Val reads the leading number of the text and gives 0 when there is none, so "2023" gives
        ' Anno = 2023 and an empty or non-numeric box gives Anno = 0.
        sql = sql & vbCrLf & " Anno = " & Val(AnnoB.Text)
        sql = sql & vbCrLf & " order by IdTipo"

        Apri_Cs()

        Dim DG2 As New DataTable
        Dim BindingSource1 As BindingSource
        Command = cs.CreateCommand
        Command.CommandText = sql

        ' StringaExportDataGrid2 keeps the text of the query just run, so it matches what
        ' DataGrid2 shows after each reload.
        StringaExportDataGrid2 = Command.CommandText
        DG2.Clear()
        DG2.Load(Command.ExecuteReader)
        Command.Dispose()
        DataGrid2.InitializeLifetimeService()
        BindingSource1 = New BindingSource(DG2, Nothing)
        DataGrid2.ReadOnly = False
        DataGrid2.DataSource = BindingSource1
        ' Each header cell is wrapped in an auto-filter header cell built from the original one,
        ' and each column gets a fixed 10.2-pixel font.
        If (DataGrid2.DataSource Is Nothing) = False Then
            For Each CL As DataGridViewColumn In DataGrid2.Columns
                CL.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(CL.HeaderCell)
                CL.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2, GraphicsUnit.Pixel)
            Next
        End If

        DataGrid2.AutoResizeColumns()

        DataGrid2.RowTemplate.Height = 19

        cs.Close()
        DataGrid2.ReadOnly = True
        ' Indexes follow the SELECT order (0 IdNum, 1 Anno, 2 IdTipo, 3 Descrizione, 4 Fatto), so
        ' column 3 is the wide text column.
        DataGrid2.Columns(3).Width = 1400

        ' Hides IdNum and Anno; their values stay in the bound rows, where Visualizza still reads
        ' idNum by name.
        For i = 0 To 1
            DataGrid2.Columns(i).Visible = False
        Next
        ' This loop runs once, for the last column, which with the five selected fields is Fatto.
        For i = DataGrid2.Columns.Count - 1 To DataGrid2.Columns.Count - 1
            DataGrid2.Columns(i).Visible = False
        Next
        'Ripristino la posizione del DataGridView precedente
        On Error Resume Next
        ' After Salvataggio reloads the grid, the rows saved by Visualizza scroll back into view
        ' and the edited row is selected again. An index past the new row count fails silently
        ' under On Error Resume Next.
        If IsNt(PosDgv2) = False Then
            DataGrid2.FirstDisplayedScrollingRowIndex = PosStart2
            DataGrid2.Rows(DataGrid2.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid2.Rows(0).Selected = False
            DataGrid2.Rows(PosDgv2).Selected = True
        End If
    End Sub
    ''' <summary>
    ''' Runs the query passed in StringaSel and binds the result to DataGrid1. No error handler is
    ''' active until the column settings below, so a failing query raises to the caller.
    ''' </summary>
    Private Sub RidimensionaTab(ByVal StringaSel As String)
        sql = StringaSel
        Apri_Cs()


        Dim DG2 As New DataTable
        Dim BindingSource1 As BindingSource
        Command = cs.CreateCommand
        Command.CommandText = sql

        DG2.Clear()
        DG2.Load(Command.ExecuteReader)
        Command.Dispose()
        DataGrid1.InitializeLifetimeService()
        BindingSource1 = New BindingSource(DG2, Nothing)
        DataGrid1.ReadOnly = False
        DataGrid1.DataSource = BindingSource1
        If (DataGrid1.DataSource Is Nothing) = False Then
            For Each CL As DataGridViewColumn In DataGrid1.Columns
                CL.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(CL.HeaderCell)
                CL.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2, GraphicsUnit.Pixel)
            Next
        End If

        DataGrid1.AutoResizeColumns()
        DataGrid1.RowTemplate.Height = 19
        cs.Close()
        DataGrid1.Visible = True
        DataGrid1.ReadOnly = True
        ' From here errors are ignored, so the column settings below apply only to the columns
        ' that the given query returns; a missing name such as Saldoa is skipped.
        On Error Resume Next
        sql = sql & vbCrLf & " , partitadoppia.IDGruppi"
        sql = sql & vbCrLf & " , partitadoppia.IDGruppo"
        DataGrid1.Columns("IDGruppi").Visible = False
        DataGrid1.Columns("IDGruppo").Visible = False


        ' Amount columns are right-aligned and shown with thousands grouping and two decimals in
        ' the current culture's separators: 1234.5 shows as 1,234.50 under en-US or 1.234,50 under
        ' it-IT.
        With DataGrid1.Columns("Apertura")
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DefaultCellStyle.Format = "#,##0.00"

        End With

        With DataGrid1.Columns("Incrementi")
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DefaultCellStyle.Format = "#,##0.00"
        End With

        With DataGrid1.Columns("Decrementi")
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DefaultCellStyle.Format = "#,##0.00"
        End With


        With DataGrid1.Columns("Debito")
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DefaultCellStyle.Format = "#,##0.00"
        End With


        With DataGrid1.Columns("Proventi")
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DefaultCellStyle.Format = "#,##0.00"
        End With


        With DataGrid1.Columns("Oneri")
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DefaultCellStyle.Format = "#,##0.00"
        End With


        With DataGrid1.Columns("SalariAnno")
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DefaultCellStyle.Format = "#,##0.00"
        End With


        With DataGrid1.Columns("Avanzo")
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DefaultCellStyle.Format = "#,##0.00"
        End With

        With DataGrid1.Columns("Saldo")
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DefaultCellStyle.Format = "#,##0.00"
        End With

        With DataGrid1.Columns("Saldoa")
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .DefaultCellStyle.Format = "#,##0.00"
        End With

        ' Columns are sized again because the number format changes the width of the displayed
        ' text.
        DataGrid1.AutoResizeColumns()


        'Ripristino la posizione del DataGridView precedente
        On Error Resume Next
        ' The saved positions come from DataGrid2 through Visualizza, so the row index restored
        ' here is the one taken from DataGrid2.
        If IsNt(PosDgv2) = False Then
            DataGrid1.FirstDisplayedScrollingRowIndex = PosStart2
            DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid1.Rows(0).Selected = False
            DataGrid1.Rows(PosDgv2).Selected = True
        End If
    End Sub

    Private Sub DataGrid2_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid2.DoubleClick
        Visualizza()
    End Sub
    ''' <summary>
    ''' Opens the section on the current row of DataGrid2 for editing.
    ''' </summary>
    Private Sub Visualizza()
        If IsNt(DataGrid2.RowCount) Then Exit Sub
        DataGrid1.Visible = False
        On Error Resume Next
        ' The scroll and row positions saved here let Ridimensiona and RidimensionaTab restore
        ' them after a reload.
        PosStart2 = DataGrid2.FirstDisplayedScrollingRowIndex
        PosDgv2 = DataGrid2.CurrentRow.Index
        Fatto = False
        ' Name lookup in the column collection ignores case, so idNum and descrizione find IdNum
        ' and Descrizione even though those columns are hidden. C_Riga, C_Tipo and Fatto become
        ' the context that Salvataggio and the loaders read.
        With DataGrid2.Rows.Item(DataGrid2.CurrentRow.Index)
            C_Riga = .Cells("idNum").Value
            TextBox1.Text = .Cells("descrizione").Value
            C_Tipo = .Cells("idTipo").Value
            Fatto = .Cells("Fatto").Value

        End With
        ' Only IdTipo values 1 to 24 load extra data. Any other value just shows the stored text.
        ' A section whose loader reads no table leaves the grid empty.
        DataGrid1.DataSource = Nothing
        If C_Tipo = 1 Then CaricaDatiTipo1()
        If C_Tipo = 2 Then CaricaDatiTipo2()
        If C_Tipo = 3 Then CaricaDatiTipo3()
        If C_Tipo = 4 Then CaricaDatiTipo4()
        If C_Tipo = 5 Then CaricaDatiTipo5()
        If C_Tipo = 6 Then CaricaDatiTipo6()
        If C_Tipo = 7 Then CaricaDatiTipo7()
        If C_Tipo = 8 Then CaricaDatiTipo8()
        If C_Tipo = 9 Then CaricaDatiTipo9()
        If C_Tipo = 10 Then CaricaDatiTipo10()
        If C_Tipo = 11 Then CaricaDatiTipo11()
        If C_Tipo = 12 Then CaricaDatiTipo12()
        If C_Tipo = 13 Then CaricaDatiTipo13()
        If C_Tipo = 14 Then CaricaDatiTipo14()
        If C_Tipo = 15 Then CaricaDatiTipo15()
        If C_Tipo = 16 Then CaricaDatiTipo16()
        If C_Tipo = 17 Then CaricaDatiTipo17()
        If C_Tipo = 18 Then CaricaDatiTipo18()
        If C_Tipo = 19 Then CaricaDatiTipo19()
        If C_Tipo = 20 Then CaricaDatiTipo20()
        If C_Tipo = 21 Then CaricaDatiTipo21()
        If C_Tipo = 22 Then CaricaDatiTipo22()
        If C_Tipo = 23 Then CaricaDatiTipo23()
        If C_Tipo = 24 Then CaricaDatiTipo24()

        TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' Writes TextBox1 back to the row given by C_Riga and marks the section done by setting Fatto
    ''' to 1. It writes nothing unless a row has been opened through Visualizza, and empty text
    ''' shows S_NonCompleto and sets Errore.
    ''' </summary>
    Private Sub Salvataggio()

        If IsNt(C_Riga) Then Exit Sub
        If IsNt(C_Tipo) Then Exit Sub
        If IsNt(TextBox1.Text) Then
            MsgBox(S_NonCompleto)
            Errore = True : Exit Sub
        End If

            Id_Tipo = 0
            On Error GoTo L1

            ' The keyset cursor and the pessimistic lock let the row be updated in place.
            rrcd1.Open("Select * from BilancioRelazioneDiMissioneAnni  where Idnum = " & C_Riga, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

            rrcd1.Fields("Descrizione").Value = TextBox1.Text
            rrcd1.Fields("Fatto").Value = 1

            ' Update sends both field changes in one step, and Close releases the pessimistic
            ' lock.
            rrcd1.Update()
            rrcd1.Close()

        On Error Resume Next
        ' Azzera clears the edit context, and Ridimensiona reloads DataGrid2 so the new text and
        ' Fatto flag appear at the saved position.
        Azzera()
        Ridimensiona()

        Exit Sub
' On failure the message is shown and Errore is set. An open recordset has its pending changes
' cancelled and is closed, so it can be opened again on the next save.
L1:
        MsgBox(Err.Description)
        Errore = True
        If rrcd1.State <> ADODB.ObjectStateEnum.adStateClosed Then
            rrcd1.CancelUpdate()
            rrcd1.Close()
        End If

    End Sub
    ''' <summary>
    ''' Resets the row id, section type and text that Visualizza fills.
    ''' </summary>
    Private Sub Azzera()
        C_Riga = 0
        C_Tipo = 0
        TextBox1.Text = ""
    End Sub

    ''' <summary>
    ''' Appends the organization's details from the datiazienda table after the text already in
    ''' TextBox1, so the stored section text stays on top.
    ''' </summary>
    Private Sub CaricaDatiTipo1()
        If C_Tipo <> 1 Then Exit Sub
        ' Fatto is True when the section was saved before; the user must then confirm, and
        ' answering No leaves the text as it was.
        If Fatto = True Then
            If MsgBox("Vuoi ricaricari i dati dell'azienda ?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
        End If
        'Questi dati sono anagrafici
        On Error GoTo L0
        rrcd0.Open("datiazienda", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        ' With no company record, the form for entering it opens instead and nothing is appended.
        If rrcd0.EOF = True Then
            rrcd0.Close()
            TreatForms.LoadForm("FrmDatiAzienda", True)
            Exit Sub
        End If
        With TextBox1
            .Text = .Text & vbCrLf
            .Text = .Text & vbCrLf
            .Text = .Text & vbCrLf
            .Text = .Text & rrcd0("Nome").Value & vbCrLf
            .Text = .Text & rrcd0("Via").Value & vbCrLf
            .Text = .Text & rrcd0("CAP").Value & " " & rrcd0("Città").Value & " " & rrcd0("Provincia").Value & " - " & rrcd0("IdPaese").Value & vbCrLf


            .Text = .Text & vbCrLf
            .Text = .Text & vbCrLf

            .Text = .Text & "Codice Fiscale    " & rrcd0("Codicefiscale").Value & "   Partita Iva    " & rrcd0("PartitaIva").Value & vbCrLf
            ' IdTipoAzienda is a code that CaricaValore looks up in FE_NaturaGiuridica by Codice,
            ' returning its Descrizione.
            Dim i As Double = rrcd0("IdTipoAzienda").Value
            .Text = .Text & "Natura giuridica  " & CaricaValore("FE_NaturaGiuridica", "Descrizione", "Codice", i) & vbCrLf
            ' A missing founding date is written as question marks so the gap shows in the text.
            If IsDBNull(rrcd0("DataCons").Value) = False Then
                .Text = .Text & "Data Costituzione " & rrcd0("DataCons").Value & vbCrLf
            Else
                .Text = .Text & "Data Costituzione  ????" & vbCrLf
            End If
            .Text = .Text & "Regime fiscale  " & rrcd0("RegimeFisco").Value & vbCrLf
            .Text = .Text & "PEC " & rrcd0("PEC").Value & vbCrLf

            .Text = .Text & "Registro unico nazionale del Terzo settore " & vbCrLf
            .Text = .Text & rrcd0("SezioneRU").Value & vbCrLf & vbCrLf & vbCrLf
            .Text = .Text & "Sedi " & rrcd0("Sedi").Value & vbCrLf & vbCrLf & vbCrLf
            .Text = .Text & "Mission e  attività di interesse generale di cui all`art. 5 " & vbCrLf
            .Text = .Text & rrcd0("AttivitaIG").Value & vbCrLf & vbCrLf & vbCrLf
            .Text = .Text & "Attività svolte " & vbCrLf
            .Text = .Text & rrcd0("Attivita").Value & vbCrLf & vbCrLf & vbCrLf
        End With

        rrcd0.Close()
        Exit Sub
' Resume Next continues at the line after the one that failed, so each failing field shows its own
' message and the rest of the text is still built.
L0:
        MsgBox(Err.Description)
        Resume Next
    End Sub
End Class
