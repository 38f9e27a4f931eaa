' Computes and shows a supplier's balances and the totals of one debt, and moves focus through the
' instalment entry fields. Calcola_Saldi first zeroes the boxes. When Id_Fornitore is set, it sums
' debts, payments and transactions after a cutoff date into the shared C_Saldo and writes each sum
' to a box with two decimals. When C_Debito is set, it does the same for that debt. Each
' difference is read back from boxes that are already filled, so the writes must come before the
' subtractions. Enter or Tab moves focus from RataNr to ImportoRata and then to Command5, and
' closing the form closes Partitario and calls Back_Form.
Partial Class FrmFornitoriDebiti
    Inherits System.Windows.Forms.Form

    Public WithEvents DiffScad As System.Windows.Forms.TextBox
    Public WithEvents Totalerate As System.Windows.Forms.TextBox
    Public WithEvents TotErr As System.Windows.Forms.TextBox
    Public WithEvents TotFatture As System.Windows.Forms.TextBox
    Public WithEvents TotScadenze As System.Windows.Forms.TextBox
    Public WithEvents Command5 As System.Windows.Forms.Button
    Public WithEvents SaldoScadenziario As System.Windows.Forms.TextBox
    Public WithEvents Differenza As System.Windows.Forms.TextBox
    Public WithEvents Saldo As System.Windows.Forms.TextBox
    Public WithEvents DifFatt As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Accumulator reused by every query below; it is reset to zero before each sum, except for the
    ''' payment subtraction, which needs the debt sum still in it.
    ''' </summary>
    Private C_Saldo As Decimal

    ''' <summary>
    ''' Holds the typed instalment amount while it passes through ControllaVirgola and before it is
    ''' formatted back into ImportoRata.
    ''' </summary>
    Private ImportoConVirgola As String
    Private Sub Calcola_Saldi()

        ' Any error shows its description in a message box, and execution resumes at the statement
        ' after the one that failed, so later boxes are still filled.
        On Error GoTo Err_Err

        Call Close_rrcd()

        ' The zeroes set here are what stays on screen when there is no supplier or no debt, and
        ' what the difference lines below then subtract.
        Saldo.Text = FormatNumber(0, 2)
        SaldoScadenziario.Text = FormatNumber(0, 2)
        Differenza.Text = FormatNumber(0, 2)
        ImpScadenze.Text = "0,00"
        TotaleFattura.Text = "0,00"
        SaldoFattura.Text = "0,00"

        TotFatture.Text = FormatNumber(0, 2)
        TotScadenze.Text = FormatNumber(0, 2)
        TotErr.Text = FormatNumber(0, 2)
        C_Saldo = 0

        If Not IsNt(Id_Fornitore) Then

            ' Shows Speso_budget with its sign flipped; a result of 150 is shown as -150,00.
            Saldo.Text = FormatNumber(Speso_budget(Id_Fornitore, 0, 0, 0, 0) * -1, 2)
            'SALDO SCADENZIARIO

            Sql2 = "SELECT SUM(ImportoDebito) AS sommafatture" & " FROM Fornitoridebiti where idfornitore =" & Id_Fornitore & " and DataRegistrazione > " & StringaData(F_DataBilancio)
            ' The per-invoice queries below open read-only.
            rrcd0.Open(Sql2, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockPessimistic)
            ' Scheduled balance: debts registered after F_DataBilancio, minus instalments paid
            ' after LaDataDef (a different cutoff), e.g. 1000 - 400 gives 600,00.
            C_Saldo = 0
            If Not rrcd0.EOF Then
                rrcd0.MoveFirst()
                If Not IsNt(rrcd0!sommafatture) Then C_Saldo = rrcd0!sommafatture
            End If
            SaldoScadenziario.Text = FormatNumber(C_Saldo, 2)
            rrcd0.Close()


            Sql2 = "SELECT SUM(FornitoriRatePagamenti.importopagato) AS sommafatture" & " FROM   FornitoriPagamenti INNER JOIN " & " FornitoriRatePagamenti ON FornitoriPagamenti.IdDebito = FornitoriRatePagamenti.IdDebito " & " WHERE  FornitoriPagamenti.IdFornitore =" & Id_Fornitore & " and FornitoriPagamenti.datapagamento > " & StringaData(LaDataDef)
            rrcd0.Open(Sql2, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockPessimistic)
            If Not rrcd0.EOF Then
                rrcd0.MoveFirst()
                If Not IsNt(rrcd0!sommafatture) Then C_Saldo = C_Saldo - rrcd0!sommafatture
            End If
            rrcd0.Close()
        End If
        ' Rewritten outside the If so that the box also shows 0,00 when no supplier is set.
        SaldoScadenziario.Text = FormatNumber(C_Saldo, 2)
        ' Adding 0 turns the formatted text back into a number before subtracting, e.g. -150,00 -
        ' 600,00 gives -750,00.
        Differenza.Text = FormatNumber(Saldo.Text + 0 - (SaldoScadenziario.Text + 0), 2)
        If Not IsNt(Id_Fornitore) Then
            ' TotFatture is the sum of withdrawals in the double-entry ledger for this contact
            ' after F_DataBilancio.
            Sql2 = "SELECT SUM(europrelievi) AS sommafatture" & " FROM partitadoppia where idcontatto =" & Id_Fornitore & " and datatransazione > " & StringaData(F_DataBilancio)
            rrcd0.Open(Sql2, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockPessimistic)
            C_Saldo = 0
            If Not rrcd0.EOF Then
                rrcd0.MoveFirst()
                If Not IsNt(rrcd0!sommafatture) Then C_Saldo = rrcd0!sommafatture
            End If
            TotFatture.Text = FormatNumber(C_Saldo, 2)
            rrcd0.Close()

            ' Same debt sum as the scheduled balance, shown here as TotScadenze so it can be
            ' compared with the ledger.
            Sql2 = "SELECT SUM(ImportoDebito) AS sommafatture" & " FROM FornitoriDebiti where idfornitore =" & Id_Fornitore & " and DataRegistrazione > " & StringaData(F_DataBilancio)
            rrcd0.Open(Sql2, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockPessimistic)
            C_Saldo = 0
            If Not rrcd0.EOF Then
                rrcd0.MoveFirst()
                If Not IsNt(rrcd0!sommafatture) Then C_Saldo = rrcd0!sommafatture
            End If
            rrcd0.Close()

            TotScadenze.Text = FormatNumber(C_Saldo, 2)

            ' Totalerate sums the scheduled payment amounts after F_DataBilancio, for comparison
            ' with the ledger total.
            Sql2 = "SELECT SUM(importopagamento) AS sommafatture" & " FROM Fornitoripagamenti where idfornitore =" & Id_Fornitore & " and Datapagamento > " & StringaData(F_DataBilancio)
            rrcd0.Open(Sql2, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockPessimistic)
            C_Saldo = 0
            If Not rrcd0.EOF Then
                rrcd0.MoveFirst()
                If Not IsNt(rrcd0!sommafatture) Then C_Saldo = rrcd0!sommafatture
            End If
            rrcd0.Close()

            Totalerate.Text = FormatNumber(C_Saldo, 2)

        End If
        ' Both differences subtract from the ledger total, e.g. 1000,00 - 900,00 gives 100,00.
        DiffScad.Text = FormatNumber(TotFatture.Text + 0 - (TotScadenze.Text + 0), 2)
        TotErr.Text = FormatNumber(TotFatture.Text + 0 - (Totalerate.Text + 0), 2)

        ' Per-debt figures; they are skipped when no debt is selected, which leaves the 0,00
        ' values set at the start.
        If Not IsNt(C_Debito) Then
            C_Saldo = 0
            Dim rs As New ADODB.Recordset
            ' SaldoFattura is the scheduled payments of the debt minus the instalments paid on it,
            ' e.g. 500 - 200 gives 300,00.
            Sql2 = "SELECT  SUM(Importopagamento) AS sommafatture" & " FROM Fornitoripagamenti where iddebito =" & C_Debito
            rs.Open(Sql2, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockReadOnly)
            If Not rs.EOF Then
                rs.MoveFirst()
                If Not IsNt(rs!sommafatture) Then C_Saldo = rs!sommafatture
            End If
            rs.Close()

            Sql2 = "SELECT  SUM(importopagato) AS sommafatture" & " FROM Fornitoriratepagamenti where iddebito =" & C_Debito
            rs.Open(Sql2, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockReadOnly)
            If Not rs.EOF Then
                rs.MoveFirst()
                If Not IsNt(rs!sommafatture) Then C_Saldo = C_Saldo - rs!sommafatture
            End If
            rs.Close()
            SaldoFattura.Text = FormatNumber(C_Saldo, 2)

            Sql2 = "SELECT sum( ImportoDebito) AS sommafatture" & " FROM Fornitoridebiti  where iddebito =" & C_Debito
            rs.Open(Sql2, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockReadOnly)
            If Not rs.EOF Then
                ' A NULL sum, meaning no matching rows, leaves TotaleFattura at 0,00.
                If Not IsNt(rs!sommafatture) Then TotaleFattura.Text = FormatNumber(rs!sommafatture.Value, 2)
            End If
            rs.Close()

            Sql2 = "SELECT sum( Importopagamento) AS sommafatture" & " FROM Fornitoripagamenti  where iddebito =" & C_Debito
            rs.Open(Sql2, cn, ADODB.CursorTypeEnum.adOpenStatic, ADODB.LockTypeEnum.adLockReadOnly)
            If Not rs.EOF Then
                If Not IsNt(rs!sommafatture) Then
                    ImpScadenze.Text = FormatNumber(rs!sommafatture.Value, 2)
                Else
                    ' A NULL sum is written out as zero here.
                    ImpScadenze.Text = FormatNumber(0, 2)
                End If
            End If
            rs.Close()
        End If
        ' Invoice total minus the scheduled amounts; with no debt selected this gives 0,00.
        DifFatt.Text = FormatNumber(TotaleFattura.Text + 0 - (ImpScadenze.Text + 0), 2)

        Call Close_rrcd()
        Exit Sub

