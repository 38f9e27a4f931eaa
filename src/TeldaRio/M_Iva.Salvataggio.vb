' Saves rows of the form into the per-machine table "templgg" & NomePc, through the ADODB
' recordset rrcd1 on connection cn, opened with a keyset cursor and pessimistic locking.
' Salvataggio checks the input fields and then either appends a detail row or edits the row whose
' idnum equals N_riga. SalvataggioIntestazione writes the row with TraIva = 1 from the creditor
' and the invoice totals. Both fill the classification ids through the F_ lookup functions,
' recompute balance, counterparts and totals, and clear C_Contatto, C_Conto, DCBItem and N_riga.
' The shared Errore flag reports a failed save to the caller.
Partial Friend Class M_Iva
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
#End Region

    ''' <summary>
    ''' Sets Errore to True on most input failures. The balance checks under Check3 and the missing
    ''' account or currency check return without setting it.
    ''' </summary>
    Private Sub Salvataggio()

        If IsNothing.IsNt(C_traiva) Then
            MsgBox(S_NonCompleto(), MsgBoxStyle.OkOnly) : Errore = True : Exit Sub
        End If
        If IsNothing.IsNt(C_TipoIva) Then
            MsgBox(S_NonCompleto(), MsgBoxStyle.OkOnly) : Errore = True : Exit Sub
        End If
        If Not IsNumeric(C_Valuta) Then MsgBox(S_SelCurr(), MsgBoxStyle.OkOnly) : DataCombo3.Enabled = True : DataCombo3.Focus()

        If Not IsDate(Data.Text) Then MsgBox(S_WrongDate(), MsgBoxStyle.OkOnly) : Errore = True : Exit Sub
        If Not IsDate(DataFattura.Text) Then MsgBox(S_WrongDate(), MsgBoxStyle.OkOnly) : DataFattura.Focus() : Errore = True : Exit Sub
        If Not IsNumeric(Eurodepositi.Text) Then MsgBox(S_WrongAmount(), MsgBoxStyle.OkOnly) : Eurodepositi.Focus() : Errore = True : Exit Sub
        If Not IsNumeric(Europrelievi.Text) Then MsgBox(S_WrongAmount(), MsgBoxStyle.OkOnly) : Europrelievi.Focus() : Errore = True : Exit Sub
        ' Rejects the row only when all four amount boxes are empty. A single filled amount passes
        ' this check.
        If IsNothing.IsNt(Eurodepositi.Text) And IsNothing.IsNt(Europrelievi.Text) And IsNothing.IsNt(ImportoDepositi.Text) And IsNothing.IsNt(ImportoPrelievi.Text) Then
            MsgBox(S_WrongAmount(), MsgBoxStyle.OkOnly) : Errore = True : Exit Sub
        Else
            ' When Check3 is checked, the row is saved with Correzione = True. In that case a
            ' currency amount without its euro amount is refused, checked separately for deposits
            ' and withdrawals. Example: ImportoDepositi "100" with Eurodepositi empty shows the
            ' balance message and exits.
            If Check3.CheckState = System.Windows.Forms.CheckState.Checked Then
                If Not (IsNothing.IsNt(ImportoDepositi.Text)) And IsNothing.IsNt(Eurodepositi.Text) Then
                    MsgBox(S_WrongBalance(), MsgBoxStyle.OkOnly)
                    Exit Sub
                End If

                If Not (IsNothing.IsNt(ImportoPrelievi.Text)) And IsNothing.IsNt(Europrelievi.Text) Then
                    MsgBox(S_WrongBalance(), MsgBoxStyle.OkOnly)
                    Exit Sub
                End If
            End If
        End If
        If IsNothing.IsNt(Descrizione.Text) Then MsgBox(S_NonCompleto(), MsgBoxStyle.OkOnly) : Descrizione.Focus() : Errore = True : Exit Sub
        ' A missing account or currency ends the save with no message.
        If IsNothing.IsNt(C_Conto) = True Or IsNothing.IsNt(C_Valuta) Then Exit Sub


        ' From here any runtime error jumps to the Errore label, so the pending row is cancelled
        ' instead of half written.
        On Error GoTo Errore

        ' An empty N_riga means a new row, appended with AddNew to the opened table. Otherwise
        ' only the row with idnum = N_riga is opened and edited in place.
        If IsNothing.IsNt(N_riga) Then
            TblInput = "Select * from templgg" & NomePc
            rrcd1.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            rrcd1.AddNew()
        Else
            TblInput = "Select * from templgg" & NomePc & " where idnum=" & N_riga
            rrcd1.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            rrcd1.MoveFirst()
        End If

        If IsDBNull(C_Progetto) Then C_Progetto = 0

        rrcd1.Fields("idpagamento").Value = C_Pagamento
        rrcd1.Fields("SezIva").Value = C_Sezionale_Iva
        rrcd1.Fields("TipoIva").Value = C_TipoIva
        rrcd1.Fields("NumeroFattura").Value = 0
        If IsNothing.IsNt(NumeroFattura.Text) = False Then rrcd1.Fields("NumerofatturaAcquisto").Value = NumeroFattura.Text
        rrcd1.Fields("DataFattura").Value = DataFattura.Text
        rrcd1.Fields("TraIva").Value = C_traiva

        ' TraIva 1 takes the creditor as contact. Every other value takes C_Contatto further down.
        If C_traiva = 1 Then
            rrcd1.Fields("idContatto").Value = C_Creditore
        End If

        If IsNothing.IsNt(Aliquota.Text) = False Then rrcd1.Fields("Aliquota").Value = Aliquota.Text
        If IsNothing.IsNt(Detrazione.Text) = False Then rrcd1.Fields("QuotaDeduzione").Value = FormatNumber((Detrazione.Text), 2)

        rrcd1.Fields("TassoCambio").Value = TassoCambio.Text
        ' With RadioButton1 checked, C_Conto is stored as the group, with project and account set
        ' to 0. Otherwise C_Conto is the account and its group comes from Conto_Collegato. Modulo
        ' and Quadro are then looked up from whichever group was stored.
        If RadioButton1.Checked = True Then
            rrcd1.Fields("idprogetto").Value = 0
            rrcd1.Fields("idconto").Value = 0
            rrcd1.Fields("IdGruppo").Value = C_Conto
        Else
            rrcd1.Fields("idprogetto").Value = C_Progetto
            rrcd1.Fields("idconto").Value = C_Conto
            rrcd1.Fields("IdGruppo").Value = Conto_Collegato(C_Conto)
        End If
        rrcd1.Fields("idModulo").Value = F_IdModulo(rrcd1.Fields("IdGruppo").Value)
        rrcd1.Fields("idQuadro").Value = F_IdQuadro(rrcd1.Fields("IdGruppo").Value)

        ' Quadro 3 and 5 take macro and groups from the account and the balance area from the
        ' project. Every other Quadro takes them from the group and stores area 0.
        If Not rrcd1.Fields("idQuadro").Value = 3 And Not rrcd1.Fields("idQuadro").Value = 5 Then
            rrcd1.Fields("idMacro").Value = F_IdMacroP(rrcd1.Fields("IdGruppo").Value)
            rrcd1.Fields("idAreaBil").Value = 0
            rrcd1.Fields("idGruppi").Value = F_IdGruppiP(rrcd1.Fields("IdGruppo").Value)
        Else
            rrcd1.Fields("idMacro").Value = F_IdMacroC(rrcd1.Fields("IdConto").Value)
            rrcd1.Fields("idAreaBil").Value = F_IdAreaBil(C_Progetto)
            rrcd1.Fields("idGruppi").Value = F_IdGruppiC(rrcd1.Fields("IdConto").Value)
        End If

        If Not C_traiva = 1 Then rrcd1.Fields("idContatto").Value = C_Contatto
        ' FormatNumber rounds each amount to two decimals before it is stored.
        rrcd1.Fields("importodepositi").Value = FormatNumber(ImportoDepositi.Text, 2)
        rrcd1.Fields("importoprelievi").Value = FormatNumber(ImportoPrelievi.Text, 2)
        rrcd1.Fields("eurodepositi").Value = FormatNumber(Eurodepositi.Text, 2)
        rrcd1.Fields("europrelievi").Value = FormatNumber(Europrelievi.Text, 2)
        If Not Check3.CheckState = System.Windows.Forms.CheckState.Checked Then
            rrcd1.Fields("Correzione").Value = False
        Else
            rrcd1.Fields("Correzione").Value = True
        End If

        ' Cuts the description to its first 60 characters, in the text box as well as in the row.
        If Len(Descrizione.Text) > 60 Then Descrizione.Text = Mid(Descrizione.Text, 1, 60)
        rrcd1.Fields("Description").Value = Descrizione.Text
        rrcd1.Fields("Ref_Nr").Value = Ref_Nr.Text
        rrcd1.Fields("IdValuta").Value = C_Valuta
        ' For currency 1001 the currency columns are overwritten with the euro ones. Example:
        ' Eurodepositi 50 and ImportoDepositi 70 are both stored as 50.
        If rrcd1.Fields("IdValuta").Value = 1001 Then 'trattamento Iva per l'Euro
            rrcd1.Fields("importodepositi").Value = rrcd1.Fields("eurodepositi").Value
            rrcd1.Fields("importoprelievi").Value = rrcd1.Fields("europrelievi").Value
        End If

        rrcd1.Fields("idsede").Value = Id_sedeglobale
        rrcd1.Fields("dataTransazione").Value = Data.Text
        ' The invoice date defaults to the transaction date and is replaced on the next line when
        ' DataFattura is not empty.
        rrcd1.Fields("dataFattura").Value = Data.Text
        If IsNothing.IsNt(DataFattura.Text) = False Then rrcd1.Fields("DataFattura").Value = DataFattura.Text
        If IsNothing.IsNt(NumeroFattura.Text) = False Then rrcd1.Fields("NumerofatturaAcquisto").Value = NumeroFattura.Text
        rrcd1.Update()
        rrcd1.Close()

        ' s is the Tipo of the treatment C_traiva, read through CaricaValore. CaricaIva runs only
        ' when s lies strictly between 1 and 10.
        Dim s As Double = CaricaValore("ivatrattamento", "Tipo", "IdNum", C_traiva)

        'ATTENZIONE: questo Resume Next è tollerabile senza rischi 
        'SOLO perché alla linea appena sopra è presente l'errore di OVERFLOW  
        On Error Resume Next
        If s > 1 And s < 10 Then CaricaIva()

        ' The recalculations run only after the row is stored. Clearing N_riga makes the next save
        ' append a new row.
        Calcola_balance()
        CalcolaContropartite() 'caricamento tabella temporanea
        CalcolaTotaliPCP()
        C_Contatto = 0
        C_Conto = 0
        DCBItem.Text = ""
        N_riga = 0

        Exit Sub
