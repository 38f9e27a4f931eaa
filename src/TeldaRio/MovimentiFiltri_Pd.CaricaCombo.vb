' Loads the form's filter combo boxes from database queries for account groups, contacts and
' project accounts. Each loader builds a SQL string, choosing columns, label order and filters
' from the checked radio buttons and from the fields C_tipo, C_Progetto and C_Fornitore. It then
' passes the string to CaricaCB with a display column and a key column. CaricaIdFornitori and
' CaricaBItem write to the same sql field rather than a local, so each call overwrites the
' previous text. CaricaBItem ends by calling VisualizzaFiltri.
Partial Friend Class MovimentiFiltri_Pd
    Inherits System.Windows.Forms.Form

    Public WithEvents Conto As System.Windows.Forms.TextBox
    Public WithEvents SaldoFinale As System.Windows.Forms.TextBox
    Public WithEvents DataFine1 As System.Windows.Forms.TextBox
    Public WithEvents DataInizio1 As System.Windows.Forms.TextBox
    Public WithEvents Command24 As System.Windows.Forms.Button
    Public WithEvents Label57 As System.Windows.Forms.Label
    Public WithEvents Label59 As System.Windows.Forms.Label
    Public WithEvents Label60 As System.Windows.Forms.Label
    Public WithEvents ValutaEc As System.Windows.Forms.TextBox
    Public WithEvents Label54 As System.Windows.Forms.Label
    Public WithEvents Button3 As Button
    Public WithEvents PrintDgBotton As Button

    '
