' Lets the user find an already-registered VAT entry and open it for editing. The user picks a VAT
' type in Combo4, then a ledger in DCSezionale, then optionally types an invoice number. Pressing
' Enter or Tab in the number box runs Ridimensiona, which queries partitadoppia into the grid.
' Double-clicking a grid row copies its invoice number, date, site and transaction number into
' shared variables and enables Command2. Command2 checks the date against the definitive print
' date and hands off to I_IvaCorrispettiviCor or M_Iva, which read those shared variables.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports ADODB
Friend Class I_iva_Modifica
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Ridimensiona builds its whole query text here on each search.
    ''' </summary>
    Dim Stringa_sql As String
    ''' <summary>
    ''' Ridimensiona replaces this with a new command from cs on each search.
    ''' </summary>
    Dim Command01 As SqlCommand = New SqlCommand
    Dim PosDgv1 As Integer
    Dim PosStart1 As Integer
    Dim StringaExportDataGrid1 As String
    'dichiarazioni per la ricerca 
    Dim DataDefinitiva As Date
    ''' <summary>
    ''' Site of the picked row, set by the grid double-click. Command2 copies it into Sede_Passaggio
    ''' before building the temporary tables.
    ''' </summary>
    Dim C_Sede As Short
    Private StatusStrip1 As System.Windows.Forms.StatusStrip = New System.Windows.Forms.StatusStrip
    Private FilterStatusLabel As System.Windows.Forms.ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents ShowAllLabel As System.Windows.Forms.ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel("Show &All")

    Private Sub Combo4_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo4.SelectedIndexChanged
        ' Only one- or two-letter codes are taken. The English letters are turned back into the
        ' codes the queries expect: P to A, S to V, PR to AR, SD to VR.
        If IsNothing.IsNt(Combo4.Text) = False And Len(Combo4.Text) < 3 Then
            C_TipoIva = Trim(Combo4.Text)
            If C_TipoIva = "P" Then
                C_TipoIva = "A"
            End If
            If C_TipoIva = "S" Then
                C_TipoIva = "V"
            End If
            If C_TipoIva = "PR" Then
                C_TipoIva = "AR"
            End If
            If C_TipoIva = "SD" Then
                C_TipoIva = "VR"
            End If

            ' Moving to the ledger box here keeps the order: type first, then ledger.
            DCSezionale.Focus()
        End If
    End Sub
    Private Sub Combo4_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo4.Enter
        On Error Resume Next
        ' Text of one or two letters outside the accepted codes is blanked, and the whole text is
        ' then selected for retyping.
        If IsNothing.IsNt(Combo4.Text) = False And Len(Combo4.Text) < 3 Then
            If Combo4.Text = "A" Then
            ElseIf Combo4.Text = "AR" Then
            ElseIf Combo4.Text = "C" Then
            ElseIf Combo4.Text = "V" Then
            ElseIf Combo4.Text = "VR" Then
            ElseIf Combo4.Text = "VD" Then
            Else
                Combo4.Text = ""
                GoTo EndProc
            End If
        End If
