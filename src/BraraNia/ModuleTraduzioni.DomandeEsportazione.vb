' Returns the text of each export, import, bookkeeping and budget prompt or warning in the
' language selected by Id_LinguaClient. Every function reads that shared value and picks a branch
' with Select Case: "EN" gives English, "ES" Spanish, "PO" Portuguese and "FR" French. Any other
' value, including an empty string or Nothing, falls through to the Italian text in Case Else. No
' function takes arguments or keeps state, so they can be called in any order, and a change to
' Id_LinguaClient affects every later result at once.
Partial Module ModuleTraduzioni

    ''' <summary>
    ''' Gives the label placed before a credit-note number; every branch ends in spaces so a number
    ''' joined after it stays separated, e.g. the English label followed by 12 reads "Credit Note
    ''' Nr.   12".
    ''' </summary>
    Function S_InfoAccreditoNr() As String
        ' On Error Resume Next stops an error raised in this function from reaching the caller;
        ' the same guard opens every function in this file.
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                ' The English label carries three trailing spaces while the others carry one, so
                ' the label width differs by language.
                Return "Credit Note Nr.   "
            Case "ES"
                Return "Nota de Crédito Nr. "
            Case "PO"
                ' The ES and PO branches return the same text here.
                Return "Nota de Crédito Nr. "
            Case "FR"
                Return "Note de crédit Nr. "
            ' Case Else covers Italian and any unmatched code, so a new language must get its own
            ' Case above it in every function, or it will get the Italian text.
            Case Else
                Return "Accredito Nr. "
        End Select
    End Function

    ''' <summary>
    ''' Warning for an export that met errors; the foreign texts say data will stay in the main
    ''' database, while the Italian one only says deletion is not possible.
    ''' </summary>
    Function S_WarnErrArchive() As String
        On Error Resume Next

        Select Case Id_LinguaClient

            Case "EN"
                Return "Some errors encountered during export, data will not be removed from main Database!!! "
            Case "ES"
                Return "Algunos errores encontrados durante la exportación, los datos no se eliminarán de la base de datos principal !!! "
            Case "PO"
                Return "Alguns erros encontrados durante a exportação, os dados não serão removidos do banco de dados principal !!! "
            Case "FR"
                Return "Certaines erreurs rencontrées lors de l'exportation, les données ne seront pas supprimés de la base de données principale !!! "
            Case Else
                Return "Sono stati individuati degli errori, non è possibile eliminare!!! "
        End Select
    End Function

    ''' <summary>
    ''' Warning about interim dates; every branch ends with a space so text joined after it stays
    ''' separated, and the Italian text says the dates are missing rather than asking for them.
    ''' </summary>
    Function S_WarnDateInterim() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                Return "Insert interim dates for project "
            Case "ES"
                Return "Inserte fechas intermedia para proyectos "
            Case "PO"
                Return "Insira datas intermediárias para projeto "
            Case "FR"
                Return "Insérez les dates intérimaires pour le projet "
            Case Else
                Return "Mancano le date interim "
        End Select
    End Function

    ''' <summary>
    ''' Message for a long task, telling the user to go for a meal because the work may be done on
    ''' return; S_BuonCaffe below has the same structure for a coffee break.
    ''' </summary>
    Function S_BuonPranzo() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                Return "Well, have a good meal, probably I have finished when you come back...... "
            Case "ES"
                Return "Bueno, tener una buena comida, probablemente he acabado cuando vuelvas ...... "
            Case "PO"
                Return "Bem, ter uma boa refeição, provavelmente eu terminar quando você voltar ...... "
            Case "FR"
                Return "Eh bien, avoir un bon repas, probablement que je l'ai terminé quand vous revenez ...... "
            Case Else
                Return "Se vuoi così, vai pure a pranzo, magari quando torni avrò terminato.......... "
        End Select
    End Function

    Function S_BuonCaffe() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                Return "Well, take a coffee, probably I have finished when you come back...... "
            Case "ES"
                Return "Bueno, tomar un café, probablemente he acabado cuando vuelvas ...... "
            Case "PO"
                Return "Bem, tomar um café, provavelmente eu terminar quando você voltar ...... "
            Case "FR"
                Return "Eh bien, prendre un café, probablement que je l'ai terminé quand vous revenez .......... "
            Case Else
                Return "Se vuoi così, vai a prendere un caffè, magari quando torni avrò terminato.......... "
        End Select
    End Function

    ''' <summary>
    ''' Warning that no currency was found for the branch in an XLS file; vbCrLf splits each text in
    ''' two, so the advice to check the file or add a currency starts a new line.
    ''' </summary>
    Function S_WarnMissCurrFromXls() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                Return "Currency is missing in this branch, plese check XLS file " & vbCrLf & " or add new Currency "

            Case "ES"
                Return "Moneda que falta en esta rama, plese cheque archivo XLS " & vbCrLf & " y añadir nueva moneda  "
            Case "PO"
                Return "Moeda está faltando neste ramo, plese verificação arquivo XLS " & vbCrLf & " e acrescentar novas Moeda  "
            Case "FR"
                Return "Devise est manquant dans cette branche, plese fichier XLS à cocher " & vbCrLf & " ou ajouter nouvelle devise  "
            Case Else
                Return "Non è stata trovata la valuta per la sede, controlla le valute nel file XLS" & vbCrLf & " o aggiungi la valuta "
        End Select
    End Function
    ''' <summary>
    ''' Returns only the question text; showing it and reading the answer are left to the caller, as
    ''' in the other Ask functions below.
    ''' </summary>
    Function S_AskExpXls() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                Return "Should I export to Excel File?"
            Case "ES"
                Return "Debo exportar a Excel archivo?"
            Case "PO"
                Return "Devo exportar para arquivo do Excel?"
            Case "FR"
                Return "Devrais-je Exporter vers un fichier Excel?"
            Case Else
                Return "Esporto in Excel?"
        End Select
    End Function
    Function S_AskExpDet() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                Return "Should I export your details?"
            Case "ES"
                Return "Debo exportar todos sus datos?"
            Case "PO"
                Return "Devo exportar todos os seus dados?"
            Case "FR"
                Return "Devrais-je exporter tous vos détails?"
            Case Else
                Return "Esporto il dettaglio ?"
        End Select
    End Function
    ''' <summary>
    ''' The Italian text asks for a summary by month, while the English one names monthly exp. plans
    ''' and the others ask for monthly data.
    ''' </summary>
    Function S_AskExpDetMep() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                Return "Should I export your monthly exp. plans?"
            Case "ES"
                Return "Debo exportar todos sus datos mensual?"
            Case "PO"
                Return "Devo exportar todos os seus dados mensal?"
            Case "FR"
                Return "Devrais-je exporter tous vos détailsde mensuel?"
            Case Else
                Return "Esporto il riepilogo per mese?"
        End Select
    End Function
    ''' <summary>
    ''' Asks about export details by C/Account; the Italian text names C/Partite.
    ''' </summary>
    Function S_AskExpDetCP() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                Return "Should I export details by C/Account?"
            Case "ES"
                Return "Debo exportar todos para cuenta?"
            Case "PO"
                Return "Devo exportar todos para contas?"
            Case "FR"
                Return "Devrais-je exporter tous vos détailsde des comptes?"
            Case Else
                Return "Esporto il dettaglio delle C/Partite?"
        End Select
    End Function

    ''' <summary>
    ''' Asks about exporting details taken from bookkeeping; compare S_AskExpDetContab, whose
    ''' Italian text differs from this one only by a lowercase letter.
    ''' </summary>
    Function S_AskExpDetPn() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                Return "Should I export your details from Bookkeeping?"
            Case "ES"
                Return "Debo exportar todos sus datos de contabilidad?"
            Case "PO"
                Return "Devo exportar todos os seus dados de Escrituração?"
            Case "FR"
                Return "Devrais-je exporter tous vos détails de de Comptabilité?"
            Case Else
                Return "Esporto il dettaglio della Contabilità?"
        End Select
    End Function
    ''' <summary>
    ''' The English text is a prompt to start, while the other branches ask whether to import.
    ''' </summary>
    Function S_AskImport() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                Return "Start import ?"
            Case "ES"
                Return "Debo emportar ?"
            Case "PO"
                Return "Devo emportar ?"
            Case "FR"
                Return "Devrais-je enporter ?"
            Case Else
                Return "Importo ?"
        End Select
    End Function
    ''' <summary>
    ''' Asks whether to save into bookkeeping; the Italian text is a single word.
    ''' </summary>
    Function S_SalvoPn() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                Return "Should I save in Bookkeeping?"
            Case "ES"
                Return "Debo salvar en Contabilidad?"
            Case "PO"
                Return "Devo salvar em contabilidade?"
            Case "FR"
                Return "Dois-je enregistrer dans Comptabilité?"
            Case Else
                Return "Contabilizzo?"
        End Select
    End Function

    ''' <summary>
    ''' Asks about exporting the bookkeeping itself rather than details drawn from it.
    ''' </summary>
    Function S_AskExpDetContab() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                Return "Should I export your Bookkeeping?"
            Case "ES"
                Return "Debo exportar la contabilitad?"
            Case "PO"
                Return "Devo exportar sua contabilidade?"
            Case "FR"
                Return "Devrais-je exporter votre Comptabilité?"
            Case Else
                Return "Esporto il dettaglio della contabilità?"
        End Select
    End Function
    ''' <summary>
    ''' Asks whether to restrict to local records; the Italian text names local movements.
    ''' </summary>
    Function S_AskSoloLoco() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                Return "Should I use only local records?"
            Case "ES"
                Return "Debo usar sólo los registros locales?"
            Case "PO"
                Return "Devo usar somente os registros locais?"
            Case "FR"
                Return "Dois-je utiliser uniquement les enregistrements locaux?"
            Case Else
                Return "Vuoi solo i movimenti in loco?"
        End Select
    End Function
    ''' <summary>
    ''' The English text asks about the interim budget, while the Spanish, Portuguese, French and
    ''' Italian texts ask about the budget of the period.
    ''' </summary>
    Function S_AskSoloInterim() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                Return "Should I use only interim budget?"
            Case "ES"
                Return "Para mostrar solo el presupuesto del período?"
            Case "PO"
                Return "Você quer ver apenas o orçamento do período?"
            Case "FR"
                Return "Voulez-vous voir que le budget de l'exercice?"
            Case Else
                Return "Vuoi visualizzare solo il budget del periodo?"
        End Select
    End Function
    ''' <summary>
    ''' Asks whether to create the budget table.
    ''' </summary>
    Function S_AskCreaBudget() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                Return "Should I create the budget table?"
            Case "ES"
                Return "Debería crear la tabla de presupuesto?"
            Case "PO"
                Return "Devo criar a tabela de orçamento?"
            Case "FR"
                Return "Dois-je créer la table de budget?"
            Case Else
                Return "Vuoi creare  il budget ?"
        End Select
    End Function
    ''' <summary>
    ''' Asks whether to export the budget tables.
    ''' </summary>
    Function S_AskExpBudget() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                Return "Should I export the budgets?"
            Case "ES"
                Return "Debería exportar las tablas de presupuesto?"
            Case "PO"
                Return "Devo exportar  tabela de orçamento?"
            Case "FR"
                Return "Dois-je exporter la table de budget?"
            Case Else
                Return "Vuoi esportare i budget ?"
        End Select
    End Function
    ''' <summary>
    ''' The Italian text asks for confirmation and ends with a space, while the other branches ask a
    ''' plain question with no trailing space.
    ''' </summary>
    Function S_ExpPianFin() As String
        On Error Resume Next
        Select Case Id_LinguaClient
            Case "EN"
                Return "Should I export Financial Plan for all your projects?"
            Case "ES"
                Return "Debo exportar Plan Financiero para todos sus proyectos?"
            Case "PO"
                Return "Devo exportar Plano Financeiro para todos os seus projetos?"
            Case "FR"
                Return "Devrais-je exporter plan financier pour tous vos projets?"
            Case Else
                Return "Sei sicuro di voler esportare il previsionale di tutti progetti ? "
        End Select
    End Function

End Module
