' Works out the two balances shown in SaldoV and SaldoE, and handles the form's filter toggles and
' the button that fills the filter boxes. Calcola_totali runs four summing queries, two per
' balance, through the shared sql string and the rrcd0 recordset on cn. Each query starts from the
' accounting table named by NomeContabilità plus the clause returned by F_Filtra. It is then
' narrowed by account macro type and by a date window built from DataInizio, DataFine and the
' exercise date. VisualizzaFiltri puts a column expression into that same sql field, so neither
' routine leaves sql holding a query the other can reuse. Command2 runs VisualizzaFiltri first and
' then one of two resize routines, picked by the same Check13 box that swaps the two grids.
#Disable Warning BC42016 ' Conversione implicita da "Double" a "Integer".
#Disable Warning BC42016 ' Conversione implicita da "Double" a "Integer".
Partial Class MovimentiFiltri_Pd
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each balance is the sum of two queries. The first covers movements whose own IdMacro is
    ''' neither 3 nor 5, counted from DataF. The second covers movements on accounts whose idmacro
    ''' is 3 or 5, counted from datai, and can leave out closing transactions. A query that finds no
    ''' rows adds nothing, so the balance stays 0.
    ''' </summary>
    Private Sub Calcola_totali()
        SaldoV.Text = FormatNumber(0, 2)
        SaldoE.Text = FormatNumber(0, 2)
        ' The exercise date is read again on every call, so both date windows follow the current
        ' value of F_DataEsercizio.
        C_DataEsercizio = F_DataEsercizio()
        Dim datai = C_DataEsercizio
        Dim DataF = C_DataEsercizio

        ' When IsNt reports DataInizio as empty, datai and DataF both stay on the exercise date
        ' and both query pairs share one lower bound.
        If Not IsNt(DataInizio.Text) Then datai = DataInizio.Text
        ' Only a start date before the exercise date separates the two bounds. A start on 15 March
        ' of an earlier year gives DataF = 1 January of that year, while datai keeps 15 March.
        If datai < C_DataEsercizio Then
            DataF = DateSerial(Year(datai), 1, 1)
        End If


        Dim euro, valuta As Double
        valuta = 0 : euro = 0
        sql = "Select "
        sql = sql & vbCrLf & "  sum(ImportoDepositi-ImportoPrelievi) as LocaleDare "
        sql = sql & vbCrLf & "  from "
        sql = sql & NomeContabilità & " AS  P "
        sql = sql & " INNER JOIN Gruppicoge ON Gruppicoge.IDGruppo = P.IDGruppo "
        sql = sql & vbCrLf & " Left JOIN Contatti CC on CC.idcontatto=p.idcontatto"
        sql = sql & F_Filtra()
        ' InStr searches the whole statement text for "where", so the connector depends on whether
        ' that word already appears, normally because F_Filtra added a where clause.
        Select Case InStr(1, sql, "where")
            Case 0
                sql = sql & vbCrLf & " where "
            Case Else
                sql = sql & vbCrLf & " and "
        End Select
        sql = sql & vbCrLf & "  (NOT P.IdMacro  = 3 and NOT P.IdMacro=5) "


        ' The macro clause above has already put a where into the statement, so this check and its
        ' twins always append " and (".
        If IsNt(DataFine.Text) Then
            Select Case InStr(1, sql, "where")
                Case 0
                    sql = sql & vbCrLf & " where ("
                Case Else
                    sql = sql & vbCrLf & " and ("
            End Select
            sql = sql & vbCrLf & " P.datatransazione "
            ' With no end date the window is open-ended. MaggioreStringaData formats the lower
            ' bound for a strict greater-than test.
            sql = sql & vbCrLf & " > " & MaggioreStringaData(DataF)
            sql = sql & " )"
        Else
            Select Case InStr(1, sql, "where")
                Case 0
                    sql = sql & vbCrLf & " where ("
                Case Else
                    sql = sql & vbCrLf & " and ("
            End Select
            sql = sql & vbCrLf & " P.datatransazione "
            sql = sql & vbCrLf & " between " & StringaData(DataF)
            sql = sql & vbCrLf & " and " & StringaData(DataFine.Text)
            sql = sql & " )"

        End If

        ' Without GROUP BY the sum collapses to a single row. HAVING drops that row when the sum
        ' is null because nothing matched, so EOF then means valuta keeps its current value.
        sql = sql & vbCrLf & " HAVING NOT (sum(ImportoDepositi-ImportoPrelievi) is null)"
        ' Any failure from here on jumps to errore, which logs the statement and resumes.
        On Error GoTo errore
        rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rrcd0.EOF Then
            If Not IsNt(rrcd0.Fields("LocaleDare").Value) Then
                valuta = rrcd0.Fields("LocaleDare").Value
            End If
        End If
        rrcd0.Close()

        sql = ""
        sql = "Select "
        sql = sql & vbCrLf & "  sum(ImportoDepositi-ImportoPrelievi) as LocaleDare "
        sql = sql & vbCrLf & "  from "
        ' The second query joins conti instead of Gruppicoge and Contatti, so it filters on the
        ' account's macro type rather than the movement's.
        sql = "Select "
        sql = sql & vbCrLf & "  sum(ImportoDepositi-ImportoPrelievi) as LocaleDare "
        sql = sql & vbCrLf & "  from "
        sql = sql & NomeContabilità & " AS  P "
        sql = sql & vbCrLf & " INNER JOIN conti AS C ON P.Idconto = C.idconto "

        sql = sql & F_Filtra()
        Select Case InStr(1, sql, "where")
            Case 0
                sql = sql & vbCrLf & " where "
            Case Else
                sql = sql & vbCrLf & " and "
        End Select
        ' This is the counterpart of the first query's macro filter, so between them every macro
        ' value is counted once.
        sql = sql & vbCrLf & "  (C.idmacro =3 or C.idmacro=5)  "

        If IsNt(DataFine.Text) Then
            Select Case InStr(1, sql, "where")
                Case 0
                    sql = sql & vbCrLf & " where ("
                Case Else
                    sql = sql & vbCrLf & " and ("
            End Select

            sql = sql & vbCrLf & " P.datatransazione "
            ' These accounts use datai, not DataF, so they are summed only from the actual start
            ' date.
            sql = sql & vbCrLf & " > " & MaggioreStringaData(datai)
            sql = sql & " )"
        Else

            Select Case InStr(1, sql, "where")
                Case 0
                    sql = sql & vbCrLf & " where ("
                Case Else
                    sql = sql & vbCrLf & " and ("
            End Select
            sql = sql & vbCrLf & " P.datatransazione "
            sql = sql & vbCrLf & " between " & StringaData(datai)
            sql = sql & vbCrLf & " and " & StringaData(DataFine.Text)
            sql = sql & " )"

        End If


        ' A checked Check1 keeps every transaction. Otherwise the exclusion applies only when the
        ' start date falls before the exercise date. It also needs DataFine to be empty or to fall
        ' in a later year than datai.
        If Check1.CheckState = CheckState.Checked Then
        Else
            If datai < C_DataEsercizio Then
                If Not IsNt(DataFine.Text) Then
                    ' For example, a start in year N with an end in N+1 adds the exclusion, while
                    ' an end still in year N does not.
                    If Year(CDate(DataFine.Text)) > Year(datai) Then
                        sql = sql & vbCrLf & " AND  (NOT EXISTS"
                        sql = sql & vbCrLf & " (SELECT Numerotransazione FROM  Partitadoppia AS B "
                        sql = sql & vbCrLf & "  WHERE"
                        ' Matching on both NumeroTransazione and idsede means a transaction number
                        ' reused in another sede does not trigger the exclusion.
                        sql = sql & vbCrLf & " (B.NumeroTransazione = P.NumeroTransazione"
                        sql = sql & vbCrLf & " and B.idsede = P.idsede)"
                        sql = sql & vbCrLf & " and ("
                        ' The transaction is dropped when any of its Partitadoppia rows belongs to
                        ' either group returned by Id_GruppoChiusuraP or Id_GruppoChiusuraE.
                        sql = sql & vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraP()
                        sql = sql & vbCrLf & " or"
                        sql = sql & vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraE()
                        sql = sql & vbCrLf & "))) "
                    End If
                Else

                    sql = sql & vbCrLf & " AND  (NOT EXISTS"
                    sql = sql & vbCrLf & " (SELECT Numerotransazione FROM  Partitadoppia AS B "
                    sql = sql & vbCrLf & "  WHERE"
                    sql = sql & vbCrLf & " (B.NumeroTransazione = P.NumeroTransazione"
                    sql = sql & vbCrLf & " and B.idsede = P.idsede)"
                    sql = sql & vbCrLf & " and ("
                    sql = sql & vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraP()
                    sql = sql & vbCrLf & " or"
                    sql = sql & vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraE()
                    sql = sql & vbCrLf & "))) "

                End If
            End If

        End If
        sql = sql & vbCrLf & " HAVING NOT (sum(ImportoDepositi-ImportoPrelievi) is null)"
        On Error GoTo errore
        rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rrcd0.EOF Then
            If Not IsNt(rrcd0.Fields("LocaleDare").Value) Then
                ' The second result is added to the first, so SaldoV shows the combined total.
                valuta = valuta + rrcd0.Fields("LocaleDare").Value
            End If
        End If
        rrcd0.Close()
        SaldoV.Text = FormatNumber(valuta, 2)
        'euro
        sql = ""
        ' The euro pair repeats the two currency queries on EuroDepositi-Europrelievi, so any
        ' change to a filter block has to be made in both pairs to keep SaldoV and SaldoE
        ' consistent.
        sql = "Select "
        sql = sql & vbCrLf & "  sum(EuroDepositi-Europrelievi)  as EuroDare "
        sql = sql & vbCrLf & "  from "
        sql = sql & NomeContabilità & " AS  P "
        sql = sql & " INNER JOIN Gruppicoge ON Gruppicoge.IDGruppo = P.IDGruppo "
        sql = sql & vbCrLf & " Left JOIN Contatti CC on CC.idcontatto=p.idcontatto"
        sql = sql & F_Filtra()
        Select Case InStr(1, sql, "where")
            Case 0
                sql = sql & vbCrLf & " where "
            Case Else
                sql = sql & vbCrLf & " and "
        End Select
        sql = sql & vbCrLf & "  (NOT P.IdMacro  = 3 and NOT P.IdMacro=5) "
        If IsNt(DataFine.Text) Then
            Select Case InStr(1, sql, "where")
                Case 0
                    sql = sql & vbCrLf & " where ("
                Case Else
                    sql = sql & vbCrLf & " and ("
            End Select
            sql = sql & vbCrLf & " P.datatransazione "
            sql = sql & vbCrLf & " > " & MaggioreStringaData(DataF)
            sql = sql & " )"
        Else
            Select Case InStr(1, sql, "where")
                Case 0
                    sql = sql & vbCrLf & " where ("
                Case Else
                    sql = sql & vbCrLf & " and ("
            End Select
            sql = sql & vbCrLf & " P.datatransazione "
            sql = sql & vbCrLf & " between " & StringaData(DataF)
            sql = sql & vbCrLf & " and " & StringaData(DataFine.Text)
            sql = sql & " )"

        End If


        sql = sql & vbCrLf & " HAVING NOT (sum(EuroDepositi-Europrelievi) is null)"
        On Error GoTo errore
        rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rrcd0.EOF Then
            If Not IsNt(rrcd0.Fields("EuroDare").Value) Then
                euro = rrcd0.Fields("EuroDare").Value
            End If
        End If
        rrcd0.Close()

        sql = ""
        sql = "Select "
        sql = sql & vbCrLf & "  sum(EuroDepositi-Europrelievi)  as EuroDare "
        sql = sql & vbCrLf & "  from "
        sql = sql & NomeContabilità & " AS  P "
        sql = sql & vbCrLf & " INNER JOIN conti AS C ON P.Idconto = C.idconto "
        sql = sql & F_Filtra()
        Select Case InStr(1, sql, "where")
            Case 0
                sql = sql & vbCrLf & " where "
            Case Else
                sql = sql & vbCrLf & " and "
        End Select
        sql = sql & vbCrLf & "  (C.idmacro =3 or C.idmacro=5)  "
        If IsNt(DataFine.Text) Then
            Select Case InStr(1, sql, "where")
                Case 0
                    sql = sql & vbCrLf & " where ("
                Case Else
                    sql = sql & vbCrLf & " and ("
            End Select
            sql = sql & vbCrLf & " P.datatransazione "
            sql = sql & vbCrLf & " > " & MaggioreStringaData(datai)
            sql = sql & " )"
        Else

            Select Case InStr(1, sql, "where")
                Case 0
                    sql = sql & vbCrLf & " where ("
                Case Else
                    sql = sql & vbCrLf & " and ("
            End Select
            sql = sql & vbCrLf & " P.datatransazione "
            sql = sql & vbCrLf & " between " & StringaData(datai)
            sql = sql & vbCrLf & " and " & StringaData(DataFine.Text)
            sql = sql & " )"

        End If
        ' This is the same closing-transaction exclusion and under the same conditions as the
        ' currency query above.
        If Check1.CheckState = CheckState.Checked Then
        Else
            If datai < C_DataEsercizio Then
                If Not IsNt(DataFine.Text) Then
                    If Year(CDate(DataFine.Text)) > Year(datai) Then
                        sql = sql & vbCrLf & " AND  (NOT EXISTS"
                        sql = sql & vbCrLf & " (SELECT Numerotransazione FROM  Partitadoppia AS B "
                        sql = sql & vbCrLf & "  WHERE"
                        sql = sql & vbCrLf & " (B.NumeroTransazione = P.NumeroTransazione"
                        sql = sql & vbCrLf & " and B.idsede = P.idsede)"
                        sql = sql & vbCrLf & " and ("
                        sql = sql & vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraP()
                        sql = sql & vbCrLf & " or"
                        sql = sql & vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraE()
                        sql = sql & vbCrLf & "))) "
                    End If
                Else

                    sql = sql & vbCrLf & " AND  (NOT EXISTS"
                    sql = sql & vbCrLf & " (SELECT Numerotransazione FROM  Partitadoppia AS B "
                    sql = sql & vbCrLf & "  WHERE"
                    sql = sql & vbCrLf & " (B.NumeroTransazione = P.NumeroTransazione"
                    sql = sql & vbCrLf & " and B.idsede = P.idsede)"
                    sql = sql & vbCrLf & " and ("
                    sql = sql & vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraP()
                    sql = sql & vbCrLf & " or"
                    sql = sql & vbCrLf & " b.IdGruppo = " & Id_GruppoChiusuraE()
                    sql = sql & vbCrLf & "))) "

                End If
            End If

        End If


        sql = sql & vbCrLf & " HAVING NOT (sum(EuroDepositi-Europrelievi) is null)"
        On Error GoTo errore
        rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rrcd0.EOF Then
            If Not IsNt(rrcd0.Fields("EuroDare").Value) Then
                euro = euro + rrcd0.Fields("EuroDare").Value
            End If
        End If
        rrcd0.Close()
        ' SaldoE is written only after both euro queries have run. Until then it still shows the
        ' 0.00 set at the start.
        SaldoE.Text = FormatNumber(euro, 2)
        sql = ""
        sql = ""

        Exit Sub