EndProc:
        With Combo4
            .Select(0, Len(.Text))
        End With
    End Sub
    Private Sub Combo4_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Combo4.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Only Enter (13) and Tab (9) commit the type. Other keys are passed back unchanged.
        If KeyAscii = 13 Or KeyAscii = 9 Then
            If IsNothing.IsNt(Combo4.Text) = False And Len(Combo4.Text) < 3 Then
                C_TipoIva = Trim(Combo4.Text)
                If C_TipoIva = "P" Then
                    C_TipoIva = "A"
                End If
                If C_TipoIva = "S" Then
                    C_TipoIva = "V"
                End If
                If C_TipoIva = "PR" Then
                    C_TipoIva = "AR"
                End If
                If C_TipoIva = "SD" Then
                    C_TipoIva = "VR"
                End If
                DCSezionale.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub Combo4_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo4.Leave
        If IsNothing.IsNt(Combo4.Text) = False And Len(Combo4.Text) < 3 Then
            C_TipoIva = Trim(Combo4.Text)
            If C_TipoIva = "P" Then
                C_TipoIva = "A"
            End If
            If C_TipoIva = "S" Then
                C_TipoIva = "V"
            End If
            If C_TipoIva = "PR" Then
                C_TipoIva = "AR"
            End If
            If C_TipoIva = "SD" Then
                C_TipoIva = "VR"
            End If
        End If

        ' After mapping, a code outside this list clears C_TipoIva. DCSezionale_Enter then sends
        ' focus back here.
        If C_TipoIva = "A" Then
        ElseIf C_TipoIva = "AR" Then
        ElseIf C_TipoIva = "V" Then
        ElseIf C_TipoIva = "C" Then
        ElseIf C_TipoIva = "VR" Then
        ElseIf C_TipoIva = "VD" Then
        Else
            C_TipoIva = ""
            Exit Sub
        End If
    End Sub
    Private Sub DCSezionale_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DCSezionale.SelectionChangeCommitted
        If DCSezionale.SelectedValue Is Nothing Then
        Else
            ' SelectedValue is the ledger id, because CaricaCB at load binds the value member to
            ' id. That id is later put straight into the query text.
            C_Sezionale_Iva = DCSezionale.SelectedValue
            DCSezionale.Text = DCSezionale.GetItemText(DCSezionale.SelectedItem)
            If IsNothing.IsNt(C_Sezionale_Iva) = False Then
                Numero_Ricerca.Focus()
            End If
        End If
    End Sub
    Private Sub DCSezionale_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCSezionale.Enter
        ' While no type is set, focus returns to Combo4, so a ledger can't be chosen first.
        If IsNothing.IsNt(C_TipoIva) Then
            Combo4.Focus()
        Else
            With DCSezionale
                .Select(0, Len(DCSezionale.Text))
            End With
        End If
    End Sub

    Private Sub DCSezionale_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCSezionale.KeyPress
        If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
            ' Enter or Tab moves on to the number box only once a ledger id has been committed.
            If IsNothing.IsNt(C_Sezionale_Iva) = False Then
                Numero_Ricerca.Focus()
            End If
        End If
    End Sub

    Private Sub Ridimensiona()
        On Error Resume Next
        ' Nothing is queried until both the ledger and the type are set. Pressing Enter in the
        ' number box before that does nothing.
        If IsNothing.IsNt(C_Sezionale_Iva) Then
            Exit Sub
        End If
        If IsNothing.IsNt(C_TipoIva) Then
            Exit Sub
        End If
        DataDefinitiva = F_DataIvaDef(C_Sezionale_Iva, C_TipoIva)

        ' Every type except "C" lists entries with a contact and shows the company name. "C" lists
        ' entries of macro 1 and shows the group's details instead.
        If C_TipoIva Like "C" = False Then
            Stringa_sql = "SELECT  "
            Stringa_sql = Stringa_sql & vbCrLf & " partitadoppia.SezIva,"
            Stringa_sql = Stringa_sql & vbCrLf & " partitadoppia.TipoIva,"
            Stringa_sql = Stringa_sql & vbCrLf & " partitadoppia.NumeroFattura,"
            Stringa_sql = Stringa_sql & vbCrLf & " partitadoppia.datatransazione,"
            Stringa_sql = Stringa_sql & vbCrLf & " partitadoppia.idsede,"
            Stringa_sql = Stringa_sql & vbCrLf & " partitadoppia.NumeroTransazione, "
            Stringa_sql = Stringa_sql & vbCrLf & " contatti.NomeSocietà,"
            Stringa_sql = Stringa_sql & vbCrLf & " partitadoppia.numerofatturaacquisto,"
            Stringa_sql = Stringa_sql & vbCrLf & " partitadoppia.DataFattura"
            Stringa_sql = Stringa_sql & vbCrLf & " FROM partitadoppia  "
            Stringa_sql = Stringa_sql & vbCrLf & " left JOIN contatti ON partitadoppia.IDContatto = contatti.IdContatto"

            ' Only rows of the chosen type: "A" lists no "AR" rows, "V" no "VR" or "VD" rows.
            Stringa_sql = Stringa_sql & vbCrLf & " where partitadoppia.TipoIva = @TipoIva"
            Stringa_sql = Stringa_sql & vbCrLf & " and partitadoppia.Seziva = " & C_Sezionale_Iva
            Stringa_sql = Stringa_sql & vbCrLf & " and  partitadoppia.idcontatto >0 "
            ' Both date conditions must hold, so the later of the definitive date and
            ' DataStartElaborazione() sets the lower bound.
            Stringa_sql = Stringa_sql & vbCrLf & " and partitadoppia.datatransazione >  " & StringaData(DataDefinitiva)

            Stringa_sql = Stringa_sql & vbCrLf & " and partitadoppia.datatransazione > " & DataStartElaborazione()

            If IsNothing.IsNt(Numero_Ricerca.Text) = False Then
                ' The range runs from ten below the typed number up to the number itself. Typing
                ' 125 lists invoices 115 through 125. Without a number, every invoice after the
                ' dates is listed.
                Stringa_sql = Stringa_sql & vbCrLf & " and partitadoppia.NumeroFattura Between " & CDbl(Numero_Ricerca.Text) - 10
                Stringa_sql = Stringa_sql & vbCrLf & " and  @NumeroRicerca"
            End If
            Stringa_sql = Stringa_sql & vbCrLf & " group by  "
            Stringa_sql = Stringa_sql & vbCrLf & " partitadoppia.SezIva,"
            Stringa_sql = Stringa_sql & vbCrLf & " partitadoppia.TipoIva,"
            Stringa_sql = Stringa_sql & vbCrLf & " partitadoppia.NumeroFattura,"
            Stringa_sql = Stringa_sql & vbCrLf & " partitadoppia.DataTransazione,"
            Stringa_sql = Stringa_sql & vbCrLf & " partitadoppia.idsede,"
            Stringa_sql = Stringa_sql & vbCrLf & " partitadoppia.NumeroTransazione, "
            Stringa_sql = Stringa_sql & vbCrLf & " contatti.NomeSocietà,"
            Stringa_sql = Stringa_sql & vbCrLf & " partitadoppia.numerofatturaacquisto,"
            Stringa_sql = Stringa_sql & vbCrLf & " partitadoppia.DataFattura"
            Stringa_sql = Stringa_sql & vbCrLf & " order by "
            Stringa_sql = Stringa_sql & vbCrLf & " partitadoppia.DataTransazione,"
            Stringa_sql = Stringa_sql & vbCrLf & " partitadoppia.NumeroFattura"

        Else
            Stringa_sql = "SELECT  "
            Stringa_sql = Stringa_sql & vbCrLf & " partitadoppia.SezIva,"
            Stringa_sql = Stringa_sql & vbCrLf & " partitadoppia.TipoIva,"
            Stringa_sql = Stringa_sql & vbCrLf & " partitadoppia.NumeroFattura,"
            Stringa_sql = Stringa_sql & vbCrLf & " partitadoppia.datatransazione,"
            Stringa_sql = Stringa_sql & vbCrLf & " partitadoppia.idsede,"
            Stringa_sql = Stringa_sql & vbCrLf & " partitadoppia.NumeroTransazione, "
            Stringa_sql = Stringa_sql & vbCrLf & " Gruppicoge.Dettagli,"
            Stringa_sql = Stringa_sql & vbCrLf & " partitadoppia.numerofatturaacquisto,"
            Stringa_sql = Stringa_sql & vbCrLf & " partitadoppia.DataFattura"
            Stringa_sql = Stringa_sql & vbCrLf & " FROM partitadoppia  "
            Stringa_sql = Stringa_sql & vbCrLf & " left JOIN Gruppicoge ON partitadoppia.idGruppo = Gruppicoge.idGruppo"
            Stringa_sql = Stringa_sql & vbCrLf & " where "
            ' The "C" query has no definitive-date bound and no invoice-number range. The number
            ' box does not narrow it.
            Stringa_sql = Stringa_sql & vbCrLf & " partitadoppia.TipoIva like 'C'"
            Stringa_sql = Stringa_sql & vbCrLf & " and partitadoppia.Seziva = " & C_Sezionale_Iva
            Stringa_sql = Stringa_sql & vbCrLf & " and partitadoppia.datatransazione > " & DataStartElaborazione()

            Stringa_sql = Stringa_sql & vbCrLf & " and  partitadoppia.idmacro=1 "

            Stringa_sql = Stringa_sql & vbCrLf & " group by  "
            Stringa_sql = Stringa_sql & vbCrLf & " partitadoppia.SezIva,"
            Stringa_sql = Stringa_sql & vbCrLf & " partitadoppia.TipoIva,"
            Stringa_sql = Stringa_sql & vbCrLf & " partitadoppia.NumeroFattura,"
            Stringa_sql = Stringa_sql & vbCrLf & " partitadoppia.datatransazione,"
            Stringa_sql = Stringa_sql & vbCrLf & " partitadoppia.idsede,"
            Stringa_sql = Stringa_sql & vbCrLf & " partitadoppia.NumeroTransazione, "
            Stringa_sql = Stringa_sql & vbCrLf & " Gruppicoge.Dettagli,"
            Stringa_sql = Stringa_sql & vbCrLf & " partitadoppia.numerofatturaacquisto,"
            Stringa_sql = Stringa_sql & vbCrLf & " partitadoppia.DataFattura"
            Stringa_sql = Stringa_sql & vbCrLf & " order by "
            Stringa_sql = Stringa_sql & vbCrLf & " partitadoppia.DataTransazione,"
            Stringa_sql = Stringa_sql & vbCrLf & " partitadoppia.NumeroFattura"
        End If
        ' The connection is opened before the command is created on cs. It is closed further down,
        ' once the rows are in Elenco.
        Apri_Cs()
        Elenco = New DataTable
        Command01 = cs.CreateCommand
        Command01.CommandText = Stringa_sql
        ' @TipoIva is used only by the non-"C" query. The number parameter is added only when the
        ' query text contains @NumeroRicerca.
        Command01.Parameters.AddWithValue("@TipoIva", C_TipoIva)
        If IsNothing.IsNt(Numero_Ricerca.Text) = False Then
            Command01.Parameters.AddWithValue("@NumeroRicerca", Numero_Ricerca.Text)
        End If
        ' Keeps the SQL text that filled the grid.
        StringaExportDataGrid1 = Command01.CommandText
        Elenco.Clear()
        ' Load copies all rows into the DataTable, so the grid stays filled after cs is closed.
        Elenco.Load(Command01.ExecuteReader)
        Command01.Dispose()
        DataGrid1.InitializeLifetimeService()
        Dim source1 As New BindingSource(Elenco, Nothing)
        DataGrid1.ReadOnly = False
        DataGrid1.DataSource = source1

        ' Headers are set by position, so they depend on the SELECT column order: 2 is
        ' NumeroFattura, 3 datatransazione, 7 numerofatturaacquisto, 8 DataFattura.
        DataGrid1.Columns(2).HeaderText = "Nr.Rep.Fatt."
        DataGrid1.Columns(7).HeaderText = "N.Fatt."
        DataGrid1.Columns(8).HeaderText = "Data Fatt."
        DataGrid1.Columns(3).HeaderText = "Data Reg."

        DataGrid1.AutoResizeColumns()
        DataGrid1.RowTemplate.Height = 24
        cs.Close()
        DataGrid1.ReadOnly = True
        On Error Resume Next
        On Error Resume Next
        For i = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(i).ReadOnly = True
        Next
        ' Ledger and type are hidden because every listed row has the chosen values.
        DataGrid1.Columns(0).Visible = False
        DataGrid1.Columns(1).Visible = False
        DataGrid1.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        DataGrid1.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        ' With the nine selected columns, this hides columns 4 and 5 (site and transaction
        ' number). Columns 2, 3, 6, 7 and 8 stay visible. The double-click still reads the hidden
        ' ones by name.
        For i = 4 To DataGrid1.Columns.Count - 4
            DataGrid1.Columns(i).Visible = False
        Next
        ' With no rows this line raises an error, which On Error Resume Next passes over.
        DataGrid1.Rows(0).Selected = False
    End Sub




    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        ' Every value that the next form needs must be set, including those the grid double-click
        ' supplies.
        If IsNothing.IsNt(C_Sezionale_Iva) = False And IsNothing.IsNt(C_TipoIva) = False And IsNothing.IsNt(C_fattura) = False And IsNothing.IsNt(Sede_Passaggio) = False And IsNothing.IsNt(N_transizione) = False Then
            If ControllaDate(Data_fattura) = False Then
                MsgBox("Data inferiore alla data stampata in definitivo! ", MsgBoxStyle.Critical)
                Me.Close()
                Exit Sub
            End If
            ' The comparison is strict. An entry dated on the definitive print date itself is
            ' refused, and the form closes.
            If Data_fattura > F_DataIvaDef(C_Sezionale_Iva, C_TipoIva) Then
            Else
                MsgBox("Data inferiore alla data stampata in definitivo! ", MsgBoxStyle.Critical)
                Me.Close()
                Exit Sub
            End If
            ' Type "C" entries open in I_IvaCorrispettiviCor. All other types have their temporary
            ' tables built first and then open in M_Iva.
            If C_TipoIva = "C" Then
                TreatForms.LoadForm("I_IvaCorrispettiviCor", True)
                Me.Hide()
            Else
                CreaTemp()
                If IsNothing.IsNt(C_Sede) Or IsNothing.IsNt(N_transizione) Then Exit Sub
                ' Sede_Passaggio is set from the picked row's site before CreaTempLgg and
                ' CaricaTempPn run. The tables are filled before M_Iva loads.
                Sede_Passaggio = C_Sede
                CreaTempLgg()
                CaricaTempPn()
                Me.Cursor = Cursors.AppStarting
                TreatForms.LoadForm("M_Iva", True)
                ' The button stays disabled until a new row is double-clicked. The hidden form
                ' keeps its state for Back_Form.
                Command2.Enabled = False
                Me.Hide()
            End If
        End If
        Exit Sub
