Partial Class I_Iva
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Recomputes the debit, credit and balance totals from every row of the workstation's
    ''' temporary journal. It then copies the header date, invoice, currency, payment and correction
    ''' flag onto all rows.
    ''' </summary>
    Private Sub Calcola_balance()
        Dim App As Double
        Dim bpp As Double
        Dim rs_saldo As New ADODB.Recordset
        Dim dipo As Double
        Dim prii As Double


        ' Sums over an empty table come back as Null and are shown as 0,00.
        rs_saldo.Open("SELECT Sum(importoDepositi) AS SommaDiDepositi, Sum(importoPrelievi) AS SommaDiPrelievi,Sum(euroDepositi) AS SommaDieuroDepositi, Sum(euroPrelievi) AS SommaDieuroPrelievi FROM templgg" & NomePc, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        # Disable Warning BC42016 ' COnversione non implicita da 'String' a 'Double'.
        EuroAvere.Text = "0,00"

        # Disable Warning BC42016 ' COnversione non implicita da 'String' a 'Double'.            
        EuroDare.Text = "0,00"

        If IsNt(rs_saldo.Fields(0).Value) = False Then
            Dare.Text = FormatNumber((rs_saldo.Fields(0).Value), 2)
        Else
            Dare.Text = "0,00"
        End If
        ' The total is read back from the formatted text, so the balance uses the values rounded
        ' to 2 decimals. For example, deposits 150,00 and withdrawals 40,00 give a balance of
        ' 110,00.
        dipo = CDbl(Dare.Text) + 0
        If IsNt(rs_saldo.Fields(1).Value) = False Then
            Avere.Text = FormatNumber((rs_saldo.Fields(1).Value), 2)
        Else
            Avere.Text = "0,00"
            # Disable Warning BC42016 ' COnversione non implicita da 'String' a 'Double'.                  
        End If
        prii = CDbl(Avere.Text) + 0
        Totale = (dipo - prii)
        Saldo.Text = FormatNumber(Totale, 2)


        If IsNt(rs_saldo.Fields(2).Value) = False Then
            EuroDare.Text = FormatNumber((rs_saldo.Fields(2).Value), 2)
        Else
            EuroDare.Text = "0,00"
            # Disable Warning BC42016 ' COnversione non implicita da 'String' a 'Double'.                  
        End If
        App = CDbl(EuroDare.Text) + 0

        If IsNt(rs_saldo.Fields(3).Value) = False Then
            EuroAvere.Text = FormatNumber((rs_saldo.Fields(3).Value), 2)
        Else
            EuroAvere.Text = "0,00"
            # Disable Warning BC42016 ' COnversione non implicita da 'String' a 'Double'.                  
        End If
        rs_saldo.Close()
        bpp = CDbl(EuroAvere.Text) + 0

        Totale_e = App - bpp

        # Enable Warning BC42016 ' COnversione non implicita da 'String' a 'Double'.
        SaldoEuro.Text = FormatNumber(Totale_e, 2)

        If IsNt(Data.Text) = False Then
            ' There is no WHERE clause, so the date is applied to every row of the temporary
            ' journal, not just the last one saved.
            sql = "UPDATE templgg" & NomePc & " set Datatransazione = " & StringaData(Data.Text)
            cn.Execute(sql)
        End If


        If IsNt(DataFattura.Text) = False Then
            sql = "UPDATE templgg" & NomePc & " set DataFattura = " & StringaData(DataFattura.Text)
            cn.Execute(sql)
        Else
            If IsNt(Data.Text) = False Then
                sql = "UPDATE templgg" & NomePc & " set DataFattura = " & StringaData(Data.Text)
                cn.Execute(sql)
            End If
        End If
        If IsNt(NumeroFattura.Text) = False Then
            sql = "UPDATE templgg" & NomePc & " set NumeroFatturaAcquisto = ?"
            Dim cmd As New ADODB.Command
            cmd.ActiveConnection = cn
            cmd.CommandText = sql
            cmd.Parameters.Append(cmd.CreateParameter("NumeroFattura", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(1, Len(NumeroFattura.Text)), NumeroFattura.Text))
            cmd.Execute()
        End If

        If IsNt(C_Valuta) = False Then
            sql = "UPDATE templgg" & NomePc & " set idvaluta = " & C_Valuta
            cn.Execute(sql)
        End If
        If IsNt(C_Pagamento) = False Then
            ' Only rows that carry a contact receive the payment terms.
            sql = "UPDATE templgg" & NomePc & " set idpagamento = " & C_Pagamento & " where idcontatto > 0"
            cn.Execute(sql)
        End If

        If Not Check3.CheckState = CheckState.Checked Then
            ' The correction flag from the checkbox is applied to all rows in NomeTemp.
            EseguiSqlComm("Update  " & NomeTemp & " set Correzione = 0")
        Else
            EseguiSqlComm("Update  " & NomeTemp & " set Correzione = 1")

        End If


    End Sub
    ''' <summary>
    ''' Validates the entry, then writes one row to the workstation's temporary journal with its
    ''' account classification. It then refreshes the VAT rows, totals and counterparts. Each
    ''' validation failure shows a message and returns before the table is touched.
    ''' </summary>
    Private Sub Salvataggio()
        Dim settore As Double
        # Disable Warning BC42016 ' Conversione implicita da 'Double' a 'Boolean'.
        # Disable Warning BC42016 ' Conversione implicita da 'String' a 'Boolean'.
        If IsNt(C_traiva) = True Then
            # Disable Warning BC42016 ' Conversione implicita da 'Double' a 'Boolean'.
            MsgBox(S_NonCompleto)
            Errore = True
            Exit Sub
        End If
        # Disable Warning BC42016 ' Conversione implicita da 'Double' a 'Boolean'.
        # Disable Warning BC42016 ' Conversione implicita da 'String' a 'Boolean'.
        If IsNt(Sezionale_Iva) = True Then
            # Disable Warning BC42016 ' Conversione implicita da 'Double' a 'Boolean'.
            MsgBox(S_NonCompleto)
            Errore = True
            Exit Sub
        End If

        # Disable Warning BC42016 ' Conversione implicita da 'Double' a 'Boolean'.
        # Disable Warning BC42016 ' Conversione implicita da 'String' a 'Boolean'.
        If IsNt(Tipoiva) = True Then
            # Disable Warning BC42016 ' Conversione implicita da 'Double' a 'Boolean'.
            MsgBox(S_NonCompleto)
            Errore = True
            Exit Sub
        End If
        # Disable Warning BC42016 ' Conversione implicita da 'Double' a 'String'.
        If IsNumeric(C_Valuta) = False Then
            # Disable Warning BC42016 ' Conversione implicita da 'Double' a 'String'.
            MsgBox(S_SelCurr)
            # Disable Warning BC42016 ' Conversione implicita da 'String' a 'Boolean'.
            DataCombo3.Enabled = True
            DataCombo3.Focus()
        End If

        # Disable Warning BC42016 ' Conversione implicita da 'String' a 'Boolean'.
        If IsDate(Data.Text) = False Then
            # Disable Warning BC42016 ' Conversione implicita da 'Double' a 'Boolean'.
            MsgBox(S_WrongDate)
            Data.Focus()
            Errore = True
            Exit Sub
        End If
        If IsDate(DataFattura.Text) = False Then
            # Disable Warning BC42016 ' Conversione implicita da 'Double' a 'Boolean'.
            MsgBox(S_WrongDate)
            DataFattura.Focus()
            Errore = True
            Exit Sub
        End If
        If IsNumeric(Eurodepositi.Text) = False Then
            # Disable Warning BC42016 ' Conversione implicita da 'Double' a 'Boolean'.
            MsgBox(S_WrongAmount)
            # Disable Warning BC42016 ' Conversione implicita da 'String' a 'Boolean'.
            Eurodepositi.Focus()
            Errore = True
            Exit Sub
        End If

        # Disable Warning BC42016 ' Conversione implicita da 'String' a 'Boolean'.
        If IsNumeric(Europrelievi.Text) = False Then
            # Disable Warning BC42016 ' Conversione implicita da 'Double' a 'Boolean'.
            MsgBox(S_WrongAmount)
            # Disable Warning BC42016 ' Conversione implicita da 'String' a 'Boolean'.
            Europrelievi.Focus()
            Errore = True
            Exit Sub
        End If
        # Disable Warning BC42016 ' Conversione implicita da 'String' a 'Boolean'.
        ' Rejects the entry only when all four amount fields are empty.
        If IsNt(Eurodepositi.Text) And (IsNt(Europrelievi.Text)) And (IsNt(ImportoDepositi.Text)) And (IsNt(ImportoPrelievi.Text)) = True Then
            # Disable Warning BC42016 ' Conversione implicita da 'Double' a 'Boolean'.
            MsgBox(S_WrongAmount)
            Errore = True
            Exit Sub

        End If
        ' In correction mode a local amount must come with its euro counterpart. These checks stop
        ' the save but do not set Errore.
        If Check3.CheckState = CheckState.Checked Then

            If IsNt(ImportoDepositi.Text) = False And (IsNt(Eurodepositi.Text)) = True Then
                MsgBox(S_WrongBalance)
                Exit Sub
            End If

            If IsNt(ImportoPrelievi.Text) = False And (IsNt(Europrelievi.Text)) = True Then
                # Disable Warning BC42016 ' Conversione implicita da 'Double' a 'Boolean'.
                MsgBox(S_WrongBalance)
                Exit Sub
            End If

        End If

        # Disable Warning BC42016 ' Conversione implicita da 'String' a 'Boolean'.
        If IsNt(Descrizione.Text) = True Then
            # Disable Warning BC42016 ' Conversione implicita da 'Double' a 'Boolean'.
            MsgBox(S_NonCompleto)
            # Disable Warning BC42016 ' Conversione implicita da 'String' a 'Boolean'.
            Descrizione.Focus()
            Errore = True
            Exit Sub
        End If
        ' Without an account or currency the save stops silently, and Errore is left unchanged.
        If IsNt(C_Conto) = True Or IsNt(C_Valuta) = True Then Exit Sub

        On Error GoTo Errore_e

        ' With no row number a new row is appended. Otherwise the existing row whose idnum equals
        ' N_riga is opened and edited in place.
        If IsNt(N_riga) = True Then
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
        rrcd1.Fields("SezIva").Value = Sezionale_Iva
        rrcd1.Fields("tipoiva").Value = Tipoiva

        ' The sales invoice number is always 0 here. The entered number is kept in
        ' NumerofatturaAcquisto.
        rrcd1.Fields("NumeroFattura").Value = 0

        If IsNt(NumeroFattura.Text) = False Then
            rrcd1.Fields("NumerofatturaAcquisto").Value = NumeroFattura.Text
        End If


        rrcd1.Fields("DataFattura").Value = DataFattura.Text

        rrcd1.Fields("TraIva").Value = C_traiva


        If C_traiva = 1 Then
            rrcd1.Fields("idContatto").Value = C_Creditore

        End If

        If IsNt(Aliquota.Text) = False Then
            rrcd1.Fields("Aliquota").Value = Aliquota.Text
        End If
        If IsNt(Detrazione.Text) = False Then
            rrcd1.Fields("QuotaDeduzione").Value = FormatNumber(Detrazione.Text, 2)
        End If

        rrcd1.Fields("TassoCambio").Value = TassoCambio.Text

        ' With RadioButton1 checked the chosen account is stored directly as the group, and
        ' project and account are zeroed. Otherwise the account goes into idconto and the group is
        ' the linked account returned by Conto_Collegato.
        If RadioButton1.Checked = True Then
            rrcd1.Fields("idprogetto").Value = 0
            rrcd1.fields("idconto").Value = 0
            rrcd1.Fields("IdGruppo").Value = C_Conto
        Else
            rrcd1.Fields("idprogetto").Value = C_Progetto
            rrcd1.fields("idconto").Value = C_Conto

            rrcd1.Fields("IdGruppo").Value = Conto_Collegato(C_Conto)


        End If
        CodiciRiga(C_Progetto)

        If C_traiva <> 1 Then rrcd1.Fields("idContatto").Value = C_Contatto
        If IsNt(ImportoDepositi.Text) = False Then
            rrcd1.Fields("importodepositi").Value = FormatNumber(ImportoDepositi.Text, 2)
        End If
        If IsNt(ImportoPrelievi.Text) = False Then
            rrcd1.Fields("importoprelievi").Value = FormatNumber(ImportoPrelievi.Text, 2)
        End If
        rrcd1.Fields("eurodepositi").Value = FormatNumber(Eurodepositi.Text, 2)
        rrcd1.Fields("europrelievi").Value = FormatNumber(Europrelievi.Text, 2)

        If Check3.CheckState = CheckState.Checked Then
            rrcd1.Fields("Correzione").Value = True
        Else
            rrcd1.Fields("Correzione").Value = False
        End If
        ' Longer text is cut to its first 60 characters. The textbox is changed too, so the user
        ' sees what was stored.
        If Len(Descrizione.Text) > 60 Then
            Descrizione.Text = Mid(Descrizione.Text, 1, 60)
        End If

        rrcd1.Fields("Description").Value = Descrizione.Text

        rrcd1.Fields("Ref_Nr").Value = Ref_Nr.Text
        rrcd1.Fields("IdValuta").Value = C_Valuta

        ' For IdValuta 1001 the local amounts are overwritten with the euro amounts, so both
        ' column pairs hold the same figures.
        If rrcd1.Fields("IdValuta").Value = 1001 Then
            rrcd1.Fields("importodepositi").Value = rrcd1.Fields("eurodepositi").Value
            rrcd1.Fields("importoprelievi").Value = rrcd1.Fields("europrelievi").Value
        End If

        rrcd1.Fields("idsede").Value = Id_sedeglobale
        rrcd1.Fields("dataTransazione").Value = Data.Text


        ' The invoice date defaults to the transaction date and is replaced below only when an
        ' invoice date was entered.
        rrcd1.Fields("dataFattura").Value = Data.Text

        If IsNt(DataFattura.Text) = False Then
            rrcd1.Fields("DataFattura").Value = DataFattura.Text
        End If


        If IsNt(NumeroFattura.Text) = False Then
            rrcd1.Fields("NumerofatturaAcquisto").Value = NumeroFattura.Text
        End If

        rrcd1.Update()


        rrcd1.Close()
        #Disable Warning BC42016
        ' The treatment type decides whether the VAT rows are reloaded. Only types 2 through 9
        ' trigger CaricaIva.
        Settore = CaricaValore("ivatrattamento", "Tipo", "IdNum", C_traiva)

        ' The row is already written, so from here errors in the recalculation steps are ignored
        ' without a message.
        On Error Resume Next
        If Settore > 1 And Settore < 10 Then CaricaIva()
        Calcola_balance()
        CalcolaContropartite()
        CalcolaTotaliPCP()
        ' Clears the per-entry selections so the next save starts from an empty contact, account
        ' and row number.
        C_Contatto = 0
        C_Conto = 0
        DCBItem.Text = ""
        N_riga = 0


        Exit Sub