Err_Err:   MsgBox(Err.Description)
' Returns to the statement after the failing one, so one bad query does not stop the rest of the
' refresh.
Resume Next
    End Sub

    Private Sub FrmFornitoriDebiti_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Back_Form still runs even if closing Partitario fails.
        On Error Resume Next
        Partitario.Close()
        Call Back_Form()
    End Sub

    Private Sub ImportoRata_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ImportoRata.Enter

        With ImportoRata
            ' Selects the whole text so that typing replaces the old amount.
            .Select(0, Len(.Text))
        End With
    End Sub

    Private Sub ImportoRata_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles ImportoRata.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Enter (13) or Tab (9) confirms the amount; text that is not numeric leaves both the text
        ' and the focus as they are.
        If KeyAscii = 13 Or KeyAscii = 9 Then
            If Not IsNumeric(ImportoRata.Text) Then
                GoTo EventExitSub
            End If
            ImportoConVirgola = ImportoRata.Text
            ControllaVirgola(ImportoConVirgola)
            ' The confirmed amount is shown with two decimals, and focus moves on to Command5.
            ImportoRata.Text = FormatNumber(ImportoConVirgola, 2)
            Command5.Focus()
        End If
EventExitSub:
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub RataNr_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RataNr.Enter
        ' The field is made editable each time it receives focus.
        RataNr.Enabled = True
        RataNr.ReadOnly = False
        With RataNr
            .Select(0, Len(.Text))
        End With
    End Sub

    Private Sub RataNr_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles RataNr.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            ' Enter or Tab moves on to the amount field, whose own handler then moves focus to
            ' Command5.
            ImportoRata.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

End Class