errorhandler:
        MsgBox(Err.Description)
        Resume Next
    End Sub


    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Me.Close()
    End Sub

    Private Sub DataGrid1_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles DataGrid1.DoubleClick
        Dim i As Integer

        On Error Resume Next
        ' Without a current row (an empty list) nothing is picked, and the button stays as the
        ' search left it.
        If DataGrid1.CurrentRow Is Nothing Then Exit Sub
        i = DataGrid1.CurrentRow.Index
        ' Cells are read by column name, so hiding columns or renaming headers does not affect
        ' these reads.
        C_fattura = DataGrid1.Rows.Item(i).Cells("NumeroFattura").Value
        Data_fattura = FormatDateTime(DataGrid1.Rows.Item(i).Cells("datatransazione").Value, DateFormat.ShortDate)
        C_Sede = DataGrid1.Rows.Item(i).Cells("idsede").Value
        Sede_Passaggio = DataGrid1.Rows.Item(i).Cells("idsede").Value
        N_transizione = DataGrid1.Rows.Item(i).Cells("numerotransazione").Value
        ' Shows the picked transaction number so the user can check it before pressing Command2.
        Nrmov.Text = CStr(N_transizione)
        ' Both date checks must pass before Command2 is enabled. On failure the picked invoice
        ' number goes back to zero and focus returns to the type box.
        If ControllaDate(Data_fattura) = False Then GoTo errorhandler
        If DataDefinitivaLeggi(Data_fattura) Then
        Else
            GoTo errorhandler
        End If
        Command2.Enabled = True
        Command2.Focus()
        Exit Sub
