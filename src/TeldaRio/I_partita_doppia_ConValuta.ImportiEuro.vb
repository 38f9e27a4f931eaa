' Handles the amount fields of a double-entry posting form with currency. An amount in the chosen
' currency is turned into euro, and pressing Enter in a euro field saves the line through
' Salvataggio. The handler then checks the balance fields to decide whether to offer saving the
' whole movement or to prepare the next line. Calcola_balance sums the per-computer table
' "templgg" & NomePc into the debit, credit and balance fields, then writes the header dates,
' invoice number and currency onto every row of that table. Load, Activated and Azzera fill the
' combos and reset fields; Ripeti passes between Load and Activated.
Option Strict Off
Option Explicit On


Imports ADODB
Partial Friend Class I_partita_doppia_ConValuta
    Inherits System.Windows.Forms.Form

    Private Sub Eurodepositi_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles Eurodepositi.DoubleClick

        ' Converts only when C_Valuta is above 1001 and both the amount and the invoice date pass
        ' the IsNt test. And evaluates every operand, so C_Valuta and both fields are always read.
        If Not IsNt(ImportoDepositi.Text) And C_Valuta > 1001 And Not IsNt(DataFattura.Text) Then
            ' The euro value is whatever Cambio returns for the currency shown in DataCombo3, the
            ' original amount and the invoice date, rounded to two decimals without a leading zero
            ' digit.
            Eurodepositi.Text = FormatNumber(Cambio(DataCombo3.Text, ImportoDepositi.Text, DataFattura.Text), 2, TriState.False)
            ImportoDepositi.Text = FormatNumber(ImportoDepositi.Text, 2, TriState.False)
        End If

    End Sub

    ''' <summary>
    ''' On entering the euro field it is refilled from the original-currency amount, so the euro
    ''' figure follows any edit made to ImportoDepositi.
    ''' </summary>
    Private Sub Eurodepositi_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Eurodepositi.Enter

        ' A failed conversion or formatting leaves the fields as they were, and the text is still
        ' selected.
        On Error Resume Next

        If C_Valuta = 1001 Then

            ' When C_Valuta is 1001 the amount is copied unchanged with no conversion, so both
            ' fields show the same figure.
            Eurodepositi.Text = FormatNumber(ImportoDepositi.Text, 2, TriState.False)

        Else
            If Not IsNt(ImportoDepositi.Text) And Not IsNt(DataFattura.Text) Then
                Eurodepositi.Text = FormatNumber(Cambio(DataCombo3.Text, ImportoDepositi.Text, DataFattura.Text), 2, TriState.False)
                ImportoDepositi.Text = FormatNumber(ImportoDepositi.Text, 2, TriState.False)

            End If

        End If

        With Eurodepositi

            ' Selecting the whole text lets typed digits replace the proposed euro value instead
            ' of being appended to it.
            .Select(0, Len(.Text))

        End With
    End Sub


    Private Sub Eurodepositi_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Eurodepositi.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Only the Enter key (13) commits the line; any other key just passes through to the
        ' TextBox.
        If KeyAscii = 13 Then

            ' Empty or non-numeric input falls to the Else branch and becomes 0,00.
            If IsNumeric(Eurodepositi.Text) And Not IsNt(Eurodepositi.Text) Then

                ImportoConVirgola = Eurodepositi.Text
                ControllaVirgola(ImportoConVirgola)
                Eurodepositi.Text = FormatNumber(ImportoConVirgola, 2)
                ' When C_Valuta is 1001 the original-currency field mirrors the euro amount just
                ' typed, so both columns saved by Salvataggio match.
                If C_Valuta = 1001 Then
                    ImportoDepositi.Text = FormatNumber(ImportoConVirgola, 2)
                End If
            Else


                Eurodepositi.Text = FormatNumber(0, 2)

            End If

            ' From here on, errors while comparing or saving are ignored and execution continues.
            On Error Resume Next
            ' AndAlso keeps non-numeric text from reaching the "> 0" comparison. A deposit line is
            ' saved only if either deposit amount is positive. The withdrawal fields are then
            ' zeroed, so a saved line carries only the deposit side.
            If (IsNumeric(Eurodepositi.Text) AndAlso Eurodepositi.Text > 0) Or (IsNumeric(ImportoDepositi.Text) AndAlso ImportoDepositi.Text > 0) Then
                Europrelievi.Text = 0
                ImportoPrelievi.Text = 0

                ' Errore is cleared first, so a value left from an earlier line cannot stop the
                ' follow-up below.
                Errore = False

                Salvataggio()
                If Not Errore Then

                    ' The save prompt appears when IsNt holds for both balance fields and not for
                    ' the euro debit total. Otherwise the same test is repeated on the
                    ' original-currency debit total. If both fail, a new line is prepared and
                    ' focus returns to DCBItem.
                    If IsNt(saldoeuro.Text) And IsNt(saldo.Text) And Not IsNt(Eurodare.Text) Then

                        Me.Cursor = Windows.Forms.Cursors.Default

                        Risposta = MsgBox(S_Salvo(), MsgBoxStyle.YesNo + MsgBoxStyle.Question)

                        If Risposta = vbYes Then

                            ' Answering Yes runs the Command1 handler directly, as if its button
                            ' had been pressed. No prepares another line instead.
                            Call Command1_Click(Command1, New System.EventArgs())

                        Else
                            Prepara_inserimento()

                        End If

                        Me.Cursor = Windows.Forms.Cursors.Default

                    Else

                        If IsNt(saldoeuro.Text) And IsNt(saldo.Text) And Not IsNt(Dare.Text) Then

                            Me.Cursor = Windows.Forms.Cursors.Default



                            Risposta = MsgBox(S_Salvo(), MsgBoxStyle.YesNo + MsgBoxStyle.Question)



                            If Risposta = vbYes Then

                                Call Command1_Click(Command1, New System.EventArgs())

                            Else
                                Prepara_inserimento()

                            End If

                            Me.Cursor = Windows.Forms.Cursors.Default
                        Else

                            Prepara_inserimento()
                            DCBItem.Enabled = True
                            DCBItem.Focus()

                        End If

                    End If
                End If
            Else
                ' With no positive deposit, focus moves to the withdrawal field so the line can be
                ' entered on that side.
                Europrelievi.Enabled = True
                Europrelievi.Focus()

            End If

        End If
        ' The key is handed back unchanged. Handled is set only when KeyAscii is 0.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True

        End If
    End Sub

    Private Sub Europrelievi_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles Europrelievi.DoubleClick

        ' Same rule as the deposit double-click, applied to the withdrawal amounts.
        If Not IsNt(ImportoPrelievi.Text) And C_Valuta > 1001 And Not IsNt(DataFattura.Text) Then
            Europrelievi.Text = FormatNumber(Cambio(DataCombo3.Text, ImportoPrelievi.Text, DataFattura.Text), 2, TriState.False)
            ImportoPrelievi.Text = FormatNumber(ImportoPrelievi.Text, 2, TriState.False)
        End If

    End Sub

    Private Sub Europrelievi_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Europrelievi.Enter

        On Error Resume Next

        If C_Valuta = 1001 Then
            Europrelievi.Text = FormatNumber(ImportoPrelievi.Text, 2, TriState.False)
        Else
            If Not IsNt(ImportoPrelievi.Text) And Not IsNt(DataFattura.Text) Then
                Europrelievi.Text = FormatNumber(Cambio(DataCombo3.Text, ImportoPrelievi.Text, DataFattura.Text), 2, TriState.False)
                ImportoPrelievi.Text = FormatNumber(ImportoPrelievi.Text, 2, TriState.False)

            End If


        End If

        With Europrelievi

            .Select(0, Len(.Text))

        End With
    End Sub

    ''' <summary>
    ''' Unlike the deposit handler, this one has no positive-amount check and does not clear the
    ''' opposite side. Salvataggio runs on every Enter, including when the field was reset to 0,00.
    ''' </summary>
    Private Sub Europrelievi_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Europrelievi.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        If KeyAscii = 13 Then
            If Not IsNt(Europrelievi.Text) And IsNumeric(Europrelievi.Text) Then

                ImportoConVirgola = Europrelievi.Text
                ControllaVirgola(ImportoConVirgola)
                Europrelievi.Text = FormatNumber(ImportoConVirgola, 2)
                If C_Valuta = 1001 Then
                    ImportoPrelievi.Text = FormatNumber(ImportoConVirgola, 2)
                End If


            Else

                Europrelievi.Text = FormatNumber(0, 2)

            End If


            Errore = False

            Salvataggio()
            If Not Errore Then

                ' The prompt test here uses the credit totals, Euroavere and then avere. The final
                ' fallback prepares a new line without moving focus to DCBItem.
                If IsNt(saldoeuro.Text) And IsNt(saldo.Text) And Not IsNt(Euroavere.Text) Then

                    Me.Cursor = Windows.Forms.Cursors.Default

                    Risposta = MsgBox(S_Salvo(), MsgBoxStyle.YesNo + MsgBoxStyle.Question)

                    If Risposta = vbYes Then

                        Call Command1_Click(Command1, New System.EventArgs())

                    Else
                        Prepara_inserimento()
                        Me.Cursor = Windows.Forms.Cursors.Default
                        DCBItem.Focus()
                    End If

                Else

                    If IsNt(saldoeuro.Text) And IsNt(saldo.Text) And Not IsNt(avere.Text) Then

                        Me.Cursor = Windows.Forms.Cursors.Default

                        Risposta = MsgBox(S_Salvo(), MsgBoxStyle.YesNo + MsgBoxStyle.Question)

                        If Risposta = vbYes Then

                            Call Command1_Click(Command1, New System.EventArgs())

                        Else
                            Prepara_inserimento()
                            Me.Cursor = Windows.Forms.Cursors.Default
                            DCBItem.Focus()
                        End If

                    Else
                        Prepara_inserimento()
                    End If


                End If
            End If

        Else


        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True

        End If
    End Sub
    Private Sub I_partita_doppia_ConValuta_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        ' Ripeti causes one reload of the contacts combo on the next activation, and is then
        ' cleared so later activations skip the query.
        If Ripeti = True Then
            Ripeti = False

            Call CaricaCB(DataCombo2, "SELECT  IdContatto, NomeSocietà  as NomeSocietà From contatti ORDER BY NomeSocietà ", "NomeSocietà", "idcontatto")

        End If
    End Sub

    Private Sub I_partita_doppia_ConValuta_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize

        On Error Resume Next
        ' The grid stays 19 pixels narrower than the form.
        DataGrid1.Width = Me.Width - 19

        Label21.Width = Me.Width
        ' Only X, Y and Width are applied, so Label21 keeps its height and spans the top edge at
        ' 0,0.
        Label21.SetBounds(0, 0, Me.Width, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y Or Windows.Forms.BoundsSpecified.Width)

    End Sub

    Private Sub I_partita_doppia_ConValuta_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' C_Valuta is reset before the currency combo is loaded, so a currency left from a
        ' previous use is not shown.
        C_Valuta = 0

        ' Ripeti is saved in Copia before being cleared, so Activated does not reload the contacts
        ' again. Copia then decides whether the temporary table is kept.
        Dim Copia As Boolean = Ripeti : Ripeti = False

        Data.Text = Today

        ' The comma-decimal text matches what FormatNumber produces elsewhere, so CDbl can read
        ' these fields back.
        saldoeuro.Text = "0,00"
        Saldo1.Text = "0,00"
        S_budget.Text = "0,00"

        On Error Resume Next

        Call CaricaCB(DataCombo2, "SELECT  IdContatto, NomeSocietà  as NomeSocietà From contatti ORDER BY NomeSocietà ", "NomeSocietà", "idcontatto")

        Dim CurrentYear As Integer
        CurrentYear = Year(Today)

        sql = "SELECT ID,TitoloBreve"
        sql = sql & " From progetti "
        ' A project is listed when it started in or before the current year and its extension
        ' year is the current year or later (or it has no extension date).
        sql = sql & " WHERE   ((YEAR(IdDateStart) <  " & CurrentYear & " ) OR    (YEAR(IdDateStart) =  " & CurrentYear & " )) AND     ((YEAR(IdDateProroga) >  " & CurrentYear & " ) OR   (YEAR(IdDateProroga) =  " & CurrentYear & " ) OR (IdDateProroga IS NULL)) "

        sql = sql & " ORDER BY Titolobreve"
        Call CaricaCB(DcProgetto, sql, "TitoloBreve", "id")

        Call CaricaCBValute(DataCombo3)

        ' Looked up with C_Valuta, which was just set to 0.
        DataCombo3.Text = CaricaValore("valute", "descrizione", "id", C_Valuta)


        ' The contact text is filled from C_Contatto before C_Contatto is cleared further down.
        DataCombo2.Text = CaricaValore("contatti", "NomeSocietà", "idcontatto", C_Contatto)

        ' The temporary table for this computer is emptied before the first line is prepared, so
        ' totals start from zero; a copy the movements view prepared (Ctrl+J, Ctrl+L) is kept.
        If Not Copia Then Call Elimina_tmp()

        ' The grid and the fields for the first line are prepared only after the temporary table
        ' has been handled.
        Call Prepara_inserimento()


        Dare.Text = "0,00"
        avere.Text = "0,00"

        On Error Resume Next
        Check3.CheckState = CheckState.Checked
        C_Contatto = 0

        Data.Focus()

    End Sub
    ''' <summary>
    ''' Clears the line fields and the account and contact codes, but keeps the project. DcProgetto
    ''' is refilled from C_Progetto and stays enabled.
    ''' </summary>
    Private Sub Azzera()
        Me.Cursor = Windows.Forms.Cursors.Default

        On Error Resume Next
        Nrmov.Text = ""



        DCBItem.Text = ""
        DataCombo2.Text = ""
        DataCombo3.Text = ""
        Ref_Nr.Text = ""

        Eurodepositi.Text = "0,00"
        Europrelievi.Text = "0,00"
        ImportoDepositi.Text = "0,00"
        ImportoPrelievi.Text = "0,00"


        C_Conto = 0
        C_Contatto = 0
        Descrizione.Text = ""
        DcProgetto.Enabled = True
        Saldo1.Text = "0,00"
        S_budget.Text = "0,00"

        DataGrid1.Visible = True

        On Error Resume Next

        ' The combos show "Seleziona" rather than staying blank after the clearing above.
        DCBItem.Text = "Seleziona"
        DataCombo2.Text = "Seleziona"

        On Error Resume Next
        Eurodepositi.Text = "0,00"
        Europrelievi.Text = "0,00"
        ImportoDepositi.Text = "0,00"
        ImportoPrelievi.Text = "0,00"


        C_Conto = 0
        C_Contatto = 0

        DcProgetto.Text = CaricaValore("progetti", "titolobreve", "id", C_Progetto)
        Me.Cursor = Windows.Forms.Cursors.Default

        On Error Resume Next
        sql = "SELECT  IdContatto, NomeSocietà  as NomeSocietà From contatti"
        sql = sql & vbCrLf
        sql = sql & " ORDER BY NomeSocietà "
        ' The contacts list is queried again each time the form is reset.
        Call CaricaCB(DataCombo2, sql, "NomeSocietà", "idcontatto")

        On Error Resume Next
        Label5.Text = "Deb/Creditore"

        Me.Cursor = Windows.Forms.Cursors.Default

    End Sub
    ''' <summary>
    ''' Recomputes the totals from the rows saved so far in this computer's temporary table.
    ''' </summary>
    Private Sub Calcola_balance()

        Dim Rs2 As New Recordset
        ' The four sums are read by position: 0 original deposits, 1 original withdrawals, 2 euro
        ' deposits, 3 euro withdrawals.
        Rs2.Open("SELECT Sum(importoDepositi) AS SommaDiDepositi, Sum(importoPrelievi) AS SommaDiPrelievi,Sum(euroDepositi) AS SommaDieuroDepositi, Sum(euroPrelievi) AS SommaDieuroPrelievi FROM templgg" & NomePc, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)

        Euroavere.Text = "0,00"
        Eurodare.Text = "0,00"

        ' An empty table gives null sums, which are shown as 0,00.
        If Not IsNt(Rs2.Fields(0).Value) Then
            Dare.Text = FormatNumber(Rs2.Fields(0).Value, 2)
        Else
            Dare.Text = "0,00"
        End If

        Dim Prima_Importo_deb As Double = CDbl(Dare.Text) + 0

        If Not IsNt(Rs2.Fields(1).Value) Then
            avere.Text = FormatNumber(Rs2.Fields(1).Value, 2)
        Else
            avere.Text = "0,00"
        End If

        Dim Prima_Importo_avere As Double = CDbl(avere.Text) + 0

        ' The balance is debit minus credit. For example, deposits of 150,00 and withdrawals of
        ' 40,00 give a saldo of 110,00.
        Totale = Prima_Importo_deb - Prima_Importo_avere



        saldo.Text = FormatNumber(Totale, 2)
        If Not IsNt(Rs2.Fields(2).Value) Then
            Eurodare.Text = FormatNumber(Rs2.Fields(2).Value, 2)
        Else
            Eurodare.Text = "0,00"
        End If
        ' The totals are read back with CDbl from the two-decimal text, so the balance uses the
        ' rounded figures shown on screen.
        Dim Prima_Euroimporto_deb As Double = CDbl(Eurodare.Text) + 0


        If Not IsNt(Rs2.Fields(3).Value) Then
            Euroavere.Text = FormatNumber(Rs2.Fields(3).Value, 2)
        Else
            Euroavere.Text = "0,00"
        End If

        ' The recordset is closed before the UPDATE statements run on the same connection.
        Rs2.Close()
        Dim Prima_Euroimporto_avere As Double = CDbl(Euroavere.Text) + 0


        Totale_e = Prima_Euroimporto_deb - Prima_Euroimporto_avere


        saldoeuro.Text = FormatNumber(Totale_e, 2)


        If Not IsNt(Data.Text) Then
            ' None of the UPDATEs has a WHERE clause, so every line in the temporary table gets
            ' the same header values.
            sql = "UPDATE templgg"
            sql &= NomePc & " set Datatransazione = " & StringaData(Data.Text)
            cn.Execute(sql)
        End If

        If Not IsNt(DataFattura.Text) Then
            sql = "UPDATE templgg"
            sql &= NomePc & " set DataFattura = " & StringaData(DataFattura.Text)
            cn.Execute(sql)
        Else
            ' With no invoice date, the transaction date is used as the invoice date.
            If Not IsNt(Data.Text) Then
                sql = "UPDATE templgg"
                sql &= NomePc & " set DataFattura = " & StringaData(Data.Text)
                cn.Execute(sql)

            End If

        End If

        If Not IsDBNull(NumeroFattura.Text) Then
            ' Single quotes are doubled so that the invoice number stays inside the SQL string
            ' literal.
            sql = "UPDATE templgg" & NomePc & " set NumeroFattura = '" & Replace(NumeroFattura.Text, "'", "''") & "'"
            cn.Execute(sql)
        End If

        If Not IsNt(C_Valuta) Then

            ' Every row is stamped with the currency currently held in C_Valuta.
            sql = "UPDATE templgg" & NomePc & " set idvaluta = " & C_Valuta
            cn.Execute(sql)

        End If

    End Sub

End Class