Errore_e:
        MsgBox(Err.Description)
        Errore = True
        Resume Errore_fine
Errore_fine:
        On Error Resume Next
        If rrcd1.State <> ADODB.ObjectStateEnum.adStateClosed Then
            rrcd1.CancelUpdate()
            rrcd1.Close()
        End If
    End Sub

    ''' <summary>
    ''' This gives the row in rrcd1 the codes that the balances join and total on: the entry's lines
    ''' (Salvataggio) and its VAT rows (I_Iva.CaricaIva, M_Iva.CaricaIva). Progetto gives the balance area for quadro 3 and 5.
    ''' </summary>
    Friend Shared Sub CodiciRiga(ByVal Progetto As Double)
        ' idModulo and idQuadro are looked up from IdGruppo, so IdGruppo must be assigned before
        ' this is called.
        rrcd1.Fields("idModulo").Value = F_IdModulo(rrcd1.Fields("IdGruppo").Value)

        rrcd1.Fields("idQuadro").Value = F_IdQuadro(rrcd1.Fields("IdGruppo").Value)

        ' For quadro 3 or 5 the macro and group codes come from IdConto and the balance area from
        ' the project. Every other quadro uses IdGruppo with balance area 0.
        If Not (rrcd1.Fields("idQuadro").Value = 3 Or rrcd1.Fields("idQuadro").Value = 5) Then
            rrcd1.Fields("idMacro").Value = F_IdMacroP(rrcd1.Fields("IdGruppo").Value)

            rrcd1.Fields("idAreaBil").Value = 0

            rrcd1.Fields("idGruppi").Value = F_IdGruppiP(rrcd1.Fields("IdGruppo").Value)

        Else

            rrcd1.Fields("idMacro").Value = F_IdMacroC(rrcd1.Fields("IdConto").Value)

            rrcd1.Fields("idAreaBil").Value = F_IdAreaBil(Progetto)

            rrcd1.Fields("idGruppi").Value = F_IdGruppiC(rrcd1.Fields("IdConto").Value)

        End If
    End Sub

End Class
