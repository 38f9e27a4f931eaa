' Event handlers for one part of the I_Iva invoice form. Leaving the account combo shows that
' account's budget and balance. Leaving the date field reloads the project list for that date's
' year. The currency and euro total boxes convert into each other through Cambio, using DataCombo3
' and the invoice date. Pressing Enter in the euro total derives the exchange rate, calls
' SalvataggioIntestazione and then Prepara_inserimento, and moves focus to the VAT treatment
' combo. The handlers share the form fields C_Conto, C_Valuta, C_Contatto, ImportoConVirgola and
' the recordset rrcd0.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Runtime.Remoting.Metadata.W3cXsd2001

Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.MenuBar
Imports System.Runtime.InteropServices
Partial Friend Class I_Iva
    Inherits System.Windows.Forms.Form

    Private Sub DCBItem_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DCBItem.Leave
        If RadioButton1.Checked = False And IsNt(C_Conto) = False Then
            If IsNt(C_Conto) Then Exit Sub
            TblInput = "select * from Conti where idconto = "
            TblInput = TblInput + CStr(C_Conto)
            ' The shared recordset rrcd0 is opened here and closed below, so each later Leave can
            ' open it again.
            rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

            If rrcd0.EOF = False Then
                ' The stored FirstBudget is shown as it is only when IdMacro is 4; otherwise its
                ' sign is flipped, so 500 is displayed as -500 with two decimals.
                If rrcd0.Fields("IdMacro").Value = 4 Then
                    S_Budget.Text = CStr(rrcd0.Fields("FirstBudget").Value)
                    S_Budget.Text = FormatNumber(S_Budget.Text, 2)
                Else
                    S_Budget.Text = CStr(rrcd0.Fields("FirstBudget").Value * -1)
                    S_Budget.Text = FormatNumber(S_Budget.Text, 2)
                End If
            End If
            rrcd0.Close()
        End If
        ' Balance comes from SaldoConto in the default mode; with RadioButton1 checked it comes
        ' from SaldoPdC and the budget box is zeroed instead.
        If IsNt(C_Conto) = False Then
            If RadioButton1.Checked = False Then
                Saldo1.Text = FormatNumber(SaldoConto(C_Conto), 2)
            Else
                ' A null contact is replaced by 0 before it is passed to SaldoPdC.
                If IsDBNull(C_Contatto) Then C_Contatto = 0
                Saldo1.Text = FormatNumber(SaldoPdC(C_Conto, C_Contatto), 2)
                S_Budget.Text = "0,00"
            End If
        Else
            S_Budget.Text = "0,00"
            Saldo1.Text = "0,00"
        End If
    End Sub
    Private Sub Data_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Data.Leave
        Dim Anno As Integer
        ' The current year is the fallback when the date box is empty or does not parse as a date.
        Anno = Year(Today)
        If IsNt(Data.Text) = False Then
            If IsDate(Data.Text) Then Anno = Year(Data.Text)
        End If

        sql = "SELECT ID,TitoloBreve"
        sql = sql & " From progetti "
        ' Lists projects that start in or before the year and whose extension ends in or after it
        ' (or that have no extension date).
        sql = sql & " WHERE   ((YEAR(IdDateStart) <  " & Anno & " ) OR" _
            & "    (YEAR(IdDateStart) =  " & Anno & " )) AND" _
            & "     ((YEAR(IdDateProroga) >  " & Anno & " ) OR" _
            & "   (YEAR(IdDateProroga) =  " & Anno & " ) OR (IdDateProroga IS NULL)) "

        sql = sql & " ORDER BY Titolobreve"
        CaricaCB(DcProgetto, sql, "TitoloBreve", "id")
    End Sub
    Private Sub TotEuro_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TotFEuro.DoubleClick
        ' Only currency codes above 1001 trigger a recalculation of the euro total on
        ' double-click.
        If IsNt(TotFValuta.Text) = False And C_Valuta > 1001 And IsNt(DataFattura.Text) = False Then
            TotFEuro.Text = FormatNumber(Cambio(DataCombo3.Text, TotFValuta.Text, DataFattura.Text), 2, TriState.False)
            TotFValuta.Text = FormatNumber(TotFValuta.Text, 2, TriState.False)
        End If
    End Sub
    Private Sub TotFValuta_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TotFValuta.Enter

        ' Any error from Cambio or FormatNumber is skipped, so the whole text is still selected at
        ' the end of the handler.
        On Error Resume Next
        ' When C_Valuta is 1001 the currency total is copied from ImportoPrelievi instead of being
        ' converted.
        If C_Valuta = 1001 Then
            TotFValuta.Text = FormatNumber(ImportoPrelievi.Text, 2, TriState.False)
        Else
            If IsNt(TotFValuta.Text) = False And IsNt(DataFattura.Text) = False Then
                TotFEuro.Text = FormatNumber(Cambio(DataCombo3.Text, TotFValuta.Text, DataFattura.Text), 2, TriState.False)
                TotFValuta.Text = FormatNumber(TotFValuta.Text, 2, TriState.False)
            End If
        End If
        With TotFValuta
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With

    End Sub
    Private Sub TotFValuta_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TotFValuta.KeyPress

        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        ' Enter (13) normalises the typed amount through ControllaVirgola and formats it to two
        ' decimals; non-numeric or empty text becomes 0.
        If KeyAscii = 13 Then
            If IsNt(TotFValuta.Text) = False And IsNumeric(TotFValuta.Text) Then
                ImportoConVirgola = TotFValuta.Text
                ControllaVirgola(ImportoConVirgola)
                TotFValuta.Text = FormatNumber(ImportoConVirgola, 2)
                If C_Valuta = 1001 Then TotFValuta.Text = FormatNumber(ImportoConVirgola, 2)
            Else
                TotFValuta.Text = FormatNumber(0, 2)
            End If
            TotFEuro.Focus()
        Else


        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub TotFEuro_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TotFEuro.Enter
        ' As with the currency box, errors are skipped so that the text still gets selected. For
        ' code 1001 the euro total simply mirrors the currency total.
        On Error Resume Next
        If C_Valuta = 1001 Then
            TotFEuro.Text = FormatNumber(TotFValuta.Text, 2, TriState.False)
        Else
            If (IsNt(TotFValuta.Text) = False And IsNt(DataFattura.Text) = False) Then
                TotFEuro.Text = FormatNumber(Cambio(DataCombo3.Text, TotFValuta.Text, DataFattura.Text), 2, TriState.False)
                TotFValuta.Text = FormatNumber(TotFValuta.Text, 2, TriState.False)
            End If
        End If
        With TotFEuro
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With
    End Sub
    Private Sub TotFEuro_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles TotFEuro.KeyPress

        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        ' Enter also ends invoice total input: after formatting, it derives the rate and saves the
        ' header before going on to VAT entry.
        If KeyAscii = 13 Then
            If IsNt(TotFEuro.Text) = False And IsNumeric(TotFEuro.Text) Then
                ImportoConVirgola = TotFEuro.Text
                ControllaVirgola(ImportoConVirgola)
                TotFEuro.Text = FormatNumber(ImportoConVirgola, 2)
                If C_Valuta = 1001 Then TotFValuta.Text = FormatNumber(ImportoConVirgola, 2)
            Else
                TotFEuro.Text = FormatNumber(0, 2)
            End If
            Errore = False



            ' For code 1001 both totals are made equal, so the rate comes out as 1,0000.
            If C_Valuta = 1001 Then TotFValuta.Text = TotFEuro.Text
            ' Leaving here keeps the division below from using a zero euro total or a non-numeric
            ' currency total; the save steps are then skipped too.
            If IsNumeric(TotFValuta.Text) = False OrElse CDbl(TotFEuro.Text) = 0 Then Exit Sub
            ' The rate is currency over euro: 110 over 100 gives 1,1000 with four decimals.
            Dim TassoCamb As Double = TotFValuta.Text / TotFEuro.Text

            TassoCambio.Text = FormatNumber(TassoCamb, 4)

            ' The header is saved before insertion is prepared, and the next step expects that
            ' order.
            SalvataggioIntestazione()
            Prepara_inserimento()

            Me.Cursor = System.Windows.Forms.Cursors.Default

            DCIvaTrattamento.Focus()
        Else

        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub DCIvaTrattamento_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DCIvaTrattamento.Leave
        ' A C_tipo above 10 switches the form to the RadioButton1 mode, which changes how
        ' DCBItem_Leave fills the balance.
        If C_tipo > 10 Then
            RadioButton1.Checked = True
        End If
    End Sub
End Class
