' Returns the program's prompt and message texts in Italian, English, Spanish, Portuguese or
' French, picking the language again on every call from the shared field Id_LinguaClient. Each S_
' function is a self-contained Select Case over that code, and its Case Else gives Italian, so a
' new language needs a new Case in every function. S_Ask is the only function whose texts come
' from outside the module: it returns one of five shared fields that a caller fills beforehand.
' F_Lingua reads or saves a language code in the current user's application settings but never
' assigns Id_LinguaClient, so whatever sets that field decides which texts come back.
Partial Module ModuleTraduzioni
    ''' <summary>
    ''' Language code read by every S_ function in this module at the moment of the call, so
    ''' changing it changes the next text returned, with nothing cached. The recognised codes are
    ''' "EN", "ES", "PO", "FR". Any other value, including an unset field, gives Italian.
    ''' </summary>
    Public Id_LinguaClient As String
    ''' <summary>
    ''' Holders for one caller-supplied message in each language, returned by S_Ask. Unassigned
    ''' fields are Nothing, so S_Ask returns Nothing for a language whose field was never filled.
    ''' </summary>
    Public POR As String
    ''' <summary>
    ''' The whole program shares these five fields, so filling them for one message replaces the
    ''' texts of any message prepared earlier. S_Ask has to be called after the last fill for the
    ''' message it is meant to return.
    ''' </summary>
    Public ENG As String
    Public ITA As String
    Public ESP As String
    Public FRA As String
    ''' <summary>
    ''' Returns whichever of the five fields matches the current language. The caller must fill all
    ''' five before calling, because the Italian field also covers every unrecognised code.
    ''' </summary>
    Public Function S_Ask() As String
        ' On Error Resume Next carries execution on to the next statement after any runtime error.
        ' A failure here still ends in a return, which is Nothing if no assignment ran.
        On Error Resume Next
        ' Each branch is an exact comparison against the two-letter codes below. A code outside
        ' that set is not rejected and falls through to Case Else.
        Select Case Id_LinguaClient
            ' The labels are compared under the Option Compare setting in force for this module,
            ' so that setting decides whether a lower-case "en" matches. F_Lingua upper-cases any
            ' code it saves, so a saved code meets these labels under either setting.
            Case "EN"
                S_Ask = ENG
            Case "ES"
                S_Ask = ESP
            ' Portuguese is keyed as "PO", not "PT". A caller that sets "PT" gets the Italian
            ' text.
            Case "PO"
                S_Ask = POR
            Case "FR"
                S_Ask = FRA
            ' Italian is the default for every code not listed above, so the Italian text must
            ' always be present.
            Case Else
                S_Ask = ITA
        End Select
        ' Assigning to S_Ask sets the return value, so leaving here returns the field chosen
        ' above. When that field holds Nothing, Nothing is returned.
        Exit Function
    End Function
    ''' <summary>
    ''' Every function below follows the same pattern as S_Ask, but with fixed literals instead of
    ''' fields. Each returns a non-empty string for every value of Id_LinguaClient.
    ''' </summary>
    Public Function S_AskFinanceToo() As String
        ' The error handling is the same as in S_Ask. Every branch assigns a literal and Case Else
        ' catches the rest, so a value is set once the Select Case runs.
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                ' Only the English text ends with a space. Text a caller appends right after the
                ' result is therefore spaced in English but joined on in the other languages.
                S_AskFinanceToo = "Do you want your financial tabs too? "
            Case "ES"
                S_AskFinanceToo = "Quieres que tus pestañas financieros también?"
            Case "PO"
                S_AskFinanceToo = "Você quer que seus guias financeiros também?"
            Case "FR"
                S_AskFinanceToo = "Voulez-vous vos onglets financiers trop?"
            Case Else
                S_AskFinanceToo = "Vuoi anche i movimenti finanziari ?"
        End Select
        Exit Function
    End Function
    ''' <summary>
    ''' With Id_LinguaClient = "FR" this returns "Souhaitez-vous calculer les soldes?". With "IT",
    ''' "DE" or an unset field every label is missed, and Case Else returns the Italian "Vuoi
    ''' calcolare il saldo ?".
    ''' </summary>
    Public Function S_AskBalances() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_AskBalances = "Would you like compute the balance ?"
            Case "ES"
                S_AskBalances = "Quieres calcular el saldo ?"
            Case "PO"
                S_AskBalances = "Você gostaria de computar saldo ?"
            Case "FR"
                S_AskBalances = "Souhaitez-vous calculer les soldes?"
            Case Else
                S_AskBalances = "Vuoi calcolare il saldo ?"
        End Select
        Exit Function
    End Function
    Public Function S_AskPrevBalances() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_AskPrevBalances = "Would you like compute previous balances and include them?"
            Case "ES"
                S_AskPrevBalances = "Quieres calcular los saldos anteriores y los incluyen?"
            Case "PO"
                S_AskPrevBalances = "Você gostaria de computar os saldos anteriores e incluí-los?"
            Case "FR"
                S_AskPrevBalances = "Souhaitez-vous calculer les soldes antérieurs et de les inclure?"
            Case Else
                S_AskPrevBalances = "Vuoi calcolare i riporti dal periodo precedente ?"
        End Select
        Exit Function
    End Function

    ''' <summary>
    ''' Matching is exact, so a code with surrounding blanks such as " EN" misses every label and
    ''' returns the Italian "Vuoi ripartire solo questa riga ?". F_Lingua trims its argument before
    ''' saving, but Id_LinguaClient itself is used as it stands.
    ''' </summary>
    Public Function S_AskDistrRiga() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_AskDistrRiga = "Would you like distribute only the row you have selected?"
            Case "ES"
                S_AskDistrRiga = "Quiere distribuir solamente la fila que ha seleccionado?"
            Case "PO"
                S_AskDistrRiga = "Você gostaria de distribuir somente a linha que você selecionou?"
            Case "FR"
                S_AskDistrRiga = "Voulez-vous distribuer que la ligne que vous avez choisi?"
            Case Else
                S_AskDistrRiga = "Vuoi ripartire solo questa riga ?"
        End Select
        Exit Function
    End Function
    ''' <summary>
    ''' None of the texts here ends in a space, so a caller appending a name or a count after the
    ''' question must add its own separator.
    ''' </summary>
    Public Function S_AskClear() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_AskClear = "Should I clear data?"
            Case "ES"
                S_AskClear = "Debo aclarar valores?"
            Case "PO"
                S_AskClear = "Devo limpar valores?"
            Case "FR"
                S_AskClear = "Dois-je effacer les valeurs?"
            Case Else
                S_AskClear = "Vuoi azzerare i campi ?"
        End Select
        Exit Function
    End Function
    Public Function S_AskSoloDonor() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_AskSoloDonor = "Should I extract only donors?"
            Case "ES"
                S_AskSoloDonor = "Debo extraer sólo los donantes?"
            Case "PO"
                S_AskSoloDonor = "Eu deveria extrair apenas doadores?"
            Case "FR"
                S_AskSoloDonor = "Devrais-je extraire uniquement les donateurs?"
            Case Else
                S_AskSoloDonor = "Vuoi solo i donatori ?"
        End Select
        Exit Function
    End Function
    Public Function S_AskSoloMail() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_AskSoloMail = "Should I extract only these with e-mail address?"
            Case "ES"
                S_AskSoloMail = "Debo extraer sólo estos con dirección de correo electrónico?"
            Case "PO"
                S_AskSoloMail = "Eu deveria extrair apenas estes com endereço de e-mail?"
            Case "FR"
                S_AskSoloMail = "Devrais-je extraire seulement ceux-ci avec l'adresse e-mail?"
            Case Else
                S_AskSoloMail = "Vuoi estrarre solo quelli che hanno la Posta Elettronica?"
        End Select
        Exit Function
    End Function
    Public Function S_AskEsisteSostituisco() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_AskEsisteSostituisco = "Table already exists, should I replace?"
            Case "ES"
                S_AskEsisteSostituisco = "Ya existe la tabla, debo reemplazar?"
            Case "PO"
                S_AskEsisteSostituisco = "Table já existe, que eu deveria substituir?"
            Case "FR"
                S_AskEsisteSostituisco = "Tableau existe déjà, dois-je remplacer?"
            Case Else
                S_AskEsisteSostituisco = "La Tabella esiste già, vuoi sostituirla?"
        End Select
        Exit Function
    End Function
    Public Function S_AskReplDatiEsistono() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_AskReplDatiEsistono = "Should I replace existing values ?"
            Case "ES"
                S_AskReplDatiEsistono = "Desea reemplazar los datos existentes?"
            Case "PO"
                S_AskReplDatiEsistono = "Você deseja substituir os dados existentes?"
            Case "FR"
                S_AskReplDatiEsistono = "Voulez-vous remplacer les données existantes?"
            Case Else
                S_AskReplDatiEsistono = "Vuoi sostituire i dati già presenti?"
        End Select
        Exit Function
    End Function
    ''' <summary>
    ''' The ES, PO, FR and Italian branches hold the same literals as S_AskReplDatiEsistono, but as
    ''' separate copies. An edit to one function's text has to be repeated in the other to keep them
    ''' equal.
    ''' </summary>
    Public Function S_AskUpdateDati() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_AskUpdateDati = "Should I update existing values ?"
            Case "ES"
                S_AskUpdateDati = "Desea reemplazar los datos existentes?"
            Case "PO"
                S_AskUpdateDati = "Você deseja substituir os dados existentes?"
            Case "FR"
                S_AskUpdateDati = "Voulez-vous remplacer les données existantes?"
            Case Else
                S_AskUpdateDati = "Vuoi sostituire i dati già presenti?"
        End Select
        Exit Function
    End Function
    Public Function S_AskReplDatiProgetto() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                ' These texts end with spaces, so anything concatenated after the result stays
                ' separated from the last word.
                S_AskReplDatiProgetto = "Should I replace the project in all records "
            Case "ES"
                S_AskReplDatiProgetto = "Debo reemplazar el proyecto en todos los registros "
            Case "PO"
                ' The PO and FR texts end with two spaces rather than one, so appended text sits
                ' one blank further away in those languages.
                S_AskReplDatiProgetto = "Devo substituir o projeto em todos os registros  "
            Case "FR"
                S_AskReplDatiProgetto = "Dois-je remplacer le projet dans tous les records  "
            Case Else
                S_AskReplDatiProgetto = "Vuoi sostituire il progetto in tutte le registrazioni "
        End Select
        Exit Function
    End Function
    ''' <summary>
    ''' In every language the text is a yes/no question that names no rate or currency, so the
    ''' caller decides what each answer leads to.
    ''' </summary>
    Public Function S_InfoRateMissing() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_InfoRateMissing = "Exchange Rate is not loaded, should I calculate in any case?"
            Case "ES"
                S_InfoRateMissing = "Tipo de cambio no está cargada, debería calcular, en todo caso?"
            Case "PO"
                S_InfoRateMissing = "Taxa de Câmbio não é carregada, devo calcular em qualquer caso?"
            Case "FR"
                S_InfoRateMissing = "Taux de change est pas chargé, dois-je calculer dans tous les cas?"
            Case Else
                S_InfoRateMissing = "Tassi di Cambio non disponibile, vuoi proseguire ugualmente?"
        End Select
        Exit Function
    End Function
    ''' <summary>
    ''' With "PO" the result is "Calcule?", and with any unrecognised code it is "Ricalcolo?".
    ''' </summary>
    Public Function S_Ricalcolo() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_Ricalcolo = "Compute again?"
            Case "ES"
                S_Ricalcolo = "Computar Datos?"
            Case "PO"
                S_Ricalcolo = "Calcule?"
            Case "FR"
                S_Ricalcolo = "Calculer?"
            Case Else
                S_Ricalcolo = "Ricalcolo?"
        End Select
        Exit Function
    End Function
    ''' <summary>
    ''' These texts end with exclamation marks and no trailing space, unlike S_WrongDate below, so a
    ''' caller appending detail needs its own separator.
    ''' </summary>
    Public Function S_NonCompleto() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_NonCompleto = "Data are missing!!!"
            Case "ES"
                S_NonCompleto = "Datos faltan!!!"
            Case "PO"
                S_NonCompleto = "Dados estão em falta!!!"
            Case "FR"
                S_NonCompleto = "Les données sont manquantes!!!"
            Case Else
                S_NonCompleto = "Completa i dati!!!!"
        End Select
        Exit Function
    End Function
    ''' <summary>
    ''' Only the English text ends with a space; the others end at the question mark.
    ''' </summary>
    Public Function S_RemoveFilter() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_RemoveFilter = "Remove filters? "
            Case "ES"
                S_RemoveFilter = "Descartar los filtros?"
            Case "PO"
                S_RemoveFilter = "Descarte os filtros?"
            Case "FR"
                S_RemoveFilter = "Jeter les filtres?"
            Case Else
                S_RemoveFilter = "Elimino i filtri?"
        End Select
        Exit Function
    End Function
    ''' <summary>
    ''' Every branch ends with a space, so with "EN" the expression S_WrongDate() &amp; "x" reads
    ''' "Wrong date!!! x".
    ''' </summary>
    Public Function S_WrongDate() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WrongDate = "Wrong date!!! "
            Case "ES"
                S_WrongDate = "Fecha incorrecta!!! "
            Case "PO"
                S_WrongDate = "Data errada!!! "
            Case "FR"
                S_WrongDate = "Date incorrecte!!! "
            Case Else
                S_WrongDate = "Data Errata!!! "
        End Select
        Exit Function
    End Function

    ''' <summary>
    ''' The English and Italian texts here concern the balance not being zero. Any change to them
    ''' should keep the other three languages in step.
    ''' </summary>
    Public Function S_WrongBalance() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WrongBalance = "Balance differs from Zero!!! "
            Case "ES"
                S_WrongBalance = "El saldo difiere de cero!!! "
            Case "PO"
                S_WrongBalance = "O saldo difere de zero!!! "
            Case "FR"
                S_WrongBalance = "Le solde diffère de zéro!!! "
            Case Else
                S_WrongBalance = "Manca la quadratura!!! "
        End Select
        Exit Function
    End Function

    ''' <summary>
    ''' Every branch ends with a space, keeping appended text apart. With "ES" the result begins
    ''' with "Fecha no válida".
    ''' </summary>
    Public Function S_NonElDate() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_NonElDate = "Invalid date for eligibility of expenses ! "
            Case "ES"
                S_NonElDate = "Fecha no válida para la elegibilidad de los gastos! "
            Case "PO"
                S_NonElDate = "Data inválida para a elegibilidade das despesas! "
            Case "FR"
                S_NonElDate = "Date non valide d'éligibilité des dépenses! "
            Case Else
                S_NonElDate = "Data non valida per l'eleggibilità delle spese! "
        End Select
        Exit Function
    End Function
    ''' <summary>
    ''' This text and the following confirmation texts end in a space, so a second message appended
    ''' to them stays separated.
    ''' </summary>
    Public Function S_Distrugge() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_Distrugge = "You will  not be able to restore!!!!! "
            Case "ES"
                S_Distrugge = "Usted no podra Restaurar!!!!!!! "
            Case "PO"
                S_Distrugge = "Processing é destrutivo!!!! "
            Case "FR"
                S_Distrugge = "Le traitement est destructrice!!!!! "
            Case Else
                S_Distrugge = "L'elaborazione è distruttiva!!!!!!! "
        End Select
        Exit Function
    End Function
    ''' <summary>
    ''' With "EN", S_Distrugge() &amp; S_Sicuro() gives "You will  not be able to restore!!!!! Are
    ''' you sure? ", because the trailing space of the first text separates the two.
    ''' </summary>
    Public Function S_Sicuro() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_Sicuro = "Are you sure? "
            Case "ES"
                S_Sicuro = "Estás seguro? "
            Case "PO"
                S_Sicuro = "Você tem certeza? "
            Case "FR"
                S_Sicuro = "Êtes-vous sûr? "
            Case Else
                S_Sicuro = "Sei sicuro? "
        End Select
        Exit Function
    End Function
    ''' <summary>
    ''' This text also ends in a space in every language, so it can take the same place as S_Sicuro
    ''' after another message.
    ''' </summary>
    Public Function S_SicuroCancella() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_SicuroCancella = "Are you sure you want to delete? "
            Case "ES"
                S_SicuroCancella = "Seguro que quiere eliminar? "
            Case "PO"
                S_SicuroCancella = "Tem certeza de que deseja apagar? "
            Case "FR"
                S_SicuroCancella = "Etes-vous sûr de supprimer? "
            Case Else
                S_SicuroCancella = "Sei sicuro di voler cancellare? "
        End Select
        Exit Function
    End Function
    Public Function S_Rimpiazzo() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_Rimpiazzo = "Data will be replaced!!!! "
            Case "ES"
                S_Rimpiazzo = "Serán reemplazados datos !!!! "
            Case "PO"
                S_Rimpiazzo = "Os dados serão substituídos !!!! "
            Case "FR"
                S_Rimpiazzo = "Les données seront remplacés !!!! "
            Case Else
                S_Rimpiazzo = "Se esiste già un'elaborazione sarà eliminata e sostituita!!!! "
        End Select
        Exit Function
    End Function

    ''' <summary>
    ''' Every branch except "PO" ends with a space, so Portuguese text followed by appended text has
    ''' no gap.
    ''' </summary>
    Public Function S_AskRimpiazzo() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_AskRimpiazzo = "Replace Data ? "
            Case "ES"
                S_AskRimpiazzo = "Quiere reemplazar información? "
            Case "PO"
                S_AskRimpiazzo = "Você deseja substituir informações?"
            Case "FR"
                S_AskRimpiazzo = "Voulez-vous remplacer les informations? "
            Case Else
                S_AskRimpiazzo = "Sostituisco i dati? "
        End Select
        Exit Function
    End Function
    Public Function S_AskRimpiazzoField() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_AskRimpiazzoField = "Replace Data  by sing Fieled? "
            Case "ES"
                S_AskRimpiazzoField = "Quiere reemplazar información con La oficina local? "
            Case "PO"
                S_AskRimpiazzoField = "Você deseja substituir informações?"
            Case "FR"
                S_AskRimpiazzoField = "Voulez-vous remplacer les informations? "
            Case Else
                S_AskRimpiazzoField = "Sostituisco i dati usando il Field? "
        End Select
        Exit Function
    End Function
    Public Function S_AskRimpiazzoChange() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_AskRimpiazzoChange = "Replace Echange Rates ? "
            Case "ES"
                S_AskRimpiazzoChange = "Quiere reemplazar los tipos de cambio? "
            Case "PO"
                S_AskRimpiazzoChange = "Você deseja substituir taxas de câmbio?"
            Case "FR"
                S_AskRimpiazzoChange = "Voulez-vous remplacer les taux de change? "
            Case Else
                S_AskRimpiazzoChange = "Sostituisco i dati? "
        End Select
        Exit Function
    End Function
    ''' <summary>
    ''' The ES and PO texts end at the question mark, while the EN, FR and Italian texts end in a
    ''' space.
    ''' </summary>
    Public Function S_SicSostituire() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_SicSostituire = "Do you wish  replace data? "
            Case "ES"
                S_SicSostituire = "Quiere reemplazar información?"
            Case "PO"
                S_SicSostituire = "Você deseja substituir informações?"
            Case "FR"
                S_SicSostituire = "Voulez-vous remplacer les informations? "
            Case Else
                S_SicSostituire = "Vuoi sostituire i dati? "
        End Select
        Exit Function
    End Function

    ''' <summary>
    ''' Each language returns two lines joined with vbCrLf. The message box or label showing it must
    ''' allow multiple lines to show the second line.
    ''' </summary>
    Public Function S_NonAutorizzato() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                ' In English the break falls after "You are not authorized! ", so the first line
                ' keeps its trailing space and the second line starts at once.
                S_NonAutorizzato = "You are not authorized! " & vbCrLf & "Please ask system manager!!! "
            Case "ES"
                ' The line continuation keeps this as a single assignment, so the CR/LF pair sits
                ' between the two sentences.
                S_NonAutorizzato = "Usted no está autorizado!  " _
                & vbCrLf & " Por favor, pregunte gestor del sistema !!! "
            Case "PO"
                S_NonAutorizzato = "Você não está autorizado!  " _
                & vbCrLf & " Por favor, pergunte gerente do sistema !!! "
            Case "FR"
                S_NonAutorizzato = "Vous n'êtes pas autorisé!  " _
                & vbCrLf & " S'il vous plaît demandez gestionnaire du système !!! "
            Case Else
                S_NonAutorizzato = "Utente non autorizzato! " & vbCrLf & "Contattare l'amministratore di sistema "
        End Select
        Exit Function
    End Function
    ''' <summary>
    ''' With any code other than the four listed, including "IT", this returns "Vuoi salvare? ".
    ''' </summary>
    Public Function S_Salvo() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_Salvo = "Should I save? "
            Case "ES"
                S_Salvo = "Desea guardar los datos? "
            Case "PO"
                S_Salvo = "Você quer salvar os dados? "
            Case "FR"
                S_Salvo = "Voulez-vous enregistrer? "
            Case Else
                S_Salvo = "Vuoi salvare? "
        End Select
        Exit Function
    End Function
    Public Function S_MancaMail() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_MancaMail = "Mail address is missing!!! "
            Case "ES"
                S_MancaMail = "Dirección de correo no se encuentra! "
            Case "PO"
                S_MancaMail = "Mail está faltando!!! "
            Case "FR"
                S_MancaMail = "Mail est manquant!!! "
            Case Else
                S_MancaMail = "Manca indirizzo mail!!! "
        End Select
        Exit Function
    End Function
    ''' <summary>
    ''' Like the other texts, the result depends only on Id_LinguaClient and takes no period value,
    ''' so any period detail has to be added by the caller.
    ''' </summary>
    Public Function S_SelPeriodo() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_SelPeriodo = "Select the period!!! "
            Case "ES"
                S_SelPeriodo = "Seleccione el período! "
            Case "PO"
                S_SelPeriodo = "Selecione o período!!! "
            Case "FR"
                S_SelPeriodo = "Sélectionnez la période!!! "
            Case Else
                S_SelPeriodo = "Scegli il Periodo!!! "
        End Select
        Exit Function
    End Function
    Public Function S_ApplicoCambio() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_ApplicoCambio = "Do you wish apply exchange rate? "
            Case "ES"
                S_ApplicoCambio = "Quiere aplicar el tipo de cambio? "
            Case "PO"
                S_ApplicoCambio = "Você deseja aplicar a taxa de câmbio? "
            Case "FR"
                S_ApplicoCambio = "Voulez-vous appliquer le taux de change? "
            Case Else
                S_ApplicoCambio = "Applico il tasso di cambio? "
        End Select
        Exit Function
    End Function
    Public Function S_CalcoloRiepilogo() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_CalcoloRiepilogo = "Do you wish to load financial balances? "
            Case "ES"
                S_CalcoloRiepilogo = "¿Desea cargar saldos financieros? "
            Case "PO"
                S_CalcoloRiepilogo = "Deseja carregar saldos financeiros? "
            Case "FR"
                S_CalcoloRiepilogo = "Souhaitez-vous charger des soldes financiers? "
            Case Else
                S_CalcoloRiepilogo = "Carico i Valori Finanziari? "
        End Select
        Exit Function
    End Function
    ''' <summary>
    ''' The returned text carries no count. A caller showing the number of records has to append it,
    ''' and the trailing space keeps it apart.
    ''' </summary>
    Public Function S_NoRcd() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_NoRcd = "No record were found!!! "
            Case "ES"
                S_NoRcd = "Se encontró ningún registro!!! "
            Case "PO"
                S_NoRcd = "Nenhum registro foi encontrado!!! "
            Case "FR"
                S_NoRcd = "Aucun dossier n'a été trouvée!!! "
            Case Else
                S_NoRcd = "Nessun record!!!!! "
        End Select
        Exit Function
    End Function
    ''' <summary>
    ''' With no code (or ""), the language code saved on this PC, "IT" until one is chosen. With a
    ''' code (the ComboLingua choice "EN", "ES", "FR", "IT" or "PO"), saves it for the next start
    ''' and returns it. The callers put the result in Id_LinguaClient or show it in ComboLingua.
    ''' </summary>
    Public Function F_Lingua(Optional ByVal Lingua As String = "") As String
        ' Errors from reading or writing the setting are skipped, so the function still returns.
        ' On a failed save it returns the code that was passed in, and if the read itself fails it
        ' returns Nothing.
        On Error Resume Next
        ' Lingua is ByVal, so normalising it here changes only the local copy. For example, " fr "
        ' becomes "FR", which is the form the Case "FR" labels expect.
        Lingua = UCase(Trim(Lingua))
        ' An empty or all-blank argument means read, and anything else means write. The write has
        ' no check against the five codes, so "DE" is saved and later gives the Italian texts.
        If Lingua = "" Then
            ' GetSetting looks in the current user's VB and VBA Program Settings registry area
            ' under the assembly name, section "Lingua", key "Id_LinguaClient". When nothing is
            ' stored it returns the default "IT", which is not among the Case labels and so
            ' selects Italian through Case Else.
            F_Lingua = GetSetting(My.Application.Info.AssemblyName, "Lingua", "Id_LinguaClient", "IT")
        Else
            ' This must use the same application, section and key as the read above, or the next
            ' call with no argument will not see the saved code. If SaveSetting raises an error,
            ' On Error Resume Next skips it, and the code is still returned although it was not
            ' stored.
            SaveSetting(My.Application.Info.AssemblyName, "Lingua", "Id_LinguaClient", Lingua)
            ' This returns the normalised code, not a value read back from storage. It does not
            ' assign Id_LinguaClient, so the caller still has to set that field before the S_
            ' functions change language.
            F_Lingua = Lingua
        End If
    End Function
End Module
