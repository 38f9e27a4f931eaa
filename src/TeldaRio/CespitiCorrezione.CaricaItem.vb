' Fills the form's account combo boxes from the GruppiCoge and Conti tables and computes
' depreciation amounts from the figures typed in. CaricaDcBitem fills DCBItem and DcBItemFondo,
' then calls CaricaDcBItemAccantonamenti to fill DcBItemQuota. CaricaDcBItemAmmortamento fills
' DcBItemQuota1 with Conti rows limited to the group in C_ContoQuota and to the year of the dates
' entered, so it depends on C_ContoQuota being set first. Option10, Option11 and Option12 choose
' the order in which code and description are joined in each displayed name, and the same order is
' used when the stored selection is written back as text. Each loader overwrites the shared sql
' field.
Partial Class CespitiCorrezione
    Inherits System.Windows.Forms.Form

    Private Sub CaricaDcBitem()

        ' Unset C_Conto, C_ContoFondo and C_ContoQuota become 0 first, so the CaricaValore lookups
        ' below get a numeric key instead of an empty one.
        If IsNothing.IsNt(C_Conto) Then
            C_Conto = 0
        End If
        If IsNothing.IsNt(C_ContoFondo) Then
            C_ContoFondo = 0
        End If
        If IsNothing.IsNt(C_ContoQuota) Then
            C_ContoQuota = 0
        End If

        ' The branches differ only in display order: Option10 shows BudgetItem before Dettagli,
        ' while Option11 and the fallback show Dettagli first. The filter keeps IdMacro 1 groups
        ' whose IdGruppi begins with B.I. or B.II., and drops any whose BudgetItem ends in .0.
        If Option10.Checked = True Then
            sql = "SELECT  "
            sql += vbCrLf & " IdGruppo, "
            sql += vbCrLf & " BudgetItem + ' ' + Dettagli as NomeConto "
            sql += vbCrLf & " FROM GruppiCoge "
            sql += vbCrLf & " where "
            sql += vbCrLf & " (IdMacro=1) and (IdGruppi like 'B.I.%' OR IdGruppi like 'B.II.%')"
            sql += vbCrLf & " and not (BudgetItem like '%.0')"
            sql += vbCrLf & " ORDER BY  NomeConto"
        ElseIf Option11.Checked = True Then
            sql = "SELECT  "
            sql += vbCrLf & " IdGruppo, "
            sql += vbCrLf & " Dettagli + ' ' + BudgetItem as NomeConto "
            sql += vbCrLf & " FROM GruppiCoge "
            sql += vbCrLf & " where "
            sql += vbCrLf & " (IdMacro=1) and (IdGruppi like 'B.I.%' OR IdGruppi like 'B.II.%')"
            sql += vbCrLf & " and not (BudgetItem like '%.0')"
            sql += vbCrLf & " ORDER BY NomeConto"
        Else
            sql = "SELECT  "
            sql += vbCrLf & " IdGruppo, "
            sql += vbCrLf & " Dettagli + ' ' + BudgetItem as NomeConto "
            sql += vbCrLf & " FROM GruppiCoge "
            sql += vbCrLf & " where "
            sql += vbCrLf & " (IdMacro=1) and (IdGruppi like 'B.I.%' OR IdGruppi like 'B.II.%')"
            sql += vbCrLf & " and not (BudgetItem like '%.0')"
            sql += vbCrLf & " ORDER BY NomeConto"
        End If

        ' Both boxes get the same list, showing NomeConto and keeping IdGruppo as the value.
        CaricaCB(DCBItem, sql, "NomeConto", "IdGruppo")
        CaricaCB(DcBItemFondo, sql, "NomeConto", "IdGruppo")

        ' From here on a run-time error skips the failing statement and continues. An error raised
        ' inside CaricaDcBItemAccantonamenti also resumes at the next line here, and a failed
        ' CaricaValore leaves that box's text unchanged.
        On Error Resume Next

        ' DcBItemQuota has to be filled before its text is set below.
        CaricaDcBItemAccantonamenti()

        ' Each text is built with the same join order as the list for the checked option; for
        ' example, Option10 gives "BudgetItem Dettagli". In the fallback DcBItemQuota uses
        ' BudgetItem first, because CaricaDcBItemAccantonamenti builds its list in that order when
        ' neither Option10 nor Option11 is checked.
        If Option10.Checked = True Then
            DCBItem.Text = CaricaValore("GruppiCoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_Conto)
            DcBItemFondo.Text = CaricaValore("GruppiCoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_ContoFondo)
            DcBItemQuota.Text = CaricaValore("GruppiCoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_ContoQuota)
        ElseIf Option11.Checked = True Then
            DCBItem.Text = CaricaValore("GruppiCoge", "Dettagli + ' ' + BudgetItem", "idGruppo", C_Conto)
            DcBItemFondo.Text = CaricaValore("GruppiCoge", "Dettagli + ' ' + BudgetItem", "idGruppo", C_ContoFondo)
            DcBItemQuota.Text = CaricaValore("GruppiCoge", "Dettagli + ' ' + BudgetItem", "idGruppo", C_ContoQuota)
        Else
            DCBItem.Text = CaricaValore("GruppiCoge", "Dettagli + ' ' + BudgetItem", "idGruppo", C_Conto)
            DcBItemFondo.Text = CaricaValore("GruppiCoge", "Dettagli + ' ' + BudgetItem", "idGruppo", C_ContoFondo)
            DcBItemQuota.Text = CaricaValore("GruppiCoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_ContoQuota)
        End If


    End Sub
    ''' <summary>
    ''' Fills DcBItemQuota with IdMacro 5 groups that have a Conti row whose IdGruppi ends in .5,
    ''' optionally limited to the project in C_Progetto, then sets the three account texts again in
    ''' the same way as CaricaDcBitem.
    ''' </summary>
    Private Sub CaricaDcBItemAccantonamenti()

        If IsNothing.IsNt(C_Conto) Then
            C_Conto = 0
        End If
        If IsNothing.IsNt(C_ContoFondo) Then
            C_ContoFondo = 0
        End If
        If IsNothing.IsNt(C_ContoQuota) Then
            C_ContoQuota = 0
        End If

        Dim Myanno As Integer
        If Not IsNothing.IsNt(DataTransazione.Text) Then
            If IsDate(DataTransazione.Text) Then
                Myanno = DateAndTime.Year(CDate(DataTransazione.Text))
            End If
        End If

        ' Option12 is tested before Option10, so it decides the order if both are checked.
        ' Option12 and the fallback show BudgetItem first; only Option11 shows Dettagli first.
        If Option12.Checked = True Then
            sql = "SELECT  "
            sql += vbCrLf & " Gruppicoge.IdGruppo, "
            sql += vbCrLf & " BudgetItem + ' ' + Dettagli as NomeConto1 "
            sql += vbCrLf & " FROM GruppiCoge "
            ' Because the WHERE clause tests Conti.IdGruppi, a group with no matching Conti row is
            ' dropped. The GROUP BY folds a group matched by several Conti rows into a single
            ' entry.
            sql += vbCrLf & " LEFT JOIN Conti  on conti.idgruppo= GruppiCoge.idgruppo "
            sql += vbCrLf & " where "
            sql += vbCrLf & " (GruppiCoge.IdMacro=5) and (Conti.IdGruppi like '%.5')"
            If Not IsNothing.IsNt(C_Progetto) Then
                sql += vbCrLf & " AND "
                sql += vbCrLf & " (idprogetto =  " & C_Progetto & ") "
            End If
            sql += vbCrLf & " GROUP BY "
            sql += vbCrLf & " Gruppicoge.IdGruppo, "
            sql += vbCrLf & " BudgetItem + ' ' + Dettagli "
            sql += vbCrLf & " ORDER BY  NomeConto1"
        ElseIf Option10.Checked = True Then
            sql = "SELECT  "
            sql += vbCrLf & " Gruppicoge.IdGruppo, "
            sql += vbCrLf & " BudgetItem + ' ' + Dettagli as NomeConto1 "
            sql += vbCrLf & " FROM GruppiCoge "
            sql += vbCrLf & " LEFT JOIN Conti  on conti.idgruppo= GruppiCoge.idgruppo "
            sql += vbCrLf & " where "
            sql += vbCrLf & " (GruppiCoge.IdMacro=5) and (Conti.IdGruppi like '%.5')"
            If Not IsNothing.IsNt(C_Progetto) Then
                sql += vbCrLf & " AND "
                sql += vbCrLf & " (idprogetto =  " & C_Progetto & ") "
            End If
            sql += vbCrLf & " GROUP BY "
            sql += vbCrLf & " Gruppicoge.IdGruppo, "
            sql += vbCrLf & " BudgetItem + ' ' + Dettagli "
            sql += vbCrLf & " ORDER BY  NomeConto1"
        ElseIf Option11.Checked = True Then
            sql = "SELECT  "
            sql += vbCrLf & " Gruppicoge.IdGruppo, "
            sql += vbCrLf & " Dettagli + ' ' + BudgetItem as NomeConto1 "
            sql += vbCrLf & " FROM GruppiCoge "
            sql += vbCrLf & " LEFT JOIN Conti  on conti.idgruppo= GruppiCoge.idgruppo "
            sql += vbCrLf & " where "
            sql += vbCrLf & " (GruppiCoge.IdMacro=5) and (Conti.IdGruppi like '%.5')"
            If Not IsNothing.IsNt(C_Progetto) Then
                sql += vbCrLf & " AND "
                sql += vbCrLf & " (idprogetto =  " & C_Progetto & ") "
            End If
            sql += vbCrLf & " GROUP BY "
            sql += vbCrLf & " Gruppicoge.IdGruppo, "
            sql += vbCrLf & " Dettagli + ' ' + BudgetItem "
            sql += vbCrLf & " ORDER BY  NomeConto1"
        Else
            sql = "SELECT  "
            sql += vbCrLf & " Gruppicoge.IdGruppo, "
            sql += vbCrLf & " BudgetItem + ' ' + Dettagli as NomeConto1 "
            sql += vbCrLf & " FROM GruppiCoge "
            sql += vbCrLf & " LEFT JOIN Conti  on conti.idgruppo= GruppiCoge.idgruppo "
            sql += vbCrLf & " where "
            sql += vbCrLf & " (GruppiCoge.IdMacro=5) and (Conti.IdGruppi like '%.5')"
            If Not IsNothing.IsNt(C_Progetto) Then
                sql += vbCrLf & " AND "
                sql += vbCrLf & " (idprogetto =  " & C_Progetto & ") "
            End If
            sql += vbCrLf & " GROUP BY "
            sql += vbCrLf & " Gruppicoge.IdGruppo, "
            sql += vbCrLf & " BudgetItem + ' ' + Dettagli "
            sql += vbCrLf & " ORDER BY  NomeConto1"
        End If

        ' The list shows NomeConto1 and keeps idGruppo as the value.
        CaricaCB(DcBItemQuota, sql, "NomeConto1", "idGruppo")

        On Error Resume Next

        ' When this runs from CaricaDcBitem, the caller sets these same texts again right after it
        ' returns.
        If Option10.Checked = True Then
            DCBItem.Text = CaricaValore("GruppiCoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_Conto)
            DcBItemFondo.Text = CaricaValore("GruppiCoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_ContoFondo)
            DcBItemQuota.Text = CaricaValore("GruppiCoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_ContoQuota)
        ElseIf Option11.Checked = True Then
            DCBItem.Text = CaricaValore("GruppiCoge", "Dettagli + ' ' + BudgetItem", "idGruppo", C_Conto)
            DcBItemFondo.Text = CaricaValore("GruppiCoge", "Dettagli + ' ' + BudgetItem", "idGruppo", C_ContoFondo)
            DcBItemQuota.Text = CaricaValore("GruppiCoge", "Dettagli + ' ' + BudgetItem", "idGruppo", C_ContoQuota)
        Else
            DCBItem.Text = CaricaValore("GruppiCoge", "Dettagli + ' ' + BudgetItem", "idGruppo", C_Conto)
            DcBItemFondo.Text = CaricaValore("GruppiCoge", "Dettagli + ' ' + BudgetItem", "idGruppo", C_ContoFondo)
            DcBItemQuota.Text = CaricaValore("GruppiCoge", "BudgetItem + ' ' + Dettagli", "idGruppo", C_ContoQuota)
        End If

    End Sub
    ''' <summary>
    ''' Fills DcBItemQuota1 with the IdMacro 5 Conti rows of group C_ContoQuota for one project and
    ''' one year, then shows the row whose idconto is C_ContoQuotaAmm. That key is not defaulted to
    ''' 0 the way the other three are.
    ''' </summary>
    Private Sub CaricaDcBItemAmmortamento()

        If IsNothing.IsNt(C_Conto) Then
            C_Conto = 0
        End If
        If IsNothing.IsNt(C_ContoFondo) Then
            C_ContoFondo = 0
        End If
        If IsNothing.IsNt(C_ContoQuota) Then
            C_ContoQuota = 0
        End If

        ' A later valid date overwrites an earlier one, so the year comes from DataAmm if it holds
        ' a date, otherwise from Fine, otherwise from Inizio. If none is a valid date, Myanno
        ' stays 0.
        Dim Myanno As Integer
        If Not IsNothing.IsNt(Inizio.Text) Then
            If IsDate(Inizio.Text) Then
                Myanno = DateAndTime.Year(CDate(Inizio.Text))
            End If
        End If
        If Not IsNothing.IsNt(Fine.Text) Then
            If IsDate(Fine.Text) Then
                Myanno = DateAndTime.Year(CDate(Fine.Text))
            End If
        End If
        If Not IsNothing.IsNt(DataAmm.Text) Then
            If IsDate(DataAmm.Text) Then
                Myanno = DateAndTime.Year(CDate(DataAmm.Text))
            End If
        End If

        ' Without a C_Progetto the fixed project id 101 is used. The idgruppo condition ties the
        ' list to the group chosen for DcBItemQuota, and rows whose contoreport ends in .0 are
        ' left out. Only Option10 puts ContoReport before NomeConto.
        If Option12.Checked = True Then
            sql = "SELECT  "
            sql += vbCrLf & " Idconto, "
            ' The CONVERT casts ANNO to four characters so it can be joined in front of the text
            ' columns.
            sql += vbCrLf & " CONVERT(nchar(4),ANNO, 112)+ ' ' + NomeConto + ' ' + ContoReport as NomeConto "
            sql += vbCrLf & " From conti "
            sql += vbCrLf & " where "
            If Not IsNothing.IsNt(C_Progetto) Then
                sql += vbCrLf & " (idprogetto =  " & C_Progetto & ") "
            Else
                sql += vbCrLf & " (idprogetto = 101) "
            End If
            If Not IsNothing.IsNt(Myanno) Then
                sql += vbCrLf & " and (Anno = " & Myanno & ")"
            End If

            sql += vbCrLf & " and (IdMacro = 5)"
            sql += vbCrLf & " and (idgruppo= " & C_ContoQuota & ")"
            sql += vbCrLf & " and not (contoreport like '%.0')"
            sql += vbCrLf & " ORDER BY NomeConto "
        ElseIf Option10.Checked = True Then
            sql = "SELECT  "
            sql += vbCrLf & " Idconto, "
            sql += vbCrLf & " CONVERT(nchar(4),ANNO, 112)+ ' ' + ContoReport + ' ' + NomeConto as NomeConto "
            sql += vbCrLf & " From conti "
            sql += vbCrLf & " where "
            If Not IsNothing.IsNt(C_Progetto) Then
                sql += vbCrLf & " (idprogetto =  " & C_Progetto & ") "
            Else
                sql += vbCrLf & " (idprogetto = 101) "
            End If
            If Not IsNothing.IsNt(Myanno) Then
                sql += vbCrLf & " and (Anno = " & Myanno & ")"
            End If
            sql += vbCrLf & " and (IdMacro = 5)"
            sql += vbCrLf & " and (idgruppo= " & C_ContoQuota & ")"
            sql += vbCrLf & " and not (contoreport like '%.0')"
            sql += vbCrLf & " ORDER BY  NomeConto"
        ElseIf Option11.Checked = True Then
            sql = "SELECT  "
            sql += vbCrLf & " Idconto, "
            sql += vbCrLf & " CONVERT(nchar(4),ANNO, 112)+ ' ' + NomeConto + ' ' + ContoReport as NomeConto "
            sql += vbCrLf & " From conti "
            sql += vbCrLf & " where "
            If Not IsNothing.IsNt(C_Progetto) Then
                sql += vbCrLf & " (idprogetto =  " & C_Progetto & ") "
            Else
                sql += vbCrLf & " (idprogetto = 101) "
            End If
            sql += vbCrLf & " and (IdMacro = 5)"
            If Not IsNothing.IsNt(Myanno) Then
                sql += vbCrLf & " and (Anno = " & Myanno & ")"
            End If
            sql += vbCrLf & " and not (contoreport like '%.0')"
            sql += vbCrLf & " and (idgruppo= " & C_ContoQuota & ")"
            sql += vbCrLf & " ORDER BY NomeConto "
        Else
            sql = "SELECT  "
            sql += vbCrLf & " Idconto, "
            sql += vbCrLf & " CONVERT(nchar(4),ANNO, 112)+ ' ' + NomeConto + ' ' + ContoReport as NomeConto "
            sql += vbCrLf & " From conti "
            sql += vbCrLf & " where "
            If Not IsNothing.IsNt(C_Progetto) Then
                sql += vbCrLf & " (idprogetto =  " & C_Progetto & ") "
            Else
                sql += vbCrLf & " (idprogetto = 101) "
            End If
            sql += vbCrLf & " and (idgruppo= " & C_ContoQuota & ")"
            sql += vbCrLf & " and (IdMacro = 5)"
            If Not IsNothing.IsNt(Myanno) Then
                sql += vbCrLf & " and (Anno = " & Myanno & ")"
            End If
            sql += vbCrLf & " and not (contoreport like '%.0')"
            sql += vbCrLf & " ORDER BY NomeConto"
        End If

        ' The list shows NomeConto and keeps idconto as the value.
        CaricaCB(DcBItemQuota1, sql, "NomeConto", "idconto")

        On Error Resume Next

        ' The text uses the same join order as the list. Option12 falls into the last branch,
        ' which matches its NomeConto-first list.
        If Option10.Checked = True Then
            DcBItemQuota1.Text = CaricaValore("conti", "CONVERT(nchar(4),ANNO, 112)+ ' ' + contoreport + ' ' + nomeconto", "idconto", C_ContoQuotaAmm)
        ElseIf Option11.Checked = True Then
            DcBItemQuota1.Text = CaricaValore("conti", "CONVERT(nchar(4),ANNO, 112)+ ' ' + nomeconto + ' ' + contoreport", "idconto", C_ContoQuotaAmm)
        Else
            DcBItemQuota1.Text = CaricaValore("conti", "CONVERT(nchar(4),ANNO, 112)+ ' ' + nomeconto + ' ' + contoreport", "idconto", C_ContoQuotaAmm)
        End If

    End Sub
    ''' <summary>
    ''' Only Enter (13) and Tab (9) start validation; other keys pass through as typed.
    ''' </summary>
    Private Sub Inizio_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Inizio.KeyPress
        Dim mykey As Short = Asc(e.KeyChar)
        Dim Val_Data As String
        Dim valida As Boolean
        If mykey = 13 Or mykey = 9 Then
            Val_Data = Inizio.Text
            ' valida is read after the call as the validity result. An invalid, non-empty entry is
            ' highlighted and the handler stops there, so the box keeps focus for correction.
            Call Formatta_data(Val_Data, valida)
            If (Not valida) And (Not IsNothing.IsNt(Val_Data)) Then
                With Inizio
                    .Select(0, Len(.Text))
                End With
                Exit Sub
            End If
            If valida Then
                ' A start date earlier than DataAcquisto shows S_EnterDate and leaves the text
                ' unformatted. CDate throws if DataAcquisto does not hold a date.
                If CDate(Val_Data) < CDate(DataAcquisto.Text) Then
                    MsgBox(S_EnterDate)
                    Exit Sub
                End If
                ' The formatted value is written back before the reload, so
                ' CaricaDcBItemAmmortamento can use Inizio's year when Fine and DataAmm hold no
                ' valid date.
                Inizio.Text = Val_Data
                Call CaricaDcBItemAmmortamento()

                Fine.Focus()
            End If
        End If
        ' Only a key char of 0 is marked handled; any other char is passed on unchanged.
        e.KeyChar = Chr(mykey)
        If mykey = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' An empty start date defaults to DataAcquisto. The year-bound list is reloaded, and the text
    ''' is selected so that typing replaces it.
    ''' </summary>
    Private Sub Inizio_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Inizio.Enter
        If IsNothing.IsNt(Inizio.Text) Then
            Inizio.Text = DataAcquisto.Text
        End If

        Call CaricaDcBItemAmmortamento()

        With Inizio
            .Select(0, Len(.Text))
        End With

    End Sub
    ''' <summary>
    ''' Returns 0, the Double default, when Importo, Euro or QuotaAmm is empty, even though Euro is
    ''' not used in this formula. Otherwise it adds the two percentages of Importo: Importo 1000,
    ''' QuotaAmm 20 and QuotaAmmAcc 5 give 200 + 50 = 250.
    ''' </summary>
    Private Function F_CalcolaAmm() As Double
        If IsNothing.IsNt(Importo.Text) Then
            Exit Function
        End If
        If IsNothing.IsNt(Euro.Text) Then
            Exit Function
        End If
        If IsNothing.IsNt(QuotaAmm.Text) Then
            Exit Function
        End If

        Dim Importo1 As Double = CDbl(Importo.Text)
        Dim Euro1 As Double = CDbl(Euro.Text)
        Dim Quota1 As Double = CDbl(QuotaAmm.Text)
        ' An empty QuotaAmmAcc counts as zero; once the first three boxes are filled, every
        ' filled box must hold text that CDbl can convert, or CDbl throws.
        Dim Quota2 As Double = If(IsNothing.IsNt(QuotaAmmAcc.Text), 0, CDbl(QuotaAmmAcc.Text))
        Dim Ammortamento As Double
        Ammortamento = (Importo1 * Quota1) / 100
        ' Quota2 is 0 when QuotaAmmAcc is empty, so in that case the added term is 0 and the
        ' result is the first percentage alone.
        If Not IsNothing.IsNt(Quota2) Then

            Ammortamento = Ammortamento + ((Importo1 * Quota2) / 100)

        End If

        ' Math.Round with two digits uses round-half-to-even by default, so a result of 0.125
        ' becomes 0.12, not 0.13.
        F_CalcolaAmm = Math.Round(Ammortamento, 2)

    End Function
    ''' <summary>
    ''' Same formula as F_CalcolaAmm, but based on the Euro amount, so EuroAmm gets the euro
    ''' figure.
    ''' </summary>
    Private Function F_CalcolaAmmE() As Double
        If IsNothing.IsNt(Importo.Text) Then
            Exit Function
        End If
        If IsNothing.IsNt(Euro.Text) Then
            Exit Function
        End If
        If IsNothing.IsNt(QuotaAmm.Text) Then
            Exit Function
        End If

        Dim Importo1 As Double = CDbl(Importo.Text)
        Dim Euro1 As Double = CDbl(Euro.Text)
        Dim Quota1 As Double = CDbl(QuotaAmm.Text)
        Dim Quota2 As Double = If(IsNothing.IsNt(QuotaAmmAcc.Text), 0, CDbl(QuotaAmmAcc.Text))
        Dim Ammortamento As Double
        ' Example: Euro 500, QuotaAmm 20 and QuotaAmmAcc 10 give 100 + 50 = 150.
        Ammortamento = (Euro1 * Quota1) / 100
        If Not IsNothing.IsNt(Quota2) Then
            Ammortamento = Ammortamento + ((Euro1 * Quota2) / 100)
        End If
        F_CalcolaAmmE = Math.Round(Ammortamento, 2)
    End Function
    ''' <summary>
    ''' F9 without Shift fills the box. The Double result is turned into text with the current
    ''' culture's decimal separator.
    ''' </summary>
    Private Sub ImportoAmm_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ImportoAmm.KeyUp
        If e.KeyCode = Keys.F9 And e.Shift = 0 Then
            ImportoAmm.Text = F_CalcolaAmm()
        End If
    End Sub
    ''' <summary>
    ''' F9 without Shift fills the euro depreciation from F_CalcolaAmmE, in the same way that
    ''' ImportoAmm is filled from Importo.
    ''' </summary>
    Private Sub EuroAmm_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles EuroAmm.KeyUp
        If e.KeyCode = Keys.F9 And e.Shift = 0 Then
            EuroAmm.Text = F_CalcolaAmmE()
        End If
    End Sub
    ''' <summary>
    ''' Selecting the whole text on entry lets typing replace the current value.
    ''' </summary>
    Private Sub DCConservazione_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DCConservazione.Enter
        With DCConservazione
            .Select(0, Len(.Text))
        End With
    End Sub
End Class
