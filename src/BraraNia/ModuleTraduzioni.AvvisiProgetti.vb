' Returns user-facing warnings, notices and prompts about projects, tax and VAT numbers, accounts,
' payments and keyboard shortcuts, each in the language named by the shared Id_LinguaClient value.
' Each function takes no arguments, reads Id_LinguaClient once in its Select Case and returns one
' of five literal texts: English, Spanish, Portuguese, French, or Italian for any other value. The
' module keeps no state of its own, caches nothing and needs no set-up call. The language is
' looked up afresh on every call, so changing Id_LinguaClient changes the next text any function
' returns. Callers decide when a message applies, because these functions only supply its wording.
Partial Module ModuleTraduzioni

    ''' <summary>
    ''' Every function here follows the same pattern: each branch assigns the return value through
    ''' the function name. Each Select Case ends in Case Else, so one branch always runs and a
    ''' string is always returned, never Nothing.
    ''' </summary>
    Public Function S_InfoCompensazioneCash() As String
        ' On Error Resume Next keeps a text lookup from raising an error to the caller. If a
        ' statement did fail, the function would return whatever had been assigned so far.
        On Error Resume Next
        ' A new language needs its own Case in every function of this module. A function without
        ' that Case shows the Italian text for that language.
        Select Case Id_LinguaClient
            ' Select Case tests the branches from the top and stops at the first match. For
            ' example, with Id_LinguaClient set to "FR" the tests for "EN", "ES" and "PO" fail,
            ' the "FR" branch assigns the French text, and no later branch runs.
            Case "EN"
                ' The texts keep their trailing spaces, so a value a caller appends directly stays
                ' separated from the text. Comparing a returned text with a literal must include
                ' those spaces or trim them.
                S_InfoCompensazioneCash = "Registration of Cash Compensation "
            Case "ES"
                S_InfoCompensazioneCash = "Registro de Compensación en Efectivo "
            ' Portuguese is keyed by "PO" here and in every other function of this module. A
            ' client code of "PT" matches no branch and gets the Italian text from Case Else.
            Case "PO"
                S_InfoCompensazioneCash = "Registo de dinheiro Compensação "
            Case "FR"
                S_InfoCompensazioneCash = "Enregistrement de compensazion de argent "
            ' Case Else handles both an unset language and any code not listed. With
            ' Id_LinguaClient set to "DE", all four tests fail and this Italian text is returned.
            Case Else
                S_InfoCompensazioneCash = "Registrazione di Compensazione Incasso "
        End Select
    End Function

    ''' <summary>
    ''' Takes no input, so it cannot itself test whether a tax code is already on file. It only
    ''' supplies the wording, and the caller decides when a duplicate exists.
    ''' </summary>
    Public Function S_WaronCFEsiste() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WaronCFEsiste = "TIN Number already exists "
            Case "ES"
                S_WaronCFEsiste = "Número TIN ya existe "
            Case "PO"
                S_WaronCFEsiste = "Número TIN já existe "
            Case "FR"
                S_WaronCFEsiste = "Numéro de Tax existe déjà "
            Case Else
                S_WaronCFEsiste = "Codice Fiscale già inserito "
        End Select
    End Function

    ''' <summary>
    ''' Same shape as S_WaronCFEsiste, but for a VAT number. The two are kept as separate functions,
    ''' so a caller can show which of the two identifiers was found twice.
    ''' </summary>
    Public Function S_WaronPIVAEsiste() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WaronPIVAEsiste = "VAT Number already exists "
            Case "ES"
                S_WaronPIVAEsiste = "Número IVA ya existe "
            Case "PO"
                S_WaronPIVAEsiste = "Número IVA já existe "
            Case "FR"
                S_WaronPIVAEsiste = "Numéro de TVA existe déjà "
            Case Else
                S_WaronPIVAEsiste = "Partita Iva già inserita!!! "
        End Select
    End Function

    ''' <summary>
    ''' A prompt asking the user to pick a row first. Because Id_LinguaClient is read at each call,
    ''' a language switch during the session is reflected the next time this text is requested.
    ''' </summary>
    Public Function S_QSelRigaCheck() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_QSelRigaCheck = "Select row to check!!!! "
            Case "ES"
                S_QSelRigaCheck = "Seleccione la fila para ver !!!! "
            Case "PO"
                S_QSelRigaCheck = "Selecionar linha para verificar !!!! "
            Case "FR"
                S_QSelRigaCheck = "Sélectionnez la ligne pour vérifier !!!! "
            Case Else
                S_QSelRigaCheck = "Scegli la riga da conciliare!!!! "
        End Select
    End Function

    ''' <summary>
    ''' The text limits edits to expenditure items. Nothing here enforces that rule; the function
    ''' only returns the message that a caller shows after refusing the change.
    ''' </summary>
    Public Function S_WornSoloOneriProg() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WornSoloOneriProg = "You may change only the expenditures!!!! "
            Case "ES"
                S_WornSoloOneriProg = "Usted puede cambiar sólo los gastos !!!! "
            Case "PO"
                S_WornSoloOneriProg = "Você pode alterar somente os gastos !!!! "
            Case "FR"
                S_WornSoloOneriProg = "Vous pouvez modifier uniquement les dépenses !!!! "
            Case Else
                S_WornSoloOneriProg = "E' possibile correggere solo gli oneri del progetto!!!! "
        End Select
    End Function

    ''' <summary>
    ''' The text tells the user that these records cannot be edited on the current screen, and it
    ''' points them to the bookkeeping correction forms.
    ''' </summary>
    Public Function S_WornNoCorrNGORCD() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WornNoCorrNGORCD = "You can not edit these records! Use bookkeeping  correction forms  "
            Case "ES"
                S_WornNoCorrNGORCD = "No puede editar grabaciones! Utilice la corrección de la contabilidad "
            Case "PO"
                S_WornNoCorrNGORCD = "Você não pode editar gravações! Use a correção de escrituração  "
            Case "FR"
                S_WornNoCorrNGORCD = "Vous ne pouvez pas éditer des enregistrements! Utilisez correction de comptabilité "
            Case Else
                S_WornNoCorrNGORCD = "Non è possibile modificare le registrazioni!  Utilizzare la correzione contabilità "
        End Select
    End Function

    ''' <summary>
    ''' An informational text saying the procedure spreads only income and expense items over
    ''' projects. Like the others, it returns a new literal on every call, with no formatting
    ''' applied.
    ''' </summary>
    Public Function S_InfoSoloRipSpese() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_InfoSoloRipSpese = "This procedure is used to divert to projects only Income and Expenses "
            Case "ES"
                S_InfoSoloRipSpese = "Con este procedimiento se puede desviar a los proyectos sólo Ingresos y Gastos "
            Case "PO"
                S_InfoSoloRipSpese = "Este procedimento pode desviar para projectos única Receitas e Despesas "
            Case "FR"
                S_InfoSoloRipSpese = "Cette procédure peut détourner à des projets ne Revenus et dépenses "
            Case Else
                S_InfoSoloRipSpese = "Con questa procedura possono essere ripartiti solo Oneri e Proventi "
        End Select
    End Function

    ''' <summary>
    ''' A warning that a badge must be given. The same four language codes are tested as in every
    ''' function here, so adding a language means adding a branch to this Select Case as well.
    ''' </summary>
    Public Function S_WarnBadge() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WarnBadge = "Badge is requested "
            Case "ES"
                S_WarnBadge = "Se solicita Badge "
            Case "PO"
                S_WarnBadge = "Badge é solicitada "
            Case "FR"
                S_WarnBadge = "Badge est demandé "
            Case Else
                S_WarnBadge = "Scegli il Badge "
        End Select
    End Function

    ''' <summary>
    ''' The text refuses new rows and asks the user to amend the existing ones. Its translations all
    ''' carry the same trailing space as the rest of the module.
    ''' </summary>
    Public Function S_WarnNonSiPuòAggiungere() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WarnNonSiPuòAggiungere = "Add new records is not allowed, amend these are existing "
            Case "ES"
                S_WarnNonSiPuòAggiungere = "Añadir nuevos registros no se permite, modificar estas son existentes "
            Case "PO"
                S_WarnNonSiPuòAggiungere = "Adicionar novos registros não é permitido, alterar estes são existente "
            Case "FR"
                S_WarnNonSiPuòAggiungere = "Ajouter de nouveaux records ne sont pas autorisés, modifier ces sont existants "
            Case Else
                S_WarnNonSiPuòAggiungere = "Non è possibile aggiungere righe, correggi quelle esistenti! "
        End Select
    End Function

    ''' <summary>
    ''' A warning about changing a temporary record. It is independent of S_WarnLivelloSuperiore,
    ''' which refuses a change because of where the record was entered.
    ''' </summary>
    Public Function S_WarnNonCorrTempPD() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WarnNonCorrTempPD = "You are not authorized to modify this temporary record "
            Case "ES"
                S_WarnNonCorrTempPD = "Usted no está autorizado a modificar este registro temporal "
            Case "PO"
                S_WarnNonCorrTempPD = "Você não está autorizado a modificar este registro temporário "
            Case "FR"
                S_WarnNonCorrTempPD = "Vous n'êtes pas autorisé à modifier cette fiche temporaire "
            Case Else
                S_WarnNonCorrTempPD = "Non puoi correggere la Prina Nota Temporanea "
        End Select
    End Function

    ''' <summary>
    ''' The text refuses an action because the record was entered at a higher-level office. The
    ''' Italian default spells out the level; the translations name the main office.
    ''' </summary>
    Public Function S_WarnLivelloSuperiore() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WarnLivelloSuperiore = "Action is not allowed, Record entered by main office "
            Case "ES"
                S_WarnLivelloSuperiore = "La acción no se permite, Record entró por la oficina principal "
            Case "PO"
                S_WarnLivelloSuperiore = "Ação não é permitido, Record entrou pelo escritório principal "
            Case "FR"
                S_WarnLivelloSuperiore = "Action est pas autorisé, Record entré par le bureau principal "
            Case Else
                S_WarnLivelloSuperiore = "Attività non autorizzata, la registrazione è inserita in una sede di livello superiore "
        End Select
    End Function

    ''' <summary>
    ''' A notice that the record is already checked in the bookkeeping. It states a fact and asks no
    ''' question, so a caller needs no yes/no handling for it.
    ''' </summary>
    Public Function S_InfoRcdSpuntato() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_InfoRcdSpuntato = "Record is checked in bookkepping !!! "
            Case "ES"
                S_InfoRcdSpuntato = "Registro se comprueba en bookkepping!!! "
            Case "PO"
                S_InfoRcdSpuntato = "Registro é verificada em bookkepping  !!! "
            Case "FR"
                S_InfoRcdSpuntato = "Enregistrez est cochée dans bookkepping  !!! "
            Case Else
                S_InfoRcdSpuntato = "Registrazione già controllata in contabilità!!!! "
        End Select
    End Function

    ''' <summary>
    ''' The text says that system records are protected from change and from deletion. Returning a
    ''' fixed literal means the wording is the same wherever a caller reports that block.
    ''' </summary>
    Public Function S_WArnSyStemRecordDontTouch() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WArnSyStemRecordDontTouch = "System Registration is protected from changes and cancellations "
            Case "ES"
                S_WArnSyStemRecordDontTouch = "Registro del sistema está protegido de los cambios y cancelaciones "
            Case "PO"
                S_WArnSyStemRecordDontTouch = "Registro sistema está protegido contra alterações e cancelamentos "
            Case "FR"
                S_WArnSyStemRecordDontTouch = "Enregistrement du système est protégé contre les changements et annulations "
            Case Else
                S_WArnSyStemRecordDontTouch = "Registrazione di sistema, non è possibile modificarla "
        End Select
    End Function

    Public Function S_InfoCtrlQ_MoveResiduoImpegnato() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                ' This and S_InfoCtrlQ_MoveProject name the same <Ctrl> + Q key for two different
                ' actions. The key name is written the same way in every language.
                S_InfoCtrlQ_MoveResiduoImpegnato = "<Ctrl> + Q to move the logging to Residue Busy "
            Case "ES"
                S_InfoCtrlQ_MoveResiduoImpegnato = "<Ctrl> + Q para mover el registro hasta el residuo Ocupado "
            Case "PO"
                ' Only the part after "<Ctrl> + Q" is translated, so the shortcut reads the same
                ' in every language.
                S_InfoCtrlQ_MoveResiduoImpegnato = "<Ctrl> + Q para mover o log para Resíduo Busy "
            Case "FR"
                S_InfoCtrlQ_MoveResiduoImpegnato = "<Ctrl> + Q pour passer l'enregistrement au Résidu Occupé "
            Case Else
                S_InfoCtrlQ_MoveResiduoImpegnato = "<Ctrl> + Q per spostare la registrazione nel Residuo Impegnato "
        End Select
    End Function


    ''' <summary>
    ''' Hint for the Ctrl+Q key when it changes the project. Which of the two Ctrl+Q hints appears
    ''' depends only on which function the caller asks for.
    ''' </summary>
    Public Function S_InfoCtrlQ_MoveProject() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_InfoCtrlQ_MoveProject = "<Ctrl> + Q to change project"
            Case "ES"
                S_InfoCtrlQ_MoveProject = "<Ctrl> + Q para cambiar proyecto "
            Case "PO"
                S_InfoCtrlQ_MoveProject = "<Ctrl> + Q para mudar Projeto "
            Case "FR"
                S_InfoCtrlQ_MoveProject = "<Ctrl> + Q pour changer Projet "
            Case Else
                S_InfoCtrlQ_MoveProject = "<Ctrl> + Q per cambiare progetto di rendicontazione "
        End Select
    End Function


    ''' <summary>
    ''' Warns that a project is already loaded. Like S_WaronCFEsiste, it does no lookup itself and
    ''' only supplies the text for a duplicate the caller has found.
    ''' </summary>
    Public Function S_WarnProjExists() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WarnProjExists = "Project already exists "
            Case "ES"
                S_WarnProjExists = "Proyecto ya existe "
            Case "PO"
                S_WarnProjExists = "Projeto já existe "
            Case "FR"
                S_WarnProjExists = "Projet existe déjà "
            Case Else
                S_WarnProjExists = "Progetto già caricato "
        End Select
    End Function

    ''' <summary>
    ''' In the Spanish, Portuguese and French texts the second line starts with a space after
    ''' vbCrLf, so it shows slightly indented. The English and Italian second lines start flush.
    ''' </summary>
    Public Function S_WarnNrContrattoProgetto() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                ' vbCrLf splits the message over two lines when it is shown, for example in a
                ' message box. Every language keeps the break at the same point, so the layout
                ' matches whatever the language.
                S_WarnNrContrattoProgetto = "Agreement Number already entered!!! " + vbCrLf + "Budget should not be properly created!!!!! "
            Case "ES"
                S_WarnNrContrattoProgetto = "Número de Contrato ya entró !!!  " + vbCrLf + " El presupuesto no debe crearse correctamente !!!!! "
            Case "PO"
                S_WarnNrContrattoProgetto = "Número acordo já entrou !!!  " + vbCrLf + " Orçamento não deve ser criado corretamente !!!!! "
            Case "FR"
                S_WarnNrContrattoProgetto = "Nombre d'accord est déjà entré !!!  " + vbCrLf + " Budget ne doit pas être créée correctement !!!!! "
            Case Else
                S_WarnNrContrattoProgetto = "Numero di contratto utilizzato più volte!!!!! " + vbCrLf + "Il Budget non potrà essere caricato correttamente. "
        End Select
    End Function

    ''' <summary>
    ''' The second line gives the reason for the request on the first line, and every language keeps
    ''' the break between them.
    ''' </summary>
    Public Function S_WarnDeviConvertireInValuta() As String
        ' + joins these operands as text because both are strings. If a number were ever joined
        ' with +, Visual Basic would try numeric addition, so & is the operator to use for numeric
        ' parts.
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WarnDeviConvertireInValuta = "For printing you must convert the accounting !!!!  " + vbCrLf + " The budget is in foreign currency. "
            Case "ES"
                S_WarnDeviConvertireInValuta = "Para la impresión debe convertir el contable !!!!  " + vbCrLf + " El presupuesto es en moneda extranjera. "
            Case "PO"
                S_WarnDeviConvertireInValuta = "Para a impressão de que você deve converter a contabilização !!!!  " + vbCrLf + " O orçamento é em moeda estrangeira. "
            Case "FR"
                S_WarnDeviConvertireInValuta = "Pour l'impression, vous devez convertir la comptabilité !!!!  " + vbCrLf + " Le budget est en devises étrangères. "
            Case Else
                ' Only the Italian text names the euro. The other languages say foreign currency.
                S_WarnDeviConvertireInValuta = "Per la stampa devi convertire la contabilità!!!! " + vbCrLf + "Il budget è in valuta diversa dall'euro. "
        End Select
    End Function

    ''' <summary>
    ''' The text tells the user that a single set of records may hold only one project together with
    ''' the NGO accounts. The caller decides when a second project counts as present.
    ''' </summary>
    Public Function S_WarnOneProjectPerRec() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WarnOneProjectPerRec = "In the same records you may enter only one project and NGOs accounts "
            Case "ES"
                S_WarnOneProjectPerRec = "En los mismos registros puede introducir sólo las cuentas de uno de los proyectos y ONG "
            Case "PO"
                S_WarnOneProjectPerRec = "Nos mesmos registros que você pode inserir apenas um projeto e ONGs contas "
            Case "FR"
                S_WarnOneProjectPerRec = "Dans les mêmes documents que vous pouvez entrer uniquement les comptes du une projet et  ONG "
            Case Else
                S_WarnOneProjectPerRec = "Non è possibile caricare due progetti insieme!! "
        End Select
    End Function

    ''' <summary>
    ''' The text states the date rule: the invoice date may not come after the entry date. The
    ''' comparison itself is left to the caller, because no dates reach this function.
    ''' </summary>
    Public Function S_WarnDataFattura() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WarnDataFattura = "Invoice Date may not follow entering date!!! "
            Case "ES"
                S_WarnDataFattura = "La fecha de Factura  no puede seguir a la fecha de entrar !!! "
            Case "PO"
                S_WarnDataFattura = "Data da fatura não pode seguir entrando data !!! "
            Case "FR"
                S_WarnDataFattura = "Date de Facture peut ne pas suivre la date entrant !!! "
            Case Else
                S_WarnDataFattura = "La data fattura non può essere maggiore della data di registrazione "
        End Select
    End Function

    ''' <summary>
    ''' A one-line refusal ending in exclamation marks. The two Saldo functions below hold their own
    ''' copies of a similar first line, so editing this text does not change theirs.
    ''' </summary>
    Public Function S_WarnNonConsentito() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WarnNonConsentito = "This action is not allowed!!! "
            Case "ES"
                S_WarnNonConsentito = "No se permite esta acción !!! "
            Case "PO"
                S_WarnNonConsentito = "Não é permitida esta acção !!! "
            Case "FR"
                S_WarnNonConsentito = "Cette action est pas autorisé !!! "
            Case Else
                S_WarnNonConsentito = "Questa operazione non è consentita!!!! "
        End Select
    End Function

    ''' <summary>
    ''' This text and S_WarnNonConsentitoSaldo share the same first line and differ only in the
    ''' second. The second line is what tells the user which condition blocked the action.
    ''' </summary>
    Public Function S_WarnNonConsentitoSaldoNo0() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                ' The English and French second lines end in dots and the Portuguese one does not,
                ' so callers should not rely on a fixed ending.
                S_WarnNonConsentitoSaldoNo0 = "This action is not allowed.... " + vbCrLf + "Balance in Currency is not zero...."
            Case "ES"
                S_WarnNonConsentitoSaldoNo0 = "No se permite esta acción.... " + vbCrLf + "El monto en la moneda no es igual a cero....."
            Case "PO"
                S_WarnNonConsentitoSaldoNo0 = "Não é permitida esta acção.... " + vbCrLf + "O valor na moeda não é igual a zero"
            Case "FR"
                S_WarnNonConsentitoSaldoNo0 = "Cette action est pas autorisé.... " + vbCrLf + "Le montant en devise n'est pas égal à zéro...."
            Case Else
                S_WarnNonConsentitoSaldoNo0 = "Questa operazione non è consentita.... " + vbCrLf + "Il saldo in valuta non è zero..."
        End Select
    End Function

    ''' <summary>
    ''' The second line asks the user to filter by currency before repeating the action. The first
    ''' line repeats the literal used by S_WarnNonConsentitoSaldoNo0, so a wording change must be
    ''' made in both functions.
    ''' </summary>
    Public Function S_WarnNonConsentitoSaldo() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WarnNonConsentitoSaldo = "This action is not allowed.... " + vbCrLf + "Filter by currency!!"
            Case "ES"
                S_WarnNonConsentitoSaldo = "No se permite esta acción.... " + vbCrLf + "Filtrar por moneda!!"
            Case "PO"
                S_WarnNonConsentitoSaldo = "Não é permitida esta acção.... " + vbCrLf + "Filtro  moeda!!"
            Case "FR"
                S_WarnNonConsentitoSaldo = "Cette action est pas autorisé.... " + vbCrLf + "Filtres la monnaie!!"
            Case Else
                S_WarnNonConsentitoSaldo = "Questa operazione non è consentita.... " + vbCrLf + "Filtra per valuta!!"
        End Select
    End Function

    ''' <summary>
    ''' Used as a label in the same way as S_InfoFatturaNr. With the Italian default,
    ''' S_InfoRcdNrDC() &amp; 7 gives "Differenza cambio Registrazione Numero  7", again with two
    ''' spaces before the number.
    ''' </summary>
    Public Function S_InfoRcdNrDC() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                ' This is also a label for a number. With "EN", S_InfoRcdNrDC() & 7 gives
                ' "Exchange difference Record Number  7", with two spaces before the number.
                S_InfoRcdNrDC = "Exchange difference Record Number  "
            Case "ES"
                S_InfoRcdNrDC = "Diferencia de cambio Número De Registro  "
            Case "PO"
                ' Here the two spaces fall inside the text, between "câmbio" and "Número", and
                ' only one trailing space comes before an appended number.
                S_InfoRcdNrDC = "Diferença de câmbio  Número do Registro "
            Case "FR"
                S_InfoRcdNrDC = "L'écart de change Numéro du enregistrement "
            Case Else
                S_InfoRcdNrDC = "Differenza cambio Registrazione Numero  "
        End Select
    End Function


    Public Function S_WarnAccTransfers() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                ' The four translated texts ask the user to enter the account and record its value
                ' in the Sitgen tables. The Italian text only reports that the system account has
                ' not been loaded. S_WarnAccMissing has the same split.
                S_WarnAccTransfers = "Insert Account for Transfers received  and memo the value in Sitgen Tables "
            Case "ES"
                S_WarnAccTransfers = "Inserte cuenta para transferencias recibidas y nota el valor en los cuadros Sitgen "
            Case "PO"
                S_WarnAccTransfers = "Insira conta para transferências recebidas e memo o valor nas Tabelas Sitgen "
            Case "FR"
                S_WarnAccTransfers = "Insérez compte pour les transferts reçus et mémo de la valeur dans les tableaux Sitgen "
            ' The Italian default is one line with no reference to a table name, unlike the
            ' translated branches above.
            Case Else
                S_WarnAccTransfers = "Non è stato caricato il conto di sistema per le valute disponibili "
        End Select
    End Function


    ''' <summary>
    ''' Same split as S_WarnAccTransfers, but for the account of local staff charges. The translated
    ''' texts ask the user to record the account in the Sitgen tables; the Italian text reports that
    ''' it has not been loaded.
    ''' </summary>
    Public Function S_WarnAccMissing() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WarnAccMissing = "Insert Account for The Local Charges  and memo the value in Sitgen Tables "
            Case "ES"
                S_WarnAccMissing = "Inserte cuenta para cargos locales y nota el valor en los cuadros Sitgen "
            Case "PO"
                S_WarnAccMissing = "Insira conta para tarifas locais e memo o valor nas Tabelas Sitgen "
            Case "FR"
                S_WarnAccMissing = "Insérez compte des taxes locales et mémo de la valeur dans les tableaux Sitgen "
            Case Else
                S_WarnAccMissing = "Non è stato caricato il conto di sistema per gli oneri locali dello staff "
        End Select
    End Function

    Public Function S_WarnAccNgosCredits() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                ' The Italian text here, and in S_WarnAccDebitsToNgo, points the user to the
                ' Sitgen without naming a table.
                S_WarnAccNgosCredits = "Insert Account for NGOs Credits from projects  and memo the value in Sitgen Tables "
            Case "ES"
                S_WarnAccNgosCredits = "Inserte Cuenta de ONG Créditos de proyectos y nota el valor en los cuadros Sitgen "
            Case "PO"
                S_WarnAccNgosCredits = "Insira Conta para ONGs créditos de projectos e memo o valor nas Tabelas Sitgen "
            Case "FR"
                S_WarnAccNgosCredits = "Insérez compte pour les ONG crédits provenant de projets et note la valeur dans les tableaux Sitgen "
            Case Else
                S_WarnAccNgosCredits = "Non è stato caricato il conto dei Crediti Ong verso progetti, utilizzare la Sitgen!!! "
        End Select

    End Function

    ''' <summary>
    ''' The counterpart of S_WarnAccNgosCredits, for the projects' debts toward the NGO. Both read
    ''' Id_LinguaClient in the same way and return their own literal.
    ''' </summary>
    Public Function S_WarnAccDebitsToNgo() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WarnAccDebitsToNgo = "Insert Account for Debits from Projects to NGO and memo the value in Sitgen Tables "
            Case "ES"
                S_WarnAccDebitsToNgo = "Inserte Cuenta de Egresos del Proyecto para ONG y nota el valor en los cuadros Sitgen "
            Case "PO"
                S_WarnAccDebitsToNgo = "Insira Conta para Débitos de Projetos para ONG e memo o valor nas Tabelas Sitgen "
            Case "FR"
                S_WarnAccDebitsToNgo = "Insérez compte pour les débits de projet pour les ONG et le mémo de la valeur dans les tableaux Sitgen "
            Case Else
                S_WarnAccDebitsToNgo = "Non è stato caricato il conto dei Debiti progetti v/Ong, utilizzare la Sitgen!!! "
        End Select

    End Function

    ''' <summary>
    ''' A prompt asking for the payment terms. It ends with a space, so a caller can append a field
    ''' name or value directly.
    ''' </summary>
    Public Function S_QInserisciModPag() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_QInserisciModPag = "Enter payments conditions "
            Case "ES"
                S_QInserisciModPag = "Condiciones de pago Ingresa "
            Case "PO"
                S_QInserisciModPag = "Digite condições de pagamento "
            Case "FR"
                S_QInserisciModPag = "Entrez les conditions de paiement "
            Case Else
                S_QInserisciModPag = "Inserisci le modalità di pagameto "
        End Select
    End Function

    ''' <summary>
    ''' Refuses a change because the payment is already recorded. A caller that splits the text on
    ''' vbCrLf gets two lines for the Italian default and one for the other languages.
    ''' </summary>
    Public Function S_WarnPaymReg() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WarnPaymReg = "Payment already entered, you may not change this record!!!! "
            Case "ES"
                S_WarnPaymReg = "Pago ya entró, no puede cambiar este registro !!!! "
            Case "PO"
                S_WarnPaymReg = "O pagamento já entrou, você não pode alterar este registro !!!! "
            Case "FR"
                S_WarnPaymReg = "Paiement déjà entré, vous ne pouvez pas modifier cette fiche !!!! "
            Case Else
                ' Only the Italian text breaks onto a second line. The other languages keep the
                ' whole message on one line.
                S_WarnPaymReg = "Pagamento già contabilizzato! " + vbCrLf + "Non è possibile modificare la registrazione "
        End Select
    End Function

    Public Function S_InfoFatturaNr() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                ' This text works as a label for a number. With "EN", S_InfoFatturaNr() & 125
                ' gives "Invoice Record Nr.   125", with three spaces. With the default Italian it
                ' gives "Fattura Nr. 125".
                S_InfoFatturaNr = "Invoice Record Nr.   "
            Case "ES"
                ' Spanish and Portuguese return the same text, "Factura Nr. ", so the result
                ' cannot show which of the two languages was chosen.
                S_InfoFatturaNr = "Factura Nr. "
            Case "PO"
                S_InfoFatturaNr = "Factura Nr. "
            Case "FR"
                S_InfoFatturaNr = "Facture Nr. "
            Case Else
                S_InfoFatturaNr = "Fattura Nr. "
        End Select
    End Function

End Module
