' Fills the form's lookup combo boxes by building SQL in the shared sql field, passing it to
' CaricaCB, and then setting each box's Text to the label that CaricaValore reads back for the
' stored id. The Checked state of Option10, Option11 and Option12 picks the label layout, meaning
' which of two columns comes first, and the text written after loading uses the same layout so it
' matches a list entry. CaricaDcBitem fills DCBItem and DcBItemFondo, then calls
' CaricaDcBItemAccantonamenti to fill DcBItemQuota. Both methods write all three texts, so the
' caller's later assignments are the ones that stay. The ids C_Conto, C_ContoFondo, C_ContoQuota
' and C_Valuta are form state that get a default when IsNt reports them empty, and the currency
' handlers keep C_Valuta in step with the user's choice.
Imports VB = Microsoft.VisualBasic

Partial Friend Class CespitiInserimento
    Inherits System.Windows.Forms.Form

#Disable Warning BC42105 ' Funzione non tutti i percorsi di codice restituiscono un valore
#Disable Warning BC42105 ' Funzione non tutti i percorsi di codice restituiscono un valore
    ''' <summary>
    ''' Fills DcBItemQuota from the conti table rather than GruppiCoge, filtered by project, year
    ''' and IdMacro 5, and then writes the display text of all three group boxes. Its labels start
    ''' with the year, so the quota text built at the end uses the same year-prefixed expression.
    ''' </summary>
    Private Sub CaricaDcBItemAccantonamentiOld()
        ' Each id is zeroed when empty so that CaricaValore always gets a number. With id 0, the
        ' lookup is expected to find no row and to leave a blank or default text.
        If IsNt(C_Conto) Then C_Conto = 0
        If IsNt(C_ContoFondo) Then C_ContoFondo = 0
        If IsNt(C_ContoQuota) Then C_ContoQuota = 0
        Dim anno As Integer ' Variabile contenente l'anno
        ' anno stays at the Integer default 0 when the field is empty or is not a valid date, so
        ' the year filter depends on how IsNt treats 0.
        If Not IsNt(DataTransazione.Text) Then If IsDate(DataTransazione.Text) Then anno = Year(CDate(DataTransazione.Text))
        '
        ' Carichiamo DCBitem legandolo a View GruppiConto
        '
        If Option12.Checked Then
            ' Every branch rebuilds sql from scratch, starting with the assignment of "SELECT".
            ' Because sql is shared form state, text left over from an earlier query never leaks
            ' into this one.
            sql = "SELECT  "
            sql = sql & vbCrLf & " Idconto, "
            ' The label joins the four-character year, the account name and the report code with
            ' single spaces. Option12 and Option11 put the name before the code.
            sql = sql & vbCrLf & " CONVERT(nchar(4),ANNO, 112)+ ' ' + NomeConto + ' ' + ContoReport as NomeConto "
            sql = sql & vbCrLf & "From conti "
            sql = sql & vbCrLf & "where "
            ' An empty project falls back to project 101. For example, C_Progetto = 7 gives
            ' "(idprogetto =  7)", while an empty C_Progetto gives "(idprogetto = 101)".
            If Not IsNt(C_Progetto) Then sql = sql & vbCrLf & "(idprogetto =  " & C_Progetto & ") " Else sql = sql & vbCrLf & "(idprogetto = 101) "
            ' Imposto anno
            If Not IsNt(anno) Then sql = sql & vbCrLf & "and (Anno = " & anno & ")"
            ' Imposto Macrovoce
            sql = sql & vbCrLf & "and (IdMacro = 5)" ' Accantonamenti
            ' Report codes ending in ".0" are dropped. For example, "10.0" is excluded, but
            ' "10.05" is kept because it ends in "05".
            sql = sql & vbCrLf & "and not (contoreport like '%.0')"
            sql = sql & vbCrLf & "ORDER BY NomeConto "
        Else ' Visualizzazione mista
            ' Only this layout puts the report code before the name. The quota text set for
            ' Option10 below uses the same order so that it matches a list entry.
            If Option10.Checked Then ' NumeroBudget/Dettaglio
                sql = "SELECT  "
                sql = sql & vbCrLf & " Idconto, "
                sql = sql & vbCrLf & " CONVERT(nchar(4),ANNO, 112)+ ' ' + ContoReport + ' ' + NomeConto as NomeConto "
                sql = sql & vbCrLf & "From conti "
                sql = sql & vbCrLf & "where "
                If Not IsNt(C_Progetto) Then sql = sql & vbCrLf & "(idprogetto =  " & C_Progetto & ") " Else sql = sql & vbCrLf & "(idprogetto = 101) "
                ' Imposto anno
                If Not IsNt(anno) Then sql = sql & vbCrLf & "and (Anno = " & anno & ")"
                ' Imposto Macrovoce
                sql = sql & vbCrLf & "and (IdMacro = 5)" ' Accantonamenti
                sql = sql & vbCrLf & "and not (contoreport like '%.0')"
                sql = sql & vbCrLf & "ORDER BY  NomeConto"
            Else
                ' The Option11 branch and the final branch build the same query. Only the position
                ' of the year filter differs, and that has no effect on the WHERE result.
                If Option11.Checked Then ' Accantonamento/NomeConto
                    sql = "SELECT  "
                    sql = sql & vbCrLf & " Idconto, "
                    sql = sql & vbCrLf & " CONVERT(nchar(4),ANNO, 112)+ ' ' + NomeConto + ' ' + ContoReport as NomeConto "
                    sql = sql & vbCrLf & "From conti "
                    sql = sql & vbCrLf & "where "
                    If Not IsNt(C_Progetto) Then sql = sql & vbCrLf & "(idprogetto =  " & C_Progetto & ") " Else sql = sql & vbCrLf & "(idprogetto = 101) "
                    sql = sql & vbCrLf & "and (IdMacro = 5)" ' Accantonamenti
                    ' Imposto anno
                    If Not IsNt(anno) Then sql = sql & vbCrLf & "and (Anno = " & anno & ")"
                    sql = sql & vbCrLf & "and not (contoreport like '%.0')"
                    sql = sql & vbCrLf & "ORDER BY NomeConto "
                Else ' NumeroBudget/Accantonamento
                    sql = "SELECT  "
                    sql = sql & vbCrLf & " Idconto, "
                    sql = sql & vbCrLf & " CONVERT(nchar(4),ANNO, 112)+ ' ' + NomeConto + ' ' + ContoReport as NomeConto "
                    sql = sql & vbCrLf & "From conti "
                    sql = sql & vbCrLf & "where "
                    If Not IsNt(C_Progetto) Then sql = sql & vbCrLf & "(idprogetto =  " & C_Progetto & ") " Else sql = sql & vbCrLf & "(idprogetto = 101) "
                    sql = sql & vbCrLf & "and (IdMacro = 5)" ' Accantonamenti
                    ' Imposto anno
                    If Not IsNt(anno) Then sql = sql & vbCrLf & "and (Anno = " & anno & ")"
                    sql = sql & vbCrLf & "and not (contoreport like '%.0')"
                    sql = sql & vbCrLf & "ORDER BY NomeConto"
                End If
            End If
        End If
        ' The list binds its display to the NomeConto alias and its value to idconto. The alias
        ' must stay the same in every branch above.
        CaricaCB(DcBItemQuota, sql, "NomeConto", "idconto")
        On Error Resume Next    ' Serve perchè in CAricaCB il recordset viene chuiso e dichiarato nullo
        ' With Resume Next active, a CaricaValore call that raises an error leaves that box's
        ' previous Text in place, and execution goes on to the next assignment.
        If Option10.Checked Then ' NumeroBudget/Dettaglio
            DCBItem.Text = CaricaValore("GruppiCoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_Conto)
            DcBItemFondo.Text = CaricaValore("GruppiCoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_ContoFondo)
            ' Aggiungo conto di quota
            DcBItemQuota.Text = CaricaValore("conti", "CONVERT(nchar(4),ANNO, 112)+ ' ' + contoreport + ' ' + nomeconto", "idconto", C_ContoQuota)
        Else
            If Option11.Checked Then ' Accantonamento/NumeroBudget ' Accantonamento/dettaglio
                DCBItem.Text = CaricaValore("GruppiCoge", "Dettagli + ' ' + BudgetItem", "idGruppo", C_Conto)
                DcBItemFondo.Text = CaricaValore("GruppiCoge", "Dettagli + ' ' + BudgetItem", "idGruppo", C_ContoFondo)
                ' Aggiungo conto di quota
                DcBItemQuota.Text = CaricaValore("conti", "CONVERT(nchar(4),ANNO, 112)+ ' ' + nomeconto + ' ' + contoreport", "idconto", C_ContoQuota)
            Else ' NumeroBudget/Dettaglio
                DCBItem.Text = CaricaValore("GruppiCoge", "Dettagli + ' ' + BudgetItem", "idGruppo", C_Conto)
                DcBItemFondo.Text = CaricaValore("GruppiCoge", "Dettagli + ' ' + BudgetItem", "idGruppo", C_ContoFondo)
                ' Aggiungo conto di quota
                DcBItemQuota.Text = CaricaValore("conti", "CONVERT(nchar(4),ANNO, 112)+ ' ' + nomeconto + ' ' + contoreport", "idconto", C_ContoQuota)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Fills both group lists with one shared query, then has CaricaDcBItemAccantonamenti fill the
    ''' quota list. After that, it sets the three display texts for the current ids.
    ''' </summary>
    Private Sub CaricaDcBitem()
        ' Carichiamo DCBitem legandolo a View GruppiConto
        If IsNt(C_Conto) Then C_Conto = 0
        If IsNt(C_ContoFondo) Then C_ContoFondo = 0
        If IsNt(C_ContoQuota) Then C_ContoQuota = 0
        ' Option10 shows BudgetItem first. Every other state, including Option12, shows Dettagli
        ' first.
        If Option10.Checked Then ' NumeroBudget/Dettaglio
            sql = "SELECT  "
            sql = sql & vbCrLf & " IdGruppo, "
            sql = sql & vbCrLf & " BudgetItem + ' ' + Dettagli as NomeConto "
            sql = sql & vbCrLf & "FROM GruppiCoge "
            sql = sql & vbCrLf & "where "
            ' Two patterns are needed because 'B.I.%' requires a dot as the fourth character.
            ' "B.I.3" matches the first pattern, but "B.II.1" has "I" in that position and only
            ' matches 'B.II.%'.
            sql = sql & vbCrLf & "(IdMacro=1) and (IdGruppi like 'B.I.%' OR IdGruppi like 'B.II.%')"
            ' Groups whose BudgetItem ends in ".0" are left out. For example, "4.0" is dropped,
            ' while "4.01" stays.
            sql = sql & vbCrLf & "and not (BudgetItem like '%.0')"
            sql = sql & vbCrLf & "ORDER BY  NomeConto"
        Else
            If Option11.Checked Then ' Accantonamento/NumeroBudget  ' Accantonamento/dettaglio
                sql = "SELECT  "
                sql = sql & vbCrLf & " IdGruppo, "
                sql = sql & vbCrLf & " Dettagli + ' ' + BudgetItem as NomeConto "
                sql = sql & vbCrLf & "FROM GruppiCoge "
                sql = sql & vbCrLf & "where "
                sql = sql & vbCrLf & "(IdMacro=1) and (IdGruppi like 'B.I.%' OR IdGruppi like 'B.II.%')"
                sql = sql & vbCrLf & "and not (BudgetItem like '%.0')"
                sql = sql & vbCrLf & "ORDER BY NomeConto"
            Else ' NumeroBudget/Dettaglio
                sql = "SELECT  "
                sql = sql & vbCrLf & " IdGruppo, "
                sql = sql & vbCrLf & " Dettagli + ' ' + BudgetItem as NomeConto "
                sql = sql & vbCrLf & "FROM GruppiCoge "
                sql = sql & vbCrLf & "where "
                ' Assumiamo solo immobilizzazioni
                sql = sql & vbCrLf & "(IdMacro=1) and (IdGruppi like 'B.I.%' OR IdGruppi like 'B.II.%')"
                sql = sql & vbCrLf & "and not (BudgetItem like '%.0')"
                sql = sql & vbCrLf & "ORDER BY NomeConto"
            End If
        End If
        ' DCBItem and DcBItemFondo are filled from the same sql string, so both lists offer
        ' exactly the same choices in the same order.
        CaricaCB(DCBItem, sql, "NomeConto", "IdGruppo")
        CaricaCB(DcBItemFondo, sql, "NomeConto", "IdGruppo")
        On Error Resume Next    ' Serve perchè in CAricaCB il recordset viene chuiso e dichiarato nullo
        ' This call comes after Resume Next is active. If its own CaricaCB call raises an error
        ' before its handler is set, the error returns here, the rest of that method is skipped,
        ' and execution continues with the assignments below.
        CaricaDcBItemAccantonamenti()
        ' These assignments overwrite the texts that the called method just set. Their column
        ' order must match the list queries, or the text will match no entry.
        If Option10.Checked Then ' NumeroBudget/Dettaglio
            DCBItem.Text = CaricaValore("GruppiCoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_Conto)
            DcBItemFondo.Text = CaricaValore("GruppiCoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_ContoFondo)
            ' Aggiungo conto di quota
            DcBItemQuota.Text = CaricaValore("GruppiCoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_ContoQuota)
        Else
            If Option11.Checked Then ' Accantonamento/NumeroBudget ' Accantonamento/dettaglio
                DCBItem.Text = CaricaValore("GruppiCoge", "Dettagli + ' ' + BudgetItem", "idGruppo", C_Conto)
                DcBItemFondo.Text = CaricaValore("GruppiCoge", "Dettagli + ' ' + BudgetItem", "idGruppo", C_ContoFondo)
                ' Aggiungo conto di quota
                DcBItemQuota.Text = CaricaValore("GruppiCoge", "Dettagli + ' ' + BudgetItem", "idGruppo", C_ContoQuota)
            Else ' NumeroBudget/Dettaglio
                ' In this branch, the group boxes use Dettagli first, as in their query. The quota
                ' box uses BudgetItem first, because that is the order of
                ' CaricaDcBItemAccantonamenti's final query.
                DCBItem.Text = CaricaValore("GruppiCoge", "Dettagli + ' ' + BudgetItem", "idGruppo", C_Conto)
                DcBItemFondo.Text = CaricaValore("GruppiCoge", "Dettagli + ' ' + BudgetItem", "idGruppo", C_ContoFondo)
                ' Aggiungo conto di quota
                DcBItemQuota.Text = CaricaValore("GruppiCoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_ContoQuota)
            End If
        End If
    End Sub
#Enable Warning BC42105 ' Funzione non tutti i percorsi di codice restituiscono un valore
#Enable Warning BC42105 ' Funzione non tutti i percorsi di codice restituiscono un valore
    ''' <summary>
    ''' Fills DcBItemQuota with GruppiCoge groups that have linked Conti rows under the filters
    ''' below, then writes the three display texts. Here the list value is IdGruppo, not idconto.
    ''' </summary>
    Private Sub CaricaDcBItemAccantonamenti()
        If IsNt(C_Conto) Then C_Conto = 0
        If IsNt(C_ContoFondo) Then C_ContoFondo = 0
        If IsNt(C_ContoQuota) Then C_ContoQuota = 0
        Dim anno As Integer ' Variabile contenente l'anno
        ' anno is worked out here just as in the older method, but none of the queries below
        ' refers to it.
        If Not IsNt(DataTransazione.Text) Then If IsDate(DataTransazione.Text) Then anno = Year(CDate(DataTransazione.Text))
        ' Carichiamo DCBItemFondo legandolo a GruppiConto
        If Option12.Checked Then
            sql = "SELECT  "
            sql = sql & vbCrLf & " Gruppicoge.IdGruppo, "
            sql = sql & vbCrLf & " BudgetItem + ' ' + Dettagli as NomeConto1 "
            sql = sql & vbCrLf & "FROM GruppiCoge "
            ' The WHERE clause tests Conti.IdGruppi. Unmatched groups carry NULL there and fail
            ' the LIKE, so only groups with at least one matching Conti row are kept.
            sql = sql & vbCrLf & "LEFT JOIN Conti  on conti.idgruppo= GruppiCoge.idgruppo "
            sql = sql & vbCrLf & "where "
            ' '%.5' keeps values ending exactly in ".5". For example, "3.5" matches, but "3.50"
            ' does not.
            sql = sql & vbCrLf & "(GruppiCoge.IdMacro=5) and (Conti.IdGruppi like '%.5')"
            ' Unlike the older method, an empty project adds no project filter, so groups from all
            ' projects are listed.
            If Not IsNt(C_Progetto) Then sql = sql & vbCrLf & "AND " & vbCrLf & "(idprogetto =  " & C_Progetto & ") "
            ' The join returns one row per matching Conti record. Grouping on the id and the label
            ' collapses them so that each group shows up once.
            sql = sql & vbCrLf & "GROUP BY "
            sql = sql & vbCrLf & " Gruppicoge.IdGruppo, "
            sql = sql & vbCrLf & " BudgetItem + ' ' + Dettagli "
            sql = sql & vbCrLf & "ORDER BY  NomeConto1"
        Else
            If Option10.Checked Then ' NumeroBudget/Dettaglio
                sql = "SELECT  "
                sql = sql & vbCrLf & " Gruppicoge.IdGruppo, "
                sql = sql & vbCrLf & " BudgetItem + ' ' + Dettagli as NomeConto1 "
                sql = sql & vbCrLf & "FROM GruppiCoge "
                sql = sql & vbCrLf & "LEFT JOIN Conti  on conti.idgruppo= GruppiCoge.idgruppo "
                sql = sql & vbCrLf & "where "
                sql = sql & vbCrLf & "(GruppiCoge.IdMacro=5) and (Conti.IdGruppi like '%.5')"
                If Not IsNt(C_Progetto) Then sql = sql & vbCrLf & "AND " & vbCrLf & "(idprogetto =  " & C_Progetto & ") "
                sql = sql & vbCrLf & "GROUP BY "
                sql = sql & vbCrLf & " Gruppicoge.IdGruppo, "
                sql = sql & vbCrLf & " BudgetItem + ' ' + Dettagli "
                sql = sql & vbCrLf & "ORDER BY  NomeConto1"
            Else
                ' Only this branch puts Dettagli first. The Option12 branch, the Option10 branch
                ' and the final branch all produce BudgetItem first.
                If Option11.Checked Then ' Accantonamento/NumeroBudget  ' Accantonamento/dettaglio
                    sql = "SELECT  "
                    sql = sql & vbCrLf & " Gruppicoge.IdGruppo, "
                    sql = sql & vbCrLf & " Dettagli + ' ' + BudgetItem as NomeConto1 "
                    sql = sql & vbCrLf & "FROM GruppiCoge "
                    sql = sql & vbCrLf & "LEFT JOIN Conti  on conti.idgruppo= GruppiCoge.idgruppo "
                    sql = sql & vbCrLf & "where "
                    sql = sql & vbCrLf & "(GruppiCoge.IdMacro=5) and (Conti.IdGruppi like '%.5')"
                    If Not IsNt(C_Progetto) Then sql = sql & vbCrLf & "AND " & vbCrLf & "(idprogetto =  " & C_Progetto & ") "
                    sql = sql & vbCrLf & "GROUP BY "
                    sql = sql & vbCrLf & " Gruppicoge.IdGruppo, "
                    sql = sql & vbCrLf & " Dettagli + ' ' + BudgetItem "
                    sql = sql & vbCrLf & "ORDER BY  NomeConto1"
                Else
                    sql = "SELECT  "
                    sql = sql & vbCrLf & " Gruppicoge.IdGruppo, "
                    sql = sql & vbCrLf & " BudgetItem + ' ' + Dettagli as NomeConto1 "
                    sql = sql & vbCrLf & "FROM GruppiCoge "
                    sql = sql & vbCrLf & "LEFT JOIN Conti  on conti.idgruppo= GruppiCoge.idgruppo "
                    sql = sql & vbCrLf & "where "
                    sql = sql & vbCrLf & "(GruppiCoge.IdMacro=5) and (Conti.IdGruppi like '%.5')"
                    If Not IsNt(C_Progetto) Then sql = sql & vbCrLf & "AND " & vbCrLf & "(idprogetto =  " & C_Progetto & ") "
                    sql = sql & vbCrLf & "GROUP BY "
                    sql = sql & vbCrLf & " Gruppicoge.IdGruppo, "
                    sql = sql & vbCrLf & " BudgetItem + ' ' + Dettagli "
                    sql = sql & vbCrLf & "ORDER BY  NomeConto1"
                End If
            End If
        End If
        ' The alias NomeConto1 is what CaricaCB is told to display, so it must match the alias in
        ' every branch.
        CaricaCB(DcBItemQuota, sql, "NomeConto1", "idGruppo")
        On Error Resume Next    ' Serve perchè in CAricaCB il recordset viene chuiso e dichiarato nullo
        ' The quota text follows the list order chosen above: BudgetItem first for Option10 and
        ' for the fall-through, and Dettagli first for Option11.
        If Option10.Checked Then ' NumeroBudget/Dettaglio
            DCBItem.Text = CaricaValore("GruppiCoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_Conto)
            DcBItemFondo.Text = CaricaValore("GruppiCoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_ContoFondo)
            ' Aggiungo conto di quota
            DcBItemQuota.Text = CaricaValore("GruppiCoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_ContoQuota)
        Else
            If Option11.Checked Then ' Accantonamento/NumeroBudget  ' Accantonamento/dettaglio
                DCBItem.Text = CaricaValore("GruppiCoge", "Dettagli + ' ' + BudgetItem", "idGruppo", C_Conto)
                DcBItemFondo.Text = CaricaValore("GruppiCoge", "Dettagli + ' ' + BudgetItem", "idGruppo", C_ContoFondo)
                ' Aggiungo conto di quota
                DcBItemQuota.Text = CaricaValore("GruppiCoge", "Dettagli + ' ' + BudgetItem", "idGruppo", C_ContoQuota)
            Else
                ' The group boxes keep Dettagli first, as in CaricaDcBitem's final query, while
                ' the quota box uses BudgetItem first, as in this method's final query.
                DCBItem.Text = CaricaValore("GruppiCoge", "Dettagli + ' ' + BudgetItem", "idGruppo", C_Conto)
                DcBItemFondo.Text = CaricaValore("GruppiCoge", "Dettagli + ' ' + BudgetItem", "idGruppo", C_ContoFondo)
                ' Aggiungo conto di quota
                DcBItemQuota.Text = CaricaValore("GruppiCoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_ContoQuota)
            End If
        End If
    End Sub
#Disable Warning BC42105 ' Funzione non tutti i percorsi di codice restituiscono un valore
    ''' <summary>
    ''' Fills DCValute with every currency sorted by description, displaying Descrizione and binding
    ''' ID, then shows the description of C_Valuta.
    ''' </summary>
    Private Sub CaricaDcValute()
        ' An empty currency id defaults to 1001. The same default is applied again in
        ' DCValute_Enter.
        If IsNt(C_Valuta) Then C_Valuta = 1001
        '   Su LoadForm
        sql = "select ID, descrizione from Valute order by descrizione"
        CaricaCB(DCValute, sql, "Descrizione", "ID")
        On Error Resume Next    ' Serve perchè in CAricaCB il recordset viene chuiso e dichiarato nullo
        ' With Resume Next active, a failed lookup leaves whatever text CaricaCB left in the box.
        DCValute.Text = (CaricaValore("valute", "descrizione", "id", C_Valuta))
    End Sub
#Enable Warning BC42105 ' Funzione non tutti i percorsi di codice restituiscono un valore

    ''' <summary>
    ''' Records the currency the user committed, then restores the stored description and moves on
    ''' to Prezzo.
    ''' </summary>
    Private Sub DCValute_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles DCValute.SelectionChangeCommitted
        ' A commit with no bound value, such as on an empty list, changes nothing.
        If DCValute.SelectedValue Is Nothing Then Exit Sub
        ' SelectedValue is the ID column bound by CaricaDcValute. It is assigned without an
        ' explicit conversion.
        C_Valuta = DCValute.SelectedValue
        DCValute.Text = DCValute.GetItemText(DCValute.SelectedItem)
        ' The text is read again from the database by id, so what the box shows is the stored
        ' description and not the raw item text.
        If Not IsNt(C_Valuta) Then
            DCValute.Text = CaricaValore("valute", "descrizione", "id", C_Valuta)
            Prezzo.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Reapplies the 1001 default and shows the stored description whenever the box gets focus.
    ''' </summary>
    Private Sub DCValute_Enter(eventSender As Object, eventArgs As EventArgs) Handles DCValute.Enter
        If IsNt(C_Valuta) Then C_Valuta = 1001
        DCValute.Text = (CaricaValore("valute", "descrizione", "id", C_Valuta))
        With DCValute
            ' Selecting the whole text means the first key typed replaces the description instead
            ' of being appended to it.
            DCValute.Select(0, Len(DCValute.Text))
        End With
    End Sub
    ''' <summary>
    ''' Pressing Enter confirms the current currency and moves focus to Prezzo.
    ''' </summary>
    Private Sub DCValute_KeyPress(eventSender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles DCValute.KeyPress
        ' Character 13 is the carriage return sent by Enter. Since typing does not change
        ' C_Valuta, the text reverts to the description of the last committed id.
        If Asc(e.KeyChar) = 13 Then
            If Not IsNt(C_Valuta) Then
                DCValute.Text = (CaricaValore("valute", "descrizione", "id", C_Valuta))
                Prezzo.Focus()
            End If
        End If
    End Sub
End Class
