' Handles the Find_error grids, where each entry is identified by a transaction number and a site.
' Double-clicking a row in any of grids 5 to 10 copies that row's numerotransazione and idsede
' into the shared N_transizione and Sede_Passaggio. It then checks the entry's date in
' partitadoppia with ControllaDate and calls Correggi_Contabilità. A correction that leaves Errore
' False sets Ripeti and hides the form, and the next Activated event uses Ripeti to run Estrai10
' and Ridimensiona10 once. DataGrid1's key handler offers F12, Ctrl+[ and Ctrl+D, where Ctrl+D
' deletes the entry through Controlla_primanota.CancellaPn after permission, VAT, date and
' confirmation checks.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class Find_error
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only the shared variables carry the selected entry, because Correggi_Contabilità takes no
    ''' arguments, so N_transizione and Sede_Passaggio must hold the clicked row's values at the
    ''' moment of the call.
    ''' </summary>
    Private Sub DataGrid5_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataGrid5.DoubleClick
        ' Leaves when IsNt reports the row count, or when no row is current, so the cell reads
        ' below have a row to index.
        If IsNt(DataGrid5.Rows.Count) OrElse DataGrid5.CurrentRow Is Nothing Then Exit Sub
        ' From here on every runtime error is ignored and execution goes on with the next
        ' statement. An If whose condition raises an error runs into its body.
        On Error Resume Next
        ' Scroll position and row index go into PosStart1 and PosDgv1 first, so they record the
        ' clicked place even when a later step rejects the entry or fails.
        PosStart1 = DataGrid5.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid5.CurrentRow.Index()
        ' A row whose transaction number cell is empty does nothing.
        If Not IsNt(DataGrid5.Rows(DataGrid5.CurrentRow.Index).Cells("numerotransazione").Value) Then
            N_transizione = DataGrid5.Rows(DataGrid5.CurrentRow.Index).Cells("numerotransazione").Value
            Sede_Passaggio = DataGrid5.Rows(DataGrid5.CurrentRow.Index).Cells("idsede").Value
            ' Number and site are joined into the text as they stand, e.g. N_transizione 1520 and
            ' Sede_Passaggio 3 give "select * from partitadoppia  where numerotransazione = 1520
            ' and  idsede = 3".
            tblinput1 = "select * from partitadoppia "
            tblinput1 = tblinput1 & " where numerotransazione = " & N_transizione
            tblinput1 = tblinput1 & " and  idsede = " & Sede_Passaggio
            rrcd0.Open(tblinput1, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            ' With no matching partitadoppia row the date check is skipped and the correction
            ' still goes ahead.
            If Not rrcd0.EOF Then
                Dim IdProgetto As Double = 101
                If Not IsNt(rrcd0.Fields("IdProgetto").Value) Then
                    IdProgetto = rrcd0.Fields("IdProgetto").Value
                End If
                Dim R_data As Date = rrcd0.Fields("dataTransazione").Value
                ' When ControllaDate rejects the transaction date, the shared number and site are
                ' zeroed before leaving, so later code does not pick up the rejected pair.
                If Not ControllaDate(R_data) Then
                    N_transizione = 0
                    Sede_Passaggio = 0
                    MsgBox(S_WrongDate)
                    Close_rrcd()
                    Exit Sub
                End If
            End If
            ' These three ids are cleared before every correction, so values left by an earlier
            ' one do not reach Correggi_Contabilità.
            Id_Transferhq = 0
            Id_Busta = 0
            Id_Acquisto = 0
            Close_rrcd()
            ' Number and site are read from the grid again right before the call, so
            ' Correggi_Contabilità gets the selected row's pair whatever the check above did to
            ' the shared variables.
            N_transizione = DataGrid5.Rows(DataGrid5.CurrentRow.Index).Cells("numerotransazione").Value
            Sede_Passaggio = DataGrid5.Rows(DataGrid5.CurrentRow.Index).Cells("idsede").Value
            Correggi_Contabilità()
            Close_rrcd()
            ' Only a correction that leaves Errore False sets Ripeti and hides the form; otherwise
            ' the form stays open on the same grid and no refresh is queued.
            If Errore = False Then
                Ripeti = True
                Me.Hide()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same steps as DataGrid5_DoubleClick, reading the row from DataGrid6.
    ''' </summary>
    Private Sub DataGrid6_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataGrid6.DoubleClick
        If IsNt(DataGrid6.Rows.Count) OrElse DataGrid6.CurrentRow Is Nothing Then Exit Sub
        On Error Resume Next
        PosStart1 = DataGrid6.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid6.CurrentRow.Index()
        If Not IsNt(DataGrid6.Rows(DataGrid6.CurrentRow.Index).Cells("numerotransazione").Value) Then
            N_transizione = DataGrid6.Rows(DataGrid6.CurrentRow.Index).Cells("numerotransazione").Value
            Sede_Passaggio = DataGrid6.Rows(DataGrid6.CurrentRow.Index).Cells("idsede").Value
            tblinput1 = "select * from partitadoppia "
            tblinput1 = tblinput1 & " where numerotransazione = " & N_transizione
            tblinput1 = tblinput1 & " and  idsede = " & Sede_Passaggio
            rrcd0.Open(tblinput1, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not rrcd0.EOF Then
                Dim IdProgetto As Double = 101
                If Not IsNt(rrcd0.Fields("IdProgetto").Value) Then
                    IdProgetto = rrcd0.Fields("IdProgetto").Value
                End If
                Dim R_data As Date = rrcd0.Fields("dataTransazione").Value
                If Not ControllaDate(R_data) Then
                    N_transizione = 0
                    Sede_Passaggio = 0
                    MsgBox(S_WrongDate)
                    Close_rrcd()
                    Exit Sub
                End If
            End If
            Id_Transferhq = 0
            Id_Busta = 0
            Id_Acquisto = 0
            Close_rrcd()
            N_transizione = DataGrid6.Rows(DataGrid6.CurrentRow.Index).Cells("numerotransazione").Value
            Sede_Passaggio = DataGrid6.Rows(DataGrid6.CurrentRow.Index).Cells("idsede").Value
            Correggi_Contabilità()
            Close_rrcd()
            If Errore = False Then
                Ripeti = True
                Me.Hide()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same steps as DataGrid5_DoubleClick, reading the row from DataGrid7.
    ''' </summary>
    Private Sub DataGrid7_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataGrid7.DoubleClick
        If IsNt(DataGrid7.Rows.Count) OrElse DataGrid7.CurrentRow Is Nothing Then Exit Sub
        On Error Resume Next
        PosStart1 = DataGrid7.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid7.CurrentRow.Index()
        If Not IsNt(DataGrid7.Rows(DataGrid7.CurrentRow.Index).Cells("numerotransazione").Value) Then
            N_transizione = DataGrid7.Rows(DataGrid7.CurrentRow.Index).Cells("numerotransazione").Value
            Sede_Passaggio = DataGrid7.Rows(DataGrid7.CurrentRow.Index).Cells("idsede").Value
            tblinput1 = "select * from partitadoppia "
            tblinput1 = tblinput1 & " where numerotransazione = " & N_transizione
            tblinput1 = tblinput1 & " and  idsede = " & Sede_Passaggio
            rrcd0.Open(tblinput1, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not rrcd0.EOF Then
                Dim IdProgetto As Double = 101
                If Not IsNt(rrcd0.Fields("IdProgetto").Value) Then
                    IdProgetto = rrcd0.Fields("IdProgetto").Value
                End If
                Dim R_data As Date = rrcd0.Fields("dataTransazione").Value
                If Not ControllaDate(R_data) Then
                    N_transizione = 0
                    Sede_Passaggio = 0
                    MsgBox(S_WrongDate)
                    Close_rrcd()
                    Exit Sub
                End If
            End If
            Id_Transferhq = 0
            Id_Busta = 0
            Id_Acquisto = 0
            Close_rrcd()
            N_transizione = DataGrid7.Rows(DataGrid7.CurrentRow.Index).Cells("numerotransazione").Value
            Sede_Passaggio = DataGrid7.Rows(DataGrid7.CurrentRow.Index).Cells("idsede").Value
            Correggi_Contabilità()
            Close_rrcd()
            If Errore = False Then
                Ripeti = True
                Me.Hide()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same steps as DataGrid5_DoubleClick, reading the row from DataGrid8.
    ''' </summary>
    Private Sub DataGrid8_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataGrid8.DoubleClick
        If IsNt(DataGrid8.Rows.Count) OrElse DataGrid8.CurrentRow Is Nothing Then Exit Sub
        On Error Resume Next
        PosStart1 = DataGrid8.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid8.CurrentRow.Index()
        If Not IsNt(DataGrid8.Rows(DataGrid8.CurrentRow.Index).Cells("numerotransazione").Value) Then
            N_transizione = DataGrid8.Rows(DataGrid8.CurrentRow.Index).Cells("numerotransazione").Value
            Sede_Passaggio = DataGrid8.Rows(DataGrid8.CurrentRow.Index).Cells("idsede").Value
            tblinput1 = "select * from partitadoppia "
            tblinput1 = tblinput1 & " where numerotransazione = " & N_transizione
            tblinput1 = tblinput1 & " and  idsede = " & Sede_Passaggio
            rrcd0.Open(tblinput1, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not rrcd0.EOF Then
                Dim IdProgetto As Double = 101
                If Not IsNt(rrcd0.Fields("IdProgetto").Value) Then
                    IdProgetto = rrcd0.Fields("IdProgetto").Value
                End If
                Dim R_data As Date = rrcd0.Fields("dataTransazione").Value
                If Not ControllaDate(R_data) Then
                    N_transizione = 0
                    Sede_Passaggio = 0
                    MsgBox(S_WrongDate)
                    Close_rrcd()
                    Exit Sub
                End If
            End If
            Id_Transferhq = 0
            Id_Busta = 0
            Id_Acquisto = 0
            Close_rrcd()
            N_transizione = DataGrid8.Rows(DataGrid8.CurrentRow.Index).Cells("numerotransazione").Value
            Sede_Passaggio = DataGrid8.Rows(DataGrid8.CurrentRow.Index).Cells("idsede").Value
            Correggi_Contabilità()
            Close_rrcd()
            If Errore = False Then
                Ripeti = True
                Me.Hide()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same steps as DataGrid5_DoubleClick, reading the row from DataGrid9.
    ''' </summary>
    Private Sub DataGrid9_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataGrid9.DoubleClick
        If IsNt(DataGrid9.Rows.Count) OrElse DataGrid9.CurrentRow Is Nothing Then Exit Sub
        On Error Resume Next
        PosStart1 = DataGrid9.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid9.CurrentRow.Index()
        If Not IsNt(DataGrid9.Rows(DataGrid9.CurrentRow.Index).Cells("numerotransazione").Value) Then
            N_transizione = DataGrid9.Rows(DataGrid9.CurrentRow.Index).Cells("numerotransazione").Value
            Sede_Passaggio = DataGrid9.Rows(DataGrid9.CurrentRow.Index).Cells("idsede").Value
            tblinput1 = "select * from partitadoppia "
            tblinput1 = tblinput1 & " where numerotransazione = " & N_transizione
            tblinput1 = tblinput1 & " and  idsede = " & Sede_Passaggio
            rrcd0.Open(tblinput1, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not rrcd0.EOF Then
                Dim IdProgetto As Double = 101
                If Not IsNt(rrcd0.Fields("IdProgetto").Value) Then
                    IdProgetto = rrcd0.Fields("IdProgetto").Value
                End If
                Dim R_data As Date = rrcd0.Fields("dataTransazione").Value
                If Not ControllaDate(R_data) Then
                    N_transizione = 0
                    Sede_Passaggio = 0
                    MsgBox(S_WrongDate)
                    Close_rrcd()
                    Exit Sub
                End If
            End If
            Id_Transferhq = 0
            Id_Busta = 0
            Id_Acquisto = 0
            Close_rrcd()
            N_transizione = DataGrid9.Rows(DataGrid9.CurrentRow.Index).Cells("numerotransazione").Value
            Sede_Passaggio = DataGrid9.Rows(DataGrid9.CurrentRow.Index).Cells("idsede").Value
            Correggi_Contabilità()
            Close_rrcd()
            If Errore = False Then
                Ripeti = True
                Me.Hide()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same steps as DataGrid5_DoubleClick, reading the row from DataGrid10.
    ''' </summary>
    Private Sub DataGrid10_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataGrid10.DoubleClick
        If IsNt(DataGrid10.Rows.Count) OrElse DataGrid10.CurrentRow Is Nothing Then Exit Sub
        On Error Resume Next
        PosStart1 = DataGrid10.FirstDisplayedScrollingRowIndex
        PosDgv1 = DataGrid10.CurrentRow.Index()
        If Not IsNt(DataGrid10.Rows(DataGrid10.CurrentRow.Index).Cells("numerotransazione").Value) Then
            N_transizione = DataGrid10.Rows(DataGrid10.CurrentRow.Index).Cells("numerotransazione").Value
            Sede_Passaggio = DataGrid10.Rows(DataGrid10.CurrentRow.Index).Cells("idsede").Value
            tblinput1 = "select * from partitadoppia "
            tblinput1 = tblinput1 & " where numerotransazione = " & N_transizione
            tblinput1 = tblinput1 & " and  idsede = " & Sede_Passaggio
            rrcd0.Open(tblinput1, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not rrcd0.EOF Then
                Dim IdProgetto As Double = 101
                If Not IsNt(rrcd0.Fields("IdProgetto").Value) Then
                    IdProgetto = rrcd0.Fields("IdProgetto").Value
                End If
                Dim R_data As Date = rrcd0.Fields("dataTransazione").Value
                If Not ControllaDate(R_data) Then
                    N_transizione = 0
                    Sede_Passaggio = 0
                    MsgBox(S_WrongDate)
                    Close_rrcd()
                    Exit Sub
                End If
            End If
            Id_Transferhq = 0
            Id_Busta = 0
            Id_Acquisto = 0
            Close_rrcd()
            N_transizione = DataGrid10.Rows(DataGrid10.CurrentRow.Index).Cells("numerotransazione").Value
            Sede_Passaggio = DataGrid10.Rows(DataGrid10.CurrentRow.Index).Cells("idsede").Value
            Correggi_Contabilità()
            Close_rrcd()
            If Errore = False Then
                Ripeti = True
                Me.Hide()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Every key release on DataGrid1 first stores the scroll position and current row in PosStart1
    ''' and PosDgv1, then acts only on F12, Ctrl+[ or Ctrl+D.
    ''' </summary>
    Private Sub DataGrid1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp
        On Error Resume Next
        If DataGrid1 Is Nothing Then Exit Sub
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex
        ' With no current row this line fails, Resume Next moves on, and PosDgv1 keeps its
        ' previous value.
        PosDgv1 = DataGrid1.CurrentRow.Index()
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F12 Then
            ' RowTemplate shapes only rows added afterwards, so the 19-pixel height shows once the
            ' grid is filled again while existing rows keep theirs.
            DataGrid1.RowTemplate.Height = 19
            Exit Sub
        End If
        On Error Resume Next
        ' Ctrl+[ shows the help text that covers the double-click and Ctrl+D delete.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.OemOpenBrackets And eventArgs.Control Then
            MsgBox(S_Info_DblClick() & vbCrLf & S_InfoCtrlD_Delete)
            Exit Sub
        End If
        ' Ctrl+D deletes the selected entry after checks in this order: a transaction number is
        ' present, the user has AB_Cancella and lacks AB_Progetta, SezIva is empty, the date
        ' passes ControllaDate, and the user confirms.
        If eventArgs.Control And eventArgs.KeyCode = System.Windows.Forms.Keys.D Then

            ' With no current row, reading the cell raises an error, and under Resume Next the If
            ' body runs, so the handler leaves here.
            If IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("numerotransazione").Value) Then
                Exit Sub
            End If
            If Not AB_Cancella Then
                MsgBox(S_NonAutorizzato)
                Exit Sub
            End If
            If AB_Progetta Then
                MsgBox(S_NonAutorizzato)
                Exit Sub
            End If
            N_transizione = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("numerotransazione").Value
            Sede_Passaggio = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idsede").Value
            ' Deletion goes on only when both the number and site cells are filled; otherwise
            ' control falls through to the close and exit below.
            If (Not IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("numerotransazione").Value)) And (Not IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idsede").Value)) Then
                If Not AB_Cancella Then
                    MsgBox(S_NonAutorizzato)
                    Exit Sub
                End If
                TblInput = "select datatransazione,DataReport,IdProgetto,seziva from partitadoppia"
                ' CDbl turns each cell into a number before it is joined into the text, e.g. cells
                ' 1520 and 3 give where numerotransazione = 1520 and idsede = 3.
                TblInput = TblInput & " where numerotransazione = " & CDbl(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("numerotransazione").Value)
                TblInput = TblInput & " and idsede = " & CDbl(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idsede").Value)
                rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                Dim IdProgetto As Double
                If Not rrcd0.EOF Then
                    ' An entry with any value in SezIva is refused outright. rrcd0 is closed
                    ' before each early exit, because ADO cannot open a Recordset that is still
                    ' open, and the next Open would fail.
                    If Not IsNt(rrcd0.Fields("SezIva").Value) Then
                        MsgBox(S_NotDelVat, MsgBoxStyle.Critical)
                        rrcd0.Close()
                        Exit Sub
                    End If
                    Dim R_data As Date = rrcd0.Fields("dataTransazione").Value
                    IdProgetto = rrcd0.Fields("IdProgetto").Value
                    If Not ControllaDate(R_data) Then
                        MsgBox(S_WrongDate, MsgBoxStyle.Critical)
                        rrcd0.Close()
                        Exit Sub
                    End If
                End If
                ' If no row matched, the VAT and date checks were skipped and the user is still
                ' asked to confirm the delete.
                rrcd0.Close()
                If MsgBox(S_Delete, MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.No Then
                    Close_rrcd()
                    Exit Sub
                End If
                On Error Resume Next
                ' The cells are read again as Double and passed straight to CancellaPn, which
                ' receives the pair as arguments rather than through N_transizione and
                ' Sede_Passaggio.
                Dim A_data As Double = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("numerotransazione").Value
                Dim B_data As Double = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idsede").Value
                Controlla_primanota.CancellaPn(A_data, B_data)
                Close_rrcd()
                On Error Resume Next
                ' Ridimensiona1 runs only on the path where the user confirmed and CancellaPn was
                ' called.
                Ridimensiona1()
            End If
            ' Ctrl+D presses that clear the permission checks, or whose number or site cell is
            ' empty, end here.
            Close_rrcd()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Ripeti is cleared before Estrai10 and Ridimensiona10 run, so the reload happens once after
    ''' each successful correction and not on every activation of the form.
    ''' </summary>
    Private Sub Find_error_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        If Ripeti = True Then
            Ripeti = False
            Call Estrai10()
            Call Ridimensiona10()
        End If

    End Sub
End Class
