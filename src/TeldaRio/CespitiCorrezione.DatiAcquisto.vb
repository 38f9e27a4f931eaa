' Drives keyboard entry for the purchase and depreciation fields of the CespitiCorrezione form.
' Each field selects its whole text on entry, and Enter (and, for most fields, Tab) checks or
' formats the value and then moves focus to the next field in a fixed chain. Date fields go
' through Formatta_data, and amounts are formatted to two decimals. Combo boxes are filled by
' CaricaCB from SQL built in the shared sql string, and their text is restored from the C_ fields
' (C_Valuta, C_Contatto, C_Progetto, C_Procedura, C_Area) through CaricaValore. Cambio reads the
' shared rrcd30 recordset over cn to convert Importo with the rate valid on the chosen date.
Option Strict Off
Option Explicit On

Partial Friend Class CespitiCorrezione
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Reacts only to Enter. When C_ContoQuotaAmm is empty it does nothing. Otherwise the text
    ''' becomes the account name plus report code looked up by that id, and focus goes to
    ''' ImportoAmm. The id comes from the field, not from what is typed in the box.
    ''' </summary>
    Private Sub DcBItemQuota1_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DcBItemQuota1.KeyPress
        ' Asc gives the character code of the key: 13 is Enter and 9 is Tab in every handler
        ' below.
        Dim keyAscii As Short = Asc(eventArgs.KeyChar)

        If keyAscii = 13 Then
            If IsNt(C_ContoQuotaAmm) Then Exit Sub
            DcBItemQuota1.Text = CaricaValore("conti", _
                                            "nomeconto + ' ' + contoreport", _
                                            "idconto", _
                                        C_ContoQuotaAmm)
            ImportoAmm.Focus()
        End If
    End Sub


    ''' <summary>
    ''' Selecting the whole text on entry lets typing replace the old value. The same pattern
    ''' repeats for every field in this file.
    ''' </summary>
    Private Sub Fine_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Fine.Enter
        With Fine
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With
    End Sub


    Private Sub Fine_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Fine.KeyPress
        Dim keyAscii As Short = Asc(eventArgs.KeyChar)
        If keyAscii = 13 Or keyAscii = 9 Then
            Dim d As String
            Dim ok As Boolean
            d = Fine.Text
            ' The code reads d and ok after this call, so Formatta_data must hand back the
            ' formatted date and its validity through them.
            Call Formatta_data(d, ok)
            ' There are three outcomes. An invalid non-empty date reselects the text and keeps
            ' focus. A valid date is written back in its formatted form. An empty field falls
            ' through both branches, so nothing changes and focus stays where it is.
            If ok = False And IsNt(d) = False Then
                With Fine
                    .SelectionStart = 0
                    .SelectionLength = Len(.Text)
                End With
                Fine.Focus()
            ElseIf ok = True Then
                Fine.Text = d
                ' Fine and DataAmm both reload the depreciation list after a valid date, so either
                ' date can change its contents.
                CaricaDcBItemAmmortamento()
                DataAmm.Focus()
            End If
        End If
        ' keyAscii is never altered in these handlers, so the key is written back unchanged and
        ' still reaches the control. Handled is set only for a character code of 0.
        eventArgs.KeyChar = Chr(keyAscii)
        If keyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub


    Private Sub DataAmm_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataAmm.Enter
        With DataAmm
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With
    End Sub


    Private Sub DataAmm_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DataAmm.KeyPress
        Dim keyAscii As Short = Asc(eventArgs.KeyChar)
        If keyAscii = 13 Or keyAscii = 9 Then
            Dim d As String
            Dim ok As Boolean
            d = DataAmm.Text
            Call Formatta_data(d, ok)
            If ok = False And IsNt(d) = False Then
                With DataAmm
                    .SelectionStart = 0
                    .SelectionLength = Len(.Text)
                End With
                DataAmm.Focus()
            ElseIf ok = True Then
                DataAmm.Text = d
                CaricaDcBItemAmmortamento()
                ' Fixed order in this group: Fine, then DataAmm, DcBItemQuota1, ImportoAmm,
                ' EuroAmm, Command3.
                DcBItemQuota1.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(keyAscii)
        If keyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub


    Private Sub ImportoAmm_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ImportoAmm.Enter
        With ImportoAmm
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With
    End Sub


    Private Sub ImportoAmm_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles ImportoAmm.KeyPress
        Dim keyAscii As Short = Asc(eventArgs.KeyChar)
        If keyAscii = 13 Or keyAscii = 9 Then
            ' With Resume Next, a text that cannot be converted or formatted leaves ImportoAmm
            ' unchanged, and focus still moves on to EuroAmm.
            On Error Resume Next
            If IsNothing.IsNt(ImportoAmm.Text) = False Then
                ' ImportoConVirgola is a shared field, and ControllaVirgola works on it before
                ' formatting. Under a comma-decimal culture an input of 12,5 ends as 12,50, and an
                ' empty field becomes 0,00.
                ImportoConVirgola = ImportoAmm.Text
                ControllaVirgola(ImportoConVirgola)
                ImportoAmm.Text = FormatNumber(ImportoConVirgola, 2)
            Else
                ImportoAmm.Text = "0,00"
            End If

            EuroAmm.Focus()
        End If
        eventArgs.KeyChar = Chr(keyAscii)
        If keyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub


    Private Sub EuroAmm_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles EuroAmm.Enter
        With EuroAmm
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With
    End Sub


    Private Sub EuroAmm_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles EuroAmm.KeyPress
        Dim keyAscii As Short = Asc(eventArgs.KeyChar)
        If keyAscii = 13 Or keyAscii = 9 Then
            On Error Resume Next
            If IsNothing.IsNt(EuroAmm.Text) = False Then
                ImportoConVirgola = EuroAmm.Text
                ControllaVirgola(ImportoConVirgola)
                EuroAmm.Text = FormatNumber(ImportoConVirgola, 2)
            Else
                EuroAmm.Text = "0,00"
            End If
            Command3.Focus()
        End If
        eventArgs.KeyChar = Chr(keyAscii)
        If keyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub


    ''' <summary>
    ''' Returns Importo converted with the exchange rate valid on the first filled date among
    ''' DataTransazione, DataInstallazione and DataAcquisto, rounded to two decimals. It returns 0
    ''' when no usable date, rate or amount is found.
    ''' </summary>
    Private Function Cambio() As Decimal
        Dim C As Decimal
        Dim C_Tasso As Decimal
        Dim C_Data As Date
        C_Tasso = 0

        If IsNt(DataTransazione.Text) = False Then
            C_Data = DateSerial(Year(DataTransazione.Text), Month(DataTransazione.Text), DateAndTime.Day(DataTransazione.Text))
        ElseIf IsNt(DataInstallazione.Text) = False Then
            C_Data = DateSerial(Year(DataInstallazione.Text), Month(DataInstallazione.Text), DateAndTime.Day(DataInstallazione.Text))
        ElseIf IsNt(DataAcquisto.Text) = False Then
            C_Data = DateSerial(Year(DataAcquisto.Text), Month(DataAcquisto.Text), DateAndTime.Day(DataAcquisto.Text))

        End If
        If IsDate(C_Data) = False Or IsNt(C_Data) Then
            Cambio = C_Tasso
            Exit Function
        End If

        ' F_UsaUic chooses between the CambiUIC and CambiInfoEuro tables. The WHERE clause keeps
        ' rows whose inizio..fine range includes the date at both ends and whose isoValuta equals
        ' the DCValute text.
        sql = "select * from "
        If F_UsaUic() = True Then
            sql = sql &
            vbCrLf & " CambiUIC  "
        Else
            sql = sql &
            vbCrLf & " CambiInfoEuro  "
        End If
        sql = sql & vbCrLf & " where ("
        sql = sql & vbCrLf & " (inizio <" & StringaData(C_Data)
        sql = sql & vbCrLf & " or inizio = " & StringaData(C_Data) & ")"
        sql = sql & vbCrLf & " and  "
        sql = sql & vbCrLf & " (fine >" & StringaData(C_Data)
        sql = sql & vbCrLf & " or fine = " & StringaData(C_Data) & ")"
        sql = sql & vbCrLf & ") AND "

        sql = sql & vbCrLf & " ("

        ' Single quotes in the combo text are doubled so they cannot end the SQL literal early.
        sql = sql & vbCrLf & " isoValuta = '" & Replace(DCValute.Text, "'", "''")
        sql = sql & vbCrLf & "' )"
        ' Rows are sorted newest start first, and only the first row read is used.
        sql = sql & vbCrLf & " ORDER BY Inizio desc"
        C = 0
        ' The amount is taken only when C_Valuta is above 1001; otherwise C stays 0 and the result
        ' is 0.
        If IsNt(Importo.Text) = False And C_Valuta > 1001 Then
            C = Importo.Text
        End If
        ' rrcd30 is shared and is closed at the end of this function, so it must not already be
        ' open when Cambio runs. An error in Open is not covered by the Resume Next that follows
        ' it.
        rrcd30.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        On Error Resume Next
        If rrcd30.EOF = True Or rrcd30.BOF = True Then
            Cambio = 0
        Else
            If IsNt(rrcd30.Fields("Tasso").Value) = False Then
                C_Tasso = Math.Round(rrcd30.Fields("Tasso").Value * 1000000)
            End If

            If IsNt(C_Tasso) Then
                Cambio = 0
            Else
                Cambio = Math.Round(((C + 0) / C_Tasso) * 1000000, 2)
            End If
        End If
        rrcd30.Close()
    End Function

    Private Sub DataGrid1_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode

        On Error Resume Next
        If DataGrid1 Is Nothing Then
            Exit Sub
        End If

        ' F12 (key code 123) sets the row template height to 19. RowTemplate shapes rows the grid
        ' creates afterwards.
        If KeyCode = 123 Then
            DataGrid1.RowTemplate.Height = 19

        End If

    End Sub

    Private Sub CaricaDcAdoArea()
        ' Only areas 1, 2, 3 and 5 are listed, in id order. DescrArea is both the display and the
        ' value, so the description itself is the key stored in C_Area.
        sql = "SELECT DescrArea FROM BilancioAreeAttETS WHERE IdArea =1 Or  IdArea =2 OR  IdArea =3 Or  IdArea =5 Order By IdArea"
        Call CaricaCB(DCAreaAttivita, sql, "DescrArea", "DescrArea")
        On Error Resume Next
        ' Restores the previously chosen area. Resume Next lets loading continue if that text
        ' cannot be applied.
        DCAreaAttivita.Text = C_Area

    End Sub

    Private Sub DCAreaAttivita_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCAreaAttivita.Enter
        With DCAreaAttivita
            DCAreaAttivita.SelectionStart = 0
            DCAreaAttivita.SelectionLength = Len(DCAreaAttivita.Text)
        End With
    End Sub

    Private Sub DCAreaAttivita_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCAreaAttivita.KeyPress

        Dim keyAscii As Short = Asc(e.KeyChar)
        ' C_Area is updated only on Enter with non-empty text. CaricaDcProcAcq later filters by
        ' this combo's text.
        If keyAscii = 13 Then
            If IsNt(DCAreaAttivita.Text) = False Then
                C_Area = DCAreaAttivita.Text
                DCTipoAcq.Focus()
            End If
        End If

    End Sub

    Private Sub DataAcquisto_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataAcquisto.Enter
        With DataAcquisto
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With
    End Sub

    Private Sub DataAcquisto_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DataAcquisto.KeyPress
        Dim keyAscii As Short = Asc(eventArgs.KeyChar)
        ' Unlike Fine and DataAmm, this date reloads no list. A valid date moves focus to
        ' DataTransazione.
        If keyAscii = 13 Or keyAscii = 9 Then
            Dim d As String
            Dim ok As Boolean
            d = DataAcquisto.Text
            Call Formatta_data(d, ok)
            If ok = False And IsNt(d) = False Then
                With DataAcquisto
                    .SelectionStart = 0
                    .SelectionLength = Len(.Text)
                End With
                DataAcquisto.Focus()
            ElseIf ok = True Then
                DataAcquisto.Text = d
                DataTransazione.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(keyAscii)
        If keyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub DataInProcedura_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataInProcedura.Enter
        With DataInProcedura
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With
    End Sub

    Private Sub DataInProcedura_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DataInProcedura.KeyPress
        Dim keyAscii As Short = Asc(eventArgs.KeyChar)
        ' Chain in this group: DataInProcedura, then DataAcquisto, DataTransazione, DcProgettoL.
        If keyAscii = 13 Or keyAscii = 9 Then
            Dim d As String
            Dim ok As Boolean
            d = DataInProcedura.Text
            Call Formatta_data(d, ok)

            If ok = False And IsNt(d) = False Then
                With DataInProcedura
                    .SelectionStart = 0
                    .SelectionLength = Len(.Text)
                End With


                DataInProcedura.Focus()
            ElseIf ok = True Then
                DataInProcedura.Text = d
                DataAcquisto.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(keyAscii)
        If keyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub DataInstallazione_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DataInstallazione.KeyPress
        Dim keyAscii As Short = Asc(eventArgs.KeyChar)
        ' A valid installation date moves focus to NumeroFattura.
        If keyAscii = 13 Or keyAscii = 9 Then
            Dim d As String
            Dim ok As Boolean
            d = DataInstallazione.Text
            Call Formatta_data(d, ok)

            If ok = False And IsNt(d) = False Then
                With DataInstallazione
                    .SelectionStart = 0
                    .SelectionLength = Len(.Text)
                End With

                DataInstallazione.Focus()
            ElseIf ok = True Then
                DataInstallazione.Text = d
                NumeroFattura.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(keyAscii)
        If keyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub DataInstallazione_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataInstallazione.Enter
        With DataInstallazione
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With
    End Sub

    Private Sub Descrizione_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Descrizione.Enter
        With Descrizione
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With
    End Sub

    ''' <summary>
    ''' Only Tab moves on, to Titolo. Enter gets no special treatment in this field.
    ''' </summary>
    Private Sub Descrizione_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Descrizione.KeyPress
        Dim keyAscii As Short = Asc(eventArgs.KeyChar)
        If keyAscii = 9 Then
            If IsNt(Descrizione) = False Then
                Titolo.Focus()
            End If
        End If
        eventArgs.KeyChar = Chr(keyAscii)
        If keyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' SelectionChangeCommitted fires on a user choice, not on programmatic changes. SelectedValue
    ''' is IdContatto, as bound by CaricaDcFornitori.
    ''' </summary>
    Private Sub DcContatti_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DCContatti.SelectionChangeCommitted
        If DCContatti.SelectedValue Is Nothing Then
            Exit Sub
        End If
        C_Contatto = DCContatti.SelectedValue
        DCContatti.Text = DCContatti.GetItemText(DCContatti.SelectedItem)
        If IsNt(C_Contatto) = False Then
            DCConservazione.Focus()
        End If


    End Sub

    ''' <summary>
    ''' Lists contacts whose idtipoanagrafica is none of 1, 8, 6, 12 or 13. Under SQL three-valued
    ''' logic, a row with a NULL idtipoanagrafica makes the NOT(...) unknown, so that row is left
    ''' out as well.
    ''' </summary>
    Private Sub CaricaDcFornitori()
        sql = "SELECT  "
        sql = sql & vbCrLf & " IdContatto, "
        sql = sql & vbCrLf & " NomeSocietà  as nomesocietà "
        sql = sql & vbCrLf & " From contatti C "
        sql = sql & vbCrLf & " where NOT ("
        sql = sql & vbCrLf & "   idtipoanagrafica = 1 "
        sql = sql & vbCrLf & "                      or idtipoanagrafica = 8   "
        sql = sql & vbCrLf & "                      or idtipoanagrafica = 6   "
        sql = sql & vbCrLf & "                      or idtipoanagrafica = 12   "
        sql = sql & vbCrLf & "                      or idtipoanagrafica = 13 )  "
        sql = sql & vbCrLf & " ORDER BY NomeSocietà "

        ' nomesocietà is displayed and idcontatto is the value. The text is then restored from
        ' C_Contatto by a separate lookup.
        Call CaricaCB(DCContatti, sql, "nomesocietà", "idcontatto")
        On Error Resume Next
        DCContatti.Text = CaricaValore("contatti", _
                     "nomesocietà", _
                     "idcontatto", _
                   C_Contatto)
    End Sub

    Private Sub CaricaDcProgettiL()
        ' C_Progetto defaults to 0 so the lookup below always receives an id.
        If IsNt(C_Progetto) Then C_Progetto = 0

        ' Only projects with chiuso 0 or NULL are offered, sorted by short title.
        sql = "Select id,titolobreve from progetti  where chiuso=0 or chiuso is null  order by titolobreve"
        Call CaricaCB(DcProgettoL, sql, "TitoloBreve", "id")
        On Error Resume Next
        DcProgettoL.Text = CaricaValore("progetti", _
                     "titolobreve", _
                     "id", _
                   C_Progetto)


    End Sub
    Private Sub Datatransazione_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles DataTransazione.KeyPress
        Dim keyAscii As Short = Asc(eventArgs.KeyChar)
        If keyAscii = 13 Or keyAscii = 9 Then
            Dim d As String
            Dim ok As Boolean
            d = DataTransazione.Text

            Call Formatta_data(d, ok)
            If ok = False And IsNt(d) = False Then
                With DataTransazione
                    .SelectionStart = 0
                    .SelectionLength = Len(.Text)
                End With
                DataTransazione.Focus()
            ElseIf ok = True Then
                DataTransazione.Text = d

                ' A formatted date that compares below LaDataDef() clears the field and keeps
                ' focus here. Otherwise focus moves to DcProgettoL.
                If DataTransazione.Text < LaDataDef() Then
                    DataTransazione.Text = ""
                Else
                    DcProgettoL.Focus()
                End If


            End If
        End If
        eventArgs.KeyChar = Chr(keyAscii)
        If keyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub Datatransazione_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataTransazione.Enter
        With DataTransazione
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With
    End Sub

    Private Sub CaricaDcValute()
        ' Defaults C_Valuta to 1001, which is also the threshold in Cambio: only ids above 1001
        ' make Cambio convert the amount.
        If IsNt(C_Valuta) Then C_Valuta = 1001
        sql = "select ID, descrizione from Valute order by descrizione"
        Call CaricaCB(DCValute, sql, "Descrizione", "ID")
        On Error Resume Next
        DCValute.Text = CaricaValore("valute", _
                                     "descrizione", _
                                     "id", _
                                   C_Valuta)

    End Sub

    Private Sub DCValute_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DCValute.SelectionChangeCommitted
        If DCValute.SelectedValue Is Nothing Then
            Exit Sub
        End If
        ' Stores the chosen currency id, then takes the text from the valute table by that id, so
        ' the shown text matches the stored id.
        C_Valuta = DCValute.SelectedValue
        DCValute.Text = DCValute.GetItemText(DCValute.SelectedItem)
        If IsNt(C_Valuta) = False Then
            DCValute.Text = CaricaValore("valute", _
                                     "descrizione", _
                                     "id", _
                                   C_Valuta)
            Prezzo.Focus()
        End If
    End Sub

    Private Sub DCValute_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCValute.Enter
        ' Entering the combo overwrites any typed text with the description for C_Valuta, which
        ' defaults to 1001.
        If IsNt(C_Valuta) Then C_Valuta = 1001
        DCValute.Text = CaricaValore("valute", _
                                         "descrizione", _
                                         "id", _
                                       C_Valuta)
        With DCValute
            DCValute.SelectionStart = 0
            DCValute.SelectionLength = Len(DCValute.Text)
        End With
    End Sub

    Private Sub DCValute_KeyPress(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCValute.KeyPress

        Dim keyAscii As Short = Asc(e.KeyChar)
        ' Enter does not read the typed text. It only reapplies the description for the current
        ' C_Valuta and moves on to Prezzo.
        If keyAscii = 13 Then
            If IsNt(C_Valuta) = False Then
                DCValute.Text = CaricaValore("valute", _
                                            "descrizione", _
                                            "id", _
                                        C_Valuta)
                Prezzo.Focus()

            End If
        End If
    End Sub

    Private Sub Euro_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Euro.Leave

        Dim C_Data As Date

        ' Does nothing when Euro is empty or no project is set.
        If IsNt(Euro.Text) Then
            Exit Sub
        End If
        If IsNt(C_Progetto) Then Exit Sub

        If IsNt(DataInProcedura.Text) = False Then

            C_Data = DateSerial(Year(DataInProcedura.Text), Month(DataInProcedura.Text), DateAndTime.Day(DataInProcedura.Text))
        ElseIf IsNt(DataTransazione.Text) = False Then
            C_Data = DateSerial(Year(DataTransazione.Text), Month(DataTransazione.Text), DateAndTime.Day(DataTransazione.Text))
        ElseIf IsNt(DataInstallazione.Text) = False Then
            C_Data = DateSerial(Year(DataInstallazione.Text), Month(DataInstallazione.Text), DateAndTime.Day(DataInstallazione.Text))
        ElseIf IsNt(DataAcquisto.Text) = False Then
            C_Data = DateSerial(Year(DataAcquisto.Text), Month(DataAcquisto.Text), DateAndTime.Day(DataAcquisto.Text))
        End If

        ' Shows the description for C_Procedura, or an error message when none is set.
        If IsNt(C_Procedura) = False Then

            DcProcAcq.Text = CaricaValore("CespitiProceduraAcquisti", _
                                      "Descrizione", _
                                      "ID", _
                                      C_Procedura)
        Else
            DcProcAcq.Text = "Parametri valore, Valuta o data errati"
        End If

    End Sub
    ''' <summary>
    ''' Lists purchase procedures whose Finanziatore matches the area text, escaped by
    ''' Controlla_Likestringa, and whose IdTipo equals C_TipoAcq. It needs both values and returns
    ''' early without touching the combo if either is missing.
    ''' </summary>
    Private Sub CaricaDcProcAcq()

        If IsNt(DCAreaAttivita.Text) Then Exit Sub
        If IsNt(C_TipoAcq) Then Exit Sub

        ' C_Procedura defaults to 0 before the lookup that restores the displayed description.
        If IsNt(C_Procedura) Then C_Procedura = 0
        sql = "SELECT  "
        sql = sql & vbCrLf & " ID, "
        sql = sql & vbCrLf & " Descrizione "
        sql = sql & vbCrLf & " From CespitiProceduraAcquisti "
        sql = sql & vbCrLf & " WHERE "
        sql = sql & vbCrLf & " Finanziatore like '" & Controlla_Likestringa(DCAreaAttivita.Text) & "'"
        sql = sql & vbCrLf & " AND IdTipo = " & C_TipoAcq
        sql = sql & vbCrLf & " ORDER BY Descrizione"
        Call CaricaCB(DcProcAcq, sql, "Descrizione", "ID")
        On Error Resume Next
        If IsNt(C_Procedura) = False Then
            DcProcAcq.Text = CaricaValore("CespitiProceduraAcquisti", _
                                        "Descrizione", _
                                        "ID", _
                                        C_Procedura)
        Else
            DcProcAcq.Text = "Parametri valore, Valuta o data errati"
        End If
    End Sub
    ''' <summary>
    ''' Stores the chosen procedure id in C_Procedura, which Euro_Leave and CaricaDcProcAcq read
    ''' back to show its description.
    ''' </summary>
    Private Sub DcProcAcq_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DcProcAcq.SelectionChangeCommitted
        If DcProcAcq.SelectedValue Is Nothing Then
            Exit Sub
        End If
        C_Procedura = DcProcAcq.SelectedValue
        DcProcAcq.Text = DcProcAcq.GetItemText(DcProcAcq.SelectedItem)
    End Sub

    Private Sub DcContatti_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DCContatti.Enter
        With DCContatti
            DCContatti.SelectionStart = 0
            DCContatti.SelectionLength = Len(DCContatti.Text)
        End With
    End Sub

End Class
