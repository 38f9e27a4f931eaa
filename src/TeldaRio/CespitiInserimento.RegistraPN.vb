' Posts a paired entry into the PartitaDoppia table from the form's fields. One row goes to the
' contact in the prelievi columns and one goes to C_Conto in the depositi columns; both share
' transaction number iii and the global sede. The number comes from
' AggiornaProgressivoPrimaNotaserie when N_pn holds no usable value. Otherwise it is taken from
' N_pn itself, and the earlier rows with that number are deleted first so that saving again
' replaces them. After both rows are written, IdTransazione is filled in and AggiornaScadenziari
' is called with the same number and sede, using the class-level iii, rrcd4 and cn throughout.
Partial Class CespitiInserimento
    Inherits System.Windows.Forms.Form

    Private Sub Registra_PN()
        ' Any failing statement is skipped and execution moves on to the next one, so a bad value
        ' in a form field leaves that column unset instead of stopping the save.
        On Error Resume Next
        Dim C_Nomesocietà As String
        ' The contact's nomesocietà plus the suffix becomes the Description of the first row, cut
        ' to 60 characters further down.
        C_Nomesocietà = CaricaValoriControlli.CaricaValore("contatti", "nomesocietà", "idcontatto", C_Contatto)
        C_Nomesocietà = C_Nomesocietà + " Cespite"
        ' When IsNt is true for N_pn, or N_pn is negative, a new number is taken: iii, as left by
        ' AggiornaProgressivoPrimaNotaserie, is shown in N_pn so that a second save takes the
        ' reuse branch.
        If IsNt(N_pn.Text) = True Then
            ErrorHandling.AggiornaProgressivoPrimaNotaserie(iii)
            VariabiliComuni.Sede_Passaggio = Variabili.Id_sedeglobale
            N_pn.Text = iii
        Else
            If N_pn.Text < 0 Then
                ErrorHandling.AggiornaProgressivoPrimaNotaserie(iii)
                VariabiliComuni.Sede_Passaggio = Variabili.Id_sedeglobale
                N_pn.Text = iii
            Else
                ' An existing positive number is reused, e.g. N_pn 120 with sede 3 deletes every
                ' PartitaDoppia row with numerotransazione 120 and idsede 3 before the two new
                ' rows are added, so saving twice does not duplicate them.
                iii = N_pn.Text
                VariabiliComuni.Sede_Passaggio = Variabili.Id_sedeglobale
                VariabiliComuni.sql = "delete from PartitaDoppia where numerotransazione =" & iii & " and idsede = " & VariabiliComuni.Sede_Passaggio
                ModuliUniversali.EseguiSqlComm(VariabiliComuni.sql)
            End If
        End If


        ' The filter idtransazione = 0 only serves to open an updatable keyset recordset for
        ' AddNew; the rows it selects are not read.
        VariabiliComuni.sql = "select * from PartitaDoppia where idtransazione =0"
        rrcd4.Open(VariabiliComuni.sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic, -1)
        rrcd4.AddNew()
        rrcd4.Fields("IdValuta").Value = C_Valuta
        rrcd4.Fields("Spunta").Value = 0
        rrcd4.Fields("definito").Value = -1
        rrcd4.Fields("Correzione").Value = 0
        rrcd4.Fields("IdProgetto").Value = 0
        rrcd4.Fields("idContatto").Value = C_Contatto
        ' First row, the contact's side: IdGruppo comes from IdGruppoRiLeggi and IdConto is 0, so
        ' the classification further down is driven by the group.
        rrcd4.Fields("idGruppo").Value = Funzioni_leggi_conto_fornitori.IdGruppoRiLeggi(C_Contatto)
        rrcd4.Fields("IdConto").Value = 0

        rrcd4.Fields("dataTransazione").Value = DataTransazione.Text
        rrcd4.Fields("idsede").Value = Variabili.Id_sedeglobale
        rrcd4.Fields("numerotransazione").Value = iii

        rrcd4.Fields("NumerofatturaAcquisto").Value = NumeroFattura.Text
        rrcd4.Fields("DataFattura").Value = DataInstallazione.Text


        rrcd4.Fields("Ref_Nr").Value = Microsoft.VisualBasic.Left(Titolo.Text, 40)
        rrcd4.Fields("Description").Value = Microsoft.VisualBasic.Left(C_Nomesocietà, 60)

        rrcd4.Fields("importodepositi").Value = 0
        rrcd4.Fields("importoprelievi").Value = 0

        ' Amount in the row's own currency: Importo for C_Valuta above 1001, otherwise Euro; on
        ' this row it goes into importoprelievi.
        If C_Valuta > 1001 Then

            rrcd4.Fields("importodepositi").Value = 0
            rrcd4.Fields("importoprelievi").Value = Importo.Text

        Else

            rrcd4.Fields("importodepositi").Value = 0
            rrcd4.Fields("importoprelievi").Value = Euro.Text
        End If

        rrcd4.Fields("eurodepositi").Value = 0
        rrcd4.Fields("europrelievi").Value = Euro.Text
        ' These four checks move a negative amount to the opposite column with its sign flipped,
        ' e.g. Euro -150 gives eurodepositi 150 and europrelievi 0; only the column just filled
        ' can be negative, so at most one euro swap and one importo swap take effect.
        If rrcd4.Fields("europrelievi").Value < 0 Then
            rrcd4.Fields("eurodepositi").Value = rrcd4.Fields("europrelievi").Value * (-1)
            rrcd4.Fields("europrelievi").Value = 0
        End If


        If rrcd4.Fields("eurodepositi").Value < 0 Then

            rrcd4.Fields("europrelievi").Value = rrcd4.Fields("eurodepositi").Value * (-1)
            rrcd4.Fields("eurodepositi").Value = 0
        End If

        If rrcd4.Fields("importoprelievi").Value < 0 Then

            rrcd4.Fields("importodepositi").Value = rrcd4.Fields("importoprelievi").Value * (-1)
            rrcd4.Fields("importoprelievi").Value = 0
        End If

        If rrcd4.Fields("importodepositi").Value < 0 Then

            rrcd4.Fields("importoprelievi").Value = rrcd4.Fields("importodepositi").Value * (-1)
            rrcd4.Fields("importodepositi").Value = 0
        End If
        ' For IdValuta 1001 the importo columns are overwritten with the already normalised euro
        ' columns, so both pairs hold the same values.
        If rrcd4.Fields("IdValuta").Value = 1001 Then

            rrcd4.Fields("importodepositi").Value = rrcd4.Fields("eurodepositi").Value
            rrcd4.Fields("importoprelievi").Value = rrcd4.Fields("europrelievi").Value

        End If


        ' idModulo and idQuadro are derived from IdGruppo; idQuadro then decides where idMacro,
        ' idAreaBil and idGruppi come from.
        rrcd4.Fields("idModulo").Value = Funzioni_leggi_conto_fornitori.F_IdModulo(rrcd4.Fields("IdGruppo").Value)
        rrcd4.Fields("idQuadro").Value = Funzioni_leggi_conto_fornitori.F_IdQuadro(rrcd4.Fields("IdGruppo").Value)


        ' For idQuadro other than 3 and 5 the P functions read IdGruppo and idAreaBil is 0; for 3
        ' or 5 the C functions read IdConto and idAreaBil comes from C_Progetto.
        If Not rrcd4.Fields("idQuadro").Value = 3 And Not rrcd4.Fields("idQuadro").Value = 5 Then
            rrcd4.Fields("idMacro").Value = Funzioni_leggi_conto_fornitori.F_IdMacroP(rrcd4.Fields("IdGruppo").Value)
            rrcd4.Fields("idAreaBil").Value = 0
            rrcd4.Fields("idGruppi").Value = Funzioni_leggi_conto_fornitori.F_IdGruppiP(rrcd4.Fields("IdGruppo").Value)
        Else
            rrcd4.Fields("idMacro").Value = Funzioni_leggi_conto_fornitori.F_IdMacroC(rrcd4.Fields("IdConto").Value)
            rrcd4.Fields("idAreaBil").Value = Funzioni_leggi_conto_fornitori.F_IdAreaBil(C_Progetto)
            rrcd4.Fields("idGruppi").Value = Funzioni_leggi_conto_fornitori.F_IdGruppiC(rrcd4.Fields("IdConto").Value)
        End If



        ' Update saves the first row; the recordset stays open for the second AddNew.
        rrcd4.Update()


        ' Second row, the counterpart on C_Conto: it has no contact, also sets DataReport, and
        ' takes its Description from Descrizione.
        rrcd4.AddNew()
        rrcd4.Fields("IdValuta").Value = C_Valuta
        rrcd4.Fields("Spunta").Value = 0
        rrcd4.Fields("definito").Value = -1
        rrcd4.Fields("Correzione").Value = 0
        rrcd4.Fields("DataReport").Value = DataTransazione.Text
        rrcd4.Fields("dataTransazione").Value = DataTransazione.Text
        rrcd4.Fields("idsede").Value = Variabili.Id_sedeglobale
        rrcd4.Fields("numerotransazione").Value = iii
        rrcd4.Fields("Ref_Nr").Value = Microsoft.VisualBasic.Left(Titolo.Text, 40)
        rrcd4.Fields("Description").Value = Microsoft.VisualBasic.Left(Descrizione.Text, 60)
        rrcd4.Fields("NumerofatturaAcquisto").Value = NumeroFattura.Text
        rrcd4.Fields("DataFattura").Value = DataInstallazione.Text
        rrcd4.Fields("idContatto").Value = 0
        rrcd4.Fields("idconto").Value = 0



        rrcd4.Fields("IdGruppo").Value = C_Conto
        rrcd4.Fields("idprogetto").Value = Progetto_Collegato(rrcd4.Fields("idconto").Value)


        rrcd4.Fields("importoprelievi").Value = 0
        rrcd4.Fields("importodepositi").Value = 0

        ' The same amount as the first row, but placed in the depositi columns so the two rows
        ' balance; the sign and 1001 rules below match those of the first row.
        If C_Valuta > 1001 Then

            rrcd4.Fields("importodepositi").Value = Importo.Text
            rrcd4.Fields("importoprelievi").Value = 0


        Else
            rrcd4.Fields("importodepositi").Value = Euro.Text
            rrcd4.Fields("importoprelievi").Value = 0

        End If

        rrcd4.Fields("eurodepositi").Value = Euro.Text
        rrcd4.Fields("europrelievi").Value = 0

        If rrcd4.Fields("europrelievi").Value < 0 Then
            rrcd4.Fields("eurodepositi").Value = rrcd4.Fields("europrelievi").Value * (-1)
            rrcd4.Fields("europrelievi").Value = 0
        End If

        If rrcd4.Fields("eurodepositi").Value < 0 Then

            rrcd4.Fields("europrelievi").Value = rrcd4.Fields("eurodepositi").Value * (-1)
            rrcd4.Fields("eurodepositi").Value = 0
        End If

        If rrcd4.Fields("importoprelievi").Value < 0 Then

            rrcd4.Fields("importodepositi").Value = rrcd4.Fields("importoprelievi").Value * (-1)
            rrcd4.Fields("importoprelievi").Value = 0
        End If

        If rrcd4.Fields("importodepositi").Value < 0 Then

            rrcd4.Fields("importoprelievi").Value = rrcd4.Fields("importodepositi").Value * (-1)
            rrcd4.Fields("importodepositi").Value = 0
        End If

        If rrcd4.Fields("IdValuta").Value = 1001 Then


            rrcd4.Fields("importodepositi").Value = rrcd4.Fields("eurodepositi").Value
            rrcd4.Fields("importoprelievi").Value = rrcd4.Fields("europrelievi").Value

        End If

        rrcd4.Fields("idModulo").Value = Funzioni_leggi_conto_fornitori.F_IdModulo(rrcd4.Fields("IdGruppo").Value)
        rrcd4.Fields("idQuadro").Value = Funzioni_leggi_conto_fornitori.F_IdQuadro(rrcd4.Fields("IdGruppo").Value)


        ' Same classification rule as the first row, here driven by C_Conto through IdGruppo.
        If Not rrcd4.Fields("idQuadro").Value = 3 And Not rrcd4.Fields("idQuadro").Value = 5 Then
            rrcd4.Fields("idMacro").Value = Funzioni_leggi_conto_fornitori.F_IdMacroP(rrcd4.Fields("IdGruppo").Value)
            rrcd4.Fields("idAreaBil").Value = 0
            rrcd4.Fields("idGruppi").Value = Funzioni_leggi_conto_fornitori.F_IdGruppiP(rrcd4.Fields("IdGruppo").Value)
        Else
            rrcd4.Fields("idMacro").Value = Funzioni_leggi_conto_fornitori.F_IdMacroC(rrcd4.Fields("IdConto").Value)
            rrcd4.Fields("idAreaBil").Value = Funzioni_leggi_conto_fornitori.F_IdAreaBil(C_Progetto)
            rrcd4.Fields("idGruppi").Value = Funzioni_leggi_conto_fornitori.F_IdGruppiC(rrcd4.Fields("IdConto").Value)
        End If

        rrcd4.Update()
        rrcd4.Close()

        ' The two rows were saved without IdTransazione; this derives it from IdNum and the sede,
        ' e.g. IdNum 57 at sede 2 gives 57002, for any row whose IdTransazione is null.
        VariabiliComuni.sql = "UPDATE partitadoppia set IdTransazione = IdNum *1000 + " & Variabili.Id_sedeglobale & " where idtransazione is null"

        cn.Execute(VariabiliComuni.sql)

        ' Runs last so that it works on the saved rows of transaction iii at the global sede, with
        ' their IdTransazione already set.
        CalcolaScadenze.AggiornaScadenziari(iii, Variabili.Id_sedeglobale, False)
        Exit Sub
        MsgBox(Err.Description)
        Resume Next
    End Sub
End Class
