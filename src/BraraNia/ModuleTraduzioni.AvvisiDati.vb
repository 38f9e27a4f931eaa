' Returns the warning, information and prompt texts shown to the user on data-entry screens, in
' the client's language. Each function reads the shared Id_LinguaClient value each time it is
' called. It matches that value against EN, ES, PO and FR, and any other value gets the Italian
' text from Case Else. Nothing is cached, so a change to Id_LinguaClient takes effect on the next
' call. The functions keep no state, do not depend on each other and can be called in any order.
Partial Module ModuleTraduzioni
    ''' <summary>
    ''' Returns the label shown before a record number. The three trailing spaces in every branch
    ''' are part of the result, so text a caller appends comes after them. For example, with
    ''' Id_LinguaClient set to "EN" and 42 appended, the caller gets "Record Number   42".
    ''' </summary>
    Function S_InfoRcdNr() As String
        ' The handler covers the whole body, so an error while reading the language code or
        ' assigning the text does not reach the caller. If an error stops the assignment, the
        ' function returns its default String value, Nothing.
        On Error Resume Next
        ' Only the current value of Id_LinguaClient chooses the branch. A value other than the
        ' four codes listed takes Case Else, and this pattern repeats in every function below.
        Select Case Id_LinguaClient
            Case "EN"
                S_InfoRcdNr = "Record Number   "
            Case "ES"
                S_InfoRcdNr = "Número De Registro   "
            Case "PO"
                S_InfoRcdNr = "Número do Registro   "
            Case "FR"
                S_InfoRcdNr = "Numéro du dossier   "
            Case Else
                S_InfoRcdNr = "Registrazione Numero   "
        End Select
    End Function

    ''' <summary>
    ''' Warns that the account for expenses paid to a partner has not been loaded. Only the Italian
    ''' text goes on to say that those expenses cannot be recorded, so the message is longer in that
    ''' language.
    ''' </summary>
    Function S_WarnMancaOneriPartner() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WarnMancaOneriPartner = "Account for expenditures paid to  partner is missing !!!!  "
            Case "ES"
                S_WarnMancaOneriPartner = "Dar cuenta de los gastos pagados a los socios que falta !!!! "
            Case "PO"
                S_WarnMancaOneriPartner = "Representar as despesas pagas a parceira está faltando !!!! "
            Case "FR"
                S_WarnMancaOneriPartner = "Rendre compte des dépenses payées aux partenaires qui manque !!!! "
            Case Else
                S_WarnMancaOneriPartner = "Non è stato caricanto il conto degli oneri per il Partner! Non è possibile registrarli..... "
        End Select
    End Function

    ''' <summary>
    ''' Every branch assigns the same English text, so the result does not depend on
    ''' Id_LinguaClient. Giving one language its own wording means changing only that Case line.
    ''' </summary>
    Function S_WIP() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WIP = "Work in progress "
            Case "ES"
                S_WIP = "Work in progress "
            Case "PO"
                S_WIP = "Work in progress "
            Case "FR"
                S_WIP = "Work in progress "
            Case Else
                S_WIP = "Work in progress "
        End Select
    End Function

    ''' <summary>
    ''' Generic message for a refused deletion. It names no record or reason, so a caller that needs
    ''' to say which item was refused must add that detail itself.
    ''' </summary>
    Function S_WarnNoDelAllowd() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WarnNoDelAllowd = "Deletion is not allowed!!! "
            Case "ES"
                S_WarnNoDelAllowd = "Supresión no está permitido !!! "
            Case "PO"
                S_WarnNoDelAllowd = "Eliminação não é permitido !!! "
            Case "FR"
                S_WarnNoDelAllowd = "La suppression est pas permis !!! "
            Case Else
                S_WarnNoDelAllowd = "Non e' possibile cancellare!!!! "
        End Select
    End Function

    ''' <summary>
    ''' Refusal for an action that cannot run in the headquarters database. Only the EN and Italian
    ''' texts mention the headquarters; the ES, PO and FR texts say only that the action is not
    ''' permitted.
    ''' </summary>
    Function S_WarnNoSedePrincipale() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WarnNoSedePrincipale = "Is not allowed in the HQ Database!!! "
            Case "ES"
                S_WarnNoSedePrincipale = "No está permitido !!! "
            Case "PO"
                S_WarnNoSedePrincipale = "Não é permitido !!! "
            Case "FR"
                S_WarnNoSedePrincipale = "No est pas permis !!! "
            Case Else
                S_WarnNoSedePrincipale = "Non e' possibile usare la procedura nella sede principale!!!! "
        End Select
    End Function

    ''' <summary>
    ''' Message saying that a nickname may not begin with numeric digits. The function supplies only
    ''' the text; the check on the first character happens wherever this message is used.
    ''' </summary>
    Function S_WarnNickNameStart() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WarnNickNameStart = "Nick Name may not start with numeric digits "
            Case "ES"
                S_WarnNickNameStart = "Nick Name no se inicie con los dígitos numéricos "
            Case "PO"
                S_WarnNickNameStart = "Nick nome não pode começar com dígitos numéricos "
            Case "FR"
                S_WarnNickNameStart = "Nick Nom peut ne pas démarrer avec des chiffres numériques "
            Case Else
                S_WarnNickNameStart = "La sigla non può iniziare con un campo numerico "
        End Select
    End Function

    ''' <summary>
    ''' The Italian fallback says that no contact has been selected, while the other branches ask
    ''' the user to select a name. The same call therefore reads as a warning in Italian and as a
    ''' request in the other languages.
    ''' </summary>
    Function S_SelName() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_SelName = "Select Name "
            Case "ES"
                S_SelName = "Seleccione el nombre "
            Case "PO"
                S_SelName = "Escolha um nome "
            Case "FR"
                S_SelName = "Sélectionnez le nom "
            Case Else
                S_SelName = "Contatto non selezionato "
        End Select
    End Function

    ''' <summary>
    ''' Hint for the Ctrl+B shortcut. The "&lt;Ctrl&gt; + B" prefix is the same in every branch, so
    ''' only the description after it changes with the language. The Italian text speaks of ordering
    ''' by Budget Item, and the others of listing by digits.
    ''' </summary>
    Function S_InfoCtrlB_ListByDigit() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_InfoCtrlB_ListByDigit = "<Ctrl> + B list by Digits "
            Case "ES"
                S_InfoCtrlB_ListByDigit = "<Ctrl> + B lista por  Digits "
            Case "PO"
                S_InfoCtrlB_ListByDigit = "<Ctrl> + B lista por Digits "
            Case "FR"
                S_InfoCtrlB_ListByDigit = "<Ctrl> + B liste par Digits "
            Case Else
                S_InfoCtrlB_ListByDigit = "<Ctrl> + B ordina con Budget Item   "
        End Select
    End Function

    ''' <summary>
    ''' Hint for the Ctrl+R shortcut, built the same way as the Ctrl+B hint above. The Italian text
    ''' speaks of ordering by account description, and the others of listing by name.
    ''' </summary>
    Function S_InfoCtrlR_ListByName() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_InfoCtrlR_ListByName = "<Ctrl> + R list by Name "
            Case "ES"
                S_InfoCtrlR_ListByName = "<Ctrl> + R lista por nombre "
            Case "PO"
                S_InfoCtrlR_ListByName = "<Ctrl> + R lista por nome "
            Case "FR"
                S_InfoCtrlR_ListByName = "<Ctrl> + R liste par nom "
            Case Else
                S_InfoCtrlR_ListByName = "<Ctrl> + R ordina con descrizione Conto   "
        End Select
    End Function

    ''' <summary>
    ''' Confirmation shown after a mail has been sent. Each branch ends with a space, so anything a
    ''' caller appends is kept apart from the sentence.
    ''' </summary>
    Function S_InfoMailSent() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_InfoMailSent = "Mail has been sent "
            Case "ES"
                S_InfoMailSent = "Mensaje ha sido enviado "
            Case "PO"
                S_InfoMailSent = "Mail foi enviado "
            Case "FR"
                S_InfoMailSent = "Mail a été envoyé "
            Case Else
                S_InfoMailSent = "Mail inviata! "
        End Select
    End Function

    ''' <summary>
    ''' Tells the user that the country was not filled in because the town was not selected
    ''' correctly.
    ''' </summary>
    Function S_WarnStatoVuoto() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WarnStatoVuoto = "Town was not properly selected, that's the why Country is not loaded "
            Case "ES"
                S_WarnStatoVuoto = "Ciudad no fue seleccionado correctamente, esa es la razón por País no se carga "
            Case "PO"
                S_WarnStatoVuoto = "Cidade não foi devidamente selecionado, que é o porquê País não está carregado "
            Case "FR"
                S_WarnStatoVuoto = "Ville n'a pas été correctement sélectionné, qui est la raison pour laquelle Pays est pas chargé "
            Case Else
                ' Only the Italian branch joins two parts with vbCrLf, so only the Italian text
                ' comes back as two lines. The other languages return a single line.
                S_WarnStatoVuoto = "La Città non è stata selezionata in modo corretto,  " & vbCrLf &
                    "quindi non è stato inserito lo Stato "
        End Select
    End Function

    ''' <summary>
    ''' Opening words of a message about downloading a period. Every branch ends with spaces so the
    ''' period a caller appends stays separate. The Italian wording speaks of downloading the file
    ''' of that period.
    ''' </summary>
    Function S_InfoScaricoMese() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_InfoScaricoMese = "I will download  the period   "
            Case "ES"
                S_InfoScaricoMese = "Voy a descargar el periodo  "
            Case "PO"
                S_InfoScaricoMese = "Vou fazer o download do período  "
            Case "FR"
                S_InfoScaricoMese = "Je vais télécharger la période  "
            Case Else
                S_InfoScaricoMese = "Scarico il file di  "
        End Select
    End Function

    ''' <summary>
    ''' Notice that the complete table is being reloaded, in every language.
    ''' </summary>
    Function S_InfoCaricoTabellaCompl() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_InfoCaricoTabellaCompl = "Reloading the full table !!!!! "
            Case "ES"
                S_InfoCaricoTabellaCompl = "Recarga de la mesa llena !!!!! "
            Case "PO"
                S_InfoCaricoTabellaCompl = "Recarregar a tabela completa !!!!! "
            Case "FR"
                S_InfoCaricoTabellaCompl = "Rechargement le tableau complet !!!!! "
            Case Else
                S_InfoCaricoTabellaCompl = "Ricarico la Tabella completa!!!!! "
        End Select
    End Function

    ''' <summary>
    ''' Short validation text for wrong percentages. It does not state the expected values, so the
    ''' caller must show any limits or totals itself.
    ''' </summary>
    Function S_WarnWrongPercent() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WarnWrongPercent = "Wrong percentage "
            Case "ES"
                S_WarnWrongPercent = "Porcentaje incorrecto "
            Case "PO"
                S_WarnWrongPercent = "Percentual errado "
            Case "FR"
                S_WarnWrongPercent = "Pourcentage erronées "
            Case Else
                S_WarnWrongPercent = "Percentuali errate "
        End Select
    End Function

    ''' <summary>
    ''' Refusal shown when a form cannot be used with the chosen currency. The Italian text says
    ''' more precisely that the form cannot be opened because of that currency.
    ''' </summary>
    Function S_WarnFormNonCValuta() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WarnFormNonCValuta = "This form may not be used with the currency you have chosen! "
            Case "ES"
                S_WarnFormNonCValuta = "Este formulario no puede ser utilizado con la moneda que ha elegido! "
            Case "PO"
                S_WarnFormNonCValuta = "Esta forma não podem ser utilizados com a moeda que você escolheu! "
            Case "FR"
                S_WarnFormNonCValuta = "Ce formulaire ne peut pas être utilisé avec la monnaie que vous avez choisi! "
            Case Else
                S_WarnFormNonCValuta = "La maschera non può essere aperta perché la valuta scelta non è accettabile!!! "
        End Select
    End Function

    ''' <summary>
    ''' Asks the user to correct budget lines after the project has been changed. The Italian text
    ''' speaks instead of correcting the contra-entry accounts.
    ''' </summary>
    Function S_WarnCambiaBLinesPerProg() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WarnCambiaBLinesPerProg = "Please modify Budget Lines, because you changed project "
            Case "ES"
                S_WarnCambiaBLinesPerProg = "Modifique las Líneas Presupuestarias, porque ha cambiado de proyecto "
            Case "PO"
                S_WarnCambiaBLinesPerProg = "Modifique Budget Lines, porque você mudou projecto "
            Case "FR"
                S_WarnCambiaBLinesPerProg = "Modifier les lignes budgétaires, Parce que vous avez changé projet "
            Case Else
                S_WarnCambiaBLinesPerProg = "Correggere i conti delle contropartite, perchè è stato cambiato il progetto "
        End Select
    End Function

    ''' <summary>
    ''' Warns that the rounding account has not been loaded, in all five languages.
    ''' </summary>
    Function S_WarnMancaArr() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WarnMancaArr = "It is not loaded the bill Rounding !! "
            Case "ES"
                S_WarnMancaArr = "No se carga la cuenta de redondeo !! "
            Case "PO"
                S_WarnMancaArr = "Não é carregado a conta de arredondamento !! "
            Case "FR"
                S_WarnMancaArr = "Est pas chargé  compte de loi Arrondi !! "
            Case Else
                S_WarnMancaArr = "Non è stato caricato il conto Arrotondamenti!! "
        End Select
    End Function

    ''' <summary>
    ''' Error shown when the total reported to the donor is greater than the amount spent. The
    ''' comparison itself is made by the caller; only the message text lives here.
    ''' </summary>
    Function S_WarnErrReportSpent() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WarnErrReportSpent = "Incorrect amounts, the total reported to Donor is greater than  spent !!!! "
            Case "ES"
                S_WarnErrReportSpent = "Cantidades incorrectas, el total reportado que los donantes es mayor que pasado !!!! "
            Case "PO"
                S_WarnErrReportSpent = "Valores incorretos, o total relatado para doadores é maior do que gastou !!!! "
            Case "FR"
                S_WarnErrReportSpent = "Montants incorrects, le total déclaré pour les donateurs est supérieure passé !!!! "
            Case Else
                S_WarnErrReportSpent = "Importi Errati, il totale rendicontato è maggiore dello speso!!!! "
        End Select
    End Function

    ''' <summary>
    ''' States that a budget line and a subaccount are not compatible. The Italian text puts the
    ''' subaccount first, which changes only the word order of the message.
    ''' </summary>
    Function S_WarnNonCompatibile() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WarnNonCompatibile = "Budget Line and Subaccount are not compatible!!! "
            Case "ES"
                S_WarnNonCompatibile = "Línea presupuestaria y Subcuenta no son compatibles !!! "
            Case "PO"
                S_WarnNonCompatibile = "Linha de Orçamento e subconta não são compatíveis !!! "
            Case "FR"
                S_WarnNonCompatibile = "Ligne budgétaire et Subaccount ne sont pas compatibles !!! "
            Case Else
                S_WarnNonCompatibile = "Il Sottoconto non è compatibile con il Budget Item!!!! "
        End Select
    End Function

    ''' <summary>
    ''' Validation text requiring the account and the contra account of an entry to be different.
    ''' </summary>
    Function S_WarnAccContraAcc() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WarnAccContraAcc = "Account and Contra Account should be different! "
            Case "ES"
                S_WarnAccContraAcc = "Cuenta y Cuenta Contra deben ser diferentes! "
            Case "PO"
                S_WarnAccContraAcc = "Conta e Contra Conta deve ser diferente! "
            Case "FR"
                S_WarnAccContraAcc = "Compte et compte Contra doivent être différents! "
            Case Else
                S_WarnAccContraAcc = "Partita e C-Partita devono essere differenti! "
        End Select
    End Function

    ''' <summary>
    ''' Print question. Only the EN branch returns English. The ES, PO and FR branches return the
    ''' same Italian question as the fallback, and the PO and FR texts carry an extra trailing
    ''' space.
    ''' </summary>
    Function S_StampaCCP() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_StampaCCP = "Ahould I Print ?"
            Case "ES"
                S_StampaCCP = "Vuoi stampare?"
            Case "PO"
                S_StampaCCP = "Vuoi stampare? "
            Case "FR"
                S_StampaCCP = "Vuoi stampare? "
            Case Else ' "IT"
                S_StampaCCP = "Vuoi stampare?"
        End Select
    End Function

    ''' <summary>
    ''' Currency mismatch within one record. The Italian fallback is shorter and only asks for the
    ''' same currency to be used, without naming the record.
    ''' </summary>
    Function S_WrongCurr() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WrongCurr = "Wrong Currency, in the same record you  may enter only the same currency!!! "
            Case "ES"
                S_WrongCurr = "Incorrecto de divisas, en el mismo registro puede entrar sólo la misma moneda !!! "
            Case "PO"
                S_WrongCurr = "Moeda errado, no mesmo registro que você pode inserir apenas a mesma moeda !!! "
            Case "FR"
                S_WrongCurr = "Mauvais devise, dans le même enregistrement, vous pouvez entrer seulement la même monnaie !!! "
            Case Else
                S_WrongCurr = "Occorre inserire la medesima valuta! "
        End Select
    End Function

    ''' <summary>
    ''' Refusal for a kind of record that may only be created through its own procedure. The text
    ''' does not name that procedure.
    ''' </summary>
    Function S_WarnRegNonPermessaProcedura() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WarnRegNonPermessaProcedura = "This kind of record is not allowed!!! Follow the procedure..... "
            Case "ES"
                S_WarnRegNonPermessaProcedura = "Este tipo de registro no está permitido !!! Siga el procedimiento ..... "
            Case "PO"
                S_WarnRegNonPermessaProcedura = "Este tipo de registro não é permitido !!! Siga o procedimento ..... "
            Case "FR"
                S_WarnRegNonPermessaProcedura = "Ce genre de dossier est pas permis !!! Suivez la procédure ..... "
            Case Else
                S_WarnRegNonPermessaProcedura = "Questo tipo di registrazione non è ammessa, occorre seguire la procedura apposita!!! "
        End Select
    End Function

    ''' <summary>
    ''' Refusal for an action on protected data. It gives no detail about which data are protected.
    ''' </summary>
    Function S_WarnDatiProtetti() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WarnDatiProtetti = "This action is not allowed. Data are protected!!! "
            Case "ES"
                S_WarnDatiProtetti = "No se permite esta acción. Los datos están protegidos !!! "
            Case "PO"
                S_WarnDatiProtetti = "Não é permitida esta acção. Os dados são protegidos !!! "
            Case "FR"
                S_WarnDatiProtetti = "Cette action est pas autorisé. Les données sont protégées !!! "
            Case Else
                S_WarnDatiProtetti = "Questa operazione non è consentita. I dati sono protetti!!!! "
        End Select
    End Function

    ''' <summary>
    ''' Warns that the InforEuro rate is missing. The Italian text names it as a rate and, unlike
    ''' the other branches, has no exclamation marks.
    ''' </summary>
    Function S_WarnRateMissing() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WarnRateMissing = "InforEuro is missing!!! "
            Case "ES"
                S_WarnRateMissing = "InforEuro falta !!! "
            Case "PO"
                S_WarnRateMissing = "InforEuro está ausente !!! "
            Case "FR"
                S_WarnRateMissing = "InforEuro manque !!! "
            Case Else
                S_WarnRateMissing = "Manca il Tasso InforEuro "
        End Select
    End Function
    ''' <summary>
    ''' Message for a missing code. The Italian text says instead that the code does not exist.
    ''' </summary>
    Function S_WarnCodeMissing() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WarnCodeMissing = "Code is missing!!! "
            Case "ES"
                S_WarnCodeMissing = "Falta el codigo!!! "
            Case "PO"
                S_WarnCodeMissing = "Código está faltando !!! "
            Case "FR"
                S_WarnCodeMissing = "Code manque !!! "
            Case Else
                S_WarnCodeMissing = "Il codice non esiste !!! "
        End Select
    End Function
    ''' <summary>
    ''' One of three column prompts, together with the rate and date prompts below. Each prompt
    ''' returns only its question and keeps no record of the user's choice.
    ''' </summary>
    Function S_QSelColIso() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_QSelColIso = "Select Column for Iso-Currency "
            Case "ES"
                S_QSelColIso = "Seleccione la columna de Iso-moneda "
            Case "PO"
                S_QSelColIso = "Selecione coluna para Iso-moeda "
            Case "FR"
                S_QSelColIso = "Sélectionnez colonne pour Iso-devise "
            Case Else
                S_QSelColIso = "Seleziona la colonna dell'IsoValuta "
        End Select
    End Function
    ''' <summary>
    ''' Prompt for the column holding exchange rates. Only the EN text says just "Rates"; the other
    ''' branches name exchange rates in full.
    ''' </summary>
    Function S_QSelColRate() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_QSelColRate = "Select Column for Rates "
            Case "ES"
                S_QSelColRate = "Seleccionar columna de Tipo de Cambio "
            Case "PO"
                S_QSelColRate = "Selecionar coluna para as taxas de câmbio "
            Case "FR"
                S_QSelColRate = "Sélectionner la colonne pour les taux de change "
            Case Else
                S_QSelColRate = "Seleziona la colonna del Tasso di cambio "
        End Select
    End Function
    ''' <summary>
    ''' Prompt for the column holding dates, in the same form as the currency and rate prompts
    ''' above.
    ''' </summary>
    Function S_QSelColDate() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_QSelColDate = "Select Column for dates "
            Case "ES"
                S_QSelColDate = "Seleccione la columna de fechas "
            Case "PO"
                S_QSelColDate = "Selecione Coluna para datas "
            Case "FR"
                S_QSelColDate = "Sélectionnez la colonne des dates "
            Case Else
                S_QSelColDate = "Seleziona la colonna della  data "
        End Select
    End Function
    ''' <summary>
    ''' Every branch contains a vbCrLf, so this text always spans two lines. The limit of five rows
    ''' appears only inside the strings and is not checked here. Changing the allowed count means
    ''' editing every branch.
    ''' </summary>
    Function S_Warn5Righe() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_Warn5Righe = "You can use only the first 5 Rows for each Country or Head Quarter!!! " & vbCrLf &
                "Please delete the rows exceeding 5 "
            Case "ES"
                S_Warn5Righe = "Puede utilizar sólo las primeras 5 filas para cada país o Head Quarter !!!  " & vbCrLf &
                " Por favor, borrar las filas superior a 5  "
            Case "PO"
                S_Warn5Righe = "Você pode usar somente os primeiros 5 linhas para cada país ou Head Quarter !!!  " & vbCrLf &
                " Por favor, excluir as linhas superior a 5  "
            Case "FR"
                S_Warn5Righe = "Vous ne pouvez utiliser que les 5 premières lignes pour chaque pays ou Head Quarter !!!  " & vbCrLf &
                " S'il vous plaît supprimer les rangées supérieure à 5  "
            Case Else
                S_Warn5Righe = "Puoi caricare solo 5 Righe per ogni sede  " & vbCrLf & "Cancella le righe in eccesso!!!! "
        End Select
    End Function
    ''' <summary>
    ''' Export prompt listing three choices: incomes, DS only, and DS excluded. Every branch puts a
    ''' line break before that list, so the choices always appear on their own line.
    ''' </summary>
    Function S_QScegliTipoExport() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_QScegliTipoExport = "Select kind of data you would export!  " & vbCrLf & "Incomes, DS Only, DS excluded!!! "
            Case "ES"
                S_QScegliTipoExport = "Seleccione el tipo de datos que le exportar!  " & vbCrLf &
                " Ingresos, SAD Sólo, SAD excluidos !!! "
            Case "PO"
                S_QScegliTipoExport = "Escolha um tipo de dados que você iria exportar!  " & vbCrLf &
                " Rendas, SAD Só, SAD excluídos !!! "
            Case "FR"
                S_QScegliTipoExport = "Sélectionnez le type de données que vous souhaitez exporter!  " & vbCrLf &
                " revenus, DS Seulement, DS exclues !!! "
            Case Else
                S_QScegliTipoExport = "Scegli che tipo di esportazione vuoi fare! " & vbCrLf & "Incassi, Solo Sad, Escluso i SAD. "
        End Select
    End Function
    ''' <summary>
    ''' Prompt to choose a year. The Italian text adds exclamation marks, but otherwise all branches
    ''' match.
    ''' </summary>
    Function S_ScegliAnno() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_ScegliAnno = "Select Year "
            Case "ES"
                S_ScegliAnno = "Seleccionar año "
            Case "PO"
                S_ScegliAnno = "Escolha o ano "
            Case "FR"
                S_ScegliAnno = "Sélectionnez l'année "
            Case Else
                S_ScegliAnno = "Scegli l'anno!!! "
        End Select
    End Function
    ''' <summary>
    ''' Message for a missing required value. The PO branch returns the same words as the Italian
    ''' fallback, differing only in trailing spaces, and the FR branch returns a shorter Italian
    ''' phrase.
    ''' </summary>
    Function S_MancaCampoObbl() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_MancaCampoObbl = "Value is missing "
            Case "ES"
                S_MancaCampoObbl = "Falta valore"
            Case "PO"
                S_MancaCampoObbl = "Manca Campo bbligatorio "
            Case "FR"
                S_MancaCampoObbl = "Campo Obbligatorio "
            Case Else
                S_MancaCampoObbl = "Manca Campo bbligatorio  "
        End Select

    End Function

End Module
