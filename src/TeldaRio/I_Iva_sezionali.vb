''' <summary>
''' Windows form that maintains the IvaSezionale table. The grid lists every row, and a click loads
''' one row into the Descrizione, AreaAttività and NSezionale boxes and stores its idautonumber in
''' Id_Sezionale. The command buttons then save, delete or reset counters for that row. Writes go
''' through the shared ADODB recordsets or cn.Execute, and after each one ridimensiona reloads the
''' grid through Command01 and the IvaSezionale table. Id_Sezionale links the grid selection to the
''' buttons, so a button acts on the last row clicked until a delete or a quick save sets it back to
''' 0. Command4 and Combo2 act on every row rather than only the selected one.
''' </summary>
Friend Class I_Iva_sezionali
    Inherits System.Windows.Forms.Form
    Dim Id_sede As Double
    ''' <summary>
    ''' Created once from cs when the form is built; ridimensiona reuses it on every grid reload to
    ''' run the select that fills IvaSezionale.
    ''' </summary>
    Dim Command01 As SqlClient.SqlCommand = cs.CreateCommand
    ''' <summary>
    ''' Row index to reselect after the grid is reloaded; Command3 saves it before refreshing and
    ''' ridimensiona applies it.
    ''' </summary>
    Dim PosDgv1 As Integer
    ''' <summary>
    ''' First visible row of the grid, saved alongside PosDgv1 so ridimensiona can restore the
    ''' scroll position.
    ''' </summary>
    Dim PosStart1 As Integer

    ''' <summary>
    ''' Saves the edit boxes to the row whose idautonumber equals Id_Sezionale, or appends a new row
    ''' when none matches. The new row copies its dates and settlement period from the first row and
    ''' has every counter set to zero.
    ''' </summary>
    Private Sub Salvataggio()
        Id_sede = 1

        If IsNt(NSezionale) Then Exit Sub

        If MsgBox("Sei sicuro?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ' The first row by id supplies the dates and settlement period for the saved row. With
            ' an empty table nothing is written here.
            rrcd1.Open("select * from IvaSezionale order by id", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If rrcd1.EOF Then
                Close_rrcd()
                Exit Sub
            End If
            rrcd1.MoveFirst()
            Dim UltimaDataAcquisti As Date = rrcd1.Fields("UltimaDataAcquisti").Value
            Dim UltimaDataAcquistir As Date = rrcd1.Fields("UltimaDataAcquistir").Value
            Dim UltimaDatavendite As Date = rrcd1.Fields("UltimaDatavendite").Value
            Dim UltimaDatavenditer As Date = rrcd1.Fields("UltimaDatavenditer").Value
            Dim Liquidazione As Double = rrcd1.Fields("Liquidazione").Value


            rrcd1.Close()


            ' If the selected row exists, it is overwritten in place, so saving an existing
            ' sezionale also zeroes its invoice, progressive, page and monthly amount fields, not
            ' only its description.
            rrcd1.Open("select * from IvaSezionale where idautonumber = " & Id_Sezionale, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If rrcd1.EOF Then
                rrcd1.AddNew() ' Crea nuovo record
            End If

            With rrcd1
                'registro tutto nella tabella
                .Fields("id").Value = NSezionale.Text
                ' idsede is written as the literal 1; the Id_sede field set above is not read
                ' here.
                .Fields("idsede").Value = 1
                .Fields("UltimaDataAcquisti").Value = UltimaDataAcquisti
                .Fields("UltimaDatavendite").Value = UltimaDatavendite
                .Fields("UltimaDataAcquistir").Value = UltimaDataAcquistir
                .Fields("UltimaDatavenditer").Value = UltimaDatavenditer

                .Fields("ultimaFatturaAcquisti").Value = 0
                .Fields("Ultimaresoacquisti").Value = 0
                .Fields("ultimaFatturavendite").Value = 0
                .Fields("Ultimaresivendite").Value = 0

                .Fields("ultimoprogressivoAcquisti").Value = 0
                .Fields("Ultimoprogressivovendite").Value = 0

                .Fields("importodefinitivo1").Value = 0

                .Fields("importodefinitivo2").Value = 0
                .Fields("importodefinitivo3").Value = 0
                .Fields("importodefinitivo4").Value = 0
                .Fields("importodefinitivo5").Value = 0
                .Fields("importodefinitivo6").Value = 0
                .Fields("importodefinitivo7").Value = 0
                .Fields("importodefinitivo8").Value = 0
                .Fields("importodefinitivo9").Value = 0
                .Fields("importodefinitivo10").Value = 0
                .Fields("importodefinitivo11").Value = 0
                .Fields("importodefinitivo12").Value = 0
                .Fields("Liquidazione").Value = Liquidazione
                .Fields("importodefinitivoAnno").Value = 0
                .Fields("UltimaPaginaAcquisti").Value = 0
                .Fields("UltimaPaginaVendite").Value = 0
                .Fields("descrizione").Value = Trim(Descrizione.Text)
                ' From here on errors are skipped for the rest of the procedure, so a failing
                ' AreaAttivita assignment still lets Update and the grid reload run.
                On Error Resume Next
                .Fields("AreaAttivita").Value = Trim(AreaAttività.Text)
            End With

            rrcd1.Update()    ' Registro definitivamente.

            Close_rrcd()
        End If

        On Error Resume Next
        ridimensiona()
    End Sub

    Private Sub combo2_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Combo2.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Year-end reset of the purchase side of the selected sezionale. UltimaDataAcquisti moves to
    ''' 31 December of the year held in UltimaDataAcquistir, and the purchase invoice and return
    ''' counters restart at zero. For example, a definitive date in year Y gives 31 December of Y.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Command1.Click
        Dim pregunta As String

        If IsNt(Id_Sezionale) Then
            MsgBox("Selezionare il Sezionale da annullare")
            Exit Sub
        End If

        pregunta = "Azzero i contatori del Sezionale " & Id_Sezionale & vbCrLf & "Sei sicuro"
        If MsgBox(pregunta, MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
            Exit Sub
        End If
        TblInput = " select * from ivasezionale where idautonumber = " & Id_Sezionale
        rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rrcd0.EOF = False Then
            rrcd0.MoveFirst()

            ' DateSerial with month 12 and day 31 keeps only the year of the definitive purchase
            ' date, so any day within that year gives the same result.
            rrcd0.Fields("UltimaDataAcquisti").Value = DateSerial(Year(rrcd0.Fields("UltimaDataAcquistir").Value), 12, 31)

            rrcd0.Fields("ultimaFatturaAcquisti").Value = 0
            rrcd0.Fields("Ultimaresoacquisti").Value = 0

            rrcd0.Update()    ' Registro definitivamente.
        End If
        Close_rrcd()
        On Error Resume Next
        ridimensiona()
    End Sub

    ''' <summary>
    ''' Sales counterpart of Command1_Click: UltimaDatavendite becomes 31 December of the year in
    ''' UltimaDatavenditer, and the sales invoice and return counters are zeroed for the selected
    ''' sezionale only.
    ''' </summary>
    Private Sub Command2_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Command2.Click
        Dim pregunta As String

        If IsNt(Id_Sezionale) Then
            MsgBox("Selezionare il Sezionale da annullare")
            Exit Sub
        End If

        pregunta = "Azzero i contatori del Sezionale " & Id_Sezionale & vbCrLf & "Sei sicuro"
        If MsgBox(pregunta, MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
            Exit Sub
        End If
        TblInput = " select * from ivasezionale where idautonumber = " & Id_Sezionale
        rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rrcd0.EOF = False Then
            rrcd0.MoveFirst()

            rrcd0.Fields("UltimaDatavendite").Value = DateSerial(Year(rrcd0.Fields("UltimaDatavenditer").Value), 12, 31)

            rrcd0.Fields("ultimaFatturavendite").Value = 0
            rrcd0.Fields("Ultimaresivendite").Value = 0

            rrcd0.Update()    ' Registro definitivamente.
        End If
        Close_rrcd()
        On Error Resume Next
        ridimensiona()
    End Sub

    ''' <summary>
    ''' Deletes the selected sezionale when the user has AB_Cancella rights and no partitadoppia row
    ''' refers to it through sezIva. A sezionale already used in entries is kept and the user is
    ''' told why.
    ''' </summary>
    Private Sub Command3_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Command3.Click

        If Not AbilitazioneUtente.AB_Cancella = True Then
            MsgBox("Utente non abilitato!" & vbCrLf & "Contattare l'amministratore di sistema")
            Exit Sub
        End If

        If IsNt(Id_Sezionale) Then Exit Sub
        If MsgBox("Sei sicuro di voler cancellare ?", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
            Exit Sub
        End If
        'Partite con sezionale
        TblInput = "Select * from partitadoppia where sezIva = " & Id_Sezionale
        rrcd1.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rrcd1.EOF = False Then
            MsgBox("Il sezionale è stato usato, non è possibile cancellarlo")
        Else
            TblInput = "delete from IvaSezionale where idautonumber = " & Id_Sezionale
            cn.Execute(TblInput)
        End If
        Close_rrcd()

        On Error Resume Next
        On Error Resume Next
        ' Scroll position and current row are captured before ridimensiona rebinds the grid, so
        ' the view returns to where the user was; with errors suppressed, a missing CurrentRow
        ' leaves the previous values.
        If IsNt(DataGrid1.Rows.Count) Then Exit Sub

        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex

        PosDgv1 = DataGrid1.CurrentRow.Index
        On Error Resume Next
        ridimensiona()
        Me.Visible = True

        ' Cleared so the next save or reset does not target the row just deleted; a following
        ' Salvataggio will insert instead of update.
        Id_Sezionale = 0
    End Sub

    ''' <summary>
    ''' Year-end closing for every sezionale, not just the selected one. Each row's definitive dates
    ''' move to 31 December of their own year. The December amount is carried into
    ''' importodefinitivoAnno, and the twelve monthly amounts, progressive numbers and page counters
    ''' are cleared.
    ''' </summary>
    Private Sub Command4_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Command4.Click
        Dim pregunta As String

        pregunta = "Azzero tutti i campi delle liquidazioni mensili," & vbCrLf & "Memorizzo il riporto annuale," & vbCrLf & "Azzero i contatori dei Registri Iva!" & vbCrLf & "Sei sicuro"
        If MsgBox(pregunta, MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
            Exit Sub
        End If
        TblInput = " select * from ivasezionale "
        rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        ' Errors inside the loop are skipped, so a row whose date field cannot be read still
        ' reaches Update and MoveNext instead of stopping the loop part way.
        On Error Resume Next

        Do Until rrcd0.EOF
            rrcd0.Fields("UltimaDataAcquistir").Value = DateSerial(Year(rrcd0.Fields("UltimaDataAcquistir").Value), 12, 31)
            rrcd0.Fields("UltimaDatavenditer").Value = DateSerial(Year(rrcd0.Fields("UltimaDatavenditer").Value), 12, 31)

            ' Must run before importodefinitivo12 is zeroed below, otherwise the yearly carry-over
            ' would always be stored as zero.
            rrcd0.Fields("importodefinitivoAnno").Value = rrcd0.Fields("importodefinitivo12").Value

            rrcd0.Fields("importodefinitivo1").Value = 0
            rrcd0.Fields("importodefinitivo2").Value = 0
            rrcd0.Fields("importodefinitivo3").Value = 0
            rrcd0.Fields("importodefinitivo4").Value = 0
            rrcd0.Fields("importodefinitivo5").Value = 0
            rrcd0.Fields("importodefinitivo6").Value = 0
            rrcd0.Fields("importodefinitivo7").Value = 0
            rrcd0.Fields("importodefinitivo8").Value = 0
            rrcd0.Fields("importodefinitivo9").Value = 0
            rrcd0.Fields("importodefinitivo10").Value = 0
            rrcd0.Fields("importodefinitivo11").Value = 0
            rrcd0.Fields("importodefinitivo12").Value = 0


            rrcd0.Fields("ultimoprogressivoAcquisti").Value = 0
            rrcd0.Fields("Ultimoprogressivovendite").Value = 0

            rrcd0.Fields("UltimaPaginaAcquisti").Value = 0
            rrcd0.Fields("UltimaPaginaVendite").Value = 0

            rrcd0.Update()    ' Registro definitivamente.

            rrcd0.MoveNext()
        Loop
        ' fine modifica

        Close_rrcd()

        On Error Resume Next
        ridimensiona()

    End Sub

    ''' <summary>
    ''' Saving requires a description; NSezionale is checked inside Salvataggio, which quietly does
    ''' nothing when it is empty.
    ''' </summary>
    Private Sub Command5_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Command5.Click
        If IsNt(Descrizione.Text) = True Then
            MsgBox("Inserire la descrizione")
        Else
            Salvataggio()
        End If
    End Sub

    ''' <summary>
    ''' Copies the clicked row into the edit boxes and sets Id_Sezionale, which Salvataggio and
    ''' Command1 to Command3 use to find the row to change. A row with an empty IdAutonumber leaves
    ''' the current selection untouched.
    ''' </summary>
    Private Sub DataGrid1_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles DataGrid1.Click
        If DataGrid1.CurrentRow Is Nothing Then Exit Sub
        'dove non è vuoto il campo IdAutonumber...
        If Not IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IdAutonumber").Value) Then
            ' ..passalo a IdAutonumber..
            Id_Sezionale = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IdAutonumber").Value
            If Not IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("descrizione").Value) Then
                Descrizione.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("descrizione").Value

            End If
            If Not IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("AreaAttivita").Value) Then
                AreaAttività.Text = Trim(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("AreaAttivita").Value)
            End If
            If Not IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("id").Value) Then
                NSezionale.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("id").Value
            End If
        End If
    End Sub



    ''' <summary>
    ''' Selects the whole text on entry, so typing replaces the old description instead of appending
    ''' to it.
    ''' </summary>
    Private Sub Descrizione_Enter(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Descrizione.Enter
        Descrizione.SelectionStart = 0
        Descrizione.SelectionLength = Len(Descrizione.Text)
    End Sub


    ''' <summary>
    ''' Enter (13) or Tab (9) moves focus on to AreaAttività, making the three boxes a keyboard
    ''' chain that ends on NSezionale. KeyAscii is not changed here, so the key is passed on unless
    ''' it is a null character.
    ''' </summary>
    Private Sub Descrizione_KeyPress(ByVal eventSender As Object, ByVal eventArgs As KeyPressEventArgs) Handles Descrizione.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            If Not IsNt(Descrizione) Then AreaAttività.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub


    Private Sub AreaAttività_Enter(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles AreaAttività.Enter
        AreaAttività.SelectionStart = 0
        AreaAttività.SelectionLength = Len(AreaAttività.Text)
    End Sub


    ''' <summary>
    ''' Second step of the keyboard chain: Enter or Tab in AreaAttività moves focus to NSezionale,
    ''' where the same keys save the row.
    ''' </summary>
    Private Sub AreaAttività_KeyPress(ByVal eventSender As Object, ByVal eventArgs As KeyPressEventArgs) Handles AreaAttività.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            If Not IsNt(AreaAttività) Then NSezionale.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Quick save on Enter or Tab once all three boxes are filled. The row is matched on the id
    ''' column using Val of the text (for example "12a" gives 12), not on idautonumber. Only id,
    ''' descrizione and AreaAttivita are written, so unlike Salvataggio an existing row keeps its
    ''' dates and counters, and a new row gets only what the table defaults supply.
    ''' </summary>
    Private Sub NSezionale_KeyPress(ByVal eventSender As Object, ByVal eventArgs As KeyPressEventArgs) Handles NSezionale.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            If IsNt(AreaAttività) Then Exit Sub
            If IsNt(Descrizione) Then Exit Sub
            If Not IsNt(NSezionale) Then
                rrcd1.Open("select * from ivasezionale where Id=" & Val(NSezionale.Text), cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If rrcd1.EOF Then rrcd1.AddNew() ' Crea nuovo record

                With rrcd1
                    'registro tutto nella tabella
                    .Fields("id").Value = NSezionale.Text

                    .Fields("descrizione").Value = Trim(Descrizione.Text)
                    .Fields("AreaAttivita").Value = Trim(AreaAttività.Text)
                End With

                rrcd1.Update() ' Registro definitivamente.
                rrcd1.Close()
                ' Clearing the boxes and Id_Sezionale ends the edit, so the next button press
                ' needs a fresh grid click.
                Id_Sezionale = 0
                Descrizione.Text = ""
                NSezionale.Text = ""
                AreaAttività.Text = ""
                On Error Resume Next
                ridimensiona()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Adds the descrizione and AreaAttivita columns when they are missing. Because errors are
    ''' ignored, an ALTER that fails on an existing column is simply skipped. Then the grid is
    ''' loaded and Combo2 is filled with the two settlement periods: Mensile as 1 and Trimestrale as
    ''' 3.
    ''' </summary>
    Private Sub I_Iva_sezionali_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
        'se non esistono creiamo i campi necessari

        On Error Resume Next
        sql = "alter table Ivasezionale add    descrizione nvarchar(255) not null default 'Sezionale Iva' "
        cn.Execute(sql)

        sql = "alter table Ivasezionale add    AreaAttivita nvarchar(255)  null  "
        cn.Execute(sql)

        ridimensiona()

        Combo2.DisplayMember = "Text"
        Combo2.ValueMember = "Id"

        Dim dt As DataTable = New DataTable()
        dt.Columns.Add("Text", GetType(String))
        dt.Columns.Add("Id", GetType(Integer))

        dt.Rows.Add("Mensile", 1)
        dt.Rows.Add("Trimestrale", 3)

        Combo2.DataSource = dt
    End Sub
    '-----------------------------------------------------
    '-------       RIDIMENSIONA
    '------------------------------------------------------
    Dim StringaExportDataGrid1 As String
    ''' <summary>
    ''' idautonumber of the row last clicked in the grid; 0 after a delete or a quick save.
    ''' </summary>
    Dim Id_Sezionale As Double
    ''' <summary>
    ''' Reloads every IvaSezionale row into the IvaSezionale DataTable, rebinds DataGrid1 and
    ''' formats its columns. The column indices follow the select list order: 0 idautonumber
    ''' (hidden), 1 id, 2 descrizione, 3 AreaAttivita, 4 and 5 the definitive dates, 6 liquidazione.
    ''' Changing the query column order therefore shifts every header and width below.
    ''' </summary>
    Private Sub ridimensiona()
        '-----------------------------
        'Modifiche per apertura DGV
        '----------------------------
        On Error Resume Next
        Command01.CommandText = "select idautonumber,id,descrizione ,AreaAttivita, ultimadataacquistir As DataAcquistiDef, Ultimadatavenditer as DataVenditeDef,IvaSezionale.liquidazione from IvaSezionale   ORDER BY ivasezionale.id"
        ' The query text is kept in StringaExportDataGrid1 alongside the grid it fills.
        StringaExportDataGrid1 = Command01.CommandText
        IvaSezionale.Clear()
        IvaSezionale.Load(Command01.ExecuteReader)
        Command01.Dispose()
        DataGrid1.InitializeLifetimeService()
        DataGrid1.ReadOnly = False

        DataGrid1.DataSource = IvaSezionale
        DataGrid1.Refresh()
        DataGrid1.ReadOnly = True
        On Error Resume Next
        For VariabiliComuni.i = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns.Item(VariabiliComuni.i).ReadOnly = True
        Next
        DataGrid1.Columns(0).Visible = False
        DataGrid1.Columns(1).Width = 90
        DataGrid1.Columns(1).HeaderText = " Sez." & vbCrLf & " Gest.Iva"
        DataGrid1.Columns(2).Width = 180
        DataGrid1.Columns(2).HeaderText = "   descrizione " & vbCrLf & "    "

        DataGrid1.Columns(3).Width = 180
        DataGrid1.Columns(3).HeaderText = "   Area Attività " & vbCrLf & "    "

        DataGrid1.Columns(4).Width = 90
        DataGrid1.Columns(4).HeaderText = "    Data" & vbCrLf & "Def.Acq."
        DataGrid1.Columns(5).Width = 90
        DataGrid1.Columns(5).HeaderText = "    Data" & vbCrLf & "Def.Vend."

        DataGrid1.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        DataGrid1.Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        DataGrid1.Columns(6).Width = 50

        DataGrid1.Columns(1).ReadOnly = True
        DataGrid1.Columns(2).ReadOnly = True
        DataGrid1.Columns(3).ReadOnly = True
        DataGrid1.Columns(4).ReadOnly = True
        DataGrid1.Columns(5).ReadOnly = True
        '-----------------------------
        'Modifiche per Ridimensiona DGV
        '----------------------------
        On Error Resume Next
        ' Restores the scroll position and selection saved in PosStart1 and PosDgv1. Row 0 is
        ' deselected first, because the grid selects it by default after rebinding. Out-of-range
        ' indexes raise errors that On Error Resume Next skips.
        DataGrid1.FirstDisplayedScrollingRowIndex = PosStart1
        DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
        DataGrid1.Rows(0).Selected = False
        DataGrid1.Rows(PosDgv1).Selected = True
    End Sub

    Private Sub I_Iva_sezionali_FormClosed(eventSender As Object, eventArgs As FormClosedEventArgs) Handles MyBase.FormClosed

        Windows.Forms.Cursor.Current = Cursors.Default
        TreatForms.Back_Form()
    End Sub
#Region "datagrid1.Event"

    Private Sub datagrid1_WillChangeRecord(ByVal adReason As ADODB.EventReasonEnum, ByVal cRecords As Integer, ByRef adStatus As ADODB.EventStatusEnum, ByVal pRecordset As ADODB.Recordset)
        Select Case adReason
            Case ADODB.EventReasonEnum.adRsnAddNew
            Case ADODB.EventReasonEnum.adRsnClose
            Case ADODB.EventReasonEnum.adRsnDelete
            Case ADODB.EventReasonEnum.adRsnFirstChange

            Case ADODB.EventReasonEnum.adRsnMove
            Case ADODB.EventReasonEnum.adRsnRequery
            Case ADODB.EventReasonEnum.adRsnResynch
            Case ADODB.EventReasonEnum.adRsnUndoAddNew
            Case ADODB.EventReasonEnum.adRsnUndoDelete
            Case ADODB.EventReasonEnum.adRsnUndoUpdate
            Case ADODB.EventReasonEnum.adRsnUpdate
        End Select
        Dim annulla As Boolean
        If annulla Then
            adStatus = ADODB.EventStatusEnum.adStatusCancel
        End If
    End Sub
#End Region

    Private Sub CmdClose_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sets the settlement period for all sezionali at once from the list position: index 0
    ''' (Mensile) writes 1, index 1 (Trimestrale) writes 3, and any other index keeps the default of
    ''' 1. The same value goes to the contatorepd row of Id_sedeglobale, and null Contatore values
    ''' in contatorepd are set to 0 before the grid is reloaded.
    ''' </summary>
    Private Sub Combo2_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles Combo2.SelectionChangeCommitted
        Dim mesetrim As Double = 0

        mesetrim = Combo2.SelectedIndex
        Dim mese As Integer = 1
        Select Case mesetrim
            Case 0
                '  mensile
                mese = 1
            Case 1
                '  trimestrale
                mese = 3

        End Select

        cn.Execute("Update ivasezionale set liquidazione = " & mese)
        cn.Execute("Update contatorepd set liquidazione = " & mese & " where id = " & Id_sedeglobale)
        cn.Execute("Update contatorepd set Contatore = 0 where Contatore IS NULL")

        Close_rrcd()
        On Error Resume Next
        ridimensiona()
    End Sub

End Class