errorhandler:
        C_fattura = 0.0#
        Close_rrcd()
        Combo4.Focus()
    End Sub
    Private Sub I_iva_Modifica_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Text = F_Versione()
        ' Each ledger's text starts with up to two characters of its id: id 3 with description X
        ' shows "3 X", and id 12 shows "12 X".
        CaricaCB(DCSezionale, "SELECT IvaSezionale.ID,  LEFT(CAST(id AS NVARChar(18)), 2) + ' ' + descrizione  as descrizione From IvaSezionale  ORDER BY ivasezionale.id", "descrizione", "id")

        On Error Resume Next
        ' English clients see P, PR, S and SD. The Combo4 handlers map these back to A, AR, V and
        ' VR, so the queries always get the same codes.
        If Id_LinguaClient = "EN" Then
            With Combo4
                .Items.Add("C")
                .Items.Add("P")
                .Items.Add("PR")
                .Items.Add("S")
                .Items.Add("SD")
            End With
        Else
            With Combo4
                .Items.Add("A")
                .Items.Add("AR")
                .Items.Add("C")
                .Items.Add("V")
                .Items.Add("VR")
            End With
        End If

        ' Reads a starting DataDefinitiva from ledger 1. Ridimensiona replaces it with the value
        ' for the chosen ledger and type before querying.
        TblInput = " select * from ivasezionale where id = 1"
        rrcd0.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        If rrcd0.EOF Then
            GoTo EndFunc
        Else
            rrcd0.MoveFirst()
            DataDefinitiva = rrcd0.Fields("UltimaDataAcquistir").Value
        End If