#Region "Variabili modulo"
#End Region
#Region "Variabili oggetti"
#End Region
#Region "Codice"
    ''' <summary>
    ''' Account-group list. With RadioButton3 checked the label starts with budgetitem, otherwise
    ''' with Dettagli. The two parts are joined by two spaces, and the list is sorted by that same
    ''' label, so it reads alphabetically by whichever part comes first.
    ''' </summary>
    Private Sub CaricaPConti()
        Dim TestoSql As String
        Select Case RadioButton3.Checked = True
            Case True 'Conto economico
                TestoSql = "Select idgruppo, budgetitem +'  '+ Dettagli as nomeconto from gruppicoge where not number1 =0  order by budgetitem +'  '+ Dettagli "
            Case False
                TestoSql = "Select idgruppo, Dettagli +'  '+ budgetitem as nomeconto from gruppicoge where not number1 =0  order by Dettagli +'  '+ budgetitem "
        End Select
        'sql = cosi da considerare solo i conti principali e non i sottoconti

        CaricaCB(DataConti, TestoSql, "NomeConto", "IDGruppo")
        On Error Resume Next
    End Sub
    ''' <summary>
    ''' Supplier list: selects the id and company name from contatti, optionally narrowed by
    ''' anagraphic type, and sorts by company name.
    ''' </summary>
    Private Sub CaricaIdFornitori()
        sql = "SELECT  "
        sql = sql & vbCrLf & " C.IdContatto, "
        sql = sql & vbCrLf & " NomeSocietà  As nomesocietà "
        sql = sql & vbCrLf & " From contatti C "
        ' The type filter is added only when IsNt(C_tipo) is False. C_tipo is concatenated into
        ' the SQL text unquoted, so it must hold a numeric value for the query to be valid.
        If IsNt(C_tipo) = False Then
            sql = sql & vbCrLf & " where IdTipoAnagrafica =  " & C_tipo
        End If

        sql = sql & vbCrLf & " ORDER BY NomeSocietà "
        CaricaCB(DataContatti, sql, "nomesocietà", "IdContatto")

        ' After the list loads, the combo text is set to the company name looked up for
        ' C_Fornitore, so the current supplier appears as the shown entry.
        DataContatti.Text = CaricaValore("contatti", "nomesocietà", "idcontatto", C_Fornitore)
    End Sub
    ''' <summary>
    ''' Picks one of four account queries, checking RadioButton2, then RadioButton0, then
    ''' RadioButton1. When none is checked, the last query is used.
    ''' </summary>
    Private Sub CaricaBItem()
        If IsNt(C_Progetto) = True Then C_Progetto = 0 'impostazione necessaria in add ricerche on-toall
        Select Case RadioButton2.Checked = True
            Case True 'conto articolo nulla

                ' With C_Progetto = 25 this branch gives "(idprogetto = 101) or (idprogetto =
                ' 25)", so accounts of project 101 are listed alongside the current project's.
                sql = "SELECT  "
                sql = sql & vbCrLf & " Idconto, "
                sql = sql & vbCrLf & " NomeConto + ' ' + ContoReport as NomeConto "
                sql = sql & vbCrLf & " From conti "
                sql = sql & vbCrLf & " where "
                sql = sql & vbCrLf & " ("
                sql = sql & vbCrLf & " (idprogetto = 101) "
                If IsNt(C_Progetto) = False Then
                    sql = sql & vbCrLf & " or "
                    sql = sql & vbCrLf & " (idprogetto =  " & C_Progetto & ") "
                End If
                sql = sql & vbCrLf & " )"
                ' like '%.0' matches report codes ending in ".0". For example, "4.0" is excluded
                ' while "4.1" is kept.
                sql = sql & vbCrLf & " and not (contoreport like '%.0')"
                sql = sql & vbCrLf & " ORDER BY NomeConto + ' ' + ContoReport"
            Case False

                Select Case RadioButton0.Checked = True
                    Case True 'bidget item

                        ' The label starts with ContoReport and the sort uses the same expression,
                        ' so this list is ordered by report code.
                        sql = "SELECT  "
                        sql = sql & vbCrLf & " Idconto, "
                        sql = sql & vbCrLf & " ContoReport + ' ' + NomeConto as NomeConto "
                        sql = sql & vbCrLf & " From conti "
                        sql = sql & vbCrLf & " where ("
                        sql = sql & vbCrLf & " idprogetto =  "
                        ' Only one project is queried here. It is 101 when the project is unset or
                        ' already 101. Otherwise C_Progetto is used alone, so 25 gives "idprogetto
                        ' = 25" without the 101 accounts.
                        If IsNt(C_Progetto) = True Or C_Progetto = 101 Then
                            sql = sql & vbCrLf & " 101" 'Se non caricato progetto o il progetto è nulla
                        Else
                            sql = sql & "" & C_Progetto & ""
                        End If
                        sql = sql & vbCrLf & " )"
                        sql = sql & vbCrLf & " and not (contoreport like '%.0')"
                        sql = sql & vbCrLf & " ORDER BY ContoReport + ' ' + NomeConto"

                    Case False

                        Select Case RadioButton1.Checked = True
                            Case True 'bidget item nome

                                ' Same filter as the previous branch, but the label and sort put
                                ' the name first.
                                sql = "SELECT  "
                                sql = sql & vbCrLf & " Idconto, "
                                sql = sql & vbCrLf & " NomeConto + ' ' + ContoReport as NomeConto "
                                sql = sql & vbCrLf & " From conti "
                                sql = sql & vbCrLf & " where ("
                                sql = sql & vbCrLf & " idprogetto =  "
                                If IsNt(C_Progetto) = True Or C_Progetto = 101 Then
                                    sql = sql & vbCrLf & " 101" 'Se non caricato progetto o il progetto è nulla
                                Else
                                    sql = sql & "" & C_Progetto & ""
                                End If
                                sql = sql & vbCrLf & " )"
                                sql = sql & vbCrLf & " and not (contoreport like '%.0')"
                                sql = sql & vbCrLf & " ORDER BY NomeConto + ' ' + ContoReport"

                            Case False 'tutti
                                sql = "SELECT  "
                                sql = sql & vbCrLf & " Idconto, "
                                sql = sql & vbCrLf & " NomeConto + ' ' + ContoReport as NomeConto "
                                sql = sql & vbCrLf & " From conti "
                                sql = sql & vbCrLf & " where"
                                sql = sql & vbCrLf & "  ("
                                sql = sql & vbCrLf & " (idprogetto = 101) "
                                ' With C_Progetto = 101 this condition holds and the clause
                                ' becomes "(idprogetto = 101) or (idprogetto = 101)", which
                                ' returns the same rows as 101 alone.
                                If IsNt(C_Progetto) = False Or C_Progetto = 101 Then
                                    sql = sql & vbCrLf & " or "
                                    sql = sql & vbCrLf & " (idprogetto =  " & C_Progetto & ") "
                                End If
                                sql = sql & vbCrLf & " )"
                                sql = sql & vbCrLf & " and not (contoreport like '%.0')"
                                sql = sql & vbCrLf & " ORDER BY NomeConto + ' ' + ContoReport"
                        End Select
                End Select

        End Select

        ' sql holds whichever branch text was built above. VisualizzaFiltri runs only after the
        ' combo has been loaded.
        CaricaCB(DataBItem, sql, "NomeConto", "Idconto")
        VisualizzaFiltri()

    End Sub
#End Region
End Class