' The handler shows the error, saves the failing statement with SalvaInTxtComando and resumes at
' the next statement. The remaining queries still run, and the balances show whatever sums
' succeeded.
errore:
        MsgBox(Err.Description)
        SalvaInTxtComando(sql)
        Resume Next
    End Sub

    ''' <summary>
    ''' Checking Check13 shows DataGrid2 in place of DataGrid1. The listed labels and check boxes
    ''' are made visible in both states.
    ''' </summary>
    Private Sub Check13_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check13.Click
        If Check13.CheckState = CheckState.Checked Then
            DataGrid1.Visible = False
            DataGrid2.Visible = True
            Label31.Visible = True
            Label32.Visible = True
            Label34.Visible = True
            Label38.Visible = True
            Label39.Visible = True
            Label41.Visible = True
            Check8.Visible = True
            Check9.Visible = True
            Check10.Visible = True
            Check14.Visible = True
            Check15.Visible = True
            Check17.Visible = True
        Else
            DataGrid1.Visible = True
            DataGrid2.Visible = False
            Label31.Visible = True
            Label32.Visible = True
            Label34.Visible = True
            Label38.Visible = True
            Label39.Visible = True
            Label41.Visible = True
            Check8.Visible = True
            Check9.Visible = True
            Check10.Visible = True
            Check14.Visible = True
            Check15.Visible = True
            Check17.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Together with Check15_Click, this leaves the other box checked after a click on either
    ''' Check15 or Check17.
    ''' </summary>
    Private Sub Check17_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check17.Click
        If Check15.CheckState = CheckState.Unchecked Then
            Check15.CheckState = CheckState.Checked
        End If
    End Sub

    Private Sub Check15_Click(sender As Object, e As EventArgs) Handles Check15.Click
        If Check17.CheckState = CheckState.Unchecked Then
            Check17.CheckState = CheckState.Checked
        End If
    End Sub

    ''' <summary>
    ''' Check3 and Check4 cannot both be checked through a click, but both may be unchecked.
    ''' </summary>
    Private Sub Check3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check3.Click
        If Check3.CheckState = CheckState.Checked Then
            Check4.CheckState = CheckState.Unchecked
        End If
    End Sub
    Private Sub Check4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check4.Click
        If Check4.CheckState = CheckState.Checked Then
            Check3.CheckState = CheckState.Unchecked
        End If
    End Sub


    Private Sub Command18_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command18.Click
        Close()
    End Sub

    ''' <summary>
    ''' The resize routine follows the same Check13 choice that decides which grid is shown.
    ''' </summary>
    Private Sub Command2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command2.Click
        VisualizzaFiltri()
        If Check13.CheckState = CheckState.Checked Then
            RidimensionaSaldi()
        Else
            Ridimensiona()
        End If
    End Sub
    ''' <summary>
    ''' On Error Resume Next lets a failed lookup leave its box blank and move on to the next one.
    ''' The boxes are cleared first so no stale description remains.
    ''' </summary>
    Private Sub VisualizzaFiltri()
        On Error Resume Next
        DCValute.Text = ""
        DataCombo1.Text = ""
        DcTipo1.Text = ""
        DataContatti.Text = ""
        DataBItem.Text = ""

        DCValute.Text = ""

        DataConti.Text = ""

        DataCombo1.Text = ""
        DcTipo1.Text = ""
        DataContatti.Text = ""
        DataConti.Text = "" : DataBItem.Text = ""
        DataCombo1.Text = ""
        DCValute.Text = ""
        ' Empty filter values are replaced with 0 before the lookups, so CaricaValore always
        ' receives a value for the key.
        If IsNt(C_Valuta) Then C_Valuta = 0
        If IsNt(C_Progetto) Then C_Progetto = 0
        If IsNt(C_tipo) Then C_tipo = 0
        If IsNt(C_Fornitore) Then C_Fornitore = 0
        If IsNt(C_Conto) Then C_Conto = 0
        If IsNt(C_gruppoMastro) Then C_gruppoMastro = 0
        DCValute.Text = CaricaValore("valute", "descrizione", "id", C_Valuta)
        DataCombo1.Text = CaricaValore("progetti", "titolobreve", "id", C_Progetto)
        DcTipo1.Text = CaricaValore("TipoAnagrafica", "TipoAnagrafe", "IdTipoAnagrafica", C_tipo)
        DataContatti.Text = CaricaValore("contatti", "nomesocietà", "idcontatto", C_Fornitore)



        ' Only RadioButton0 puts ContoReport before NomeConto. Every other case, including none
        ' checked, uses NomeConto first.
        If RadioButton2.Checked Then
            sql = " NomeConto + ' ' + ContoReport as nomeconto"
        Else
            If RadioButton0.Checked Then
                sql = " ContoReport + ' ' + NomeConto  as nomeconto"
            Else
                If RadioButton1.Checked Then
                    sql = " NomeConto + ' ' + ContoReport  as nomeconto"
                Else
                    sql = " NomeConto + ' ' + ContoReport  as nomeconto"
                End If
            End If
        End If


        DataBItem.Text = ""


        ' Here sql holds the display column expression passed to CaricaValore, not a full
        ' statement.
        DataBItem.Text = CaricaValore("conti", sql, "idconto", C_Conto)

        ' RadioButton3 puts budgetitem before Dettagli; otherwise Dettagli comes first.
        Select Case True
            Case RadioButton3.Checked
                sql = "budgetitem +'  '+ Dettagli"
            Case Else
                sql = "Dettagli +'  '+ budgetitem"
        End Select

        DataConti.Text = CaricaValore("gruppicoge", sql, "idgruppo", C_gruppoMastro)

    End Sub

End Class
#Enable Warning BC42016 ' Conversione implicita da "Double" a "Integer".
#Enable Warning BC42016 ' Conversione implicita da "Double" a "Integer".
