' Returns short user-interface texts in the language held in Id_LinguaClient: budget validation
' errors, confirmation questions and keyboard-shortcut hints. Every function stands alone and
' follows one pattern. It reads Id_LinguaClient at call time, matches it against "EN", "ES", "PO"
' and "FR" in a Select Case, and assigns the matching literal to the function name. Any other
' value falls to Case Else and yields the Italian text. Nothing is cached, so a change to
' Id_LinguaClient shows on the next call. Most texts end in a space, so callers can append further
' words directly.
Partial Module ModuleTraduzioni


    ''' <summary>
    ''' Message for a budget that cannot be found. Like every function here, it only returns text,
    ''' and whatever check decided the budget is absent lives with the caller.
    ''' </summary>
    Public Function S_NoBudget() As String

        ' With Resume Next, an error while reading the language code does not reach the caller. If
        ' no branch then assigns a value, the function returns Nothing, the default for String,
        ' instead of raising.
        On Error Resume Next

        ' The match follows the project's Option Compare setting. Under the default binary mode
        ' the codes are case-sensitive, so "en" or "Fr" would not match and would get the Italian
        ' text.
        Select Case Id_LinguaClient

            Case "EN"
                S_NoBudget = "Budget does not exists!!! "

            Case "ES"
                S_NoBudget = "Presupuesto no existe!!! "

            Case "PO"
                S_NoBudget = "O orçamento não existe!!! "

            ' Worked case: with Id_LinguaClient = "FR", this is the fourth Case tried and it
            ' matches, so the result is "Budget ne existe pas!!! " with its trailing space.
            Case "FR"
                S_NoBudget = "Budget ne existe pas!!! "

            ' Case Else makes Italian the default language. A new language needs a Case added here
            ' and in every other function of the module, or that language silently falls back to
            ' Italian.
            Case Else
                S_NoBudget = "Il Budget non esiste "

        End Select

    End Function

    ''' <summary>
    ''' Error text for a budget item that was not supplied. The Italian fallback ends in two spaces
    ''' while the translations end in one, so callers that compare or measure the result should not
    ''' assume a fixed length.
    ''' </summary>
    Public Function S_MancaConto() As String

        On Error Resume Next

        Select Case Id_LinguaClient

            Case "EN"
                S_MancaConto = "Budget Item is missing!!! "

            Case "ES"
                S_MancaConto = "Falta el rubro!!! "

            Case "PO"
                S_MancaConto = "Orçamento item está faltando!!! "

            Case "FR"
                S_MancaConto = "Poste budgétaire est manquant!!! "

            Case Else
                S_MancaConto = "Manca il conto!!!  "

        End Select

    End Function


    ''' <summary>
    ''' Asks the user to pick a budget item. It is the prompt form of the missing-item message
    ''' returned by S_MancaConto.
    ''' </summary>
    Public Function S_ScegliConto() As String

        On Error Resume Next

        Select Case Id_LinguaClient

            Case "EN"
                S_ScegliConto = "Select Budget Item!!! "

            Case "ES"
                S_ScegliConto = "Seleccione el rubro!!! "

            Case "PO"
                S_ScegliConto = "Selecione o item do orçamento!!! "

            Case "FR"
                S_ScegliConto = "Sélectionnez le poste budgétaire!!! "

            Case Else
                S_ScegliConto = "Scegli il conto!!!  "

        End Select

    End Function
    ''' <summary>
    ''' Prompt for screens where either a budget item or a badge will do. The word Badge is kept
    ''' untranslated in all five variants.
    ''' </summary>
    Public Function S_ScegliQualcosa() As String

        On Error Resume Next

        Select Case Id_LinguaClient

            Case "EN"
                S_ScegliQualcosa = "Select Budget Item Or Badge !!! "

            Case "ES"
                S_ScegliQualcosa = "Falta el rubro y el Badge!!! "

            Case "PO"
                S_ScegliQualcosa = "Orçamento y Badge está faltando!!! "

            Case "FR"
                S_ScegliQualcosa = "Poste budgétaire ou Badgeest manquant!!! "

            Case Else
                S_ScegliQualcosa = "Scegli un conto Oppure un Badge!!!  "

        End Select

    End Function

    ''' <summary>
    ''' Error text for a missing project. It uses the same five-way dispatch, with Italian as the
    ''' fallback.
    ''' </summary>
    Public Function S_MancaProgetto() As String

        On Error Resume Next

        Select Case Id_LinguaClient

            Case "EN"
                S_MancaProgetto = "Project is missing!!! "

            Case "ES"
                S_MancaProgetto = "Falta el proyecto!!! "

            Case "PO"
                S_MancaProgetto = "Projecto está faltando!!! "

            Case "FR"
                S_MancaProgetto = "Projet est manquant!!! "

            Case Else
                S_MancaProgetto = "Manca il progetto!!!  "

        End Select

    End Function

    ''' <summary>
    ''' Error text for a missing currency. The Portuguese and French variants put a space before the
    ''' exclamation marks, while the others do not.
    ''' </summary>
    Public Function S_MancaValuta() As String

        On Error Resume Next

        Select Case Id_LinguaClient

            Case "EN"
                S_MancaValuta = "Currency is missing!!! "

            Case "ES"
                S_MancaValuta = "Moneda falta!!! "

            Case "PO"
                S_MancaValuta = "Moeda está faltando !!! "

            Case "FR"
                S_MancaValuta = "Devise manque !!! "

            Case Else
                S_MancaValuta = "Manca la Valuta!!!  "

        End Select

    End Function


    ''' <summary>
    ''' Returns a sentence fragment, not a full message. Every variant starts and ends with spaces
    ''' so it can sit between two values. For example, "A" &amp; S_RegDel() &amp; "B" under "EN"
    ''' yields "A record dated  B", keeping the double space after the word.
    ''' </summary>
    Public Function S_RegDel() As String

        On Error Resume Next

        Select Case Id_LinguaClient

            Case "EN"
                S_RegDel = " record dated  "

            Case "ES"
                S_RegDel = " registro con fecha  "

            Case "PO"
                S_RegDel = " ficha datada  "

            Case "FR"
                S_RegDel = " fiche datée  "

            Case Else
                ' The Italian fragment keeps the same leading and trailing spaces as the
                ' translations, so concatenation reads the same whichever branch runs.
                S_RegDel = " registrazione del  "

        End Select

    End Function

    ''' <summary>
    ''' Error text for a missing branch or office. The function has no parameters, so the text never
    ''' names which branch was expected.
    ''' </summary>
    Public Function S_MancaSede() As String

        On Error Resume Next

        Select Case Id_LinguaClient

            Case "EN"
                S_MancaSede = "Branch is missing!!! "

            Case "ES"
                S_MancaSede = "Oficina falta!!! "

            Case "PO"
                S_MancaSede = "O Office está faltando !!! "

            Case "FR"
                S_MancaSede = "Bureau manque !!! "

            Case Else
                S_MancaSede = "Manca la sede!!!  "

        End Select

    End Function
    ''' <summary>
    ''' Warning that a project already has records in the accounts. The function performs no lookup;
    ''' it only supplies the wording once a caller has found such records.
    ''' </summary>
    Public Function S_InfoProgUsato() As String

        On Error Resume Next

        Select Case Id_LinguaClient

            Case "EN"
                S_InfoProgUsato = "This project has records in your book-keeping!!!!! "

            Case "ES"
                S_InfoProgUsato = "Este proyecto cuenta con registros de contabilidad!!! "

            Case "PO"
                S_InfoProgUsato = "Este projeto tem registros na contabilidade !!! "

            Case "FR"
                S_InfoProgUsato = "Ce projet a des dossiers en tenue de livres !!! "

            Case Else
                S_InfoProgUsato = "Progetto gestito in contabilità!!!!!  "

        End Select

    End Function
    ''' <summary>
    ''' Two-line confirmation. vbCrLf separates the completion notice from the instruction to note
    ''' the record numbers and press OK, so it suits a dialog that renders line breaks.
    ''' </summary>
    Public Function S_RegistraOk() As String

        On Error Resume Next

        Select Case Id_LinguaClient

            Case "EN"
                ' For "EN" the result is "Records are completed.. ", then a carriage return and
                ' line feed, then "Keep Record Nr. and press OK  ". The break is joined at run
                ' time, not stored in the literal.
                S_RegistraOk = "Records are completed.. " & vbCrLf & "Keep Record Nr. and press OK  "

            Case "ES"
                S_RegistraOk = "Los registros se completaron ..  " & vbCrLf & "Mantenga Registro Nr. y pulse OK  "

            Case "PO"
                S_RegistraOk = "Os registros são concluída ..  " & vbCrLf & "Mantenha Gravar Nr. e pressione OK "

            Case "FR"
                S_RegistraOk = "Les dossiers sont complétés ..  " & vbCrLf & "Gardez la fiche Nr. et appuyez sur OK "

            Case Else
                S_RegistraOk = "Registrazione completa..... " & vbCrLf & "Prendi nota dei numeri di registrazioe e clicca OK "

        End Select

    End Function

    ''' <summary>
    ''' Prompt asking the user to choose the debit or the credit side. None of its variants contain
    ''' exclamation marks, unlike the error texts above.
    ''' </summary>
    Public Function S_DebitoCredito() As String

        On Error Resume Next

        Select Case Id_LinguaClient

            Case "EN"
                S_DebitoCredito = "Select Debit or Credit "

            Case "ES"
                S_DebitoCredito = "Seleccione débito o de crédito "

            Case "PO"
                S_DebitoCredito = "Escolha um débito ou crédito "

            Case "FR"
                S_DebitoCredito = "Sélectionnez débit ou de crédit "

            Case Else
                S_DebitoCredito = "Seleziona Debito o Credito "

        End Select

    End Function
    ''' <summary>
    ''' Error text for an invalid amount. It returns the same wording whatever amount triggered it,
    ''' so any detail about the bad value has to be appended by the caller.
    ''' </summary>
    Public Function S_ErrImporto() As String

        On Error Resume Next

        Select Case Id_LinguaClient

            Case "EN"
                S_ErrImporto = "Amount is wrong! "

            Case "ES"
                S_ErrImporto = "Importe que está mal! "

            Case "PO"
                S_ErrImporto = "Montante é errado! "

            Case "FR"
                S_ErrImporto = "Montant est faux! "

            Case Else
                S_ErrImporto = "Errore importi rendicontati! "

        End Select

    End Function
    ''' <summary>
    ''' Message for when the total reported to the donor is greater than the total spent. The
    ''' comparison that decides this is not made here.
    ''' </summary>
    Public Function S_SpesoEccessivo() As String

        On Error Resume Next

        Select Case Id_LinguaClient

            Case "EN"
                S_SpesoEccessivo = "Total Amount reported to Donor  exceeds Total spent "

            Case "ES"
                S_SpesoEccessivo = "Monto total reportado Donantes excede total consumido "

            Case "PO"
                S_SpesoEccessivo = "Valor Total relatado para Donor excede total gasto "

            Case "FR"
                S_SpesoEccessivo = "Montant total rapporté donateurs dépasse total dépensé "

            Case Else
                S_SpesoEccessivo = "Il totale è maggiore dello speso.... "

        End Select

    End Function
    ''' <summary>
    ''' Message refusing changes to a locked record. It returns only text and does not itself block
    ''' the edit.
    ''' </summary>
    Public Function S_RcdLocked() As String

        On Error Resume Next

        Select Case Id_LinguaClient

            Case "EN"
                S_RcdLocked = "Record is locked, any change is not authorized !!!!  "

            Case "ES"
                S_RcdLocked = "Registro está bloqueado, no está autorizado ningún cambio !!!! "

            Case "PO"
                S_RcdLocked = "Registro está bloqueado, qualquer mudança não está autorizado !!!! "

            Case "FR"
                S_RcdLocked = "Enregistrement est verrouillé, tout changement est pas autorisé !!!! "

            Case Else
                S_RcdLocked = "Record Bloccato, non è possibile correggere !!!!! "

        End Select

    End Function
    ''' <summary>
    ''' First of the keyboard-hint labels. These functions bind no keys; they only return the label.
    ''' The same key appears in several hints with different meanings: Ctrl+A for add and for
    ''' checked records, Ctrl+D for clear and for delete, Ctrl+Z for select all and for flag all,
    ''' Ctrl+X for undo selection and for remove flag. Pick the helper that matches the key the form
    ''' actually handles.
    ''' </summary>
    Public Function S_InfoCtrlA_Add() As String

        On Error Resume Next

        Select Case Id_LinguaClient

            Case "EN"
                S_InfoCtrlA_Add = "<Ctrl> + A to Add "

            Case "ES"
                S_InfoCtrlA_Add = "<Ctrl> + A para Añadir "

            Case "PO"
                S_InfoCtrlA_Add = "<Ctrl> + A para adicionar "

            Case "FR"
                S_InfoCtrlA_Add = "<Ctrl> + A à Ajouter "

            Case Else
                S_InfoCtrlA_Add = "<Ctrl> + A per Aggiungere "

        End Select

    End Function
    ''' <summary>
    ''' Hint that Ctrl+D clears the list. Compare S_InfoCtrlD_Delete, which labels the same key as
    ''' delete.
    ''' </summary>
    Public Function S_InfoCtrlD_Del() As String

        On Error Resume Next

        Select Case Id_LinguaClient

            Case "EN"
                S_InfoCtrlD_Del = "<Ctrl> + D to Clear list "

            Case "ES"
                S_InfoCtrlD_Del = "<Ctrl> + D Borrar la lista  "

            Case "PO"
                S_InfoCtrlD_Del = "<Ctrl> + D para lista clara "

            Case "FR"
                S_InfoCtrlD_Del = "<Ctrl> + D pour Effacer la liste "

            Case Else
                S_InfoCtrlD_Del = "<Ctrl> + D Azzera elenco  "

        End Select

    End Function
    ''' <summary>
    ''' Hint that Ctrl+Z selects every row. It pairs with S_InfoCtrlX_UnSelectAll, which labels the
    ''' reverse action.
    ''' </summary>
    Public Function S_InfoCtrlZ_SelectAll() As String

        On Error Resume Next

        Select Case Id_LinguaClient

            Case "EN"
                S_InfoCtrlZ_SelectAll = "<Ctrl> + Z to select all rows  "

            Case "ES"
                S_InfoCtrlZ_SelectAll = "<Ctrl> + Z para seleccionar todas las filas "

            Case "PO"
                S_InfoCtrlZ_SelectAll = "<Ctrl> + Z para selecionar todas as linhas "

            Case "FR"
                S_InfoCtrlZ_SelectAll = "<Ctrl> + Z pour sélectionner toutes les lignes "

            Case Else
                S_InfoCtrlZ_SelectAll = "<Ctrl> + Z per selezionare tutto "

        End Select

    End Function
    ''' <summary>
    ''' Hint that Ctrl+X undoes the selection of all rows. It is the counterpart of
    ''' S_InfoCtrlZ_SelectAll.
    ''' </summary>
    Public Function S_InfoCtrlX_UnSelectAll() As String

        On Error Resume Next

        Select Case Id_LinguaClient

            Case "EN"
                S_InfoCtrlX_UnSelectAll = "<Ctrl> + X to Undo selection of all  rows "

            Case "ES"
                S_InfoCtrlX_UnSelectAll = "<Ctrl> + X para anular la selección de todas las filas "

            Case "PO"
                S_InfoCtrlX_UnSelectAll = "<Ctrl> + X para desfazer seleção de todas as linhas "

            Case "FR"
                S_InfoCtrlX_UnSelectAll = "<Ctrl> + X pour annuler la sélection de toutes les lignes "

            Case Else
                S_InfoCtrlX_UnSelectAll = "<Ctrl> + X per deselezionare tutto "

        End Select

    End Function
    ''' <summary>
    ''' Hint that Ctrl+D deletes. This is a separate text from S_InfoCtrlD_Del, although both begin
    ''' with the same key label.
    ''' </summary>
    Public Function S_InfoCtrlD_Delete() As String

        On Error Resume Next

        Select Case Id_LinguaClient

            Case "EN"
                S_InfoCtrlD_Delete = "<Ctrl> + D To Delete   "

            Case "ES"
                S_InfoCtrlD_Delete = "<Ctrl> + D para eliminar "

            Case "PO"
                S_InfoCtrlD_Delete = "<Ctrl> + D para excluir "

            Case "FR"
                S_InfoCtrlD_Delete = "<Ctrl> + D pour supprimer "

            Case Else
                S_InfoCtrlD_Delete = "<Ctrl> + D Per cancellare   "

        End Select

    End Function
    ''' <summary>
    ''' Hint that Ctrl+Z flags every row. It pairs with S_InfoCtrlX_UnFlagAll and with the
    ''' confirmation question from S_Ask_FlagAll.
    ''' </summary>
    Public Function S_InfoCtrlZ_FlagtAll() As String

        On Error Resume Next

        Select Case Id_LinguaClient

            Case "EN"
                S_InfoCtrlZ_FlagtAll = "<Ctrl> + Z to Flag all rows "

            Case "ES"
                S_InfoCtrlZ_FlagtAll = "<Ctrl> + Z para marcar todas las filas "

            Case "PO"
                S_InfoCtrlZ_FlagtAll = "<Ctrl> + Z para marcar todas as linhas "

            Case "FR"
                S_InfoCtrlZ_FlagtAll = "<Ctrl> + Z pour marquer toutes les lignes "

            Case Else
                S_InfoCtrlZ_FlagtAll = "<Ctrl> + Z per spuntare tutte le righe "

        End Select

    End Function
    ''' <summary>
    ''' Yes/no question about flagging all rows. Only the Portuguese variant ends with a trailing
    ''' space; the others end on the question mark.
    ''' </summary>
    Public Function S_Ask_FlagAll() As String

        On Error Resume Next

        Select Case Id_LinguaClient

            Case "EN"
                S_Ask_FlagAll = "Enter Flag in all rows ?"

            Case "ES"
                S_Ask_FlagAll = "Marcar todas las filas ?"

            Case "PO"
                S_Ask_FlagAll = "Marcar todas as linhas ? "

            Case "FR"
                S_Ask_FlagAll = "Marquer toutes les lignes ?"

            Case Else
                S_Ask_FlagAll = "Vuoi spuntare tutte le righe ?"

        End Select

    End Function
    ''' <summary>
    ''' Question about selecting all rows. As in S_Ask_FlagAll, only the Portuguese variant carries
    ''' a trailing space.
    ''' </summary>
    Public Function S_Ask_SelectAll() As String

        On Error Resume Next

        Select Case Id_LinguaClient

            Case "EN"
                S_Ask_SelectAll = "Select  all rows ?"

            Case "ES"
                S_Ask_SelectAll = "Todas las filas ?"

            Case "PO"
                S_Ask_SelectAll = "Todas as linhas ? "

            Case "FR"
                S_Ask_SelectAll = "Toutes les lignes ?"

            Case Else
                S_Ask_SelectAll = "Vuoi selezionare tutte le righe ?"

        End Select

    End Function
    ''' <summary>
    ''' Asks whether loaded movements should be verified and flagged automatically. The function
    ''' returns only the question; any checking happens after the caller gets the user's answer.
    ''' </summary>
    Public Function S_Ask_ChechAndFlag() As String

        On Error Resume Next

        Select Case Id_LinguaClient

            Case "EN"
                S_Ask_ChechAndFlag = "Would you like verify and enter check automatically?"

            Case "ES"
                S_Ask_ChechAndFlag = "Te gustaría verificar y entrar compruebe automáticamente?"

            Case "PO"
                S_Ask_ChechAndFlag = "Você gostaria de verificar e entrar verificar automaticamente?"

            Case "FR"
                S_Ask_ChechAndFlag = "Voulez-vous vérifier et entrer vérifier automatiquement?"

            Case Else
                S_Ask_ChechAndFlag = "Verifico i movimenti caricati e li spunto automaticamente?"

        End Select

    End Function
    ''' <summary>
    ''' Question about removing the flag from all rows. It is the reverse of S_Ask_FlagAll and pairs
    ''' with the Ctrl+X hint from S_InfoCtrlX_UnFlagAll.
    ''' </summary>
    Public Function S_Ask_UnFlagtAll() As String

        On Error Resume Next

        Select Case Id_LinguaClient

            Case "EN"
                S_Ask_UnFlagtAll = "Remove Flag in all rows ?"

            Case "ES"
                S_Ask_UnFlagtAll = "Quite la marca de todas las filas ?"

            Case "PO"
                S_Ask_UnFlagtAll = "Retire a marca de verificação em todas as linhas ? "

            Case "FR"
                S_Ask_UnFlagtAll = "Retirez la coche dans tous les mouvements ?"

            Case Else
                S_Ask_UnFlagtAll = "Vuoi togliere la spunta a tutte le righe ?"

        End Select

    End Function
    ''' <summary>
    ''' Hint that Ctrl+X removes the flag from every row. This is the same key label that
    ''' S_InfoCtrlX_UnSelectAll uses for undoing a selection.
    ''' </summary>
    Public Function S_InfoCtrlX_UnFlagAll() As String

        On Error Resume Next

        Select Case Id_LinguaClient

            Case "EN"
                S_InfoCtrlX_UnFlagAll = "<Ctrl> + X to remove Flag from  all  rows "

            Case "ES"
                S_InfoCtrlX_UnFlagAll = "<Ctrl> + X Quite la marca de verificación en todos los movimientos "

            Case "PO"
                S_InfoCtrlX_UnFlagAll = "<Ctrl> + X Retire a marca de verificação em todos os movimentos "

            Case "FR"
                S_InfoCtrlX_UnFlagAll = "<Ctrl> + X Retirez la coche dans tous les mouvements "

            Case Else
                S_InfoCtrlX_UnFlagAll = "<Ctrl> + X per Annullare la spunta a tutti i movimenti "

        End Select

    End Function
    ''' <summary>
    ''' Hint that Ctrl+A shows checked records. Together with the Ctrl+B and Ctrl+E hints below it
    ''' forms a three-way view of checked, unchecked and all records.
    ''' </summary>
    Public Function S_InfoCtrlA_Checked() As String

        On Error Resume Next

        Select Case Id_LinguaClient

            Case "EN"
                S_InfoCtrlA_Checked = "<Ctrl> + A Checked Records   "

            Case "ES"
                S_InfoCtrlA_Checked = "<Ctrl> + A Los movimientos comprobado "

            ' The Portuguese variant writes the key as <CTRL> in capitals. Code that searches
            ' these labels for "<Ctrl>" with a case-sensitive comparison will not find it.
            Case "PO"
                S_InfoCtrlA_Checked = "<CTRL> + A Movimentos comprobado "

            Case "FR"
                S_InfoCtrlA_Checked = "<Ctrl> + A Mouvements vérifier "

            Case Else
                S_InfoCtrlA_Checked = "<Ctrl> + A Movimenti spuntati   "

        End Select

    End Function
    ''' <summary>
    ''' Hint that Ctrl+B shows records that are not checked. The Portuguese variant again spells the
    ''' key as &lt;CTRL&gt;.
    ''' </summary>
    Public Function S_InfoCtrlB_UnChecked() As String

        On Error Resume Next

        Select Case Id_LinguaClient

            Case "EN"
                S_InfoCtrlB_UnChecked = "<Ctrl> + B Un-Checked Records "

            Case "ES"
                S_InfoCtrlB_UnChecked = "<Ctrl> + B Movimientos no surgieron "

            Case "PO"
                S_InfoCtrlB_UnChecked = "<CTRL> + B Movimentos não surgiram "

            Case "FR"
                S_InfoCtrlB_UnChecked = "<Ctrl> + B Mouvements pas surgi "

            Case Else
                S_InfoCtrlB_UnChecked = "<Ctrl> + B Movimenti non spuntati   "

        End Select

    End Function
    ''' <summary>
    ''' Hint that Ctrl+E shows all records, which completes the checked and unchecked pair above.
    ''' </summary>
    Public Function S_InfoCtrlE_All() As String

        On Error Resume Next

        Select Case Id_LinguaClient

            Case "EN"
                S_InfoCtrlE_All = "<Ctrl> + E All Records "

            Case "ES"
                S_InfoCtrlE_All = "<Ctrl> + E Todos los movimientos "

            Case "PO"
                S_InfoCtrlE_All = "<Ctrl> + E todos os movimentos "

            Case "FR"
                S_InfoCtrlE_All = "<Ctrl> + E Tous les mouvements "

            Case Else
                S_InfoCtrlE_All = "<Ctrl> + E Tutti i movimenti   "

        End Select

    End Function
    ''' <summary>
    ''' Hint that a double-click opens a record for correction. It describes a mouse action, not a
    ''' key, so it has no &lt;Ctrl&gt; prefix.
    ''' </summary>
    Public Function S_Info_DblClick() As String

        On Error Resume Next

        Select Case Id_LinguaClient

            Case "EN"
                S_Info_DblClick = "DoubleClick to modify  record  "

            Case "ES"
                S_Info_DblClick = "DoubleClick para corregir "

            Case "PO"
                S_Info_DblClick = "DoubleClick para corrigir "

            Case "FR"
                S_Info_DblClick = "DoubleClick pour corriger "

            Case Else
                S_Info_DblClick = "DoubleClick per correggere   "

        End Select

    End Function
    ''' <summary>
    ''' Hint that Ctrl+F filters by project. The Italian fallback ends in two spaces, while the
    ''' translations end in one.
    ''' </summary>
    Public Function S_InfoCtrlF_Project() As String

        On Error Resume Next

        Select Case Id_LinguaClient

            Case "EN"
                S_InfoCtrlF_Project = "<Ctrl> + F to filter by project "

            Case "ES"
                S_InfoCtrlF_Project = "<Ctrl> + F a filtrar proyecto "

            Case "PO"
                S_InfoCtrlF_Project = "<Ctrl> + F para filtrar por projeto "

            Case "FR"
                S_InfoCtrlF_Project = "<Ctrl> + F pour filtrer par projet "

            Case Else
                S_InfoCtrlF_Project = "<Ctrl> + F Per filtrare per progetto  "

        End Select

    End Function
    ''' <summary>
    ''' Hint that a double-click filters. It shares the double-click gesture with S_Info_DblClick,
    ''' so a screen should show only the one that matches its handler.
    ''' </summary>
    Public Function S_InfoDbC_F() As String

        On Error Resume Next

        Select Case Id_LinguaClient

            Case "EN"
                S_InfoDbC_F = "DoubleClick to filter  "

            Case "ES"
                S_InfoDbC_F = "DoubleClick a filtrar  "

            Case "PO"
                S_InfoDbC_F = "DoubleClick para filtrar "

            Case "FR"
                S_InfoDbC_F = "DoubleClick pour filtrer  "

            Case Else
                S_InfoDbC_F = "DoubleClick Per filtrare   "

        End Select

    End Function
    ''' <summary>
    ''' Hint that Ctrl+N records an exchange difference. The Portuguese variant leaves Exchange
    ''' Difference in English, while the other translations render it in their own language.
    ''' </summary>
    Public Function S_InfoCtrlN_ExcDiff() As String

        On Error Resume Next

        Select Case Id_LinguaClient

            Case "EN"
                S_InfoCtrlN_ExcDiff = "<Ctrl> + N to enter Exchange Difference "

            Case "ES"
                S_InfoCtrlN_ExcDiff = "<Ctrl> + N para Registre Diferencia de Cambio "

            Case "PO"
                S_InfoCtrlN_ExcDiff = "<Ctrl> + N para registrar o Exchange Difference "

            Case "FR"
                S_InfoCtrlN_ExcDiff = "<Ctrl> + N pour inscrire échange Différence "

            Case Else
                S_InfoCtrlN_ExcDiff = "<Ctrl> + N per Registrare Differenza Cambio  "

        End Select

    End Function
    ''' <summary>
    ''' Despite EnterAmount in its name, the text in every language describes recording a transfer
    ''' or reversal to another account. Read the strings, not the name, when choosing this label.
    ''' </summary>
    Public Function S_InfoCtrlG_EnterAmount() As String

        On Error Resume Next

        Select Case Id_LinguaClient

            Case "EN"
                S_InfoCtrlG_EnterAmount = "<Ctrl> + G to enter a diversion to another account "

            Case "ES"
                S_InfoCtrlG_EnterAmount = "<Ctrl> + G para el registro de una transferencia "

            Case "PO"
                S_InfoCtrlG_EnterAmount = "<Ctrl> + G para registo de uma transmissão "

            Case "FR"
                S_InfoCtrlG_EnterAmount = "<Ctrl> + G pour l'enregistrement d'un transfert "

            Case Else
                S_InfoCtrlG_EnterAmount = "<Ctrl> + G per Inserire registrazione di storno   "

        End Select

    End Function

End Module
