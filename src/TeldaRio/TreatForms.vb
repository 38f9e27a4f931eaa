''' <summary>
''' Keeps a back-navigation history of form names and opens forms by name through two large
''' case-insensitive dispatch tables. LoadForm and ReplForm push a name onto the history or
''' overwrite its top, then call ShowForm, which calls Show on the matching form. Back_Form pops the
''' top entry and calls ViewForm, which only sets Visible on the form now on top, and IsLd searches
''' the history for a name. L_Form and I_load are shared by all of these: I_load is the index of the
''' top entry, and every resize uses I_load as the upper bound, so the top entry is also the last
''' slot. A name that neither table knows resets the history to the single entry "Avvio_1" and
''' displays that form.
''' </summary>
Module TreatForms
    ''' <summary>
    ''' Navigation history of form names, oldest first: slot 0 holds the bottom entry, usually
    ''' "Avvio_1" after any reset, and slot I_load holds the form most recently pushed or replaced.
    ''' It is resized with ReDim so that its upper bound equals I_load after every push, pop or
    ''' reset made in this module.
    ''' </summary>
    Public L_Form() As String
    ''' <summary>
    ''' Index of the top history entry. It only moves in steps of 1 from 0 and is clamped at 0 in
    ''' Back_Form, so it holds whole numbers and converts exactly when it is used as an array bound
    ''' or loop limit.
    ''' </summary>
    Public I_load As Double
    ''' <summary>
    ''' Set to True on every ShowForm call before the form is chosen. Nothing in this module sets it
    ''' back to False or reads it.
    ''' </summary>
    Public Ripeti As Boolean
    ''' <summary>
    ''' Opens a form by name and, when SiNo is True, records it so Back_Form can return to it. With
    ''' SiNo False the form is shown but the history is left as it was, so Back_Form skips over that
    ''' form.
    ''' </summary>
    Public Sub LoadForm(ByRef NomeForm As String, ByRef SiNo As Boolean)

        ' The push happens before the reset check below. A start-screen name is therefore appended
        ' first and then wiped out by the reset.
        If SiNo = True Then
            I_load = I_load + 1
            ' Preserve keeps the existing entries while growing the array by one slot to the new
            ' top index. Example: history [Avvio_1, Anagrafica] with I_load 1 plus
            ' LoadForm("Iva_Visualizza", True) gives I_load 2 and [Avvio_1, Anagrafica,
            ' Iva_Visualizza].
            ReDim Preserve L_Form(I_load)
            L_Form(I_load) = NomeForm
        End If
        ' Names for the start screens collapse the history to one entry, and LCase on both sides
        ' makes the test case-insensitive. Example: LoadForm("Avvio_Ricerche", True) first pushes,
        ' then leaves I_load 0 and L_Form = ["Avvio_1"]. ShowForm has no case for Avvio_Ricerche
        ' or Avvio_1, so its Case Else resets again and shows Avvio_1.
        If IsNt(NomeForm) = True Or LCase(NomeForm) = LCase("Avvio_Ricerche") Or LCase(NomeForm) = LCase("Avvio_1") Then
            I_load = 0
            ReDim L_Form(0)
            L_Form(I_load) = "Avvio_1"
        End If
        ' ShowForm runs with the name as passed, not with the "Avvio_1" that may just have been
        ' stored. The Case Else in ShowForm can also reset the history again for unknown names.
        ShowForm(NomeForm)

    End Sub
    ''' <summary>
    ''' Swaps the current top of the history for another form without changing its depth, so
    ''' Back_Form from the new form returns to the same entry as from the one it replaced. L_Form
    ''' must already be allocated up to I_load, which LoadForm or a reset guarantees.
    ''' </summary>
    Public Sub ReplForm(ByRef NomeForm As String)
        ' Overwrites slot I_load. The replaced name is lost from the history, and no other slot
        ' changes.
        L_Form(I_load) = NomeForm
        ShowForm(NomeForm)
    End Sub
    ''' <summary>
    ''' Pops the top history entry and redisplays the one below it. Example: [Avvio_1, Anagrafica,
    ''' Iva_Visualizza] with I_load 2 becomes I_load 1 and [Avvio_1, Anagrafica], and Anagrafica is
    ''' made visible.
    ''' </summary>
    Public Sub Back_Form()

        I_load = I_load - 1
        ' Popping from the bottom entry would give -1, which cannot be an array bound, so the
        ' index is clamped to 0. Back_Form at index 0 therefore redisplays slot 0 instead of
        ' failing.
        If IsNt(I_load) = True Or I_load < 0 Then I_load = 0
        ' Shrinking with Preserve drops only the popped top slot and keeps the array bound equal
        ' to I_load for the next push, replace or search.
        ReDim Preserve L_Form(I_load)
        ' ViewForm only sets Visible, so a form already instanced earlier in the history comes
        ' back as it was left. Unknown names, including "Avvio_1" in slot 0, reach ViewForm's Case
        ' Else and reset the history.
        ViewForm(L_Form(I_load))

    End Sub
    ''' <summary>
    ''' Returns True when F_Form matches any recorded history entry, comparing case-insensitively,
    ''' and False otherwise. Entries made with LoadForm(..., False) are never recorded and so are
    ''' not found.
    ''' </summary>
    Public Function IsLd(ByRef F_Form As String) As Boolean
        ' Scans from the bottom up to the top index, so the search covers exactly the slots that
        ' push, pop and reset keep allocated. The loop returns on the first match.
        For I As Integer = 0 To I_load
            Stringa = L_Form(I) : If LCase(L_Form(I)) = LCase(F_Form) Then Return True
        Next I
        Return False
    End Function
    ''' <summary>
    ''' Maps a form name to a form and calls its Show method. The matching ignores letter case
    ''' because both the selector and every case label pass through LCase. Apart from the Case Else
    ''' branch, this method does not change the history.
    ''' </summary>
    Public Sub ShowForm(ByRef N As String)
        ' Raised before the dispatch, so it is True even for names that reach Case Else or the
        ' early exit below.
        Ripeti = True
        ' Each label is lower-cased as well as the selector, so a label written with capitals,
        ' such as "AFattureDistintaModifica", still matches any spelling of the name. The first
        ' matching case wins.
        Select Case LCase(N)


            Case LCase("AFattureDistintaModifica") : AFattureDistintaModifica.Show()
            Case LCase("anagrafica") : Anagrafica.Show()
            Case LCase("Anagrafica_Nato") : Anagrafica_Nato.Show()
            Case LCase("anagrafica_unisci") : Anagrafica_unisci.Show()
            Case LCase("Avvia_Bilanci") : Avvia_Bilanci.Show()

            Case LCase("Avvio_Anagrafica") : Avvio_Anagrafica.Show()
            Case LCase("Avvio_Azienda") : Avvio_Azienda.Show()
            Case LCase("Avvio_Cespiti") : Avvio_Cespiti.Show()
            Case LCase("Avvio_contabilita") : Avvio_contabilita.Show()
            Case LCase("Avvio_contabilita_Visualizzazioni") : Avvio_contabilita_Visualizzazioni.Show()
            Case LCase("Avvio_Iva") : Avvio_Iva.Show()
            Case LCase("Avvio_NoteDebito") : Avvio_NoteDebito.Show()
            Case LCase("Avvio_Riba") : Avvio_Riba.Show()
            Case LCase("Avvio_Scadenziario") : Avvio_Scadenziario.Show()
            Case LCase("Avvio_stampe") : Avvio_stampe.Show()
            Case LCase("Avvio_utilities") : Avvio_utilities.Show()

            Case LCase("backup_dati") : backup_dati.Show()
            Case LCase("BaseContatti") : BaseContatti.Show()
            Case LCase("BaseTabellaContiUtili") : BaseTabellaContiUtili.Show()
            Case LCase("BaseTabellaContiUtiliIva") : BaseTabellaContiUtiliIva.Show()
            Case LCase("BaseTabellaContiUtiliFatture") : BaseTabellaContiUtiliFatture.Show()

            Case LCase("CalcolaDiffCambi") : CalcolaDiffCambi.Show()
            Case LCase("Cambi_ApplicaUic") : Cambi_ApplicaUic.Show()
            Case LCase("CambiaIsoValuta") : CambiaIsoValuta.Show()
            Case LCase("cambiUic") : CambiUic.Show()
            Case LCase("cambiUicImportaCsv") : CambiUicImportaCsv.Show()
            Case LCase("cambiUicInterroga") : CambiUICInterroga.Show()
            Case LCase("Cancella_sede") : Cancella_sede.Show()
            Case LCase("CespitiAmmRegistra") : CespitiAmmRegistra.Show()
            Case LCase("CespitiConservazione") : CespitiConservazione.Show()
            Case LCase("CespitiCorrezione") : CespitiCorrezione.Show()
            Case LCase("CespitiInserimento") : CespitiInserimento.Show()
            Case LCase("CespitiStatoConservazione") : CespitiStatoConservazione.Show()
            Case LCase("CespitiTender") : CespitiTender.Show()
            Case LCase("ChiusuraBilancio") : ChiusuraBilancio.Show()
            Case LCase("ChiusuraDiffCambi") : ChiusuraDiffCambi.Show()
            Case LCase("classificazione_coge") : Classificazione_coge.Show()
            Case LCase("ClientiScadenziarioVisualizza") : ClientiScadenziarioVisualizza.Show()
            Case LCase("Correggi_DistintaAFatture") : Correggi_DistintaAFatture.Show()
            Case LCase("Correggi_DistintaRiba") : Correggi_DistintaRiba.Show()
            Case LCase("CondizioniPagamento") : CondizioniPagamento.Show()
            Case LCase("CondizioniPagamentoDecorrenza") : CondizioniPagamentoDecorrenza.Show()
            Case LCase("ContabilizzaXlsPn") : ContabilizzaXlsPn.Show()
            Case LCase("ControlloProceduraAcquisto") : ControlloProceduraAcquisto.Show()
            Case LCase("correzione_contabilità") : Correzione_contabilità.Show()

            Case LCase("DifferenzeCambiRegistra") : DifferenzeCambiRegistra.Show()
            Case LCase("DonatiElencoAgEntrate") : DonatiElencoAgEntrate.Show()

            Case LCase("FattureAnticipo") : FattureAnticipo.Show()
            Case LCase("FattureAnticipo1") : FattureAnticipo1.Show()
            Case LCase("frmBloccaFatture") : FrmBloccaFatture.Show()
            Case LCase("frmCercaErroriClienti") : FrmCercaErroriClienti.Show()
            Case LCase("frmCercaErroriFornitori") : FrmCercaErroriFornitori.Show()
            Case LCase("frmClientiCrediti") : FrmClientiCrediti.Show()
            Case LCase("frmClientiCrediti_C") : FrmClientiCrediti_C.Show()
            Case LCase("frmClientiCreditiRate") : FrmClientiCreditiRate.Show()
            Case LCase("frmFornitoriDebiti") : FrmFornitoriDebiti.Show()
            Case LCase("frmFornitoriDebiti_C") : FrmFornitoriDebiti_C.Show()
            Case LCase("frmFornitoriDebitiRate") : FrmFornitoriDebitiRate.Show()
            Case LCase("frmFornitoriDebitiScadenzeInserimento") : FrmFornitoriDebitiScadenzeInserimento.Show()
            Case LCase("frmScadenziarioManuale") : FrmScadenziarioManuale.Show()
            Case LCase("frmScadenziarioManualeCliente") : FrmScadenziarioManualeCliente.Show()
            Case LCase("frmScadenziarioManualeFornitore") : FrmScadenziarioManualeFornitore.Show()
            Case LCase("Find_error") : Find_error.Show()
            Case LCase("Find_error_Iva") : Find_error_Iva.Show()
            Case LCase("FornitoriScadenziarioVisualizza") : FornitoriScadenziarioVisualizza.Show()
            Case LCase("Frm_ElenchiIva") : Frm_ElenchiIva.Show()
            Case LCase("frm_funzione") : Frm_funzione.Show()

            Case LCase("frmBrowserUic") : FrmBrowserUic.Show()
            Case LCase("frmComuni") : FrmComuni.Show()
            Case LCase("frmDatiAzienda") : FrmDatiAzienda.Show()
            Case LCase("gestione_budget") : Gestione_budget.Show()
            Case LCase("Gestione_Budget_ImmobilizziPFin") : Gestione_Budget_ImmobilizziPFin.Show()
            Case LCase("gestione_budgetVisualizza") : Gestione_budgetVisualizza.Show()
            Case LCase("GestioneBudgetVisualizzaSaldi") : GestioneBudgetVisualizzaSaldi.Show()


            Case LCase("I_Iva_sezionali") : I_Iva_sezionali.Show()
            Case LCase("i_iva") : I_Iva.Show()
            Case LCase("i_iva_Modifica") : I_iva_Modifica.Show()
            Case LCase("M_Iva") : M_Iva.Show()
            Case LCase("i_iva_stamparegistri") : I_iva_stamparegistri.Show()
            Case LCase("I_IvaCorrispettivi") : I_IvaCorrispettivi.Show()
            Case LCase("I_IvaCorrispettiviCor") : I_IvaCorrispettiviCor.Show()
            Case LCase("I_IvaPreparaStampe") : I_IvaPreparaStampe.Show()
            Case LCase("i_Nota") : I_Nota.Show()
            Case LCase("i_Nota_Modifica") : I_Nota_Modifica.Show()
            Case LCase("i_Nota_ModificaModifica") : I_Nota_ModificaModifica.Show()
            Case LCase("i_partita_doppia_ConValuta") : I_partita_doppia_ConValuta.Show()
            Case LCase("I_TrattamentoIva") : I_TrattamentoIva.Show()
            ' This name is recognized but opens nothing: the Sub exits here. It therefore avoids
            ' the Case Else reset, and a name already pushed by LoadForm stays on the history.
            Case LCase("ImportaDaFileXlsContab") : Exit Sub
            Case LCase("IncassoDonorPrivato") : IncassoDonorPrivato.Show()
            Case LCase("InsValute") : InsValute.Show()


            Case LCase("Iva_Visualizza") : Iva_Visualizza.Show()

            Case LCase("Lgg_stamparegistri") : Lgg_stamparegistri.Show()

            Case LCase("Login") : Login.Show()

            Case LCase("M_Partitadoppia_errori") : M_Partitadoppia_Errori.Show()
            Case LCase("MovimentiFiltri_Pd") : MovimentiFiltri_Pd.Show()
            Case LCase("movimenti_DifferenzaCambi") : Movimenti_DifferenzaCambi.Show()

            Case LCase("NoteDebitoTutte") : NoteDebitoTutte.Show()
            Case LCase("NoteDiDebitoModifica") : NoteDiDebitoModifica.Show()

            Case LCase("PagamentiDistintaModifica") : PagamentiDistintaModifica.Show()
            Case LCase("PagamentiEmissione") : PagamentiEmissione.Show()
            Case LCase("PagamentiEmissione1") : PagamentiEmissione1.Show()
            Case LCase("PagamentiEmissione2") : PagamentiEmissione2.Show()
            Case LCase("PagamentiEmissione3") : PagamentiEmissione3.Show()

            Case LCase("Partitario") : Partitario.Show()
            Case LCase("preparaEstratticonti") : PreparaEstratticonti.Show()
            Case LCase("preparaMastri_Acces") : PreparaMastri_Acces.Show()
            ' Both "project" and the next label "projectNew" open the same Project form, so either
            ' name in the history leads to one form.
            Case LCase("project") : Project.Show()
            Case LCase("projectNew") : Project.Show()


            Case LCase("RelazioneMissione") : RelazioneMissione.Show()
            Case LCase("RibaDistintaModifica") : RibaDistintaModifica.Show()
            Case LCase("RibaEmissione") : RibaEmissione.Show()
            Case LCase("RibaEmissione1") : RibaEmissione1.Show()
            Case LCase("RibaModifica") : RibaModifica.Show()
            Case LCase("RibaModificaModifica") : RibaModificaModifica.Show()
            Case LCase("ric_anagrafica") : Ric_anagrafica.Show()

            Case LCase("ric_Cespiti") : Ric_Cespiti.Show()

            Case LCase("S_Partita_doppia_aa") : S_Partita_doppia_aa.Show()
            Case LCase("S_Partita_doppia_Avere") : S_Partita_doppia_Avere.Show()
            Case LCase("S_Partita_doppia_Dare") : S_Partita_doppia_Dare.Show()
            Case LCase("S_Partita_doppia_dd") : S_Partita_doppia_dd.Show()
            Case LCase("ScadenziariRegistrazionePagamenti") : ScadenziariRegistrazionePagamenti.Show()
            Case LCase("Scegli_Conto") : Scegli_Conto.Show()
            Case LCase("Scegli_date") : Scegli_date.Show()
            Case LCase("Scegli_Fatture") : Scegli_Fatture.Show()
            Case LCase("frmSettori") : FrmSettori.Show()
            Case LCase("Sm_Conti") : Sm_Conti.Show()
            Case LCase("Sm_fornitori") : Sm_fornitori.Show()
            Case LCase("StampaCovers") : StampaCovers.Show()
            Case LCase("stati") : Stati.Show()

            Case LCase("TraivaCorrispettivi") : TraivaCorrispettivi.Show()

            Case LCase("VisualizzaScadenziarioFornitori") : VisualizzaScadenziarioFornitori.Show()
            Case LCase("VisualizzaClRendGestional") : VisualizzaClRendGestional.Show()
            Case LCase("VisualizzaClassPdC") : VisualizzaClassPdC.Show()
            Case LCase("VisualizzaClassEts") : VisualizzaClassEts.Show()


            ' Unknown names, or a name with no case in this table, clear the history down to
            ' ["Avvio_1"] with I_load 0 and show Avvio_1. A misspelled name passed to LoadForm
            ' therefore discards the whole back-navigation trail.
            Case Else : I_load = 0 : ReDim L_Form(0) : L_Form(I_load) = "Avvio_1" : Avvio_1.Show()
        End Select
    End Sub
    ''' <summary>
    ''' Redisplays an already-known form by setting Visible rather than calling Show. It is used by
    ''' Back_Form to return to the entry now on top of the history. Its case list mirrors ShowForm,
    ''' so a name handled there should also be added here for Back_Form to reach it.
    ''' </summary>
    Public Sub ViewForm(ByRef N As String)
        ' Any error raised while setting Visible is ignored and execution continues after that
        ' statement. Back_Form therefore never receives an exception from this call, and a failed
        ' redisplay goes unnoticed.
        On Error Resume Next
        Select Case LCase(N)

            Case LCase("AFattureDistintaModifica") : AFattureDistintaModifica.Visible = True
            Case LCase("anagrafica") : Anagrafica.Visible = True
            Case LCase("Anagrafica_Nato") : Anagrafica_Nato.Visible = True
            Case LCase("anagrafica_unisci") : Anagrafica_unisci.Visible = True
            Case LCase("Avvia_Bilanci") : Avvia_Bilanci.Visible = True
            Case LCase("Avvio_Anagrafica") : Avvio_Anagrafica.Visible = True
            Case LCase("Avvio_Azienda") : Avvio_Azienda.Visible = True
            Case LCase("Avvio_Cespiti") : Avvio_Cespiti.Visible = True
            Case LCase("Avvio_contabilita") : Avvio_contabilita.Visible = True
            Case LCase("Avvio_contabilita_Visualizzazioni") : Avvio_contabilita_Visualizzazioni.Visible = True

            Case LCase("Avvio_Iva") : Avvio_Iva.Visible = True
            Case LCase("Avvio_NoteDebito") : Avvio_NoteDebito.Visible = True
            Case LCase("Avvio_Riba") : Avvio_Riba.Visible = True
            Case LCase("Avvio_Scadenziario") : Avvio_Scadenziario.Visible = True
            Case LCase("Avvio_stampe") : Avvio_stampe.Visible = True
            Case LCase("Avvio_utilities") : Avvio_utilities.Visible = True
            Case LCase("backup_dati") : backup_dati.Visible = True
            Case LCase("BaseContatti") : BaseContatti.Visible = True
            Case LCase("BaseTabellaContiUtili") : BaseTabellaContiUtili.Visible = True
            Case LCase("BaseTabellaContiUtiliIva") : BaseTabellaContiUtiliIva.Visible = True
            Case LCase("BaseTabellaContiUtiliFatture") : BaseTabellaContiUtiliFatture.Visible = True
            Case LCase("CalcolaDiffCambi") : CalcolaDiffCambi.Visible = True
            Case LCase("Cambi_ApplicaUic") : Cambi_ApplicaUic.Visible = True
            Case LCase("CambiaIsoValuta") : CambiaIsoValuta.Visible = True
            Case LCase("cambiUic") : CambiUic.Visible = True
            Case LCase("cambiUicImportaCsv") : CambiUicImportaCsv.Visible = True
            Case LCase("cambiUicInterroga") : CambiUICInterroga.Visible = True
            Case LCase("Cancella_sede") : Cancella_sede.Visible = True
            Case LCase("CespitiAmmRegistra") : CespitiAmmRegistra.Visible = True

            Case LCase("CespitiConservazione") : CespitiConservazione.Visible = True
            Case LCase("CespitiCorrezione") : CespitiCorrezione.Visible = True
            Case LCase("CespitiInserimento") : CespitiInserimento.Visible = True
            Case LCase("CespitiStatoConservazione") : CespitiStatoConservazione.Visible = True
            Case LCase("CespitiTender") : CespitiTender.Visible = True
            Case LCase("ChiusuraBilancio") : ChiusuraBilancio.Visible = True
            Case LCase("ChiusuraDiffCambi") : ChiusuraDiffCambi.Visible = True
            Case LCase("classificazione_coge") : Classificazione_coge.Visible = True
            Case LCase("ClientiScadenziarioVisualizza") : ClientiScadenziarioVisualizza.Visible = True

            Case LCase("Correggi_DistintaAFatture") : Correggi_DistintaAFatture.Visible = True
            Case LCase("Correggi_DistintaRiba") : Correggi_DistintaRiba.Visible = True
            Case LCase("CondizioniPagamento") : CondizioniPagamento.Visible = True
            Case LCase("CondizioniPagamentoDecorrenza") : CondizioniPagamentoDecorrenza.Visible = True
            Case LCase("ContabilizzaXlsPn") : ContabilizzaXlsPn.Visible = True
            Case LCase("ControlloProceduraAcquisto") : ControlloProceduraAcquisto.Visible = True
            Case LCase("correzione_contabilità") : Correzione_contabilità.Visible = True
            Case LCase("DifferenzeCambiRegistra") : DifferenzeCambiRegistra.Visible = True
            Case LCase("DonatiElencoAgEntrate") : DonatiElencoAgEntrate.Visible = True
            Case LCase("FattureAnticipo") : FattureAnticipo.Visible = True
            Case LCase("FattureAnticipo1") : FattureAnticipo1.Visible = True
            Case LCase("frmBloccaFatture") : FrmBloccaFatture.Visible = True
            Case LCase("frmCercaErroriClienti") : FrmCercaErroriClienti.Visible = True
            Case LCase("frmCercaErroriFornitori") : FrmCercaErroriFornitori.Visible = True

            Case LCase("frmClientiCrediti") : FrmClientiCrediti.Visible = True
            Case LCase("frmClientiCrediti_C") : FrmClientiCrediti_C.Visible = True
            Case LCase("frmClientiCreditiRate") : FrmClientiCreditiRate.Visible = True
            Case LCase("frmFornitoriDebiti") : FrmFornitoriDebiti.Visible = True
            Case LCase("frmFornitoriDebiti_C") : FrmFornitoriDebiti_C.Visible = True
            Case LCase("frmFornitoriDebitiRate") : FrmFornitoriDebitiRate.Visible = True
            Case LCase("frmFornitoriDebitiScadenzeInserimento") : FrmFornitoriDebitiScadenzeInserimento.Visible = True
            Case LCase("frmScadenziarioManuale") : FrmScadenziarioManuale.Visible = True
            Case LCase("frmScadenziarioManualeCliente") : FrmScadenziarioManualeCliente.Visible = True
            Case LCase("frmScadenziarioManualeFornitore") : FrmScadenziarioManualeFornitore.Visible = True
            Case LCase("Find_error") : Find_error.Visible = True
            Case LCase("Find_error_Iva") : Find_error_Iva.Visible = True
            Case LCase("FornitoriScadenziarioVisualizza") : FornitoriScadenziarioVisualizza.Visible = True
            Case LCase("Frm_ElenchiIva") : Frm_ElenchiIva.Visible = True
            Case LCase("frm_funzione") : Frm_funzione.Visible = True


            Case LCase("frmBrowserUic") : FrmBrowserUic.Visible = True
            Case LCase("frmComuni") : FrmComuni.Visible = True

            Case LCase("frmDatiAzienda") : FrmDatiAzienda.Visible = True
            Case LCase("gestione_budget") : Gestione_budget.Visible = True
            Case LCase("Gestione_Budget_ImmobilizziPFin") : Gestione_Budget_ImmobilizziPFin.Visible = True
            Case LCase("gestione_budgetVisualizza") : Gestione_budgetVisualizza.Visible = True
            Case LCase("GestioneBudgetVisualizzaSaldi") : GestioneBudgetVisualizzaSaldi.Visible = True

            Case LCase("I_Iva_sezionali") : I_Iva_sezionali.Visible = True
            Case LCase("i_iva") : I_Iva.Visible = True
            Case LCase("i_iva_Modifica") : I_iva_Modifica.Visible = True
            Case LCase("M_Iva") : M_Iva.Visible = True
            Case LCase("i_iva_stamparegistri") : I_iva_stamparegistri.Visible = True
            Case LCase("I_IvaCorrispettivi") : I_IvaCorrispettivi.Visible = True
            Case LCase("I_IvaCorrispettiviCor") : I_IvaCorrispettiviCor.Visible = True
            Case LCase("I_IvaPreparaStampe") : I_IvaPreparaStampe.Visible = True
            Case LCase("i_Nota") : I_Nota.Visible = True
            Case LCase("i_Nota_Modifica") : I_Nota_Modifica.Visible = True

            Case LCase("i_Nota_ModificaModifica") : I_Nota_ModificaModifica.Visible = True
            Case LCase("i_partita_doppia_ConValuta") : I_partita_doppia_ConValuta.Visible = True
            Case LCase("I_TrattamentoIva") : I_TrattamentoIva.Visible = True
            ' As in ShowForm, this name leaves the current display and the history as they are.
            ' Back_Form landing on it pops the entry but makes no form visible.
            Case LCase("ImportaDaFileXlsContab") : Exit Sub
            Case LCase("IncassoDonorPrivato") : IncassoDonorPrivato.Visible = True
            Case LCase("InsValute") : InsValute.Visible = True
            Case LCase("Iva_Visualizza") : Iva_Visualizza.Visible = True
            Case LCase("Lgg_stamparegistri") : Lgg_stamparegistri.Visible = True
            Case LCase("Login") : Login.Visible = True

            Case LCase("M_Partitadoppia_errori") : M_Partitadoppia_Errori.Visible = True
            Case LCase("MovimentiFiltri_Pd") : MovimentiFiltri_Pd.Visible = True

            Case LCase("movimenti_DifferenzaCambi") : Movimenti_DifferenzaCambi.Visible = True
            Case LCase("NoteDebitoTutte") : NoteDebitoTutte.Visible = True
            Case LCase("NoteDiDebitoModifica") : NoteDiDebitoModifica.Visible = True
            Case LCase("PagamentiDistintaModifica") : PagamentiDistintaModifica.Visible = True
            Case LCase("PagamentiEmissione") : PagamentiEmissione.Visible = True
            Case LCase("PagamentiEmissione1") : PagamentiEmissione1.Visible = True
            Case LCase("PagamentiEmissione2") : PagamentiEmissione2.Visible = True
            Case LCase("PagamentiEmissione3") : PagamentiEmissione3.Visible = True
            Case LCase("Partitario") : Partitario.Visible = True
            Case LCase("preparaEstratticonti") : PreparaEstratticonti.Visible = True
            Case LCase("preparaMastri_Acces") : PreparaMastri_Acces.Visible = True
            Case LCase("project") : Project.Visible = True
            ' Shares the Project form with "project", matching ShowForm's mapping for the same two
            ' names.
            Case LCase("projectNew") : Project.Visible = True
            Case LCase("RelazioneMissione") : RelazioneMissione.Visible = True
            Case LCase("RibaDistintaModifica") : RibaDistintaModifica.Visible = True
            Case LCase("RibaEmissione") : RibaEmissione.Visible = True

            Case LCase("RibaEmissione1") : RibaEmissione1.Visible = True
            Case LCase("RibaModifica") : RibaModifica.Visible = True
            Case LCase("RibaModificaModifica") : RibaModificaModifica.Visible = True

            Case LCase("ric_anagrafica") : Ric_anagrafica.Visible = True
            Case LCase("ric_Cespiti") : Ric_Cespiti.Visible = True

            Case LCase("S_Partita_doppia_aa") : S_Partita_doppia_aa.Visible = True
            Case LCase("S_Partita_doppia_Avere") : S_Partita_doppia_Avere.Visible = True
            Case LCase("S_Partita_doppia_Dare") : S_Partita_doppia_Dare.Visible = True
            Case LCase("S_Partita_doppia_dd") : S_Partita_doppia_dd.Visible = True
            Case LCase("ScadenziariRegistrazionePagamenti") : ScadenziariRegistrazionePagamenti.Visible = True
            Case LCase("Scegli_Conto") : Scegli_Conto.Visible = True
            Case LCase("Scegli_date") : Scegli_date.Visible = True
            Case LCase("Scegli_Fatture") : Scegli_Fatture.Visible = True
            ' The capital F in this label does not matter because the label is lower-cased. It
            ' matches the "frmSettori" name that ShowForm accepts.
            Case LCase("FrmSettori") : FrmSettori.Visible = True
            Case LCase("Sm_Conti") : Sm_Conti.Visible = True
            Case LCase("Sm_fornitori") : Sm_fornitori.Visible = True
            Case LCase("StampaCovers") : StampaCovers.Visible = True
            Case LCase("stati") : Stati.Visible = True
            Case LCase("TraivaCorrispettivi") : TraivaCorrispettivi.Visible = True
            Case LCase("VisualizzaScadenziarioFornitori") : VisualizzaScadenziarioFornitori.Visible = True

            Case LCase("VisualizzaClRendGestional") : VisualizzaClRendGestional.Visible = True
            Case LCase("VisualizzaClassPdC") : VisualizzaClassPdC.Visible = True
            Case LCase("VisualizzaClassEts") : VisualizzaClassEts.Visible = True

            ' Names with no case in ViewForm fall back to the start screen and a one-entry
            ' history. Going back to a recorded name missing here therefore returns to Avvio_1
            ' and clears the history.
            Case Else : I_load = 0 : ReDim L_Form(0) : L_Form(I_load) = "Avvio_1" : Avvio_1.Visible = True
        End Select

    End Sub
End Module