EndFunc:
        Close_rrcd()
        ' Clears the row picked in any earlier use of the form. Command2 then finds nothing until
        ' a new row is double-clicked.
        C_fattura = 0.0#
        C_Sede = 0
        Sede_Passaggio = 0.0#
        N_transizione = 0.0#
        Nrmov.Text = CStr(0)
        On Error Resume Next

        Exit Sub

    End Sub

    Private Sub I_iva_Modifica_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Back_Form runs whichever way the form closes, including the closes in Command2_Click
        ' after a failed date check.
        Back_Form()
    End Sub


    Private Sub Numero_Ricerca_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Numero_Ricerca.Enter
        With Numero_Ricerca
            .Select(0, Len(.Text))
        End With
        ' Entering the number box starts a new search, so the previous pick can't be confirmed
        ' until a row is picked again.
        Command2.Enabled = False
    End Sub

    Private Sub Numero_Ricerca_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Numero_Ricerca.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Enter or Tab runs the search. The key itself still reaches the text box.
        If KeyAscii = 13 Or KeyAscii = 9 Then
            Ridimensiona()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub DataGrid1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp
        On Error Resume Next
        If DataGrid1 Is Nothing Then Exit Sub
        ' F12 sets the row template height to 19. The template affects only rows that are added
        ' later.
        If eventArgs.KeyCode = Keys.F12 Then
            DataGrid1.RowTemplate.Height = 19
        Else
        End If
    End Sub
End Class
