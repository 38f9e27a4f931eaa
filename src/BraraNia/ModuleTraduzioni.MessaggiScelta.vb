' Returns the text of each user-facing message in the language named by Id_LinguaClient. Every
' function here reads that shared value and compares it with "EN", "ES", "PO" and "FR", then
' assigns the matching literal to its own name, which serves as the return value. Any other value
' falls to Case Else and gets the Italian text, so Italian is the fallback language. None of the
' functions takes arguments or changes state, so they can be called in any order. A result differs
' between calls only if Id_LinguaClient has been changed before the call. Because the module is
' Partial, these members join the rest of ModuleTraduzioni and can be called unqualified.
Partial Module ModuleTraduzioni
    ''' <summary>
    ''' Gives the Ctrl+P hint for printing the cover. The EN and Italian texts have no trailing
    ''' space, but the PO and FR texts do, so a caller that appends text after this result gets
    ''' different spacing depending on the language.
    ''' </summary>
    Public Function S_InfoCtrlPStampaCover() As String
        ' The On Error Resume Next handler applies only to the procedure that declares it, which
        ' is why every function repeats it. The steps below assign literals only, so the one step
        ' that could raise an error is reading Id_LinguaClient.
        On Error Resume Next
        ' Example: with Id_LinguaClient = "FR" the third Case matches and the result is "<Ctrl> +
        ' P - Cover ", trailing space included. With "DE" no Case matches, so the Italian line is
        ' returned.
        Select Case Id_LinguaClient
            Case "EN"
                S_InfoCtrlPStampaCover = "<Ctrl> + P - Print the cover"
            Case "ES"
                S_InfoCtrlPStampaCover = "<Ctrl> + P - Cover"
            Case "PO"
                S_InfoCtrlPStampaCover = "<Ctrl> + P - Cover "
            Case "FR"
                S_InfoCtrlPStampaCover = "<Ctrl> + P - Cover "
            Case Else
                S_InfoCtrlPStampaCover = "<Ctrl> + P - Stampa cover"
        End Select
    End Function
    ''' <summary>
    ''' Gives the Ctrl+H hint for entering the record that closes a balance. The ES text says PN
    ''' where EN, PO and FR say BK, so any caller that searches the text for a label cannot rely on
    ''' a single spelling.
    ''' </summary>
    Public Function S_InfoCtrlH_EnterB() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_InfoCtrlH_EnterB = "<Ctrl> + H to enter a new record in BK and closing balance "
            Case "ES"
                S_InfoCtrlH_EnterB = "<Ctrl> + H para entrar en un nuevo récord en la PN y el cierre de balance "
            Case "PO"
                S_InfoCtrlH_EnterB = "<Ctrl> + H para introduzir um novo recorde em BK e fechar o equilíbrio "
            Case "FR"
                S_InfoCtrlH_EnterB = "<Ctrl> + H pour saisir un nouveau record dans BK et fermer l'équilibre "
            Case Else
                S_InfoCtrlH_EnterB = "<Ctrl> + H per Inserire registrazione di chiusura del saldo "
        End Select
    End Function
    Public Function S_InfoCtrlI_EnterRecord() As String
        On Error Resume Next
        ' Same dispatch as the other functions: "EN", "ES", "PO" and "FR" each select their own
        ' literal, and every other value ends in Case Else.
        Select Case Id_LinguaClient
            Case "EN"
                S_InfoCtrlI_EnterRecord = "<Ctrl> + I enter new record (Uses same date and debit or credit) "
            Case "ES"
                S_InfoCtrlI_EnterRecord = "<Ctrl> + I para insertar la nueva grabación (Utilice la misma fecha y el mismo signo) "
            Case "PO"
                S_InfoCtrlI_EnterRecord = "<Ctrl> + I para inserir uma nova gravação (Utilize a mesma data eo mesmo sinal)  "
            Case "FR"
                S_InfoCtrlI_EnterRecord = "<Ctrl> + I pour insérer le nouvel enregistrement (Utilisez la même date et le même signe) "
            Case Else
                S_InfoCtrlI_EnterRecord = "<Ctrl> + I per inserire nuova registrazione (Usa la stessa data e lo stesso segno) "
        End Select
    End Function
    ''' <summary>
    ''' Gives the Ctrl+J hint. The EN text speaks of moving the amount to another project, while the
    ''' ES, PO, FR and Italian texts speak of entering a G/account. Check every branch when editing,
    ''' because they do not carry the same wording.
    ''' </summary>
    Public Function S_InfoCtrlJ_DivAmount() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_InfoCtrlJ_DivAmount = "<Ctrl> + J to divert the amount to other project "
            Case "ES"
                S_InfoCtrlJ_DivAmount = "<Ctrl> + J para ingresar G / cuenta "
            Case "PO"
                S_InfoCtrlJ_DivAmount = "<Ctrl> + J para entrar G / conta "
            Case "FR"
                S_InfoCtrlJ_DivAmount = "<Ctrl> + J pour entrer G / compte "
            Case Else
                S_InfoCtrlJ_DivAmount = "<Ctrl> + J per Inserire G/conto "
        End Select
    End Function
    ''' <summary>
    ''' Gives the Ctrl+L hint about the balance. As with Ctrl+J, EN talks about moving the balance
    ''' to another project and the other languages talk about entering the G/account of the balance.
    ''' </summary>
    Public Function S_InfoCtrlL_DivBalance() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_InfoCtrlL_DivBalance = "<Ctrl> + L to divert the balance to other project "
            Case "ES"
                S_InfoCtrlL_DivBalance = "<Ctrl> + L para entrar G / Cuenta de la balanza "
            Case "PO"
                S_InfoCtrlL_DivBalance = "<Ctrl> + L para entrar G / conta do equilíbrio "
            Case "FR"
                S_InfoCtrlL_DivBalance = "<Ctrl> + L pour entrer G / compte de l'équilibre "
            Case Else
                S_InfoCtrlL_DivBalance = "<Ctrl> + L per Inserire G/Conto del saldo "
        End Select
    End Function
    ''' <summary>
    ''' Gives the Ctrl+M hint for moving a block of records to another account or project. The
    ''' wording matches in meaning across all five branches, and every literal ends with a space.
    ''' </summary>
    Public Function S_InfoCtrlM_MoveRcd() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_InfoCtrlM_MoveRcd = "<Ctrl> + M to move block of records to other account or project "
            Case "ES"
                S_InfoCtrlM_MoveRcd = "<Ctrl> + M Mover a grupos de registros a otra cuenta o proyecto "
            Case "PO"
                S_InfoCtrlM_MoveRcd = "<Ctrl> + M Mover para grupos de registros para outra conta ou projeto "
            Case "FR"
                S_InfoCtrlM_MoveRcd = "<Ctrl> + M Déplacer vers des groupes d'enregistrements à un autre compte ou d'un projet "
            Case Else
                S_InfoCtrlM_MoveRcd = "<Ctrl> + M per Muovere gruppi di registrazioni verso un altro conto o progetto "
        End Select
    End Function
    ''' <summary>
    ''' Gives the Ctrl+B hint for moving a block of records by means of a Badge. Every branch ends
    ''' with two spaces rather than one, which matters to any caller that trims or measures the
    ''' text.
    ''' </summary>
    Public Function S_InfoCtrlB_MoveRcd() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_InfoCtrlB_MoveRcd = "<Ctrl> + B using Badge to move block of records  "
            Case "ES"
                S_InfoCtrlB_MoveRcd = "<Ctrl> + B Usar Badge para over a grupos de registros  "
            Case "PO"
                S_InfoCtrlB_MoveRcd = "<Ctrl> + B Mover BADGE para grupos de registros  "
            Case "FR"
                S_InfoCtrlB_MoveRcd = "<Ctrl> + B Badge Déplacer vers des groupes d'enregistrements  "
            Case Else
                S_InfoCtrlB_MoveRcd = "<Ctrl> + B Usare il Badge per muovere gruppi di registrazioni  "
        End Select
    End Function
    ''' <summary>
    ''' Gives the Ctrl+P hint for changing the reporting project. It starts with the same
    ''' "&lt;Ctrl&gt; + P" label as S_InfoCtrlPStampaCover, so the key alone does not show which of
    ''' the two texts a caller is showing.
    ''' </summary>
    Public Function S_InfoCtrlP_AmendPrj() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_InfoCtrlP_AmendPrj = "<Ctrl> + P to amend reporting project "
            Case "ES"
                S_InfoCtrlP_AmendPrj = "<Ctrl> + P para  Cambio proyecto por la presentación de informes "
            Case "PO"
                S_InfoCtrlP_AmendPrj = "<Ctrl> + P para  Mudança projeto de relatórios "
            Case "FR"
                S_InfoCtrlP_AmendPrj = "<Ctrl> + P pour le changement de projet "
            Case Else
                S_InfoCtrlP_AmendPrj = "<Ctrl> + P per Cambiare il progetto di rendicontazione "
        End Select
    End Function
    ''' <summary>
    ''' Gives the Ctrl+R hint for removing filters. EN says "filters", while the other languages say
    ''' "all filters".
    ''' </summary>
    Public Function S_InfoCtrlR_RemFilters() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_InfoCtrlR_RemFilters = "<Ctrl> + R to remove filters "
            Case "ES"
                S_InfoCtrlR_RemFilters = "<Ctrl> + R para Borrar todos los filtros "
            Case "PO"
                S_InfoCtrlR_RemFilters = "<Ctrl> + R para Remover todos os filtros "
            Case "FR"
                S_InfoCtrlR_RemFilters = "<Ctrl> + R pour Supprimer tous les filtres "
            Case Else
                S_InfoCtrlR_RemFilters = "<Ctrl> + R per Rimuovere tutti i filtri "
        End Select
    End Function
    ''' <summary>
    ''' Gives the Ctrl+V hint for setting the currency to the euro. Each literal contains the €
    ''' character, so the source file must be saved in an encoding that keeps that character intact.
    ''' The EN and Italian texts put two spaces on each side of the sign.
    ''' </summary>
    Public Function S_InfoCtrlV_AmendToEuro() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_InfoCtrlV_AmendToEuro = "<Ctrl> + V to modify currency to  €  "
            Case "ES"
                S_InfoCtrlV_AmendToEuro = "<Ctrl> + V configurar Moneda € "
            Case "PO"
                S_InfoCtrlV_AmendToEuro = "<Ctrl> + V para definir Moeda € "
            Case "FR"
                S_InfoCtrlV_AmendToEuro = "<Ctrl> + V pour définir la devise € "
            Case Else
                S_InfoCtrlV_AmendToEuro = "<Ctrl> + V per Impostare la valuta  €  "
        End Select
    End Function
    ''' <summary>
    ''' Returns the opening of a reminder about scheduled bills. The ES, PO, FR and Italian texts
    ''' stop after "de", "des" or "di" with a trailing space, so they read as a full sentence only
    ''' once more text is appended after this result.
    ''' </summary>
    Public Function S_Info_Remind() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_Info_Remind = "You need control scheduled bills "
            Case "ES"
                S_Info_Remind = "Recuerde revisar el calendario de "
            Case "PO"
                S_Info_Remind = "Lembre-se de verificar o calendário de "
            Case "FR"
                S_Info_Remind = "Pensez à vérifier le calendrier des "
            Case Else
                ' The Italian fallback ends with two spaces, one more than the other branches.
                S_Info_Remind = "Ricordati di controllare lo scadenziario di  "
        End Select
    End Function
    ''' <summary>
    ''' Returns the notice that there are no invoices to present. It is a complete sentence in every
    ''' language and needs nothing appended to it.
    ''' </summary>
    Public Function S_Info_NoInvoices() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_Info_NoInvoices = "No innvoices are duty!!! "
            Case "ES"
                S_Info_NoInvoices = "Ninguna cuenta que se presentará !!! "
            Case "PO"
                S_Info_NoInvoices = "No projeto de lei a ser apresentado !!! "
            Case "FR"
                S_Info_NoInvoices = "Aucun projet de loi qui sera présenté !!! "
            Case Else
                S_Info_NoInvoices = "Nessuna Fattura da presentare!!! "
        End Select
    End Function
    ''' <summary>
    ''' Returns a two-line refusal for removing a donor when the chosen code is not a donor. Each
    ''' branch joins two literals with vbCrLf, so the message shows on two lines wherever the line
    ''' break is honoured.
    ''' </summary>
    Public Function S_Don_Canc_NotAllowed() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                ' Example: with "EN" the result is the sentence about choosing a code that is not
                ' a Donor, then a CR+LF pair, then "You are not enabled to do ".
                S_Don_Canc_NotAllowed = "The code you have choosen is not a Donor and you decided to remove a Donor " & vbCrLf & "You are not enabled to do "
            Case "ES"
                S_Don_Canc_NotAllowed = "El código elegido no es un donante y quiere eliminar los donantes.  " & vbCrLf & "Operación no permitida !!!! "
            Case "PO"
                S_Don_Canc_NotAllowed = "O código escolhido não é um doador e você quer eliminar o doador.  " & vbCrLf & "Operação não permitida !!!! "
            Case "FR"
                S_Don_Canc_NotAllowed = "Le code choisi est pas un donneur et que vous voulez éliminer les bailleurs de fonds. " & vbCrLf & "Opération non autorisée !!!!  "
            Case Else
                S_Don_Canc_NotAllowed = "Il codice scelto non è di un donatore e si vogliono eliminare dei donatori. " & vbCrLf & "Operazione non consentita!!!! "
        End Select
    End Function
    ''' <summary>
    ''' Returns the warning that a branch (sede) has already been entered. It is a single line in
    ''' every language.
    ''' </summary>
    Public Function S_Sede_EsisteGia() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_Sede_EsisteGia = "Branch already exists!!! "
            Case "ES"
                S_Sede_EsisteGia = "Oficina ya instalado !! "
            Case "PO"
                S_Sede_EsisteGia = "Office já instalada !! "
            Case "FR"
                S_Sede_EsisteGia = "Bureau déjà installé !! "
            Case Else
                S_Sede_EsisteGia = "Sede già inserita !! "
        End Select
    End Function
    ''' <summary>
    ''' Returns the message that a value is already in use in the database and the user cannot
    ''' proceed. Every branch mentions DataBase or Database, so that word stays the same across all
    ''' languages.
    ''' </summary>
    Public Function S_DatoUsato() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_DatoUsato = "The value is used in DataBase, you may not proceed!!!!!! "
            Case "ES"
                S_DatoUsato = "Como ya se utiliza en DataBase !!!! No se puede ir ............ "
            Case "PO"
                S_DatoUsato = "Como já utilizado na DataBase !!!! Você não pode ir ............ "
            Case "FR"
                S_DatoUsato = "Comme déjà utilisé en DataBase !!!! Vous ne pouvez pas aller ........ .. "
            Case Else
                S_DatoUsato = "Dato già utilizzato nel Database!!!! Non è possibile proseguire.......... "
        End Select
    End Function
    ''' <summary>
    ''' Returns the message that saving is blocked because the account classification is missing. EN
    ''' words this as budget lines that are not connected to the main chart of accounts.
    ''' </summary>
    Public Function S_MancaPdC() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_MancaPdC = "Budget lines is/are non connected to Main Chart of Account, save is not allowed!!!!! "
            Case "ES"
                S_MancaPdC = "Falta clasificaciones de cuentas, no se puede salvar "
            Case "PO"
                S_MancaPdC = "Houve classificações carregados de contas, você não pode salvar "
            Case "FR"
                S_MancaPdC = "Manque de comptes, vous ne pouvez pas enregistrer "
            Case Else
                S_MancaPdC = "Non è stata caricata la classificazione dei conti, non è possibile salvare!!!!! "
        End Select
    End Function
    ''' <summary>
    ''' Returns the duplicate-key message, which asks the user to replace the number. It is a single
    ''' line with a trailing space in every branch, and the FR branch has two trailing spaces.
    ''' </summary>
    Public Function S_KeyDoubled() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_KeyDoubled = "Key is doubled, please replace Number!!! "
            Case "ES"
                S_KeyDoubled = "Clave duplicada! Vuelva a colocar el número "
            Case "PO"
                S_KeyDoubled = "Chave duplicada! Substituir o número "
            Case "FR"
                S_KeyDoubled = "Dupliquer compte! Remplacer le nombre  "
            Case Else
                S_KeyDoubled = "Chiave duplicata ! Sostituire il Numero "
        End Select
    End Function
    ''' <summary>
    ''' Returns the message that the chosen account cannot be used or entered.
    ''' </summary>
    Public Function S_WrongAccount() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WrongAccount = "You cannot use this Account!!! "
            Case "ES"
                S_WrongAccount = "No se puede entrar en esta cuenta !!! "
            Case "PO"
                S_WrongAccount = "Você não pode entrar nessa conta !!! "
            Case "FR"
                S_WrongAccount = "Vous ne pouvez pas entrer dans ce compte !!! "
            Case Else
                S_WrongAccount = "Non è possibile inserire questo conto!!! "
        End Select
    End Function
    ''' <summary>
    ''' Returns a generic "wrong selection" message. The function name is spelled S_WrongSelectio,
    ''' so callers must use that exact spelling.
    ''' </summary>
    Public Function S_WrongSelectio() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WrongSelectio = "Wrong selection!!! "
            Case "ES"
                S_WrongSelectio = "Error en la selección  !!! "
            Case "PO"
                S_WrongSelectio = "Seleção erro !!! "
            Case "FR"
                S_WrongSelectio = "Erreur de Sélection !!! "
            Case Else
                S_WrongSelectio = "Errore selezione!!! "
        End Select
    End Function
    ''' <summary>
    ''' Returns a generic warning about wrong data.
    ''' </summary>
    Public Function S_WrongData() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WrongData = "Wrong Data, pay attention please!! "
            Case "ES"
                S_WrongData = "Datos incorrectos, cuidado !!!! "
            Case "PO"
                S_WrongData = "Dados incorretos, cuidado !!!! "
            Case "FR"
                S_WrongData = "Des données incorrectes, attention !!!! "
            Case Else
                S_WrongData = "Dati Errati, fai attenzione!!!! "
        End Select
    End Function
    ''' <summary>
    ''' Returns the message that the expenditure detail contains an error.
    ''' </summary>
    Public Function S_WrongExp() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WrongExp = "Check expenditures, there is an error!!!! "
            Case "ES"
                S_WrongExp = "Error en detalle los costos !!!! "
            Case "PO"
                S_WrongExp = "Erro em detalhe os custos !!!! "
            Case "FR"
                S_WrongExp = "Erreur en détail les coûts !!!! "
            Case Else
                S_WrongExp = "Errore nel dettaglio delle spese!!!! "
        End Select
    End Function
    ''' <summary>
    ''' Returns the message that no budget revision exists and its date must be entered first. The
    ''' Italian text says the date is needed before going on.
    ''' </summary>
    Public Function S_WrongDateAmend() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WrongDateAmend = "Amendment is missing, please enter date!!!! "
            Case "ES"
                S_WrongDateAmend = "No hay una revisión del Presupuesto, Enter fecha de revisión !!! "
            Case "PO"
                S_WrongDateAmend = "Não há nenhuma revisão do Orçamento, Enter data de revisão !!! "
            Case "FR"
                S_WrongDateAmend = "Il n'y a pas de révision du Budget, Entrez la date de révision !!! "
            Case Else
                S_WrongDateAmend = "Non esiste la revisione di Budget, Inserire prima la data di revisione!!! "
        End Select
    End Function
    ''' <summary>
    ''' Returns the message that the NGO budget is missing. The ES, PO, FR and Italian texts also
    ''' say that the office (sede) has not loaded it.
    ''' </summary>
    Public Function S_NgoBdgtMiss() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_NgoBdgtMiss = "NGO's Budget is missing "
            Case "ES"
                S_NgoBdgtMiss = "El asiento  no cargar Presupuesto de la ONG  "
            Case "PO"
                S_NgoBdgtMiss = "A sede não carregou Orçamento a ONG  "
            Case "FR"
                S_NgoBdgtMiss = "Le siègene pas téléchargé les Budget de ONG   "
            Case Else
                S_NgoBdgtMiss = "La sede non ha caricato il Budget dell'ONG "
        End Select
    End Function
    ''' <summary>
    ''' Returns the prompt asking the user to select a row.
    ''' </summary>
    Public Function S_Select_Row() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_Select_Row = "Select a Row!!! "
            Case "ES"
                S_Select_Row = "Seleccionar una línea !!! "
            Case "PO"
                S_Select_Row = "Selecione uma linha !!! "
            Case "FR"
                S_Select_Row = "Sélectionnez une ligne !!! "
            Case Else
                S_Select_Row = "Seleziona una riga!!! "
        End Select
    End Function
    ''' <summary>
    ''' Returns the prompt to choose a currency. It has no exclamation marks in any language.
    ''' </summary>
    Public Function S_SelCurr() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_SelCurr = "Choose currency "
            Case "ES"
                S_SelCurr = "Selecciona moneda "
            Case "PO"
                S_SelCurr = "Seleciona uma moeda "
            Case "FR"
                S_SelCurr = "Choisir la devise "
            Case Else
                S_SelCurr = "Seleziona la valuta "
        End Select
    End Function
    ''' <summary>
    ''' Returns the prompt to choose a donor.
    ''' </summary>
    Public Function S_SelDonor() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_SelDonor = "Please choose donor "
            Case "ES"
                S_SelDonor = "Seleccione el Donante "
            Case "PO"
                S_SelDonor = "Selecione o Doador "
            Case "FR"
                S_SelDonor = "Sélectionnez le Donateur "
            Case Else
                S_SelDonor = "Seleziona il Donatore "
        End Select
    End Function
    ''' <summary>
    ''' Returns the prompt to choose a project.
    ''' </summary>
    Public Function S_SelProj() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_SelProj = "Please choose Project "
            Case "ES"
                S_SelProj = "Seleccione el proyecto "
            Case "PO"
                S_SelProj = "Selecione o projeto "
            Case "FR"
                S_SelProj = "Sélectionnez le projet "
            Case Else
                S_SelProj = "Seleziona il progetto "
        End Select
    End Function
    ''' <summary>
    ''' Returns the message that an amount is wrong. Only EN and Italian add exclamation marks.
    ''' </summary>
    Public Function S_WrongAmount() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_WrongAmount = "Amount is wrong!!! "
            Case "ES"
                S_WrongAmount = "Monto incorrecta "
            Case "PO"
                S_WrongAmount = "Valor errado "
            Case "FR"
                S_WrongAmount = "Montant inexact "
            Case Else
                S_WrongAmount = "Importo errato!!! "
        End Select
    End Function
    ''' <summary>
    ''' Returns the prompt to choose a branch. EN says Branch, and the other languages use office,
    ''' location or sede.
    ''' </summary>
    Public Function S_SelBranch() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_SelBranch = "Please choose a Branch "
            Case "ES"
                S_SelBranch = "Seleccionar un oficina !!! "
            Case "PO"
                S_SelBranch = "Selecione um local !!! "
            Case "FR"
                S_SelBranch = "Choisissez un emplacement !!! "
            Case Else
                S_SelBranch = "Seleziona una sede!!! "
        End Select
    End Function
    ''' <summary>
    ''' Returns a confirmation question shown before importing expense-recovery forecasts from an
    ''' Excel file. It warns that the import works per branch and that the file may hold only one
    ''' branch.
    ''' </summary>
    Public Function S_SicFinPlanExpRec() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                ' The EN text has two vbCrLf separators, so it shows as three lines. The ES, PO,
                ' FR and Italian texts each have four separators and show as five lines, so the
                ' same message has a different height depending on the language.
                S_SicFinPlanExpRec = "Expenditures recovery for the Branch in the file will replace old records, they will be erased! " & vbCrLf & "Branch is selected from excel file it could contaimn only one, to avoid confusion " & vbCrLf & " Should proceed? "
            Case "ES"
                S_SicFinPlanExpRec = "Ellos se cobrarán todas las previsiones de recuperación de costos Ong " & vbCrLf & "asiento en el archivo que está importando " & vbCrLf & "El procesamiento se realiza por el sitio " & vbCrLf & "y el archivo de Excel puede contener sólo un sede  " & vbCrLf & " Estás seguro?  "
            Case "PO"
                S_SicFinPlanExpRec = "Eles serão cobradas todas as previsões de recuperação custa Ong " & vbCrLf & "assento no arquivo que você está importando " & vbCrLf & "O processamento é feito pelo site de " & vbCrLf & "eo arquivo excel pode conter apenas um sede  " & vbCrLf & " Você tem certeza?  "
            Case "FR"
                S_SicFinPlanExpRec = "Ils seront facturés toutes les prévisions de reprise coûte Ong " & vbCrLf & "siège dans le fichier que vous importez " & vbCrLf & "Le traitement est effectué par site " & vbCrLf & "et le fichier Excel peut contenir qu'un seul siège " & vbCrLf & "vous êtes sûr?  "
            ' The Italian fallback ends with "SEI SICURO ? ", so like every branch it ends in a
            ' question that suits a yes/no prompt.
            Case Else
                S_SicFinPlanExpRec = "Saranno ricaricate tutte le previsioni di Recupero Oneri Ong  " & vbCrLf & "della sede contenuta nel file che stai per importare  " & vbCrLf & "L'elaborazione è fatta per sede  " & vbCrLf & "ed il file di excel può contenere una sola sede " & vbCrLf & "SEI  SICURO ? "
        End Select
    End Function
    ''' <summary>
    ''' Returns the short completion notice. Only EN adds exclamation marks. Example: with "PO" the
    ''' result is "Feito ", and with any code outside the four listed the result is "Fatto ".
    ''' </summary>
    Public Function S_Done() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                S_Done = "Done!!!!! "
            Case "ES"
                S_Done = "Hecho "
            Case "PO"
                S_Done = "Feito "
            Case "FR"
                S_Done = "Terminé "
            Case Else
                S_Done = "Fatto "
        End Select
    End Function
End Module
