' Fills the I_Iva form from the per-machine table named Templgg followed by NomePc, and keeps its
' account list and balances in step with the user's choices. Visualizza reads the row whose idnum
' is N_riga; when that row has Traiva = 1 it is the header, and VisualizzaIntestazione loads it
' instead. Both store ids in form-level variables such as C_Conto, C_Progetto, C_Valuta and
' C_traiva, close the recordset, and only then turn those ids into display text through
' CaricaValore. Both end by calling VisualizzaTrattamentoIva when C_traiva passes the IsNt check,
' and then Visualizza_Valuta. CaricaDcBitem rebuilds the DCBItem list from the radio buttons, the
' two check boxes, the project and the year, while the event handlers move focus and refresh
' balances.
Imports ADODB
Partial Friend Class I_Iva
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A currency already held in C_Valuta is kept and shown as it is; only otherwise is one taken
    ''' from the rows of the temporary table.
    ''' </summary>
    Private Sub Visualizza_Valuta()
        If Not IsNt(C_Valuta) Then
            DataCombo3.Text = CaricaValore("valute", "descrizione", "id", C_Valuta)
            Exit Sub
        End If

        ' Grouping returns each non-null currency once, and the first row is taken; with no ORDER
        ' BY, which one comes first when there are several is left to the database.
        TblInput = "Select idValuta from templgg" & NomePc & " where not idValuta is null group by idValuta"
        rrcd0.Open(TblInput, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
        ' From here on errors are skipped, so an empty result leaves C_Valuta as it was and the
        ' lookup below still runs.
        On Error Resume Next
        rrcd0.MoveFirst()
        C_Valuta = rrcd0.Fields("IdValuta").Value
        rrcd0.Close()

        DataCombo3.Text = CaricaValore("valute", "descrizione", "id", C_Valuta)
    End Sub
    ''' <summary>
    ''' Loads the header row, the one with Traiva = 1. When there is no such row, every variable
    ''' keeps its earlier value, and the lookups after the With block still run on those values.
    ''' </summary>
    Private Sub VisualizzaIntestazione()
        Dim rs As Recordset
        rs = New RecordsetClass
        With rs
            .Open("select * from Templgg" & NomePc & " where Traiva = 1", cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If Not .EOF Then
                C_traiva = rs.Fields("Traiva").Value
                C_TipoIva = rs.Fields("TipoIva").Value
                Sezionale_Iva = rs.Fields("SezIva").Value
                C_IdQuadro = rs.Fields("idQuadro").Value
                C_idMacro = rs.Fields("idMacro").Value
                C_IdGruppi = rs.Fields("IdGruppi").Value
                C_IdModulo = rs.Fields("IDModulo").Value

                Data.Text = rs.Fields("DataTransazione").Value

                ' ########## COMMERCIALISTA
                If Not IsNt(rs.Fields("idContatto").Value) Then C_Creditore = rs.Fields("idContatto").Value

                C_Valuta = rs.Fields("idvaluta").Value


                ' Deposits and withdrawals share one total box and are written in that order, so
                ' when both are numeric the withdrawal amount is the one left shown; when neither
                ' is numeric the box keeps its old text.
                If IsNumeric(rs.Fields("eurodepositi").Value) Then TotFEuro.Text = FormatNumber(rs.Fields("eurodepositi").Value, 2)
                If IsNumeric(rs.Fields("europrelievi").Value) Then TotFEuro.Text = FormatNumber(rs.Fields("europrelievi").Value, 2)

                ' The same order applies to the currency total box.
                If IsNumeric(rs.Fields("importodepositi").Value) Then TotFValuta.Text = FormatNumber(rs.Fields("importodepositi").Value, 2)
                If IsNumeric(rs.Fields("importoprelievi").Value) Then TotFValuta.Text = FormatNumber(rs.Fields("importoprelievi").Value, 2)

                ' The header carries no project, so the project is cleared here.
                C_Progetto = 0
                C_Valuta = rs.Fields("idValuta").Value

                If Not IsNt(rs.Fields("NumerofatturaAcquisto").Value) Then NumeroFattura.Text = rs.Fields("NumerofatturaAcquisto").Value
                If Not IsNt(rs.Fields("DataFattura").Value) Then DataFattura.Text = rs.Fields("DataFattura").Value
                ' Only whether Correzione holds a value is tested; the value itself is never read.
                If Not IsNt(rs.Fields("Correzione").Value) Then
                    Check3.CheckState = System.Windows.Forms.CheckState.Checked
                Else
                    Check3.CheckState = System.Windows.Forms.CheckState.Unchecked
                End If
                If Not IsNt(rs.Fields("Traiva").Value) Then C_traiva = rs.Fields("Traiva").Value
            End If
            .Close()
        End With
        C_intesta.Text = CaricaValore("contatti", "NomeSocietà", "idcontatto", C_Creditore)

        If Not IsNt(C_traiva) Then VisualizzaTrattamentoIva()

        Visualizza_Valuta()
        ' Once the header is shown, the line number no longer points at it.
        N_riga = 0
        C_intesta.Focus()

        rs = Nothing
    End Sub
    ''' <summary>
    ''' Does nothing when N_riga fails the IsNt check. A header row is handed to
    ''' VisualizzaIntestazione after its recordset is closed here, and the early exit skips the
    ''' Close further down.
    ''' </summary>
    Private Sub Visualizza()
        Dim RD As New Recordset
        If IsNt(N_riga) Then Exit Sub
        With RD
            .Open("select * from Templgg" & NomePc & " where idnum = " & N_riga, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            If Not .EOF Then
                C_traiva = RD.Fields("Traiva").Value
                If C_traiva = 1 Then
                    .Close()
                    Call VisualizzaIntestazione()
                    Exit Sub
                End If

                C_IdAreaBil = RD.Fields("idAreaBil").Value
                C_IdQuadro = RD.Fields("idQuadro").Value
                C_idMacro = RD.Fields("idMacro").Value
                C_IdGruppi = RD.Fields("IdGruppi").Value
                C_IdModulo = RD.Fields("IDModulo").Value

                Data.Text = RD.Fields("DataTransazione").Value

                ' Quadri 3 and 5 post to an account from Conti through IdConto, with RadioButton2
                ' for macro 3 and RadioButton3 for macro 5. Any other quadro posts to a group from
                ' GruppiCoge through IdGruppo, with RadioButton1. For example, idQuadro 5 with
                ' idMacro 3 checks RadioButton2 and puts an IdConto in C_Conto. C_Conto therefore
                ' holds either kind of id, depending on the branch taken.
                If (C_IdQuadro = 3) Or (C_IdQuadro = 5) Then
                    If C_idMacro = 3 Then
                        RadioButton2.Checked = True
                    End If
                    If C_idMacro = 5 Then
                        RadioButton3.Checked = True
                    End If

                    C_Conto = RD.Fields("IdConto").Value
                    DCBItem.Text = CaricaValore("Conti", "Contoreport+' ' + Nomeconto as Dettagli", "idConto", C_Conto)
                Else
                    RadioButton1.Checked = True
                    C_Conto = RD.Fields("IdGruppo").Value
                    DCBItem.Text = CaricaValore("GruppiCoge", "BudgetItem+' ' + Dettagli as Dettagli", "idGruppo", C_Conto)
                End If

                ' The contact is reset to 0 so that a line without one does not show the previous
                ' line's contact.
                C_Contatto = 0
                If Not IsNt(RD.Fields("idContatto").Value) Then C_Contatto = RD.Fields("idContatto").Value

                C_Valuta = RD.Fields("idvaluta").Value

                ' An amount box is filled when the field is numeric and cleared otherwise (the euro
                ' boxes to 0,00, which saving the line reads as a number), so no older text remains.
                If IsNumeric(RD.Fields("eurodepositi").Value) Then Eurodepositi.Text = FormatNumber(RD.Fields("eurodepositi").Value, 2) Else Eurodepositi.Text = "0,00"
                If IsNumeric(RD.Fields("europrelievi").Value) Then Europrelievi.Text = FormatNumber(RD.Fields("europrelievi").Value, 2) Else Europrelievi.Text = "0,00"

                If IsNumeric(RD.Fields("importodepositi").Value) Then ImportoDepositi.Text = FormatNumber(RD.Fields("importodepositi").Value, 2) Else ImportoDepositi.Text = ""
                If IsNumeric(RD.Fields("importoprelievi").Value) Then ImportoPrelievi.Text = FormatNumber(RD.Fields("importoprelievi").Value, 2) Else ImportoPrelievi.Text = ""

                ' The description and reference are written only when present, so a null field
                ' leaves the previous line's text in the box.
                If Not IsNt(RD.Fields("Description").Value) Then Descrizione.Text = RD.Fields("Description").Value
                If Not IsNt(RD.Fields("Ref_Nr").Value) Then Ref_Nr.Text = RD.Fields("Ref_Nr").Value

                ' The project is cleared first so that a line without one does not inherit the
                ' previous project.
                C_Progetto = 0
                If Not IsNt(RD.Fields("idprogetto").Value) Then C_Progetto = RD.Fields("idprogetto").Value

                C_Valuta = RD.Fields("idValuta").Value


                If Not IsNt(RD.Fields("NumerofatturaAcquisto").Value) Then NumeroFattura.Text = RD.Fields("NumerofatturaAcquisto").Value
                If Not IsNt(RD.Fields("DataFattura").Value) Then DataFattura.Text = RD.Fields("DataFattura").Value
                If Not IsNt(RD.Fields("Correzione").Value) Then
                    Check3.CheckState = System.Windows.Forms.CheckState.Checked
                Else
                    Check3.CheckState = System.Windows.Forms.CheckState.Unchecked
                End If

                If Not IsNt(RD.Fields("Traiva").Value) Then C_traiva = RD.Fields("Traiva").Value

                On Error Resume Next
            End If
        End With

        ' The lookups below use the variables even when no row was found, and then show the values
        ' from before.
        RD.Close()
        DcProgetto.Text = CaricaValore("Progetti", "titolobreve", "id", C_Progetto)
        ComboBox2.Text = CaricaValore("contatti", "NomeSocietà", "idcontatto", C_Contatto)
        If Not IsNt(C_traiva) Then VisualizzaTrattamentoIva()
        Visualizza_Valuta()
    End Sub
    ''' <summary>
    ''' With RadioButton1 the list holds GruppiCoge groups, leaving out macros 3 and 5, which are
    ''' reached through Conti instead. Otherwise it holds the Conti accounts of the current project
    ''' and year, for macro 3 when RadioButton2 is checked and macro 5 otherwise. CheckBox1 wins
    ''' over CheckBox2: the name comes before the code only when CheckBox2 alone is checked.
    ''' </summary>
    Private Sub CaricaDcBitem()
        Dim Anno_Ins As Integer
        If RadioButton1.Checked Then
            sql = "SELECT  "
            sql = sql & vbCrLf & " IdGruppo, "

            If CheckBox1.Checked Then
                sql = sql & vbCrLf & " BudgetItem + ' ' + Dettagli as NomeConto "
            Else
                sql = sql & vbCrLf & " Dettagli + ' ' + BudgetItem as NomeConto "
            End If

            sql = sql & vbCrLf & " From GruppiCoge "
            sql = sql & vbCrLf & " Where NOT (idmacro=3) and NOT (idmacro=5)"
            sql = sql & vbCrLf & " Order BY "
            sql = sql & vbCrLf & " NomeConto  "
            CaricaCB(DCBItem, sql, "NomeConto", "IdGruppo")

            ' After the reload the current C_Conto is shown, always with BudgetItem first.
            DCBItem.Text = CaricaValore("Gruppicoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_Conto)
        Else
            ' An account list needs a project, so nothing is loaded without one.
            If IsNt(C_Progetto) Then Exit Sub
            ' Anno_Ins stays 0 when Data is empty, and then the query asks for anno = 0.
            If Not IsNt(Data.Text) Then Anno_Ins = Year(Data.Text)

            If CheckBox1.Checked Then
                sql = "SELECT  "
                sql = sql & vbCrLf & " Idconto, "
                sql = sql + vbCrLf & " ContoReport + ' ' + NomeConto as NomeConto "
                sql = sql & vbCrLf & " From conti "
                sql = sql & vbCrLf & " where ("
                sql = sql & vbCrLf & " idprogetto =  "
                sql = sql & C_Progetto
                sql = sql & vbCrLf & " )"

                sql = sql & vbCrLf & " and  (anno = " & Anno_Ins & ")"
                ' Accounts whose ContoReport ends in ".0" are left out of the list.
                sql = sql & vbCrLf & " and not (contoreport like '%.0')"

                If RadioButton2.Checked Then
                    sql = sql & vbCrLf & " and  (conti.idmacro=3)"
                Else
                    sql = sql & vbCrLf & " and  (conti.idmacro=5)"
                End If
                sql = sql & vbCrLf & " ORDER BY ContoReport + ' ' + NomeConto"
                CaricaCB(DCBItem, sql, "NomeConto", "Idconto")
            Else
                If CheckBox2.Checked Then
                    sql = "SELECT  "
                    sql = sql & vbCrLf & " Idconto, "
                    sql = sql + vbCrLf & " NomeConto + ' ' + ContoReport as NomeConto "
                    sql = sql & vbCrLf & " From conti "
                    sql = sql & vbCrLf & " where ("
                    sql = sql & vbCrLf & " idprogetto =  "
                    sql = sql & C_Progetto
                    sql = sql & vbCrLf & " )"

                    sql = sql & vbCrLf & " and  (anno = " & Anno_Ins & ")"
                    sql = sql & vbCrLf & " and not (contoreport like '%.0')"

                    If RadioButton2.Checked Then
                        sql = sql & vbCrLf & " and  (conti.idmacro=3)"
                    Else
                        sql = sql & vbCrLf & " and  (conti.idmacro=5)"
                    End If
                    sql = sql & vbCrLf & " ORDER BY NomeConto + ' ' + ContoReport"
                    CaricaCB(DCBItem, sql, "NomeConto", "Idconto")
                Else
                    sql = "SELECT  "
                    sql = sql & vbCrLf & " Idconto, "
                    sql = sql + vbCrLf & " ContoReport + ' ' + NomeConto as NomeConto "
                    sql = sql & vbCrLf & " From conti "
                    sql = sql & vbCrLf & " where ("
                    sql = sql & vbCrLf & " idprogetto =  "
                    sql = sql & C_Progetto
                    sql = sql & vbCrLf & " )"

                    sql = sql & vbCrLf & " and  (anno = " & Anno_Ins & ")"
                    sql = sql & vbCrLf & " and not (contoreport like '%.0')"

                    If RadioButton2.Checked Then
                        sql = sql & vbCrLf & " and  (conti.idmacro=3)"
                    Else
                        sql = sql & vbCrLf & " and  (conti.idmacro=5)"
                    End If
                    sql = sql & vbCrLf & " ORDER BY ContoReport + ' ' + NomeConto"
                    CaricaCB(DCBItem, sql, "NomeConto", "Idconto")
                End If
            End If

            ' The shown text follows the same order as the list: name first only when CheckBox2 is
            ' checked and CheckBox1 is not.
            If CheckBox2.Checked And Not CheckBox1.Checked Then
                DCBItem.Text = CaricaValore("Conti", "Nomeconto +' ' + Contoreport as Dettagli", "idConto", C_Conto)
            Else
                DCBItem.Text = CaricaValore("Conti", "Contoreport+' ' + Nomeconto as Dettagli", "idConto", C_Conto)
            End If
        End If
        On Error Resume Next
    End Sub
    ''' <summary>
    ''' F12 sets the height of the row template, which the grid uses for rows it creates from then
    ''' on.
    ''' </summary>
    Private Sub DataGrid1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp
        On Error Resume Next
        If DataGrid1 Is Nothing Then Exit Sub

        If eventArgs.KeyCode = System.Windows.Forms.Keys.F12 Then
            DataGrid1.RowTemplate.Height = 19
        Else
        End If
    End Sub
    ''' <summary>
    ''' Leaving the contact box replaces C_Conto with the IdGruppo tied to the contact's
    ''' tipoanagrafica and shows that group. It then shows a balance in Saldo1: from SaldoConto when
    ''' RadioButton1 is not checked, otherwise from SaldoPdC for the group together with the
    ''' contact.
    ''' </summary>
    Private Sub ComboBox2_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.Leave
        If IsNt(C_Contatto) Then Exit Sub
        If IsNt(C_Conto) Then C_Conto = 0
        If Not IsNt(C_Contatto) Then
            TblInput = "SELECT  tipoanagrafica.IdGruppo FROM contatti INNER JOIN tipoanagrafica ON contatti.IdTipoAnagrafica = tipoanagrafica.IdTipoAnagrafica " & " where idcontatto = " & C_Contatto
            rrcd21.Open(TblInput, cn, CursorTypeEnum.adOpenDynamic, LockTypeEnum.adLockOptimistic)
            ' When the contact has no matching tipoanagrafica, C_Conto keeps its earlier value, or
            ' 0 if it had none.
            If Not rrcd21.EOF Then
                C_Conto = rrcd21.Fields("IdGruppo").Value
            End If
            DCBItem.Text = CaricaValore("Gruppicoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_Conto)

            S_Budget.Text = "0,00"

            rrcd21.Close()
        End If

        If Not IsNt(C_Conto) Then
            If Not RadioButton1.Checked Then
                Saldo1.Text = FormatNumber(GestisciBudgetTmp.SaldoConto(C_Conto), 2)
            Else
                If IsDBNull(C_Contatto) Then C_Contatto = 0
                Saldo1.Text = FormatNumber(GestisciBudgetTmp.SaldoPdC(C_Conto, C_Contatto), 2)
                S_Budget.Text = "0,00"
            End If
        Else
            S_Budget.Text = "0,00"
            Saldo1.Text = "0,00"
        End If
    End Sub
    ''' <summary>
    ''' A click that leaves this button unchecked falls back to RadioButton1. Focus goes to the
    ''' project box for accounts, because CaricaDcBitem loads no account list without a project.
    ''' </summary>
    Private Sub RadioButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.Click
        If Not RadioButton2.Checked Then RadioButton1.Checked = True

        If RadioButton2.Checked Then
            DcProgetto.Focus()
        Else
            DCBItem.Focus()
        End If
    End Sub
    Private Sub RadioButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.Click
        If Not RadioButton3.Checked Then RadioButton1.Checked = True

        If RadioButton3.Checked Then
            DcProgetto.Focus()
        Else
            DCBItem.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Groups, chosen through RadioButton1, need no project, so the project is cleared and focus
    ''' moves on to DCBItem.
    ''' </summary>
    Private Sub DcProgetto_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DcProgetto.Enter
        If RadioButton1.Checked Then
            C_Progetto = 0
            DCBItem.Focus()
        End If
        If Not IsNt(C_Progetto) Then DcProgetto.Text = CaricaValore("Progetti", "titolobreve", "id", C_Progetto)
        With DcProgetto
            ' The whole text is selected so that typing replaces it.
            .Select(0, Len(.Text))
        End With
    End Sub
End Class
