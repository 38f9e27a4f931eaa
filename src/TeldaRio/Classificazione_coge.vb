' Maintains the chart of accounts table gruppicoge. Each row links three descriptions (gruppi,
' sottogruppi, dettagli) to a code category.number.number1, stored as budgetitem, and to
' reclassification ids for the ETS statement (IdMacro, IDBilETS) and the CEE scheme (IDBilCee).
' The user moves through the fields in a fixed order: quadro, three chapter combos, CEE, group,
' subgroup, details, category, number, sub number. Enter or Tab in each field fills the next list
' and moves focus, until Command4 validates the form and Salvataggio inserts or updates the row.
' Form-level fields carry the choices between handlers, and N_riga holds the IdNum of the row
' being edited. Ridimensiona reloads the grid after each change, and Command13 normalises the
' codes and generates per-project budget rows before closing.
Option Explicit On
Imports ADODB
Imports Microsoft.Office.Interop


Partial Friend Class Classificazione_coge
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Texts of the group, subgroup and details fields, captured when focus enters the quadro or
    ''' CEE combo; C_Con is also used to prefill the subgroup combo when no row is being edited.
    ''' </summary>
    Dim C_Mas, C_Con, C_SubC As String
    ''' <summary>
    ''' Id of the chosen BilancioQuadriETS row, saved as IdMacro and used to filter the chapter and
    ''' CEE lists; the values 3 and 5 skip the first two chapter levels, and 4 and 6 switch the CEE
    ''' list to macro 7.
    ''' </summary>
    Dim C_Quadro As Double
    ''' <summary>
    ''' IdNum of the chosen GruppiCogeRiclCee row, written to IDBilCee on save.
    ''' </summary>
    Dim C_Cee As Double
    ''' <summary>
    ''' Par1 and Par2 keys of BilancioRiclETSConn that narrow the second and third chapter lists; an
    ''' empty value means no filter at that level.
    ''' </summary>
    Dim C_Par1, C_Par2 As String
    ''' <summary>
    ''' Id of the chosen BilancioRiclETSConn row (third chapter), written to IDBilETS;
    ''' VisualizzaCapitoliBil derives all three chapter texts from it.
    ''' </summary>
    Dim C_IdBilEts As Double
    ''' <summary>
    ''' Command object replaced, run and disposed by Ridimensiona on every grid reload.
    ''' </summary>
    Dim Command As New System.Data.SqlClient.SqlCommand
    ''' <summary>
    ''' First visible grid row and current row, saved before a reload so Ridimensiona can scroll
    ''' back and reselect the same row afterwards.
    ''' </summary>
    Private PosStart1 As Double
    Private PosDgv1 As Double
    ''' <summary>
    ''' Text of the last grid query; Command8 exports only once this is set, which happens the first
    ''' time Ridimensiona runs.
    ''' </summary>
    Dim StringaExportDataGrid1 As String
    ''' <summary>
    ''' Holds the subgroup text written to the sottogruppi column; it is cut to 50 characters before
    ''' it goes into queries or the save.
    ''' </summary>
    Dim IDsottogruppo As String
    ''' <summary>
    ''' Holds the group text written to the gruppi column and used to filter the subgroup list; it
    ''' is cut to 50 characters when details is entered and on save.
    ''' </summary>
    Dim IdGruppo As String
    Dim Sottogruppo As String
    ''' <summary>
    ''' IdNum of the gruppicoge row loaded for editing; Nothing (0) means the next save inserts a
    ''' new row. Visualizza sets it, and a successful save or Command2 clears it.
    ''' </summary>
    Dim N_riga As Double
    ''' <summary>
    ''' C_Codice holds the IdGruppi value of the chosen ETS row, which is saved with the record.
    ''' </summary>
    Dim Id_gruppi, C_Codice As String
    Private C_GruppoCee As Double
    ''' <summary>
    ''' Shared buffer for the SQL text; each builder starts a new text by assigning it before
    ''' appending.
    ''' </summary>
    Private sql As String
    ''' <summary>
    ''' Progress bar step and position used by FormattaGC; CaricaBudgets declares its own locals
    ''' with the same names.
    ''' </summary>
    Dim PP, P As Double
    Private StatusStrip1 As New System.Windows.Forms.StatusStrip
    Private FilterStatusLabel As New System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents ShowAllLabel As New System.Windows.Forms.ToolStripStatusLabel("Show &All")
    ''' <summary>
    ''' Brings every gruppicoge code to the configured widths. It first looks for any row whose
    ''' category length differs from Mastro_lungo, or whose budgetitem length differs from the three
    ''' widths plus two dots. If no such row exists, it returns without writing. Otherwise every row
    ''' is rewritten: a numeric category, number and number1 are zero-padded, and budgetitem is
    ''' rebuilt from them. With widths 3, 2 and 3, category 5, number 7 and number1 12 become 005,
    ''' 07 and 012, and budgetitem becomes 005.07.012.
    ''' </summary>
    Private Sub FormattaGC()

        On Error Resume Next
        Dim Variabile As String
        Dim LunMastro, LunConto, LunSConto As Integer
        LunMastro = Mastro_lungo()
        LunConto = Conto_lungo
        LunSConto = SConto_lungo
        ' Any row whose category has the wrong width means the table needs reformatting.
        rrcd1.Open("Select * from gruppicoge where not len(category) = " & LunMastro, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If rrcd1.EOF = True Then
            rrcd1.Close()
            ' The expected budgetitem width is mastro + conto + subconto + 2 for the two
            ' separating dots, e.g. 3 + 2 + 3 + 2 = 10.
            rrcd1.Open("Select * from gruppicoge where not len(BudgetItem) = " & LunMastro + LunConto + LunSConto + 2, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If rrcd1.EOF = True Then
                rrcd1.Close()
                Exit Sub
            End If
        End If
        rrcd1.Close()
        ' The table is reopened in full so that every row is rewritten, not only the rows found by
        ' the checks above.
        rrcd1.Open("gruppicoge", cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If rrcd1.EOF = False Then
            rrcd1.MoveLast()
            ' Step per row so the bar fills once over the table, e.g. maximum 100 and 40 rows give
            ' 2.5; MoveLast runs before RecordCount is read, and MoveFirst returns to the start
            ' for the loop.
            PP = ProgressBar1.Maximum / rrcd1.RecordCount
            rrcd1.MoveFirst()
            P = 0
        End If
        ProgressBar1.Visible = True
        Do While rrcd1.EOF = False
            Variabile = ""
            For i = 0 To LunMastro
                Variabile = Variabile & "0"
            Next
            ' Only numeric categories are padded; a text category is copied unchanged.
            If IsNumeric(rrcd1.Fields("category").Value) Then
                ApriSql.Stringa = FormatIntZero(rrcd1.Fields("category").Value, LunMastro, "0")
            Else
                ApriSql.Stringa = rrcd1.Fields("category").Value
            End If
            ' budgetitem is rebuilt from scratch: it starts as the category, and the padded number
            ' and number1 are appended after dots.
            rrcd1.Fields("budgetitem").Value = ApriSql.Stringa
            rrcd1.Fields("category").Value = ApriSql.Stringa
            ApriSql.Stringa = FormatIntZero(rrcd1.Fields("Number").Value, LunConto, "0")
            rrcd1.Fields("budgetitem").Value = rrcd1.Fields("budgetitem").Value & "." & ApriSql.Stringa
            rrcd1.Fields("number").Value = ApriSql.Stringa
            ApriSql.Stringa = FormatIntZero(rrcd1.Fields("Number1").Value, LunSConto, "0")
            rrcd1.Fields("budgetitem").Value = rrcd1.Fields("budgetitem").Value & "." & ApriSql.Stringa
            rrcd1.Fields("number1").Value = ApriSql.Stringa
            ApriSql.Stringa = rrcd1.Fields("budgetitem").Value
            rrcd1.Update()
            ' Setting Value above Maximum would throw, so the position wraps to zero before it
            ' would overshoot.
            If P + PP > ProgressBar1.Maximum Then
                P = 0
            End If
            P = P + PP
            ProgressBar1.Value = P
            rrcd1.MoveNext()
        Loop
        rrcd1.Close()
        ProgressBar1.Visible = False


    End Sub
    ''' <summary>
    ''' Reads a flag stored as Lunghezza in row id 5 of TabellaUilityConti. When that row is
    ''' missing, the method creates it with 0 and returns False. A stored value is negated and then
    ''' converted to Boolean, so 0 gives False and any other value, e.g. 1 becoming -1, gives True.
    ''' </summary>
    Private Function AbilitaOng() As Boolean
        Dim Ritorno As Boolean = False

        rrcd1.Open("select * from TabellaUilityConti where id = 5", cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        If rrcd1.EOF = True Then
            rrcd1.AddNew()
            rrcd1.Fields("id").Value = 5
            rrcd1.Fields("Lunghezza").Value = 0
            rrcd1.Fields("descrizione").Value = "Budget Ong Automatico"
            rrcd1.Update()
        Else
            rrcd1.MoveFirst()
            Ritorno = (rrcd1.Fields("Lunghezza").Value * -1)
        End If
        Close_rrcd()
        Return Ritorno
    End Function
    ''' <summary>
    ''' Selects the whole text on entry so typing replaces the previous code; several other fields
    ''' below follow the same pattern.
    ''' </summary>
    Private Sub Category_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Category.Enter

        With Category
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With

    End Sub
    ''' <summary>
    ''' Enter (13) or Tab (9) confirms the category: it is upper-cased and focus moves on to the
    ''' account number.
    ''' </summary>
    Private Sub Category_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Category.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            Category.Text = UCase$(Category.Text)
            Number.Enabled = True
            Number.Focus()
        End If
        ' The key is handed back unchanged; Handled is set only for a zero key code.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Toggling the check box reloads the grid, switching the filter for duplicate codes and
    ''' missing reclassifications on or off.
    ''' </summary>
    Private Sub Check1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check1.Click
        Ridimensiona()
    End Sub
    ''' <summary>
    ''' Clears every field and the stored selections so a new entry can start.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Azzera()
    End Sub
    ''' <summary>
    ''' Finalises the chart and closes the form. Rows without an IDGruppo first get IdNum * 1000 +
    ''' Id_sedeglobale, e.g. IdNum 42 with Id_sedeglobale 7 gives 42007. This has to come first
    ''' because CaricaBudgets matches and writes conti rows by IDGruppo. The codes are then
    ''' normalised by FormattaGC, and budget rows are generated for the current year and the next.
    ''' </summary>
    Private Sub Command13_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command13.Click

        sql = "update gruppicoge set IDGruppo = IdNum * 1000 + " & Id_sedeglobale
        sql = sql & vbCrLf & " where IDGruppo is null or IDGruppo = 0"
        EseguiSqlComm(sql)
        FormattaGC()

        Dim AnnoC As Integer
        AnnoC = Year(Today)
        CaricaBudgets(AnnoC)
        AnnoC = Year(Today) + 1
        CaricaBudgets(AnnoC)

        Me.Close()
        Exit Sub
ERR_Renamed:
        MsgBox(Err.Description)
        Resume Next
    End Sub
    ''' <summary>
    ''' Uses the selected grid row as a template. Visualizza fills the form from it, and then N_riga
    ''' is cleared so the save inserts a new row. The sub-account number and budgetitem are emptied,
    ''' so Dettagli_Enter proposes the next free number1 and rebuilds the code.
    ''' </summary>
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        Visualizza()
        N_riga = Nothing
        ApriSql.Stringa = IdGruppo
        Number1.Text = ""
        Budgetitem.Text = ""
        Dettagli_Enter(Dettagli, New System.EventArgs())
        DCQuadroBil.Focus()
    End Sub
    ''' <summary>
    ''' Deletes the selected gruppicoge row after confirmation, but only when no conti or
    ''' partitadoppia row refers to its IDGruppo.
    ''' </summary>
    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        Dim I As Integer

        If IsNt(DataGrid1.Rows.Count) Then
            Exit Sub
        Else

            Dim Risposta As MsgBoxResult

            Risposta = MsgBox(S_SicuroCancella, MsgBoxStyle.YesNo + MsgBoxStyle.Question)
            If Risposta = MsgBoxResult.Yes Then

                Dim connection As ADODB.Connection = New ADODB.ConnectionClass

                I = DataGrid1.CurrentRow.Index
                With rrcd1
                    ' Cell 0 is the hidden IDGruppo column, the first in Ridimensiona's SELECT;
                    ' any match in conti means the account is in use, and nothing is deleted.
                    .Open("select * from conti where idGruppo = " & DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(0).Value, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    If .EOF = False Then
                        MsgBox(S_DatoUsato)
                        .Close()
                        Exit Sub
                    End If
                    .Close()
                End With
                With rrcd1
                    .Open("select * from partitadoppia where idgruppo = " & DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(0).Value, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                    If .EOF = False Then
                        MsgBox(S_DatoUsato)
                        .Close()
                        Exit Sub
                    End If
                    .Close()
                End With

                ' The delete itself is keyed on IdNum, not on the IDGruppo used by the checks
                ' above.
                sql = "delete from gruppicoge where IdNum =" & DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IdNum").Value
                EseguiSqlComm(sql)

                ' The grid is reloaded and the form cleared so no field still refers to the
                ' deleted row.
                Ridimensiona()
                Azzera()


            End If

        End If
    End Sub
    ''' <summary>
    ''' Save button. It checks that group, quadro, subgroup, details, ETS account, budgetitem and
    ''' category are present. When one is missing, it sets ApriSql.Errore and moves focus to a field
    ''' to fill. Otherwise it calls Salvataggio, and the grid is reloaded and the form cleared only
    ''' when Salvataggio leaves Errore False.
    ''' </summary>
    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click

        On Error Resume Next
        If IsNt(IdGruppo) Then
            MsgBox(S_NonCompleto)
            ApriSql.Errore = True
            Exit Sub
        End If
        If IsNt(C_Quadro) Then
            MsgBox(S_NonCompleto)
            DCQuadroBil.Focus()
            ApriSql.Errore = True
            Exit Sub
        End If

        If IsNt(IDsottogruppo) Then
            MsgBox(S_NonCompleto)
            DataCombo2.Focus()
            ApriSql.Errore = True
            Exit Sub
        End If

        If IsNt(Dettagli.Text) Then
            MsgBox(S_NonCompleto)
            Dettagli.Focus()
            ApriSql.Errore = True
            Exit Sub
        End If

        If IsNt(C_IdBilEts) Then
            MsgBox(S_NonCompleto)
            DCQuadroBil.Focus()
            ApriSql.Errore = True
            Exit Sub
        End If

        If IsNt(IDsottogruppo) Then
            MsgBox(S_NonCompleto)
            ApriSql.Errore = True
            Exit Sub
        End If
        If IsNt(Budgetitem.Text) Then
            MsgBox(S_NonCompleto)
            Category.Focus()
            ApriSql.Errore = True
            Exit Sub
        End If
        If IsNt(Category.Text) Then
            MsgBox(S_NonCompleto)
            Category.Focus()
            ApriSql.Errore = True
            Exit Sub
        End If

        Salvataggio()

        If ApriSql.Errore = False Then
            Ridimensiona()
            Azzera()
            DCQuadroBil.Focus()

        End If
    End Sub
    ''' <summary>
    ''' When a row is being edited, its stored group text is looked up by IdNum through CaricaValore
    ''' before the text is selected.
    ''' </summary>
    Private Sub DataCombo1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataCombo1.Enter

        If IsNt(N_riga) = False Then
            DataCombo1.Text = CaricaValore("Gruppicoge", "gruppi", "IdNum", N_riga)

        End If
        With DataCombo1
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With
    End Sub

    ''' <summary>
    ''' Choosing a group from the list stores its text and reloads the subgroup combo with the
    ''' distinct subgroups already used under that group.
    ''' </summary>
    Private Sub DataCombo1_SelectionChangeCommitted(sender As Object, e As System.EventArgs) Handles DataCombo1.SelectionChangeCommitted

        If DataCombo1.SelectedValue Is Nothing Then Exit Sub
        IdGruppo = DataCombo1.SelectedValue
        If IsNt(IdGruppo) = False Then
            IdGruppo = Apostrofo(IdGruppo)
            Me.Cursor = Cursors.AppStarting
            sql = "SELECT Sottogruppi From gruppicoge "
            ' Single quotes are doubled so a group name containing an apostrophe stays inside the
            ' SQL string literal.
            sql = sql & vbCrLf & " where Gruppi = '" & Replace(IdGruppo, "'", "''") & "'  "
            sql = sql & vbCrLf & " GROUP BY Sottogruppi  ORDER BY Sottogruppi"
            CaricaCB(DataCombo2, sql, "sottogruppi", "sottogruppi")
            ' When editing, the subgroup combo shows the saved subgroup of the edited row.
            If IsNt(N_riga) = False Then
                DataCombo2.Text = CaricaValore("Gruppicoge", "sottogruppi", "IdNum", N_riga)
            End If
            Me.Cursor = Cursors.Default
        End If
        DataCombo2.Enabled = True
        DataCombo2.Focus()


    End Sub

    ''' <summary>
    ''' Enter or Tab accepts typed group text, which may be a new group not yet in the list. The
    ''' subgroup list is filled as on a list selection. With no row being edited, the subgroup typed
    ''' earlier (C_Con) is restored.
    ''' </summary>
    Private Sub DataCombo1_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataCombo1.KeyPress

        If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
            On Error Resume Next
            IdGruppo = DataCombo1.Text
            C_Mas = DataCombo1.Text
            If IsNt(IdGruppo) = False Then
                IdGruppo = Apostrofo(IdGruppo)
                C_Mas = IdGruppo
                Me.Cursor = Cursors.AppStarting
                sql = "SELECT Sottogruppi From gruppicoge "
                sql = sql & vbCrLf & " where Gruppi = '" & Replace(IdGruppo, "'", "''") & "'  "
                sql = sql & vbCrLf & " GROUP BY Sottogruppi  ORDER BY Sottogruppi"
                CaricaCB(DataCombo2, sql, "sottogruppi", "sottogruppi")
                If IsNt(N_riga) = False Then
                    DataCombo2.Text = CaricaValore("Gruppicoge", "sottogruppi", "IdNum", N_riga)
                Else
                    If IsNt(C_Con) = False Then
                        DataCombo2.Text = C_Con
                    End If
                End If
                Me.Cursor = Cursors.Default
            End If
            DataCombo2.Enabled = True
            DataCombo2.Focus()
        End If
    End Sub
    ''' <summary>
    ''' A subgroup needs a group, so with no group chosen, focus goes back to the group combo.
    ''' Otherwise the list is rebuilt for the current group on every entry, so it follows a changed
    ''' group.
    ''' </summary>
    Private Sub DataCombo2_Enter(sender As Object, e As System.EventArgs) Handles DataCombo2.Enter

        If IsNt(IdGruppo) Then
            DataCombo1.Focus()
            Exit Sub
        End If

        If IsNt(N_riga) = False Then
            DataCombo2.Text = CaricaValore("Gruppicoge", "sottogruppi", "IdNum", N_riga)
        End If

        sql = "SELECT Sottogruppi From gruppicoge "
        sql = sql & vbCrLf & " where Gruppi = '" & Replace(IdGruppo, "'", "''") & "'  "
        sql = sql & vbCrLf & " GROUP BY Sottogruppi  ORDER BY Sottogruppi"
        CaricaCB(DataCombo2, sql, "sottogruppi", "sottogruppi")
        If IsNt(N_riga) = False Then
            DataCombo2.Text = CaricaValore("Gruppicoge", "sottogruppi", "IdNum", N_riga)
        Else
            If IsNt(C_Con) = False Then
                DataCombo2.Text = C_Con
            End If
        End If

        On Error Resume Next
        With DataCombo2
            .SelectionStart = 0
            .SelectionLength = Len(DataCombo2.Text)
        End With

    End Sub

    ''' <summary>
    ''' Enter or Tab accepts the typed subgroup, remembers it in C_Con and moves to details, whether
    ''' or not any text was typed.
    ''' </summary>
    Private Sub DataCombo2_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataCombo2.KeyPress

        If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then 'premuto il tasto Invio

            On Error Resume Next
            IDsottogruppo = DataCombo2.Text
            If IsNt(IDsottogruppo) = False Then
                IDsottogruppo = Apostrofo(IDsottogruppo)
                C_Con = IDsottogruppo

                Dettagli.Enabled = True
                Dettagli.Focus()
            Else
                C_Con = DataCombo2.Text
                Dettagli.Enabled = True
                Dettagli.Focus()

            End If

        End If
    End Sub

    ''' <summary>
    ''' Double-clicking a row loads it into the form for editing; the scroll and row positions are
    ''' saved first, so the grid returns to the same place when the save reloads it.
    ''' </summary>
    Private Sub DataGrid1_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataGrid1.DoubleClick
        If IsNt(DataGrid1.Rows.Count) Then
            Exit Sub
        End If

        On Error Resume Next

        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid1.CurrentRow.Index

        Visualizza()
        If IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idQuadro").Value) = False Then
            C_Quadro = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idQuadro").Value
        End If
        DCQuadroBil.Focus()
    End Sub
    ''' <summary>
    ''' Enter or Tab accepts the details text, passes it through Apostrofo and moves on to the
    ''' category code.
    ''' </summary>
    Private Sub Dettagli_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Dettagli.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            Dettagli.Text = Apostrofo(Dettagli.Text)
            Category.Enabled = True
            Category.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Fills the quadro list, and the group and subgroup lists with the distinct values already in
    ''' gruppicoge, then loads the grid and clears the form. The subgroup list is unfiltered at this
    ''' point; choosing a group narrows it.
    ''' </summary>
    Private Sub Classificazione_coge_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        CaricaCB(DCQuadroBil, "SELECT IdQuadro,Quadro From BilancioQuadriETS ", "Quadro", "IdQuadro")
        sql = "SELECT Gruppi From gruppicoge "
        sql = sql & vbCrLf & " GROUP BY gruppi "
        sql = sql & vbCrLf & " ORDER BY Gruppi"
        CaricaCB(DataCombo1, sql, "gruppi", "gruppi")

        On Error Resume Next
        sql = "SELECT Sottogruppi From gruppicoge "
        sql = sql & vbCrLf & " GROUP BY Sottogruppi  ORDER BY Sottogruppi"
        CaricaCB(DataCombo2, sql, "sottogruppi", "sottogruppi")

        On Error Resume Next
        Call Ridimensiona()
        Azzera()
        Me.Cursor = System.Windows.Forms.Cursors.Default

    End Sub
    ''' <summary>
    ''' Stretches the title label across the form and sizes the grid to the remaining area, with
    ''' margins of 29 and 45 pixels.
    ''' </summary>
    Private Sub Classificazione_coge_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize

        On Error Resume Next
        Label21.Width = Me.Width
        Label21.SetBounds(0, 0, Me.Width, 0, BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)
        DataGrid1.Width = Me.Width - 29
        DataGrid1.Height = Me.Height - DataGrid1.Top - 45
    End Sub
    ''' <summary>
    ''' Back_Form runs whenever the form closes, including the close done by Command13.
    ''' </summary>
    Private Sub Classificazione_coge_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Call Back_Form()
    End Sub

    Private Sub Number_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Number.Enter

        With Number
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With

    End Sub

    ''' <summary>
    ''' Focus moves to the sub-account only when the account number is numeric; any other text
    ''' leaves focus in this field.
    ''' </summary>
    Private Sub Number_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Number.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = 13 Or KeyAscii = 9 Then
            If IsNumeric(Number.Text) Then
                Number1.Enabled = True
                Number1.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub

    Private Sub Number1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Number1.Enter

        With Number1
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With

    End Sub

    ''' <summary>
    ''' Final check before saving, run when both numbers are numeric. Focus goes to the first empty
    ''' required field, or a code longer than its configured width is rejected. Otherwise each part
    ''' is left-padded with zeros, and budgetitem is built as category.number.number1. Unless that
    ''' code already occurs more than once, focus then moves to the save button.
    ''' </summary>
    Private Sub Number1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Number1.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim Appoggio As String
        Dim Mastro, Conto, SConto As Integer
        Dim Besogno As Integer

        If KeyAscii = 13 Or KeyAscii = 9 Then
            If IsNumeric(Number1.Text) And IsNumeric(Number.Text) Then
                If IsNt(DataCombo2.Text) Then
                ElseIf DataCombo2.Text = "" Then
                    DataCombo2.Enabled = True
                    DataCombo2.Focus()
                ElseIf IsNt(C_Quadro) Then
                    DCQuadroBil.Enabled = True
                    DCQuadroBil.Focus()
                ElseIf IsNt(C_IdBilEts) Then
                    DCQuadroBil.Enabled = True
                    DCQuadroBil.Focus()
                ElseIf IsNt(DataCombo1.Text) Then
                    DataCombo1.Enabled = True
                    DataCombo1.Focus()
                ElseIf IsNt(Dettagli.Text) Then
                    Dettagli.Enabled = True
                    Dettagli.Focus()
                ElseIf IsNt(Category.Text) Then
                    DataCombo2.Enabled = True
                    DataCombo2.Focus()
                ElseIf IsNt(Number.Text) Then
                    Number.Focus()
                ElseIf IsNt(Number1.Text) Then
                    Number1.Focus()
                ElseIf Len(Category.Text) > Mastro_lungo() Then
                    MsgBox(S_InfoLenLedger() & Mastro_lungo() & S_ShCaratteri())
                    Category.Focus()
                ElseIf Len(Number.Text) > Conto_lungo() Then
                    MsgBox(S_InfoLenAccount() & Conto_lungo() & S_ShCaratteri())
                    Number.Focus()
                ElseIf Len(Number1.Text) > SConto_lungo() Then
                    MsgBox(S_InfoLenSubAccount() & SConto_lungo() & S_ShCaratteri())
                    Number1.Focus()

                Else
                    Mastro = Mastro_lungo()
                    Conto = Conto_lungo()
                    SConto = SConto_lungo()


                    ' Padding example with mastro width 3: category 5 needs 2 zeros and becomes
                    ' 005; a category already at full width is left alone.
                    If Len(Category.Text) < Mastro Then
                        Besogno = Mastro_lungo() - Len(Category.Text)
                        Appoggio = ""
                        If IsNt(Besogno) = False Then
                            For i = 0 To Besogno - 1
                                Appoggio = Appoggio & "0"
                            Next
                        End If
                        Category.Text = Appoggio & Category.Text
                    End If

                    Budgetitem.Text = Category.Text & "."

                    ' When the number is already at full width, Besogno is 0, the For loop runs no
                    ' times and the number is used as typed.
                    Besogno = Conto_lungo() - Len(Number.Text)
                    Appoggio = ""
                    If IsNt(Besogno) = False Then
                        For i = 0 To Besogno - 1
                            Appoggio = Appoggio & "0"
                        Next
                    End If
                    Budgetitem.Text = Budgetitem.Text & Appoggio & Number.Text & "."

                    Besogno = SConto_lungo() - Len(Number1.Text)
                    Appoggio = ""
                    If IsNt(Besogno) = False Then
                        For i = 0 To Besogno - 1
                            Appoggio = Appoggio & "0"
                        Next
                    End If
                    Budgetitem.Text = Budgetitem.Text & Appoggio & Number1.Text
                    ' A final part made only of zeros shrinks to a single 0. A dot followed by n
                    ' zeros (n from 2 to 9) is cut by n - 1 characters, and no later test then
                    ' matches. For example, 005.07.000 ends in .000, loses two characters and
                    ' becomes 005.07.0, while 005.07.012 is left unchanged.
                    If Strings.Right(Budgetitem.Text, 10) = ".000000000" Then Budgetitem.Text = Strings.Left(Budgetitem.Text, Len(Budgetitem.Text) - 8)
                    If Strings.Right(Budgetitem.Text, 9) = ".00000000" Then Budgetitem.Text = Strings.Left(Budgetitem.Text, Len(Budgetitem.Text) - 7)
                    If Strings.Right(Budgetitem.Text, 8) = ".0000000" Then Budgetitem.Text = Strings.Left(Budgetitem.Text, Len(Budgetitem.Text) - 6)
                    If Strings.Right(Budgetitem.Text, 7) = ".000000" Then Budgetitem.Text = Strings.Left(Budgetitem.Text, Len(Budgetitem.Text) - 5)
                    If Strings.Right(Budgetitem.Text, 6) = ".00000" Then Budgetitem.Text = Strings.Left(Budgetitem.Text, Len(Budgetitem.Text) - 4)
                    If Strings.Right(Budgetitem.Text, 5) = ".0000" Then Budgetitem.Text = Strings.Left(Budgetitem.Text, Len(Budgetitem.Text) - 3)
                    If Strings.Right(Budgetitem.Text, 4) = ".000" Then Budgetitem.Text = Strings.Left(Budgetitem.Text, Len(Budgetitem.Text) - 2)
                    If Strings.Right(Budgetitem.Text, 3) = ".00" Then Budgetitem.Text = Strings.Left(Budgetitem.Text, Len(Budgetitem.Text) - 1)

                    Dim rrappoggio As New ADODB.Recordset


                    ' Looks up the built budgetitem in gruppicoge; only two or more existing rows
                    ' block the step here, while Salvataggio repeats the check and excludes the
                    ' row being edited.
                    sql = "select * from gruppicoge where budgetitem = '" & Replace(Budgetitem.Text, "'", "''") & "'"

                    With rrappoggio
                        .Open(sql, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                        If Not .EOF Then
                            .MoveLast()
                            If .RecordCount > 1 Then
                                MsgBox(S_DoubledNA())
                                .Close()
                                Exit Sub
                            End If
                        End If
                        .Close()


                    End With


                    ' Errore is cleared and focus goes to the save button, whose click runs
                    ' Command4.
                    ApriSql.Errore = False
                    Command4.Focus()

                End If
            End If
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Choosing a subgroup from the list prefills the category and account number from an existing
    ''' row with the same group and subgroup. Only empty fields are filled, so typed codes are kept;
    ''' focus then moves to details.
    ''' </summary>
    Private Sub DataCombo2_SelectionChangeCommitted(sender As Object, e As System.EventArgs) Handles DataCombo2.SelectionChangeCommitted


        If DataCombo2.SelectedValue Is Nothing Then Exit Sub

        On Error Resume Next
        IDsottogruppo = DataCombo2.SelectedValue
        If IsNt(IDsottogruppo) = False Then
            IDsottogruppo = Apostrofo(IDsottogruppo)
            sql = "SELECT * From gruppicoge "
            sql = sql & vbCrLf & " where Gruppi = '" & Replace(IdGruppo, "'", "''") & "'  "
            sql = sql & vbCrLf & " AND Sottogruppi = '" & Replace(IDsottogruppo, "'", "''") & "'  "

            With rrcd30

                .Open(sql, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

                If Not .EOF Then
                    If IsNt(Category.Text) Then
                        Category.Text = .Fields("category").Value
                    End If

                    If IsNt(Number.Text) Then
                        Number.Text = .Fields("number").Value
                    End If

                End If
                .Close()
            End With

            Dettagli.Enabled = True
            Dettagli.Focus()

        End If
        Exit Sub

ERR_Renamed:
        MsgBox(Err.Description)

    End Sub

    ''' <summary>
    ''' Prepares the codes when details is entered. Group and subgroup are cut to 50 characters, and
    ''' details defaults to the subgroup text. Empty category and number are copied from an existing
    ''' row with the same group and subgroup. An empty sub-account gets the next free number, and
    ''' budgetitem is rebuilt from the parts.
    ''' </summary>
    Private Sub Dettagli_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Dettagli.Enter

        If Len(IdGruppo) > 50 Then
            IdGruppo = Mid(IdGruppo, 1, 50)
        End If

        If Len(IDsottogruppo) > 50 Then
            IDsottogruppo = Mid(IDsottogruppo, 1, 50)
        End If

        If IsNt(Dettagli.Text) Then
            Dettagli.Text = IDsottogruppo
        End If


        IDsottogruppo = Apostrofo(IDsottogruppo)
        sql = "SELECT * From gruppicoge "
        sql = sql & vbCrLf & " where Gruppi = '" & Replace(IdGruppo, "'", "''") & "'  "
        sql = sql & vbCrLf & " AND Sottogruppi = '" & Replace(IDsottogruppo, "'", "''") & "'  "

        With rrcd30

            .Open(sql, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            If Not .EOF Then
                If IsNt(Category.Text) Then
                    Category.Text = .Fields("category").Value
                End If

                If IsNt(Number.Text) Then
                    Number.Text = .Fields("number").Value
                End If

            End If
            .Close()
        End With

        If IsNt(Number1.Text) Then

            ' The next sub-account is one more than the number1 of the last row, in budgetitem
            ' order, with the same category and number; e.g. a last value of 012 gives 13. With no
            ' such row it starts at 1.
            TblInput = "Select * from GruppiCoGe  "
            TblInput = TblInput & "where GruppiCoGe.Category = '" & Replace(Category.Text, "'", "''") & "'"
            TblInput = TblInput & " and GruppiCoGe.Number = '" & Replace(Number.Text, "'", "''") & "'"
            TblInput = TblInput & " ORDER by GruppiCoGe.BudgetItem "
            rrcd0.Open(TblInput, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            Number1.Text = 1
            If rrcd0.EOF = True Then
            Else
                rrcd0.MoveFirst()
                ' A value that cannot be incremented jumps to the label, which still closes the
                ' recordset and keeps the number reached so far.
                On Error GoTo ERR_Renamed
                Number1.Text = rrcd0.Fields("number1").Value + 1
                rrcd0.MoveLast()
                Number1.Text = rrcd0.Fields("number1").Value + 1
            End If
ERR_Renamed:
            rrcd0.Close()
        End If
        ' budgetitem is rebuilt only when a category exists. Number and number1 are padded with
        ' FormatIntZero, so 7 and 13 with widths 2 and 3 give 005.07.013 for category 005. An
        ' empty number leaves the middle part empty.
        ApriSql.Stringa = ""
        If IsNt(Category.Text) = False Then
            If IsNt(Number.Text) = False Then
                ApriSql.Stringa = FormatIntZero(Number.Text, Conto_lungo(), "0")
            End If
            Budgetitem.Text = Category.Text & "." & ApriSql.Stringa
            ApriSql.Stringa = ""
            ApriSql.Stringa = FormatIntZero(Number1.Text, SConto_lungo(), "0")
            Budgetitem.Text = Budgetitem.Text & "." & ApriSql.Stringa
        End If
        With Dettagli
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With

    End Sub
    ''' <summary>
    ''' A click in the BExcl check column writes the new flag straight to the database for every
    ''' gruppicoge row sharing that IDGruppo, then reloads the grid at the saved position. Clicks in
    ''' other columns and on the header row are ignored.
    ''' </summary>
    Private Sub DataGrid1_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGrid1.CellMouseClick
        On Error Resume Next
        If IsNt(DataGrid1.Rows.Count) Then Exit Sub
        If e.RowIndex < 0 Then Exit Sub
        Dim ColumnB As String = DataGrid1.Columns(e.ColumnIndex).Name

        Select Case ColumnB
            Case "BExcl"
                Dim Valore As Integer

                Valore = ControllaCheckCell(DataGrid1, e.ColumnIndex)

                PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
                PosDgv1 = DataGrid1.CurrentRow.Index


                sql = "update Gruppicoge set BExcl= " & Valore
                sql = sql & vbCrLf & " where  idgruppo=" & DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idGruppo").Value

                cn.Execute(sql)
                On Error Resume Next
                Ridimensiona()

                On Error Resume Next
                DataGrid1.Rows(0).Selected = False
        End Select

    End Sub
    ''' <summary>
    ''' Reloads the grid from gruppicoge joined to the quadro, ETS account, management report and
    ''' CEE tables, ordered by budgetitem. With Check1 on, only rows needing attention are shown:
    ''' codes used more than once, or rows whose ETS or CEE id is 0. Columns get auto-filter headers
    ''' and widths set by position. The grid is then made read-only, and the saved scroll and row
    ''' positions are restored.
    ''' </summary>
    Private Sub Ridimensiona()

        On Error Resume Next


        ' Column order matters: Command3 reads cell 0 as IDGruppo, widths are set by index, and
        ' every column from index 13 (IdQuadro) onward is hidden.
        sql = "SELECT "
        sql = sql & vbCrLf & " GruppiCoGe.IDGruppo"
        sql = sql & vbCrLf & " , BilancioQuadriETS.Quadro"
        sql = sql & vbCrLf & " , GruppiCoGe.Gruppi as  Mastro"
        sql = sql & vbCrLf & " , GruppiCoGe.Sottogruppi as Conto"
        sql = sql & vbCrLf & " , GruppiCoGe.Dettagli as Sottoconto"
        sql = sql & vbCrLf & " , GruppiCoGe.Category"
        sql = sql & vbCrLf & " , GruppiCoGe.Number"
        sql = sql & vbCrLf & " , GruppiCoGe.Number1"
        sql = sql & vbCrLf & " , GruppiCoGe.BudgetItem"
        sql = sql & vbCrLf & " , BLE.NomeConto AS Bil"
        sql = sql & vbCrLf & " , BILEE.NomeConto AS Rend"
        sql = sql & vbCrLf & " , GruppiCogeRiclCee.IdCodice AS Cee"
        sql = sql & vbCrLf & " , GruppiCogeRiclCee.IdCodice+ ' '+GruppiCogeRiclCee.Conto AS [Class Cee]"
        sql = sql & vbCrLf & " , BilancioQuadriETS.IdQuadro"
        sql = sql & vbCrLf & " , gruppicoge.IdNum "
        sql = sql & vbCrLf & " , GruppiCoGe.IdGruppi"
        sql = sql & vbCrLf & " , GruppiCoGe.IDBilETS"
        sql = sql & vbCrLf & " , GruppiCoGe.IDAreaBil"
        sql = sql & vbCrLf & " , GruppiCoGe.IDBilCee"
        sql = sql & vbCrLf & " , GruppiCoGe.IdMacro"
        sql = sql & vbCrLf & " , GruppiCoGe.IdGruppi"
        sql = sql & vbCrLf & " FROM GruppiCoGe "
        sql = sql & vbCrLf & " left JOIN BilancioQuadriETS  ON Gruppicoge.IDMacro = BilancioQuadriETS.IdQuadro"
        ' Left joins keep gruppicoge rows whose reclassification ids match nothing, so
        ' unclassified accounts still appear, with blank columns.
        sql = sql & vbCrLf & " LEFT OUTER JOIN BilancioRiclETSConn AS BLE ON dbo.Gruppicoge.IDBilETS  = BLE.Id "
        sql = sql & vbCrLf & " Left OUTER JOIN BilRendicontoGestionaleConn AS BILEE ON BLE.IdEcon = BILEE.IdEcon"
        sql = sql & vbCrLf & " LEFT OUTER JOIN   dbo.GruppiCogeRiclCee ON dbo.Gruppicoge.IDBilCee = dbo.GruppiCogeRiclCee.IdNum"

        If Check1.Checked = True Then

            ' Correlated count of the rows sharing this budgetitem; a count above one marks a
            ' duplicate code.
            sql = sql & vbCrLf & " WHERE  ((SELECT COUNT(C.BudgetItem) AS Conta"
            sql = sql & vbCrLf & "       FROM   gruppicoge AS C"
            sql = sql & vbCrLf & " WHERE (BudgetItem = gruppicoge.BudgetItem)) > 1) "
            sql = sql & vbCrLf & " or GruppiCoGe.IDBilETS =0"
            sql = sql & vbCrLf & " OR  GruppiCoGe.IDBilCee =0"
        End If

        sql = sql & vbCrLf & " ORDER BY "
        sql = sql & vbCrLf & " GruppiCoGe.budgetitem"


        Call Apri_Cs()

        ' A fresh DataTable is built on every reload, and the header cells below are replaced
        ' along with the columns of the new source.
        Elenco = New DataTable
        Command = cs.CreateCommand

        Command.CommandText = sql
        ' The query text is kept so Command8 can tell that the grid has been loaded.
        StringaExportDataGrid1 = Command.CommandText
        Elenco.Clear()
        Elenco.Load(Command.ExecuteReader)
        Command.Dispose()
        DataGrid1.InitializeLifetimeService()
        Dim SBind As New BindingSource(Elenco, Nothing)

        DataGrid1.ReadOnly = False
        DataGrid1.DataSource = SBind

        If Not DataGrid1.DataSource Is Nothing Then
            For Each column As DataGridViewColumn In DataGrid1.Columns
                ' Each header is wrapped in a DataGridViewAutoFilterColumnHeaderCell, which gives
                ' the column a filter drop-down; F12 in the grid clears these filters.
                column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
                column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)
            Next


        End If

        DataGrid1.AutoResizeColumns()
        DataGrid1.AutoResizeRows()

        cs.Close()

        DataGrid1.Refresh()

        ' The grid and each column are made read-only after loading; all edits go through the form
        ' fields.
        DataGrid1.ReadOnly = True

        For i = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(i).ReadOnly = True
        Next

        DataGrid1.Columns(0).Visible = False
        DataGrid1.Columns(1).Width = 200
        DataGrid1.Columns(2).Width = 200
        DataGrid1.Columns(3).Width = 200
        DataGrid1.Columns(4).Width = 200
        DataGrid1.Columns(5).Width = 60
        DataGrid1.Columns(6).Width = 60
        DataGrid1.Columns(7).Width = 60
        DataGrid1.Columns(8).Width = 80
        DataGrid1.Columns(9).Width = 200
        DataGrid1.Columns(10).Width = 200

        For i = 13 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(i).Visible = False
        Next

        On Error Resume Next
        DataGrid1.Rows(0).Selected = False


        ' When a position was saved, the grid scrolls back to it and reselects the old row; if
        ' that index no longer exists, the error passes under On Error Resume Next.
        If IsNt(PosDgv1) = False Then
            DataGrid1.FirstDisplayedScrollingRowIndex = PosStart1
            DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid1.Rows(0).Selected = False
            DataGrid1.Rows(PosDgv1).Selected = True

        End If

    End Sub
    ''' <summary>
    ''' Clears every input control and stored selection, including the quadro, CEE and ETS ids.
    ''' N_riga is not touched here; Salvataggio and Command2 clear it.
    ''' </summary>
    Private Sub Azzera()

        DataCombo1.Text = ""
        DataCombo2.Text = ""
        DCQuadroBil.Text = ""
        DcCapitolo1.Text = ""
        DcCapitolo2.Text = ""
        DcCapitolo3.Text = ""
        DcCee.Text = ""

        C_Quadro = Nothing
        C_Cee = Nothing
        C_Par1 = ""
        C_Par2 = ""
        C_IdBilEts = Nothing

        Dettagli.Text = ""
        Number.Text = ""
        Number1.Text = ""
        Budgetitem.Text = ""
        Category.Text = ""

        Sottogruppo = ""
        C_Quadro = Nothing
        IdGruppo = ""
        IDsottogruppo = ""
        C_Mas = ""
        C_Con = ""
        C_SubC = ""
    End Sub
    ''' <summary>
    ''' Writes the form to gruppicoge. A budgetitem already used by another row is refused. The
    ''' inputs are trimmed, and then a new row is inserted when N_riga is empty, or the row with
    ''' that IdNum is updated (inserted if it no longer exists). IdGruppi comes from the chosen ETS
    ''' row except for quadro 3 and 5, where it is stored empty. On success the grid is reloaded and
    ''' N_riga cleared; a failure sets ApriSql.Errore.
    ''' </summary>
    Private Sub Salvataggio()
        On Error GoTo ERR_Renamed
        ApriSql.Errore = False
        C_Codice = ""
        If C_Quadro <> 3 And C_Quadro <> 5 Then
            C_Codice = CaricaValore("BilancioRiclETSConn", "IdGruppi", "Id", C_IdBilEts)
        End If

        Budgetitem.Text = Trim(Budgetitem.Text)

        If IsNt(Budgetitem.Text) = False Then

            ' When editing, the row's own IdNum is excluded, so saving it unchanged is not
            ' reported as a duplicate.
            sql = "select * from gruppicoge where "
            If IsNt(N_riga) = False Then
                sql = sql & vbCrLf & " not IdNum=" & N_riga
                sql = sql & vbCrLf & " and "
            End If
            sql = sql & vbCrLf & " budgetitem = '" & Replace(Budgetitem.Text, "'", "''") & "'"
            rrcd1.Open(sql, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If rrcd1.EOF = False Then
                MsgBox(S_DoubledNA())
                ApriSql.Errore = True
                rrcd1.Close()
                Exit Sub
            End If
            rrcd1.Close()
        End If

        ' Group and subgroup texts are trimmed and cut to 50 characters before being stored.
        IdGruppo = Trim(IdGruppo)
        IDsottogruppo = Trim(IDsottogruppo)


        If Len(IdGruppo) > 50 Then
            IdGruppo = Mid(IdGruppo, 1, 50)
        End If

        If Len(IDsottogruppo) > 50 Then
            IDsottogruppo = Mid(IDsottogruppo, 1, 50)
        End If

        Category.Text = Trim(Category.Text)
        Number.Text = Trim(Number.Text)
        Number1.Text = Trim(Number1.Text)
        Dettagli.Text = Trim(Dettagli.Text)

        ' With no row under edit, the whole table is opened only to append a new record to it.
        If IsNt(N_riga) Then
            sql = "select * from gruppicoge "
            rrcd1.Open(sql, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            rrcd1.AddNew()
        Else
            sql = "select * from gruppicoge where IdNum=" & N_riga
            rrcd1.Open(sql, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If rrcd1.EOF = True Then
                rrcd1.AddNew()
            End If

        End If
        On Error GoTo ERR_Renamed
        rrcd1.Fields("gruppi").Value = Trim(IdGruppo)
        rrcd1.Fields("sottogruppi").Value = Trim(IDsottogruppo)
        rrcd1.Fields("dettagli").Value = Dettagli.Text
        rrcd1.Fields("category").Value = Category.Text
        rrcd1.Fields("number").Value = Number.Text
        rrcd1.Fields("number1").Value = Number1.Text
        rrcd1.Fields("budgetitem").Value = Budgetitem.Text
        rrcd1.Fields("IdMacro").Value = C_Quadro
        rrcd1.Fields("IDBilETS").Value = C_IdBilEts
        rrcd1.Fields("IdBilCee").Value = 0
        rrcd1.Fields("IdAreaBil").Value = 0
        rrcd1.Fields("IdGruppi").Value = C_Codice
        rrcd1.Fields("IDBilCee").Value = C_Cee
        rrcd1.Update()

        ' A new row gets IDGruppo from its IdNum, read after the first Update: IdNum * 1000 +
        ' Id_sedeglobale, so IdNum 15 with Id_sedeglobale 3 gives 15003. An IDGruppo already
        ' present is kept.
        If IsNt(rrcd1.Fields("IdGruppo").Value) Then
            rrcd1.Fields("IdGruppo").Value = (rrcd1!IdNum.Value * 1000) + Id_sedeglobale
        End If
        rrcd1.Update()
        rrcd1.Close()
        Close_rrcd()
        ' N_riga is cleared after the reload, so a later save inserts a new row rather than
        ' overwriting this one.
        Ridimensiona()
        On Error Resume Next
        N_riga = Nothing
        Exit Sub
' A failed read or write is shown and stops the save; Errore tells Command4 to keep the form as typed.
ERR_Renamed:
        MsgBox(Err.Description)
        ApriSql.Errore = True
        Resume Chiudi
Chiudi:
        ' Pending changes are cancelled and the recordsets closed, and any error raised by these
        ' cleanup calls is ignored.
        On Error Resume Next
        rrcd1.CancelUpdate()
        Close_rrcd()
    End Sub

    ''' <summary>
    ''' Loads the selected grid row into the form for editing. N_riga takes the row's IdNum. The
    ''' text fields and the quadro, CEE, IdGruppi and ETS ids are then read from the database. The
    ''' CEE and chapter lists are rebuilt for that quadro and the chapter texts are shown. Finally
    ''' the text fields and ids are set once more from the grid row's own cells.
    ''' </summary>
    Private Sub Visualizza()

        On Error Resume Next
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid1.CurrentRow.Index
        N_riga = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IdNum").Value
        ' A row without an IdNum leaves the form untouched.
        If IsNt(N_riga) Then Exit Sub

        With rrcd1

            sql = "SELECT "
            sql = sql & vbCrLf & " GruppiCoGe.IDGruppo"
            sql = sql & vbCrLf & " , BilancioQuadriETS.Quadro"
            sql = sql & vbCrLf & " , GruppiCoGe.Gruppi as  Mastro"
            sql = sql & vbCrLf & " , GruppiCoGe.Sottogruppi as Conto"
            sql = sql & vbCrLf & " , GruppiCoGe.Dettagli as Sottoconto"
            sql = sql & vbCrLf & " , GruppiCoGe.Category"
            sql = sql & vbCrLf & " , GruppiCoGe.Number"
            sql = sql & vbCrLf & " , GruppiCoGe.Number1"
            sql = sql & vbCrLf & " , GruppiCoGe.BudgetItem"
            sql = sql & vbCrLf & " , BLE.NomeConto AS Bil"
            sql = sql & vbCrLf & " , BILEE.NomeConto AS Rend"
            sql = sql & vbCrLf & " , BilancioQuadriETS.IdQuadro"
            sql = sql & vbCrLf & " , gruppicoge.IdNum "
            sql = sql & vbCrLf & " , GruppiCoGe.IdGruppi"
            sql = sql & vbCrLf & " , GruppiCoGe.IDBilETS"
            sql = sql & vbCrLf & " , GruppiCoGe.IDAreaBil"
            sql = sql & vbCrLf & " , GruppiCoGe.IDBilCee"
            sql = sql & vbCrLf & " , GruppiCoGe.IdMacro"
            sql = sql & vbCrLf & " , GruppiCoGe.IdGruppi"
            sql = sql & vbCrLf & " FROM GruppiCoGe "
            sql = sql & vbCrLf & " left JOIN BilancioQuadriETS  ON Gruppicoge.IDMacro = BilancioQuadriETS.IdQuadro"
            sql = sql & vbCrLf & " LEFT OUTER JOIN BilancioRiclETSConn AS BLE ON dbo.Gruppicoge.IDBilETS  = BLE.Id "
            sql = sql & vbCrLf & " Left OUTER JOIN BilRendicontoGestionaleConn AS BILEE ON BLE.IdEcon = BILEE.IdEcon"

            sql = sql & vbCrLf & " WHERE "
            sql = sql & vbCrLf & " gruppicoge.IdNum =  " & N_riga


            .Open(sql, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If .EOF = False Then

                IdGruppo = .Fields("Mastro").Value
                C_Mas = IdGruppo
                DataCombo1.Text = .Fields("Mastro").Value

                IDsottogruppo = .Fields("Conto").Value
                DataCombo2.Text = .Fields("Conto").Value

                Dettagli.Text = .Fields("Sottoconto").Value
                Category.Text = .Fields("category").Value
                Number.Text = .Fields("number").Value
                Number1.Text = .Fields("number1").Value
                Budgetitem.Text = .Fields("budgetitem").Value

                C_Quadro = .Fields("IdQuadro").Value
                C_Cee = .Fields("IDBilCee").Value
                C_Codice = .Fields("IdGruppi").Value
                C_IdBilEts = .Fields("IdBilEts").Value


            End If

            .Close()

        End With
        VisualizzaCapitoliBil()
        ' Without a quadro the dependent lists cannot be filtered, so loading stops here.
        If IsNt(C_Quadro) Then
            Exit Sub
        End If
        ' The CEE list is filtered by the row's quadro and then shows the saved C_Cee entry.
        CaricaCB(DcCee, "SELECT IdNum,  IdCodice+ ' '+Conto AS Conto FROM GruppiCogeRiclCee where IDMacroContiCoge =" & C_Quadro & " ORDER By Conto ", "Conto", "IdNum")
        DcCee.Text = CaricaValore("GruppiCogeRiclCee", " IdCodice+ ' '+Conto AS Conto", "IdNum", C_Cee)

        CaricaCB(DcCapitolo1, "SELECT Par1, Mastro FROM BilancioRiclETSConn where idquadro =" & C_Quadro & " Group By Par1, Mastro", "Mastro", "Par1")

        ' The third-chapter list relies on the C_Par1 and C_Par2 set by VisualizzaCapitoliBil from
        ' the row's ETS id, which is why that call comes first.
        sql = "SELECT Id, NomeConto From BilancioRiclETSConn "
        sql = sql & vbCrLf & " where idquadro =" & C_Quadro
        sql = sql & vbCrLf & " AND Par1 ='" & Replace(C_Par1, "'", "''") & "' and Par2 > '' "
        If IsNt(C_Par2) = False Then
            sql = sql & vbCrLf & " AND Par2 ='" & Replace(C_Par2, "'", "''") & "' and Par2 > '' "
        End If
        sql = sql & vbCrLf & " Group By Id, NomeConto"
        CaricaCB(DcCapitolo3, sql, "NomeConto", "Id")

        If IsNt(C_Par1) = False Then
            sql = "SELECT Par2, Conto From BilancioRiclETSConn "
            sql = sql & vbCrLf & " where idquadro =" & C_Quadro
            sql = sql & vbCrLf & " AND Par1 ='" & Replace(C_Par1, "'", "''") & "' and Par2 > '' "
            sql = sql & vbCrLf & " Group By Par2, Conto"
            CaricaCB(DcCapitolo2, sql, "Conto", "Par2")
        End If
        VisualizzaCapitoliBil()

        IdGruppo = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Mastro").Value
        DataCombo1.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Mastro").Value

        IDsottogruppo = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Conto").Value
        DataCombo2.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Conto").Value

        Dettagli.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("Sottoconto").Value
        Category.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("category").Value
        Number.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("number").Value
        Number1.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("number1").Value
        Budgetitem.Text = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("budgetitem").Value

        C_Quadro = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IdQuadro").Value
        C_Codice = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IdGruppi").Value
        C_IdBilEts = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("IdBilEts").Value

    End Sub
    ''' <summary>
    ''' F12 removes every auto-filter on the grid and resizes the rows to the unfiltered data.
    ''' </summary>
    Private Sub DataGrid1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp
        On Error Resume Next
        If DataGrid1 Is Nothing Then
            Exit Sub
        End If
        Select Case eventArgs.KeyCode
            Case Windows.Forms.Keys.F12
                DataGridViewAutoFilterColumnHeaderCell.RemoveFilter(DataGrid1)
                DataGrid1.AutoResizeRows()
            Case Else

        End Select


    End Sub
    ''' <summary>
    ''' First chapter level. Without a quadro, focus is sent to the quadro combo. Moving focus does
    ''' not end the handler, so the list of distinct Par1/Mastro pairs for the quadro is still
    ''' rebuilt, and the current chapter texts are shown again afterwards.
    ''' </summary>
    Private Sub DcCapitolo1_Enter(sender As Object, e As System.EventArgs) Handles DcCapitolo1.Enter

        If IsNt(C_Quadro) Then

            DCQuadroBil.Focus()
        End If
        ' Quadro 3 and 5 have no first or second level: their keys and texts are cleared, and
        ' focus goes to the third chapter, whose list then covers the whole quadro.
        If C_Quadro = 3 Or C_Quadro = 5 Then
            C_Par1 = ""
            C_Par2 = ""
            DcCapitolo1.Text = ""
            DcCapitolo2.Text = ""
            DcCapitolo3.Focus()
        End If

        CaricaCB(DcCapitolo1, "SELECT Par1, Mastro FROM BilancioRiclETSConn where idquadro =" & C_Quadro & " Group By Par1, Mastro", "Mastro", "Par1")
        VisualizzaLikeCapitoliBil()
        VisualizzaCapitoliBil()
        With DcCapitolo1
            .SelectionStart = 0
            .SelectionLength = Len(DcCapitolo1.Text)
        End With
    End Sub

    ''' <summary>
    ''' A chosen first chapter sets C_Par1, which filters the second and third lists.
    ''' </summary>
    Private Sub DcCapitolo1_SelectionChangeCommitted(sender As Object, e As System.EventArgs) Handles DcCapitolo1.SelectionChangeCommitted

        If DcCapitolo1.SelectedValue Is Nothing Then Exit Sub
        C_Par1 = DcCapitolo1.SelectedValue
        DcCapitolo1.Text = DcCapitolo1.GetItemText(DcCapitolo1.SelectedItem)
        DcCapitolo2.Enabled = True
        DcCapitolo2.Focus()

    End Sub

    ''' <summary>
    ''' Enter or Tab moves on only once a first chapter has been chosen.
    ''' </summary>
    Private Sub DcCapitolo1_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DcCapitolo1.KeyPress

        If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then 'premuto il tasto Invio

            On Error Resume Next

            If IsNt(C_Par1) = False Then

                VisualizzaLikeCapitoliBil()
                DcCapitolo2.Enabled = True
                DcCapitolo2.Focus()

            End If
        End If

    End Sub
    ''' <summary>
    ''' Second level: lists the Par2/Conto pairs for the quadro and C_Par1. When CercaSetPar returns
    ''' False for this Par1, focus skips ahead to the third chapter.
    ''' </summary>
    Private Sub DcCapitolo2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DcCapitolo2.Enter

        Dim Cerco As Boolean

        If IsNt(C_Quadro) Then

            DCQuadroBil.Focus()
        End If
        If C_Quadro = 3 Or C_Quadro = 5 Then
            C_Par1 = ""
            C_Par2 = ""
            DcCapitolo1.Text = ""
            DcCapitolo2.Text = ""
            DcCapitolo3.Focus()
        End If

        ' For other quadri the second level needs a first-level choice, so focus goes back to the
        ' first chapter.
        If IsNt(C_Par1) And Not (C_Quadro = 3 Or C_Quadro = 5) Then
            DcCapitolo1.Focus()
        End If

        Cerco = CercaSetPar("Par2", "Par1", C_Par1)
        If Cerco = False Then
            DcCapitolo3.Focus()
        End If

        sql = "SELECT Par2, Conto From BilancioRiclETSConn "
        sql = sql & vbCrLf & " where idquadro =" & C_Quadro
        ' Par2 > '' leaves out rows whose Par2 is empty.
        sql = sql & vbCrLf & " AND Par1 ='" & Replace(C_Par1, "'", "''") & "' and Par2 > '' "
        sql = sql & vbCrLf & " Group By Par2, Conto"
        CaricaCB(DcCapitolo2, sql, "Conto", "Par2")
        VisualizzaLikeCapitoliBil()
        VisualizzaCapitoliBil()

        With DcCapitolo2
            .SelectionStart = 0
            .SelectionLength = Len(DcCapitolo2.Text)
        End With
    End Sub
    ''' <summary>
    ''' The selected Par2 narrows the third-chapter list.
    ''' </summary>
    Private Sub DcCapitolo2_SelectionChangeCommitted(sender As Object, e As System.EventArgs) Handles DcCapitolo2.SelectionChangeCommitted

        If DcCapitolo2.SelectedValue Is Nothing Then Exit Sub
        C_Par2 = DcCapitolo2.SelectedValue
        DcCapitolo2.Text = DcCapitolo2.GetItemText(DcCapitolo2.SelectedItem)
        DcCapitolo3.Enabled = True
        DcCapitolo3.Focus()
    End Sub
    Private Sub DcCapitolo2_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DcCapitolo2.KeyPress

        If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then 'premuto il tasto Invio

            On Error Resume Next
            If IsNt(C_Par2) = False Then
                VisualizzaLikeCapitoliBil()
                DcCapitolo3.Enabled = True
                DcCapitolo3.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Third level, the ETS account itself: lists the Id/NomeConto pairs of the quadro. Par1 and
    ''' Par2 filter the list only when they are set, so quadro 3 and 5 see every account of the
    ''' quadro. Missing earlier choices send focus back to the first or second chapter.
    ''' </summary>
    Private Sub DcCapitolo3_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DcCapitolo3.Enter
        If IsNt(C_Quadro) Then

            DCQuadroBil.Focus()
        End If
        If C_Quadro = 3 Or C_Quadro = 5 Then
            C_Par1 = ""
            C_Par2 = ""
            DcCapitolo1.Text = ""
            DcCapitolo2.Text = ""
        End If


        If IsNt(C_Par1) And Not (C_Quadro = 3 Or C_Quadro = 5) Then
            DcCapitolo1.Focus()
        End If

        If IsNt(C_Par1) And Not (C_Quadro = 3 Or C_Quadro = 5) Then
            DcCapitolo1.Focus()
        End If

        ' A missing second level sends focus back to it only when CercaSetPar reports that this
        ' Par1 has second-level entries.
        If IsNt(C_Par2) And Not (C_Quadro = 3 Or C_Quadro = 5) Then
            If CercaSetPar("Par2", "Par1", C_Par1) Then DcCapitolo2.Focus()
        End If

        sql = "SELECT Id, NomeConto From BilancioRiclETSConn "
        sql = sql & vbCrLf & " where idquadro =" & C_Quadro
        If IsNt(C_Par1) = False Then
            sql = sql & vbCrLf & " AND Par1 ='" & Replace(C_Par1, "'", "''") & "' and Par2 > '' "
        End If
        If IsNt(C_Par2) = False Then
            sql = sql & vbCrLf & " AND Par2 ='" & Replace(C_Par2, "'", "''") & "' and Par2 > '' "
        End If
        sql = sql & vbCrLf & " Group By Id, NomeConto"
        sql = sql & vbCrLf & " ORDER BY NomeConto"
        CaricaCB(DcCapitolo3, sql, "NomeConto", "Id")
        VisualizzaLikeCapitoliBil()
        VisualizzaCapitoliBil()

        With DcCapitolo3
            .SelectionStart = 0
            .SelectionLength = Len(DcCapitolo3.Text)
        End With
    End Sub
    ''' <summary>
    ''' F8 without Shift narrows the third-chapter list to names containing the typed text anywhere,
    ''' through LIKE '%text%', within the current quadro and chapter filters.
    ''' </summary>
    Private Sub DcCapitolo3_KeyUp(sender As Object, e As KeyEventArgs) Handles DcCapitolo3.KeyUp

        If e.KeyCode = Keys.F8 And e.Shift = False Then
            sql = "SELECT Id, NomeConto From BilancioRiclETSConn "
            sql = sql & vbCrLf & " where idquadro =" & C_Quadro
            If IsNt(C_Par1) = False Then
                sql = sql & vbCrLf & " AND Par1 ='" & Replace(C_Par1, "'", "''") & "' and Par2 > '' "
            End If
            If IsNt(C_Par2) = False Then
                sql = sql & vbCrLf & " AND Par2 ='" & Replace(C_Par2, "'", "''") & "' and Par2 > '' "
            End If
            sql = sql & vbCrLf & " and  NomeConto like '%" & Replace(DcCapitolo3.Text, "'", "''") & "%'"
            sql = sql & vbCrLf & " Group By Id, NomeConto"
            sql = sql & vbCrLf & " ORDER BY NomeConto"
            CaricaCB(DcCapitolo3, sql, "NomeConto", "Id")
            On Error Resume Next
            VisualizzaLikeCapitoliBil()
            VisualizzaCapitoliBil()
        End If
    End Sub
    ''' <summary>
    ''' The selected Id becomes C_IdBilEts, the value stored in IDBilETS, and focus moves to the CEE
    ''' combo.
    ''' </summary>
    Private Sub DcCapitolo3_SelectionChangeCommitted(sender As Object, e As System.EventArgs) Handles DcCapitolo3.SelectionChangeCommitted


        If DcCapitolo3.SelectedValue Is Nothing Then Exit Sub
        C_IdBilEts = DcCapitolo3.SelectedValue
        DcCapitolo3.Text = DcCapitolo3.GetItemText(DcCapitolo3.SelectedItem)
        DcCee.Enabled = True
        DcCee.Focus()
    End Sub
    ''' <summary>
    ''' Enter or Tab moves on only when an ETS account is set, and refreshes the chapter texts from
    ''' it first.
    ''' </summary>
    Private Sub DcCapitolo3_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DcCapitolo3.KeyPress

        If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then 'premuto il tasto Invio

            On Error Resume Next
            If IsNt(C_IdBilEts) = False Then
                VisualizzaCapitoliBil()
                DcCee.Enabled = True
                DcCee.Focus()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Derives everything from the ETS account id. The quadro text, the three chapter texts, Par1,
    ''' Par2 and C_Codice all come from the BilancioRiclETSConn row with that Id. With no account
    ''' chosen, nothing changes.
    ''' </summary>
    Private Sub VisualizzaCapitoliBil()
        If IsNt(C_IdBilEts) Then Exit Sub
        DCQuadroBil.Text = CaricaValore("BilancioQuadriETS", "Quadro", "Id", C_Quadro)
        DcCapitolo1.Text = CaricaValore("BilancioRiclETSConn", "Mastro", "Id", C_IdBilEts)
        DcCapitolo2.Text = CaricaValore("BilancioRiclETSConn", "Conto", "Id", C_IdBilEts)
        DcCapitolo3.Text = CaricaValore("BilancioRiclETSConn", "NomeConto", "Id", C_IdBilEts)
        C_Par1 = CaricaValore("BilancioRiclETSConn", "Par1", "Id", C_IdBilEts)
        C_Par2 = CaricaValore("BilancioRiclETSConn", "Par2", "Id", C_IdBilEts)
        C_Codice = CaricaValore("BilancioRiclETSConn", "IdGruppi", "Id", C_IdBilEts)

    End Sub
    ''' <summary>
    ''' Shows the quadro text and, when Par1 or Par2 is set, the first and second chapter texts
    ''' found through CaricaLikeValore on those keys.
    ''' </summary>
    Private Sub VisualizzaLikeCapitoliBil()

        DCQuadroBil.Text = CaricaValore("BilancioQuadriETS", "Quadro", "Id", C_Quadro)
        If IsNt(C_Par1) = False Then DcCapitolo1.Text = CaricaLikeValore("BilancioRiclETSConn", "Mastro", "Par1", C_Par1)
        If IsNt(C_Par2) = False Then DcCapitolo2.Text = CaricaLikeValore("BilancioRiclETSConn", "Conto", "Par2", C_Par2)


    End Sub
    ''' <summary>
    ''' Exports the grid to Excel through the clipboard. ExpForm.xlsx in the temp folder is opened
    ''' by GetExcel and shown. Every grid cell is copied and pasted at A1, and rows and columns are
    ''' fitted. Column A is then deleted, and SalvaXls saves the sheet under the form's name.
    ''' Nothing is exported before the grid has been loaded.
    ''' </summary>
    Private Sub Command8_Click(sender As Object, e As EventArgs) Handles Command8.Click
        Dim NomeProcedura As String

        On Error GoTo ERR_Renamed
        If DataGrid1 Is Nothing Then
            MsgBox("Error - Datagrid is Nothing")
            Exit Sub
        End If

        If IsNt(StringaExportDataGrid1) Then
            Exit Sub
        End If

        Dim NomeProc As String
        NomeProc = (NomeFolderTemp & "\ExpForm.xlsx")
        GetExcel(NomeProc)
        MyXl.Application.Visible = True


        FocusSheet("ExpForm")
        DataGrid1.SelectAll()
        Dim contenuto As DataObject = DataGrid1.GetClipboardContent()
        ' With nothing to copy, GetClipboardContent returns Nothing and the export stops here.
        If contenuto Is Nothing Then Exit Sub
        Clipboard.SetDataObject(contenuto)
        xlSheet.Range("A1").Activate()
        xlSheet.Paste()
        xlSheet.Cells.Select()
        xlSheet.Cells.RowHeight = 14.4

        xlSheet.Cells.EntireColumn.AutoFit()
        xlSheet.Cells.EntireRow.AutoFit()
        xlSheet.Columns("A:A").Select()
        ' Column A of the pasted sheet is removed before saving.
        MyXl.Selection.Delete(Shift:=Excel.XlDirection.xlToLeft)

        NomeProcedura = Me.Name
        SalvaXls(NomeProcedura)

        Exit Sub
ERR_Renamed:
        MsgBox(Err.Description)
        Resume Next
    End Sub
    ''' <summary>
    ''' Creates the budget structure for a year. It takes each project whose start year is at or
    ''' before AnnoB, whose extension year is at or after it, and which has no conti rows for that
    ''' year yet. Each project's accounts are reached through its area, BilRendConti and
    ''' BilancioRiclETSConn. For each project, one title per category.number pair is upserted in
    ''' contititoli, and one conti row per gruppicoge account. Afterwards every conti row is
    ''' resynced from gruppicoge, orphans are deleted and NULL amounts set to 0. Errors are shown,
    ''' and execution resumes at the next statement.
    ''' </summary>
    Private Sub CaricaBudgets(ByVal AnnoB As Integer)
        Dim Progetto As Double
        Dim Conto As String
        Dim PP, P As Double

        sql = "Select id from progetti "
        sql = sql & vbCrLf & "  where "
        ' For year N, a project starting in N - 1 and extended to N + 1 qualifies; one extended
        ' only to N - 1 does not.
        sql = sql & vbCrLf & " ((YEAR(IdDateStart) < " & AnnoB & ") Or  (YEAR(IdDateStart) = " & AnnoB & ")) "
        sql = sql & vbCrLf & " And ((YEAR(IdDateProroga) > " & AnnoB & ") Or  (YEAR(IdDateProroga) = " & AnnoB & "))"
        ' Projects that already have conti rows for the year are skipped, so a second run does not
        ' generate them again.
        sql = sql & vbCrLf & " AND NOT EXISTS (Select idprogetto from conti "
        sql = sql & vbCrLf & " WHERE ANNO = " & AnnoB & " and IdProgetto= progetti.id)"

        On Error GoTo ERR_Renamed

        rrcd3.Open(sql, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)


        Do While rrcd3.EOF = False

            Progetto = rrcd3.Fields("ID").Value

            ' First pass: the distinct category/number pairs of the accounts linked to the
            ' project, each of which becomes one title.
            sql = " Select "
            sql = sql & vbCrLf & " Progetti.ID"
            sql = sql & vbCrLf & " , Progetti.IdAreaBil"
            sql = sql & vbCrLf & " , BilRendConti.IdGruppi_1"
            sql = sql & vbCrLf & " , BilRendConti.NomeConto_1"
            sql = sql & vbCrLf & " , Gruppicoge.Category"
            sql = sql & vbCrLf & " , Gruppicoge.Gruppi"
            sql = sql & vbCrLf & " , Gruppicoge.Number"
            sql = sql & vbCrLf & " , Gruppicoge.Sottogruppi"
            sql = sql & vbCrLf & " From Progetti "
            sql = sql & vbCrLf & " INNER Join BilRendConti On Progetti.IdAreaBil = BilRendConti.IdAreaBil "
            sql = sql & vbCrLf & " INNER Join BilancioRiclETSConn On BilRendConti.IdEcon = BilancioRiclETSConn.IdEcon "
            sql = sql & vbCrLf & " INNER Join Gruppicoge On BilancioRiclETSConn.Id = Gruppicoge.IDBilETS"
            sql = sql & vbCrLf & " where Progetti.IdAreaBil = BilRendConti.idareabil"
            sql = sql & vbCrLf & " and Progetti.ID =" & Progetto
            sql = sql & vbCrLf & " Group By "
            sql = sql & vbCrLf & " Progetti.ID"
            sql = sql & vbCrLf & " , Progetti.IdAreaBil"
            sql = sql & vbCrLf & " , BilRendConti.IdGruppi_1"
            sql = sql & vbCrLf & " , BilRendConti.NomeConto_1"
            sql = sql & vbCrLf & " , Gruppicoge.Category"
            sql = sql & vbCrLf & " , Gruppicoge.Gruppi"
            sql = sql & vbCrLf & " , Gruppicoge.Number"
            sql = sql & vbCrLf & " , Gruppicoge.Sottogruppi"

            rrcd0.Open(sql, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If rrcd0.EOF = False Then
                ProgressBar1.Visible = True
                rrcd0.MoveLast()
                PP = ProgressBar1.Maximum / rrcd0.RecordCount
                P = 0
                rrcd0.MoveFirst()
            End If


            Do While rrcd0.EOF = False


                Conto = ""
                ' The title code is category.number with the number zero-padded, so 005 and 7 give
                ' 005.07. An existing title with that code for the project is updated instead of
                ' added.
                ApriSql.Stringa = rrcd0.Fields("category").Value & "."
                Dim Numero As String
                Numero = rrcd0.Fields("number").Value
                ApriSql.Stringa = ApriSql.Stringa & FormatIntZero(Numero, Conto_lungo(), "0")


                sql = "Select * from contititoli"

                sql = sql & vbCrLf & " where BudgetItem = '" & Replace(ApriSql.Stringa, "'", "''") & "' and idprogetto = " & Progetto

                rrcd1.Open(sql, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If rrcd1.EOF Then
                    rrcd1.AddNew()
                End If
                rrcd1.Fields("t1").Value = rrcd0.Fields("category").Value
                rrcd1.Fields("Dt1").Value = rrcd0.Fields("Gruppi").Value

                rrcd1.Fields("t2").Value = FormatIntZero(Numero, Conto_lungo(), "0")
                rrcd1.Fields("Dt2").Value = rrcd0.Fields("sottogruppi").Value

                rrcd1.Fields("budgetitem").Value = ApriSql.Stringa
                rrcd1.Fields("Titolo").Value = rrcd1.Fields("Dt2").Value
                rrcd1.Fields("IdProgetto").Value = Progetto
                rrcd1.Update()

                ' idtitolo is derived after the first Update, once the row has its id: id * 1000 +
                ' Id_sedeglobale.
                rrcd1.Fields("idtitolo").Value = (rrcd1.Fields("id").Value * 1000) + Id_sedeglobale
                rrcd1.Update()

                rrcd1.Close()
                If P + PP > ProgressBar1.Maximum Then
                    P = 0
                End If
                P = P + PP
                ProgressBar1.Value = P
                rrcd0.MoveNext()
            Loop
            rrcd0.Close()


            ' Second pass: the accounts linked to the project that have no conti row for this
            ' project and year.
            sql = "Select Progetti.ID"
            sql = sql & vbCrLf & ", Progetti.IdAreaBil"
            sql = sql & vbCrLf & ", BilRendConti.IdGruppi_1"
            sql = sql & vbCrLf & ", BilRendConti.NomeConto_1"
            sql = sql & vbCrLf & ", Gruppicoge.IdGruppo"
            sql = sql & vbCrLf & ", Gruppicoge.IdMacro"
            sql = sql & vbCrLf & ", Gruppicoge.number1"
            sql = sql & vbCrLf & ", Gruppicoge.BudgetItem"
            sql = sql & vbCrLf & ", Gruppicoge.Dettagli"
            sql = sql & vbCrLf & " From Progetti "
            sql = sql & vbCrLf & " INNER Join BilRendConti ON Progetti.IdAreaBil = BilRendConti.IdAreaBil "
            sql = sql & vbCrLf & " INNER Join BilancioRiclETSConn ON BilRendConti.IdEcon = BilancioRiclETSConn.IdEcon "
            sql = sql & vbCrLf & " INNER Join Gruppicoge ON BilancioRiclETSConn.Id = Gruppicoge.IDBilETS"
            sql = sql & vbCrLf & " where not exists (Select idgruppo from conti where idgruppo = gruppicoge.idgruppo"
            sql = sql & vbCrLf & " and idprogetto = Progetti.id "
            sql = sql & vbCrLf & " and anno = " & AnnoB
            sql = sql & vbCrLf & " )"
            sql = sql & vbCrLf & " and Progetti.id = " & Progetto
            sql = sql & vbCrLf & " And Progetti.IdAreaBil = BilRendConti.idareabil"
            sql = sql & vbCrLf & " Group By "
            sql = sql & vbCrLf & " Progetti.ID"
            sql = sql & vbCrLf & ", BilRendConti.IdGruppi_1"
            sql = sql & vbCrLf & ", BilRendConti.NomeConto_1"
            sql = sql & vbCrLf & ", Progetti.IdAreaBil"
            sql = sql & vbCrLf & ", Gruppicoge.IdGruppo"
            sql = sql & vbCrLf & ", Gruppicoge.IdMacro"
            sql = sql & vbCrLf & ", Gruppicoge.number1"
            sql = sql & vbCrLf & ", Gruppicoge.Dettagli"
            sql = sql & vbCrLf & ", Gruppicoge.BudgetItem"
            rrcd0.Open(sql, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)

            If rrcd0.EOF = False Then
                ProgressBar1.Visible = True
                rrcd0.MoveLast()
                PP = ProgressBar1.Maximum / rrcd0.RecordCount
                P = 0
                rrcd0.MoveFirst()
            End If


            Do While rrcd0.EOF = False

                sql = "select * from conti where idgruppo =" & rrcd0.Fields("IdGruppo").Value
                sql = sql & vbCrLf & " and idprogetto = " & Progetto
                sql = sql & vbCrLf & " and anno = " & AnnoB
                ' An existing conti row for the account, project and year is updated; otherwise
                ' one is added.
                rrcd1.Open(sql, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
                If rrcd1.EOF Then
                    rrcd1.AddNew()
                End If


                rrcd1.Fields("nomeconto").Value = rrcd0.Fields("dettagli").Value
                rrcd1.Fields("ContoReport").Value = rrcd0.Fields("budgetitem").Value
                rrcd1.Fields("idprogetto").Value = Progetto
                rrcd1.Fields("Anno").Value = AnnoB

                rrcd1.Fields("IdGruppo").Value = rrcd0.Fields("IdGruppo").Value

                Dim LunghezzaC As Integer
                Dim NewBi As String
                ' category keeps the first mastro + conto + 1 characters of budgetitem, i.e. the
                ' title code. With widths 3 and 2, LunghezzaC is 7, and 005.07.012 gives 005.07.
                LunghezzaC = Mastro_lungo() + Conto_lungo() + 2
                NewBi = Strings.Left(rrcd0.Fields("budgetitem").Value, LunghezzaC - 1)

                rrcd1.Fields("category").Value = Strings.Left(rrcd0.Fields("budgetitem").Value, LunghezzaC - 1)
                Dim IdTitolo As Long

                ' F_IdTitolo looks up the title created in the first pass, so the first pass must
                ' run before this one.
                IdTitolo = F_IdTitolo(Progetto, NewBi)
                rrcd1.Fields("IdTitolo").Value = IdTitolo

                Dim ContoBudget As Double
                ' number1 is re-padded to the sub-account width and stored in the conti number
                ' column, so 12 becomes 012 with width 3.
                ContoBudget = rrcd0.Fields("number1").Value
                ApriSql.Stringa = FormatIntZero(ContoBudget, SConto_lungo(), "0")

                rrcd1.Fields("number").Value = ApriSql.Stringa
                rrcd1.Fields("Idmacro").Value = rrcd0.Fields("IdMacro").Value
                rrcd1.Fields("IdGruppi").Value = rrcd0.Fields("IdGruppi_1").Value

                rrcd1.Update()

                ' idconto follows the same rule, idnum * 1000 + Id_sedeglobale, read after the
                ' first Update.
                rrcd1.Fields("idconto").Value = (rrcd1.Fields("idnum").Value * 1000) + Id_sedeglobale
                rrcd1.Update()

                rrcd1.Close()
                If P + PP > ProgressBar1.Maximum Then
                    P = 0
                End If
                P = P + PP
                ProgressBar1.Value = P
                rrcd0.MoveNext()

            Loop
            rrcd0.Close()

            rrcd3.MoveNext()
        Loop
        rrcd3.Close()

        ProgressBar1.Visible = False


        ProgressBar1.Visible = False

        ' These table-wide statements run once after all projects and affect every conti row, not
        ' only the rows just created: names and report codes follow the current gruppicoge values.
        sql = "update conti set nomeconto = (select dettagli from gruppicoge where idgruppo = conti.idgruppo)"

        cn.Execute(sql)

        sql = "update conti set contoreport = (select BudgetItem from gruppicoge where idgruppo = conti.idgruppo)"

        cn.Execute(sql)

        ' Removes conti rows whose IDGruppo no longer exists in gruppicoge.
        sql = "delete from conti where not exists (Select idgruppo from gruppicoge where idgruppo=Conti.idgruppo)"

        cn.Execute(sql)

        ' NULL amounts and flags become 0, including the monthly columns Budget1 to Budget12 and
        ' Speso1 to Speso12 built by the loop below.
        sql = "update conti set FirstBudget=0 where FirstBudget is NULL"
        cn.Execute(sql)
        sql = "update conti set Revisions=0 where Revisions is NULL"
        cn.Execute(sql)
        sql = "update conti set BudgetEuro=0 where BudgetEuro is NULL"
        cn.Execute(sql)
        sql = "update conti set SpesoEuro=0 where SpesoEuro is NULL"
        cn.Execute(sql)
        sql = "update conti set Seleziona=0 where Seleziona is NULL"
        cn.Execute(sql)
        For i = 1 To 12
            sql = "update conti set Budget" & i & "=0 where Budget" & i & " is NULL"
            cn.Execute(sql)
            sql = "update conti set Speso" & i & "=0 where Speso" & i & " is NULL"
            cn.Execute(sql)
        Next
        Exit Sub
ERR_Renamed:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    ''' <summary>
    ''' Snapshots the three description texts, then lists the CEE reclassifications for the quadro:
    ''' GruppiCogeRiclCee rows whose IDMacroContiCoge equals C_Quadro, except that quadro 4 and 6
    ''' both use macro 7. The current C_Cee text is shown. Without a quadro, focus returns to the
    ''' quadro combo.
    ''' </summary>
    Private Sub DcCee_Enter(eventSender As Object, eventArgs As System.EventArgs) Handles DcCee.Enter
        On Error Resume Next

        C_Mas = DataCombo1.Text
        C_Con = DataCombo2.Text
        C_SubC = Dettagli.Text

        If IsNt(C_Quadro) Then
            DCQuadroBil.Focus()
            Exit Sub
        End If

        sql = "SELECT "
        sql = sql & vbCrLf & " IdNum"
        sql = sql & vbCrLf & " ,  IdCodice+ ' '+Conto AS Conto "
        sql = sql & vbCrLf & " FROM "
        sql = sql & vbCrLf & " GruppiCogeRiclCee "
        sql = sql & vbCrLf & " where "

        If C_Quadro <> 4 And C_Quadro <> 6 Then
            sql = sql & vbCrLf & " IDMacroContiCoge =" & C_Quadro & " ORDER By Conto "
        ElseIf C_Quadro = 4 Or C_Quadro = 6 Then
            sql = sql & vbCrLf & " IDMacroContiCoge =7 ORDER By Conto "
        End If

        CaricaCB(DcCee, sql, "Conto", "IdNum")
        DcCee.Text = CaricaValore("GruppiCogeRiclCee", " IdCodice+ ' '+Conto AS Conto", "IdNum", C_Cee)

        With DcCee
            .SelectionStart = 0
            .SelectionLength = Len(DcCee.Text)
        End With

    End Sub

    ''' <summary>
    ''' Enter or Tab moves to the group combo only once a CEE entry is set.
    ''' </summary>
    Private Sub DcCee_KeyPress(eventSender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles DcCee.KeyPress
        If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then 'premuto il tasto Invio
            If IsNt(C_Cee) = False Then
                On Error Resume Next
                DataCombo1.Enabled = True
                DataCombo1.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The chosen IdNum becomes C_Cee, saved as IDBilCee; the shown text is then replaced by the
    ''' Conto column alone.
    ''' </summary>
    Private Sub DcCee_SelectionChangeCommitted(sender As Object, e As System.EventArgs) Handles DcCee.SelectionChangeCommitted

        If DcCee.SelectedValue Is Nothing Then Exit Sub
        C_Cee = DcCee.SelectedValue
        DcCee.Text = DcCee.GetItemText(DcCee.SelectedItem)
        If IsNt(C_Cee) = False Then
            DcCee.Text = CaricaValore("GruppiCogeRiclCee", "Conto", "IdNum", C_Cee)
            DataCombo1.Enabled = True
            DataCombo1.Focus()
        End If
    End Sub


    ''' <summary>
    ''' Snapshots the group, subgroup and details texts into C_Mas, C_Con and C_SubC when the quadro
    ''' combo is entered.
    ''' </summary>
    Private Sub DCQuadroBil_Enter(eventSender As Object, eventArgs As System.EventArgs) Handles DCQuadroBil.Enter
        On Error Resume Next

        C_Mas = DataCombo1.Text
        C_Con = DataCombo2.Text
        C_SubC = Dettagli.Text

        With DCQuadroBil
            .SelectionStart = 0
            .SelectionLength = Len(DCQuadroBil.Text)
        End With
    End Sub
    ''' <summary>
    ''' Enter or Tab moves to the first chapter only once a quadro is chosen.
    ''' </summary>
    Private Sub DCQuadroBil_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCQuadroBil.KeyPress

        If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then 'premuto il tasto Invio
            If IsNt(C_Quadro) = False Then
                On Error Resume Next
                DcCapitolo1.Enabled = True
                DcCapitolo1.Enabled = True
                DcCapitolo1.Focus()

            End If
        End If

    End Sub

    ''' <summary>
    ''' A chosen quadro sets C_Quadro, which filters every chapter and CEE list, and its Quadro text
    ''' is looked up by Id for display.
    ''' </summary>
    Private Sub DCQuadroBil_SelectionChangeCommitted(sender As Object, e As System.EventArgs) Handles DCQuadroBil.SelectionChangeCommitted

        If DCQuadroBil.SelectedValue Is Nothing Then Exit Sub
        C_Quadro = DCQuadroBil.SelectedValue
        DCQuadroBil.Text = DCQuadroBil.GetItemText(DCQuadroBil.SelectedItem)
        If IsNt(C_Quadro) = False Then
            DCQuadroBil.Text = CaricaValore("BilancioQuadriETS", "Quadro", "Id", C_Quadro)
            DcCapitolo1.Enabled = True
            DcCapitolo1.Focus()
        End If
    End Sub
End Class