' The handler shows the error, marks the save as failed and discards the pending row, so
' nothing after the failure is written or recalculated.
Errore:
        MsgBox(Err.Description)
        Errore = True
        ' Resume clears the error state before the jump, so the On Error Resume Next below applies
        ' and errors while cancelling or closing are ignored.
        Resume Annulla
Annulla:
        On Error Resume Next
        rrcd1.CancelUpdate()
        rrcd1.Close()

    End Sub

    ''' <summary>
    ''' Opening with the Traiva = 1 filter edits the first such row if one exists and otherwise
    ''' appends it. The header row carries no rate, deduction, project or account.
    ''' </summary>
    Private Sub SalvataggioIntestazione()

        If IsNothing.IsNt(C_Creditore) Then
            MsgBox(S_NonCompleto(), MsgBoxStyle.OkOnly) : Errore = True : Exit Sub
        End If
        If Not IsNumeric(C_Valuta) Then MsgBox(S_SelCurr(), MsgBoxStyle.OkOnly) : DataCombo3.Enabled = True : DataCombo3.Focus()

        If Not IsDate(Data.Text) Then MsgBox(S_WrongDate(), MsgBoxStyle.OkOnly) : Errore = True : Exit Sub
        If Not IsDate(DataFattura.Text) Then MsgBox(S_WrongDate(), MsgBoxStyle.OkOnly) : DataFattura.Focus() : Errore = True : Exit Sub
        If Not IsNumeric(TotFEuro.Text) Then MsgBox(S_WrongAmount(), MsgBoxStyle.OkOnly) : TotFEuro.Focus() : Errore = True : Exit Sub
        ' Rejects only when both totals are empty.
        If IsNothing.IsNt(TotFEuro.Text) And IsNothing.IsNt(TotFValuta.Text) Then
            MsgBox(S_WrongAmount(), MsgBoxStyle.OkOnly) : Errore = True : Exit Sub
        End If

        On Error GoTo Errore

        TblInput = "Select * from templgg" & NomePc & " where Traiva = 1"
        rrcd1.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rrcd1.EOF Then rrcd1.AddNew()
        If IsDBNull(C_Progetto) Then C_Progetto = 0


        rrcd1.Fields("idContatto").Value = C_Creditore

        rrcd1.Fields("idpagamento").Value = C_Pagamento
        rrcd1.Fields("SezIva").Value = C_Sezionale_Iva
        rrcd1.Fields("TipoIva").Value = C_TipoIva
        rrcd1.Fields("NumeroFattura").Value = 0
        rrcd1.Fields("NumerofatturaAcquisto").Value = NumeroFattura.Text
        rrcd1.Fields("DataFattura").Value = DataFattura.Text
        rrcd1.Fields("TraIva").Value = 1
        rrcd1.Fields("idContatto").Value = C_Creditore
        rrcd1.Fields("Aliquota").Value = 0
        rrcd1.Fields("QuotaDeduzione").Value = FormatNumber(0, 2)
        rrcd1.Fields("TassoCambio").Value = TassoCambio.Text
        rrcd1.Fields("idprogetto").Value = 0
        rrcd1.Fields("idconto").Value = 0
        ' The group comes from the creditor. Macro and groups always use the group-based lookups
        ' with area 0, whatever the Quadro.
        rrcd1.Fields("IdGruppo").Value = F_IdGruppoContatti(C_Creditore)
        rrcd1.Fields("idMacro").Value = F_IdMacroP(rrcd1.Fields("IdGruppo").Value)
        rrcd1.Fields("idAreaBil").Value = 0
        rrcd1.Fields("idGruppi").Value = F_IdGruppiP(rrcd1.Fields("IdGruppo").Value)
        rrcd1.Fields("idModulo").Value = F_IdModulo(rrcd1.Fields("IdGruppo").Value)
        rrcd1.Fields("idQuadro").Value = F_IdQuadro(rrcd1.Fields("IdGruppo").Value)

        rrcd1.Fields("importodepositi").Value = 0
        rrcd1.Fields("importoprelievi").Value = 0
        rrcd1.Fields("eurodepositi").Value = 0
        rrcd1.Fields("europrelievi").Value = 0

        ' Type "A" or "VR" puts the totals into the withdrawal columns and every other type into
        ' the deposit columns, while the other pair stays 0. Example: "A" with TotFEuro 122 stores
        ' europrelievi 122 and eurodepositi 0.
        If C_TipoIva = "A" Or C_TipoIva = "VR" Then
            rrcd1.Fields("europrelievi").Value = TotFEuro.Text
            rrcd1.Fields("importoprelievi").Value = TotFValuta.Text
        Else
            rrcd1.Fields("importodepositi").Value = TotFValuta.Text
            rrcd1.Fields("eurodepositi").Value = TotFEuro.Text
        End If
        If Not Check3.CheckState = System.Windows.Forms.CheckState.Checked Then
            rrcd1.Fields("Correzione").Value = False
        Else
            rrcd1.Fields("Correzione").Value = True
        End If
        rrcd1.Fields("Description").Value = C_intesta.Text
        rrcd1.Fields("Ref_Nr").Value = ""
        rrcd1.Fields("IdValuta").Value = C_Valuta
        If rrcd1.Fields("IdValuta").Value = 1001 Then 'trattamento Iva per l'Euro
            rrcd1.Fields("importodepositi").Value = rrcd1.Fields("eurodepositi").Value
            rrcd1.Fields("importoprelievi").Value = rrcd1.Fields("europrelievi").Value
        End If
        rrcd1.Fields("idsede").Value = Id_sedeglobale
        rrcd1.Fields("dataTransazione").Value = Data.Text
        rrcd1.Fields("dataFattura").Value = Data.Text
        If IsNothing.IsNt(DataFattura.Text) = False Then rrcd1.Fields("DataFattura").Value = DataFattura.Text
        rrcd1.Update()
        rrcd1.Close()
        ' Counterparts and totals are recomputed here before the balance, the reverse of the
        ' detail save.
        CalcolaContropartite() 'caricamento tabella temporanea
        CalcolaTotaliPCP()

        Calcola_balance()
        C_Contatto = 0
        C_Conto = 0
        DCBItem.Text = ""
        N_riga = 0

        Exit Sub
Errore:
        MsgBox(Err.Description)
        ' After the message, execution continues at the statement after the failing one, so the
        ' remaining fields, Update and the recalculations still run. Errore is not set on this
        ' path.
        Resume Next


    End Sub
    ''' <summary>
    ''' Any way of closing the form runs Back_Form, with errors ignored.
    ''' </summary>
    Private Sub M_Iva_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next 'TASTIERA
        'chiamate da chiusura X della maschera
        Back_Form()
    End Sub
    ''' <summary>
    ''' Entering the deposit amount selects its whole text, so typing replaces the value.
    ''' </summary>
    Private Sub Importodepositi_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ImportoDepositi.Enter

        With ImportoDepositi
            .Select(0, Len(.Text))
        End With
    End Sub

End Class
