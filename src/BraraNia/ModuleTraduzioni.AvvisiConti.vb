' Supplies the text of warnings, confirmation questions and hints about accounts, budgets, records
' and currency, with one function per message. Each function branches on the shared
' Id_LinguaClient value, matches EN, ES, PO or FR, and assigns the Italian text for any other
' value. Nothing is cached, so every call reads Id_LinguaClient afresh and a language change shows
' on the next call. Some strings are fragments to be joined, with a number, name or file name
' placed between them or after them. For those fragments the leading and trailing spaces are part
' of the message and set the gaps in the joined text.
Partial Module ModuleTraduzioni
    ''' <summary>
    ''' Each function returns one message in the current language and reads no state other than
    ''' Id_LinguaClient. Case Else always assigns, so the result is never Nothing. A new language
    ''' needs its own Case in every function; any function left without it falls back to Italian for
    ''' that language only.
    ''' </summary>
    Public Function S_MissAccTransf() As String
        ' Each branch only assigns a literal, so this handler does not change which text comes
        ' back once a Case has matched.
        On Error Resume Next
        ' Most messages end in one or more spaces so that text appended by the caller, such as a
        ' name, number or file name, does not touch the last word. Trimming these strings changes
        ' every joined message.
        Select Case Id_LinguaClient
            ' PO, not PT, selects the Portuguese texts throughout this module, so a value of PT
            ' receives the Italian fallback.
            Case "EN"
                ' Assigning to the function name sets the return value, which is handed back at
                ' End Function; no Return statement is used anywhere in the module.
                S_MissAccTransf = "Accounts for Transfers are not entered "
            Case "ES"
                S_MissAccTransf = "Cuentas para las transferencias no se introducen "
            Case "PO"
                S_MissAccTransf = "Contas para as transferências não são registados "
            Case "FR"
                S_MissAccTransf = "Comptes pour les transferts ne sont pas entrés "
            ' There is no explicit IT case, so Italian is both a language and the fallback for
            ' every unmatched code.
            Case Else
                S_MissAccTransf = "Conti dei trasferimenti fondi con caricati "
        End Select
    End Function
    ''' <summary>
    ''' Unlike most messages here, none of the five texts ends in a space, so they read as complete
    ''' sentences rather than prefixes.
    ''' </summary>
    Public Function S_NotDelVat() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_NotDelVat = "VAT record, delete/amend is not allowed!!!!"
            Case "ES"
                S_NotDelVat = "Registro del IVA, no se puede borrar / modificar!"
            Case "PO"
                S_NotDelVat = "O registro de IVA, você não pode excluir / alterar!"
            Case "FR"
                S_NotDelVat = "Enregistrement de la TVA, vous ne pouvez pas supprimer / modifier!"
            Case Else
                S_NotDelVat = "Registrazione IVA, non è possibile cancellare/modificare!"
        End Select
    End Function
    Public Function S_Delete() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                ' The trailing space after the question mark keeps any text appended by the caller
                ' clear of the question.
                S_Delete = "Delete it? "
            Case "ES"
                S_Delete = "Quieres cancelar? "
            Case "PO"
                S_Delete = "Você quer cancelar? "
            Case "FR"
                S_Delete = "Voulez-vous annuler? "
            Case Else
                S_Delete = "Vuoi cancellare? "
        End Select
    End Function
    ''' <summary>
    ''' Lengths differ across languages: English uses six exclamation marks and the other four use
    ''' eleven, so the Italian text is the longest, at 40 characters.
    ''' </summary>
    Public Function S_DoubledNA() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_DoubledNA = "Doubled Keys are not allowed!!!!!! "
            Case "ES"
                S_DoubledNA = "Clave duplicada !!!!!!!!!!! "
            Case "PO"
                S_DoubledNA = "Chave duplicada !!!!!!!!!!! "
            Case "FR"
                S_DoubledNA = "Clé en double !!!!!!!!!!! "
            Case Else
                S_DoubledNA = "Chiavi Duplicate non ammesse!!!!!!!!!!! "
        End Select
    End Function
    ''' <summary>
    ''' A prompt prefix; its trailing space separates it from whatever is joined after it.
    ''' </summary>
    Public Function S_EnterDate() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_EnterDate = "Enter Date "
            Case "ES"
                S_EnterDate = "Introduzca la fecha "
            Case "PO"
                S_EnterDate = "Digite a data "
            Case "FR"
                S_EnterDate = "Entrez la date "
            Case Else
                S_EnterDate = "Inserire la data "
        End Select
    End Function
    ''' <summary>
    ''' Only the English text mentions a budget; the other four speak of the standard alone, so a
    ''' change to the English wording does not carry over to them.
    ''' </summary>
    Public Function S_MissingStd() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_MissingStd = "Standard Budget is missing "
            Case "ES"
                S_MissingStd = "Standard todavía no existe! "
            Case "PO"
                S_MissingStd = "Standard ainda não existe! "
            Case "FR"
                S_MissingStd = "Standard ne existe pas ! "
            Case Else
                S_MissingStd = "Lo standard non esiste ! "
        End Select
    End Function
    ''' <summary>
    ''' The two shortcuts sit on separate lines split by vbCrLf. The letters S and N are identical
    ''' in all five languages and only the words after them are translated, so changing a shortcut
    ''' means editing all five strings.
    ''' </summary>
    Public Function S_ProjOpClo() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                ' Before vbCrLf, English and Spanish have two trailing spaces and the others one;
                ' after the break, the Portuguese line ends in three spaces.
                S_ProjOpClo = "<Ctrl> + S - Project is Closed  " & vbCrLf & "<Ctrl> + N - Project is Open "
            Case "ES"
                S_ProjOpClo = "<Ctrl> + S - Proyecto cerrado  " & vbCrLf & "<Ctrl> + N - Proyecto Aberto "
            Case "PO"
                S_ProjOpClo = "<Ctrl> + S - Projeto fechado " & vbCrLf & "<Ctrl> + N - Projeto Aberto   "
            Case "FR"
                S_ProjOpClo = "<Ctrl> + S - Projet Fermé " & vbCrLf & "<Ctrl> + N - Projet Ouvert "
            Case Else
                S_ProjOpClo = "<Ctrl> + S - Progetto chiuso " & vbCrLf & "<Ctrl> + N - Progetto aperto "
        End Select
    End Function
    ''' <summary>
    ''' A space comes before the exclamation marks in the Spanish, Portuguese and French texts, but
    ''' not in English or Italian.
    ''' </summary>
    Public Function S_InfoNonSalvo() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_InfoNonSalvo = "Changes are not saved!!! "
            Case "ES"
                S_InfoNonSalvo = "Los cambios no guardados !!! "
            Case "PO"
                S_InfoNonSalvo = "Alterações não salvas !!! "
            Case "FR"
                S_InfoNonSalvo = "Modifications non enregistrées !!! "
            Case Else
                S_InfoNonSalvo = "Modifiche non salvate!!! "
        End Select
    End Function
    ''' <summary>
    ''' Worded as a yes/no question for a confirmation. The English asks before the change, while
    ''' the other four say the name has already changed and ask whether to rename the table.
    ''' </summary>
    Public Function S_QChangeBdgtName() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_QChangeBdgtName = "You are near to change the name of the Budget, are you sure I should proceed? "
            Case "ES"
                S_QChangeBdgtName = "Ha cambiado el nombre de la tabla del Presupuesto. La puedo cambiar el nombre? "
            Case "PO"
                S_QChangeBdgtName = "Você mudou o nome da tabela do Orçamento. O que eu mudar o nome? "
            Case "FR"
                S_QChangeBdgtName = "Vous avez changé le nom de la table le budget. Le renommer? "
            Case Else
                S_QChangeBdgtName = "Hai cambiato il nome della Tabella del Budget. La devo rinominare ? "
        End Select
    End Function
    ''' <summary>
    ''' Like S_Q_AggCeeTutti, every language ends with a question mark and one space.
    ''' </summary>
    Public Function S_Q_ImportBK() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_Q_ImportBK = "Wish you recover from your book-keeping? "
            Case "ES"
                S_Q_ImportBK = "Quieres volver a cargar los datos de la contabilidad? "
            Case "PO"
                S_Q_ImportBK = "Você quer recarregar os dados de contabilidade? "
            Case "FR"
                S_Q_ImportBK = "Voulez-vous recharger les données de la comptabilité? "
            Case Else
                S_Q_ImportBK = "Vuoi ricaricare i dati dalla contabilità? "
        End Select
    End Function
    ''' <summary>
    ''' Portuguese and Italian return the same "Nome :  " with two trailing spaces, while the other
    ''' languages end in one.
    ''' </summary>
    Public Function S_I_Nome() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_I_Nome = "Name : "
            Case "ES"
                S_I_Nome = "Nombre : "
            Case "PO"
                ' Kept identical to the Case Else text; editing one without the other makes
                ' Portuguese and Italian diverge.
                S_I_Nome = "Nome :  "
            Case "FR"
                S_I_Nome = "Nom : "
            Case Else
                S_I_Nome = "Nome :  "
        End Select
    End Function
    ''' <summary>
    ''' Every language keeps the parenthesised word: (Local) in English and Italian, (local) in
    ''' Spanish and Portuguese, (locale) in French. It is shown as it stands, and nothing here
    ''' substitutes a currency code into it.
    ''' </summary>
    Public Function S_InfoIsoValuta() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_InfoIsoValuta = "Please replace (Local) with Iso Currency actually valid in the Country "
            Case "ES"
                S_InfoIsoValuta = "Debemos reemplazar la moneda (local) con la  ISO  moneda en vigor en el Estado "
            Case "PO"
                S_InfoIsoValuta = "Devemos substituir a moeda (local) com a  ISO de moeda em vigor no Estado "
            Case "FR"
                S_InfoIsoValuta = "Nous devons remplacer la monnaie (locale) avec la monnaie ISO en vigueur dans l'État "
            Case Else
                S_InfoIsoValuta = "Occorre sostituire la valuta (Local) con l'ISO Valuta vigente nello Stato  "
        End Select
    End Function
    ''' <summary>
    ''' The padding at the end of this text and at both ends of S_InfoAnd lets a range be built
    ''' around two numbers. In English, S_InfoRegTra() &amp; 5 &amp; S_InfoAnd() &amp; 9 gives
    ''' "Record Nr. between  5  And   9".
    ''' </summary>
    Public Function S_InfoRegTra() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_InfoRegTra = "Record Nr. between  "
            Case "ES"
                ' English ends in two spaces and every other language in three, so the gap before
                ' the first number is one column narrower in English.
                S_InfoRegTra = "Registro Nr. Entre   "
            Case "PO"
                S_InfoRegTra = "Gravar Nr. Entre   "
            Case "FR"
                S_InfoRegTra = "Enregistrez Nr. Entre   "
            Case Else
                S_InfoRegTra = "Registrazioni tra il Nr   "
        End Select
    End Function
    ''' <summary>
    ''' The leading spaces separate this word from the number before it, and the trailing spaces
    ''' from the number after it. Portuguese and Italian return the same string.
    ''' </summary>
    Public Function S_InfoAnd() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_InfoAnd = "  And   "
            Case "ES"
                S_InfoAnd = "  y   "
            Case "PO"
                S_InfoAnd = "  e   "
            Case "FR"
                ' French has four trailing spaces against three in the others, so in French the
                ' second number sits one column further from the word.
                S_InfoAnd = "  et    "
            Case Else
                ' In Italian, S_InfoRegTra() & 5 & S_InfoAnd() & 9 gives "Registrazioni tra il Nr
                ' 5  e   9".
                S_InfoAnd = "  e   "
        End Select
    End Function
    ''' <summary>
    ''' Only the English text opens with Warning and a dash; the other four end in !!! instead.
    ''' </summary>
    Public Function S_WarningChange() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WarningChange = "Warning - Check your records for Change of Currency "
            Case "ES"
                S_WarningChange = "Revise sus registros de cambio de moneda !!! "
            Case "PO"
                S_WarningChange = "Verifique seus registros para a mudança de moeda !!! "
            Case "FR"
                S_WarningChange = "Vérifiez vos dossiers pour le changement de devise!!! "
            Case Else
                S_WarningChange = "Controlla i cambi valuta!!! "
        End Select
    End Function
    ''' <summary>
    ''' No rate value is part of the message in any language, so any figure shown with it must come
    ''' from text joined after it.
    ''' </summary>
    Public Function S_WarnUsdRate() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WarnUsdRate = "Rate for USD is It is wrong, you may not import!!!! "
            Case "ES"
                S_WarnUsdRate = "El precio de USD es Es un error, es posible que no importa !!! "
            Case "PO"
                S_WarnUsdRate = "Taxa para USD é É errado, você não pode importar !!! "
            Case "FR"
                S_WarnUsdRate = "Tarif USD est Il est faux, vous ne pouvez pas importer !!! "
            Case Else
                S_WarnUsdRate = "Il tasso di cambio per USD è errato, non possiamo importare!!!!! "
        End Select
    End Function
    ''' <summary>
    ''' Ends in spaces so that a count can follow. In English, S_InfoRighe() &amp; 12 reads "Rows
    ''' affected   12".
    ''' </summary>
    Public Function S_InfoRighe() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_InfoRighe = "Rows affected   "
            Case "ES"
                ' Spanish ends in two spaces and the others in three, so in Spanish the count sits
                ' one column closer.
                S_InfoRighe = "Filas afectadas  "
            Case "PO"
                S_InfoRighe = "Linhas afetadas   "
            Case "FR"
                S_InfoRighe = "Lignes affectées   "
            Case Else
                ' In Italian, S_InfoRighe() & 12 gives "Numero di righe interessate   12".
                S_InfoRighe = "Numero di righe interessate   "
        End Select
    End Function
    ''' <summary>
    ''' The Italian text speaks of Livelli where the others say categories, and it ends in three
    ''' exclamation marks against two.
    ''' </summary>
    Public Function S_WarnCatMissing() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WarnCatMissing = "Categories are missing !! "
            Case "ES"
                S_WarnCatMissing = "Categorías faltan !! "
            Case "PO"
                S_WarnCatMissing = "Categorias estão faltando !! "
            Case "FR"
                S_WarnCatMissing = "Catégories manquent !! "
            Case Else
                S_WarnCatMissing = "Non sono stati caricati i Livelli !!! "
        End Select
    End Function
    ''' <summary>
    ''' All five texts end in !!! and a space, so a table name appended afterwards stays apart from
    ''' the marks.
    ''' </summary>
    Public Function S_WarnTabEsiste() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WarnTabEsiste = "Table already exists !!! "
            Case "ES"
                S_WarnTabEsiste = "Tabla ya existe !!! "
            Case "PO"
                S_WarnTabEsiste = "Tabela já existe !!! "
            Case "FR"
                S_WarnTabEsiste = "Tableau existe déjà !!! "
            Case Else
                S_WarnTabEsiste = "La Tabella esiste già !!! "
        End Select
    End Function
    ''' <summary>
    ''' Same shape as S_WarnTabEsiste, a fixed warning about a duplicate entry; the Italian ends in
    ''' !!! and the others in !!.
    ''' </summary>
    Public Function S_WarnDescription() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WarnDescription = "Descritpion already exists !! "
            Case "ES"
                S_WarnDescription = "El descritpion ya existe !! "
            Case "PO"
                S_WarnDescription = "Descritpion já existe !! "
            Case "FR"
                S_WarnDescription = "Description existe déjà !! "
            Case Else
                S_WarnDescription = "Descrizione  già inserita !!! "
        End Select
    End Function
    ''' <summary>
    ''' English through French report that the accounts are missing, while the Italian tells the
    ''' user to insert them.
    ''' </summary>
    Public Function S_MissContiTabBase() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_MissContiTabBase = "Accounts in the basic tables are missing !!! "
            Case "ES"
                S_MissContiTabBase = "Cuentas en los cuadros básicos faltan !!! "
            Case "PO"
                S_MissContiTabBase = "Contas nas tabelas básicas estão faltando !!! "
            Case "FR"
                S_MissContiTabBase = "Comptes dans les tableaux de base sont absents !!! "
            Case Else
                S_MissContiTabBase = "Inserrire i conti nelle tabelle di base !!! "
        End Select
    End Function
    ''' <summary>
    ''' Sitgen is kept as written in every language, so it reads as a name rather than a translated
    ''' word. The same holds in S_WarnTransitorioPatr.
    ''' </summary>
    Public Function S_WarnTransitorioEco() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                ' This message and S_WarnTransitorioPatr differ in where the temporary account
                ' goes: the income-statement accounts here and the balance-sheet accounts there,
                ' as the Italian, Spanish, Portuguese and French texts show.
                S_WarnTransitorioEco = "Insert temporary budgetary account  and memo the value in Sitgen Tables "
            Case "ES"
                S_WarnTransitorioEco = "Cargar la cuenta transitoria en la cuenta de resultados, a continuación, añadir en Sitgen "
            Case "PO"
                S_WarnTransitorioEco = "Coloque a conta suspense nas demonstrações do resultado, em seguida, adicione em Sitgen "
            Case "FR"
                S_WarnTransitorioEco = "Chargez le compte d'attente dans les déclarations de revenu, puis ajouter dans Sitgen "
            Case Else
                S_WarnTransitorioEco = "Caricare il conto transitorio nei conti economici, poi inserirlo nella Sitgen "
        End Select
    End Function
    ''' <summary>
    ''' In English the only difference from S_WarnTransitorioEco is the absence of the word
    ''' budgetary; the other languages name the balance sheet.
    ''' </summary>
    Public Function S_WarnTransitorioPatr() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WarnTransitorioPatr = "Insert temporary  account  and memo the value in Sitgen Tables "
            Case "ES"
                S_WarnTransitorioPatr = "Cargar la cuenta transitoria en el balance general, a continuación, colóquelo en Sitgen "
            Case "PO"
                S_WarnTransitorioPatr = "Coloque a conta suspense no balanço, em seguida, colocá-lo em Sitgen "
            Case "FR"
                S_WarnTransitorioPatr = "Chargez le compte d'attente dans le bilan, puis placez-le dans Sitgen "
            Case Else
                S_WarnTransitorioPatr = "Caricare il conto transitorio nei conti patrimoniali, poi inserirlo nella Sitgen "
        End Select
    End Function
    ''' <summary>
    ''' DoubleClick stays the same in every language, so it names the mouse action rather than a
    ''' translated word; English and Italian end in three spaces and the others in one.
    ''' </summary>
    Public Function S_DblClickClosure() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_DblClickClosure = "DoubleClick to enter Closure   "
            Case "ES"
                S_DblClickClosure = "DoubleClick para entrar Clausura "
            Case "PO"
                S_DblClickClosure = "DoubleClick para entrar Encerramento "
            Case "FR"
                S_DblClickClosure = "DoubleClick pour entrer fermeture "
            Case Else
                S_DblClickClosure = "DoubleClick per registrare la chiusura   "
        End Select
    End Function
    ''' <summary>
    ''' The shortcut letter L is the same in all five languages; only the wording after it is
    ''' translated.
    ''' </summary>
    Public Function S_InfoCtrlLWatchRec() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                ' English and Italian end in two spaces, the others in one.
                S_InfoCtrlLWatchRec = "<Ctrl> + L to watch at records  "
            Case "ES"
                S_InfoCtrlLWatchRec = "<Ctrl> + L para ver en los registros "
            Case "PO"
                S_InfoCtrlLWatchRec = "<Ctrl> + L para assistir em registros "
            Case "FR"
                S_InfoCtrlLWatchRec = "<Ctrl> + L pour regarder à records "
            Case Else
                S_InfoCtrlLWatchRec = "<Ctrl> + L per visualizzare i movimenti  "
        End Select
    End Function
    ''' <summary>
    ''' A yes/no question about applying a change to every entry of the same account; the Italian
    ''' asks whether to update all matching accounts.
    ''' </summary>
    Public Function S_Q_AggCeeTutti() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_Q_AggCeeTutti = "Should I modify all data within the same account? "
            Case "ES"
                S_Q_AggCeeTutti = "Debo modificar todos los datos dentro de la misma cuenta? "
            Case "PO"
                S_Q_AggCeeTutti = "Devo modificar todos os dados na mesma conta? "
            Case "FR"
                S_Q_AggCeeTutti = "Dois-je modifier toutes les données dans le même compte? "
            Case Else
                S_Q_AggCeeTutti = "Aggiorno tutti i conti uguali? "
        End Select
    End Function
    ''' <summary>
    ''' Ends in spaces so that a length can follow directly. Combined with S_ShCaratteri, English
    ''' reads "Ledger may not exceed   6   digits    ". S_InfoLenAccount and S_InfoLenSubAccount
    ''' follow the same pattern.
    ''' </summary>
    Public Function S_InfoLenLedger() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                ' English pads with three spaces, Italian with two and the others with one, so the
                ' gap before the length differs by language.
                S_InfoLenLedger = "Ledger may not exceed   "
            Case "ES"
                S_InfoLenLedger = "Ledger no podrá exceder "
            Case "PO"
                S_InfoLenLedger = "Ledger não pode exceder "
            Case "FR"
                S_InfoLenLedger = "Ledger ne peut pas dépasser "
            Case Else
                ' In Italian, S_InfoLenLedger() & 6 & S_ShCaratteri() gives "Il mastro deve essere
                ' lungo max  6   caratteri    ".
                S_InfoLenLedger = "Il mastro deve essere lungo max  "
        End Select
    End Function
    Public Function S_InfoLenAccount() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_InfoLenAccount = "Account may not exceed   "
            Case "ES"
                S_InfoLenAccount = "Cuenta no podrá exceder "
            Case "PO"
                S_InfoLenAccount = "Conta não pode exceder "
            Case "FR"
                S_InfoLenAccount = "Compte ne peut excéder "
            Case Else
                ' Unlike S_InfoLenLedger, the Italian here omits max, so it states a required
                ' length rather than a maximum.
                S_InfoLenAccount = "Il conto deve essere lungo  "
        End Select
    End Function
    ''' <summary>
    ''' Same prefix-then-length pattern; in Spanish a limit of 4 joins as "Sub-Cuenta no podrá
    ''' exceder 4   dígito ".
    ''' </summary>
    Public Function S_InfoLenSubAccount() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_InfoLenSubAccount = "Sub-Account may not exceed   "
            Case "ES"
                S_InfoLenSubAccount = "Sub-Cuenta no podrá exceder "
            Case "PO"
                S_InfoLenSubAccount = "Sub-Conta não pode exceder "
            Case "FR"
                S_InfoLenSubAccount = "Sur-Compte ne peut excéder "
            Case Else
                S_InfoLenSubAccount = "Il sottoconto deve essere lungo  "
        End Select
    End Function
    ''' <summary>
    ''' Starts with spaces because it is meant to follow a number, as in the ledger, account and
    ''' sub-account length messages.
    ''' </summary>
    Public Function S_ShCaratteri() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                ' English and Italian end in four spaces and the other three languages in one;
                ' every language starts with three.
                S_ShCaratteri = "   digits    "
            Case "ES"
                S_ShCaratteri = "   dígito "
            Case "PO"
                S_ShCaratteri = "   dígito "
            Case "FR"
                S_ShCaratteri = "   chiffre "
            Case Else
                S_ShCaratteri = "   caratteri    "
        End Select
    End Function
    ''' <summary>
    ''' Two lines split by vbCrLf. In the Spanish, Portuguese and French texts the second line
    ''' starts with a space; the English and Italian texts do not.
    ''' </summary>
    Public Function S_WarnRcdSpuntatoNoDel() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WarnRcdSpuntatoNoDel = "Record is checked in bookkepping  " & vbCrLf & "Deletion is forbidden !!! "
            Case "ES"
                ' The Spanish text is the only one with no space after its final exclamation
                ' marks.
                S_WarnRcdSpuntatoNoDel = "Registro se comprueba en bookkepping  " & vbCrLf & " Supresión está prohibido !!!"
            Case "PO"
                S_WarnRcdSpuntatoNoDel = "Registro é verificada em bookkepping  " & vbCrLf & " Exclusão é proibido !!! "
            Case "FR"
                S_WarnRcdSpuntatoNoDel = "Enregistrez est cochée dans bookkepping  " & vbCrLf & " La suppression est interdit !!! "
            Case Else
                S_WarnRcdSpuntatoNoDel = "Registrazione già controllata in contabilità " & vbCrLf & "Non è possibile cancellarla!! "
        End Select
    End Function
    ''' <summary>
    ''' Ends in spaces so that the file name can be appended directly.
    ''' </summary>
    Public Function S_InfoCreoIlFile() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                ' English ends in four spaces, Italian in three and the rest in two; with a file
                ' name out.txt, Italian reads "Verrà creato il file   out.txt".
                S_InfoCreoIlFile = "I am going to create file    "
            Case "ES"
                S_InfoCreoIlFile = "Voy a crear el archivo  "
            Case "PO"
                S_InfoCreoIlFile = "Eu estou indo para criar arquivo  "
            Case "FR"
                S_InfoCreoIlFile = "Je vais créer un fichier  "
            Case Else
                S_InfoCreoIlFile = "Verrà creato il file   "
        End Select
    End Function
    ''' <summary>
    ''' Every language ends in !!! and two spaces, unlike S_DoubledNA, whose run of exclamation
    ''' marks varies by language.
    ''' </summary>
    Public Function S_DoubledData() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_DoubledData = "Doubled info !!!  "
            Case "ES"
                S_DoubledData = "Info duplicado !!!  "
            Case "PO"
                S_DoubledData = "Informação dobrou !!!  "
            Case "FR"
                S_DoubledData = "Renseignements doublé !!!  "
            Case Else
                S_DoubledData = "Il dato esiste già !!!  "
        End Select
    End Function

End Module
