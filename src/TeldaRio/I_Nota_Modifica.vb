' Edits one existing sales note or return note, identified by the shared Id_Nota, and posts it
' again. On load the form fills its lookup lists and reads the note back from NotaDettaglio,
' NotaIntestazione and NotaDescrizone into the controls and the C_ fields. Enter and Tab then move
' focus from date to customer, payment terms, description, project, account and amount. Command1
' saves in a fixed order: Aggiorna_Iva rewrites the two partitadoppia entries of transaction
' N_transizione, Aggiorna_Archivi rewrites the three note tables and sets C_IdNota, and only then
' are print data and reports produced. The shared recordsets rrcd0, rrcd1 and rrcd21 are reused by
' every step, with Close_rrcd called between uses.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Friend Class I_Nota_Modifica
    Inherits System.Windows.Forms.Form
    Dim Nr_Contatore_Reso As Double
    ''' <summary>
    ''' Site of the note; stored on the detail row and as competence and administrative site of both
    ''' ledger entries.
    ''' </summary>
    Dim C_SedeT As Double
    ''' <summary>
    ''' Account of the note's single detail row, chosen in DCBItem; the DCBItem handlers treat 0 as
    ''' no choice and keep focus there.
    ''' </summary>
    Dim c_conto1 As Double
    ''' <summary>
    ''' Customer id from DataCombo2 or from the loaded header; saving and the focus chain stop while
    ''' IsNothing.IsNt reports it empty.
    ''' </summary>
    Dim C_Contatto As Double
    Dim C_Aliquota As Double
    Dim S_IndMail As String
    Dim NumeroBolla As Double
    Dim ImportoConVirgola As String
    ''' <summary>
    ''' Project of the detail row; CaricaConti does nothing while it is empty.
    ''' </summary>
    Dim C_Progetto As Double
    Dim C_Detrazione As Double
    Dim Intestazione As Boolean
    Dim TipoNota As Double
    Dim tuttibi As Double
    Dim I_arr As Double
    Dim C_Conto As Double
    Dim C_IdGruppo As Double
    Dim C_Id_Gruppo1 As Double
    Dim C_IdNota As Double
    Dim C_TotaleVendite As Decimal
    ''' <summary>
    ''' Note kind, "V" for a sales note and "VR" for a return; it picks the posting side, the
    ''' descriptions and the reports printed.
    ''' </summary>
    Dim tipoiva As String
    Dim C_descrizioneNota As String
    Dim sql As String
    ''' <summary>
    ''' Set by Formatta_data to tell Data_KeyPress whether the typed date could be normalised.
    ''' </summary>
    Dim valida As Boolean
    Dim C_Stato As Double
    Dim C_statoSpedizione As Double
    Dim C_statoAmministrazione As Double
    Dim Nr_Contatore_Iva As Double
    ''' <summary>
    ''' Payment terms id, taken from DataCombo3, the loaded header or the customer's default.
    ''' </summary>
    Dim C_Pagamento As Double
    Dim NomeTemp As String
    ''' <summary>
    ''' Date kept in contatorend for the year of the note, read by Leggi_Data_Definitiva and written
    ''' by MemorizzaData.
    ''' </summary>
    Dim Data_definitiva As Date
    Dim N_NotaDettaglio As Double
    Dim Val_Data As String
    Dim Totale_Iva As Decimal
    Dim N_rigaIntestazione As String
    Dim C_traiva As Double
    Dim C_TraIva1 As Double
    ''' <summary>
    ''' Id of the NotaDettaglio row being edited; when empty, Salvataggio_Contropartite adds a new
    ''' row instead.
    ''' </summary>
    Dim N_riga As Double
    Dim NN_riga As Double

    ''' <summary>
    ''' Puts today's date into an empty box and selects the whole text so typing replaces it.
    ''' </summary>
    Private Sub Data_Enter(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Data.Enter
        If IsNothing.IsNt(Data.Text) Then
            Data.Text = Today
        End If
        With Data
            Dim TestoLen As Double
            TestoLen = Len(.Text)
            .Select(0, TestoLen)
        End With
    End Sub

    ''' <summary>
    ''' On Enter the date is normalised, then checked as a date and by ControllaDate; focus moves to
    ''' the customer only when both pass.
    ''' </summary>
    Private Sub Data_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Data.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Then
            If Not IsNothing.IsNt(Data.Text) Then
                Val_Data = Data.Text
                ' Formatta_data receives Val_Data and valida; the box takes the normalised text
                ' only when valida comes back true, otherwise the text is reselected for retyping.
                Formatta_data(Val_Data, valida)
                If Not valida Then
                    Data.SelectionStart = 0
                    Data.SelectionLength = Len(Data.Text)
                    Data.Focus()
                Else
                    Data.Text = Val_Data
                End If
            Else
                Data.Focus()
            End If
            ' This check runs whether or not formatting succeeded, so a date that parses but fails
            ' ControllaDate still shows S_WrongDate and keeps focus.
            If Not IsDate(Data.Text) Then
                Data.Focus()
            Else
                If Not ControllaDate(CDate(Data.Text)) Then
                    MsgBox(S_WrongDate, MsgBoxStyle.Critical)
                    Data.Focus()
                Else
                    DataCombo2.Focus()
                End If
            End If

        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Fills DCBItem with the accounts a note may post to, showing name and report code together;
    ''' called each time focus leaves the project box.
    ''' </summary>
    Private Sub CaricaConti()
        If IsNothing.IsNt(C_Progetto) Then Exit Sub
        TblInput = "select "
        TblInput = TblInput & " IdConto, "
        TblInput = TblInput & " NomeConto + ' ' +  contoreport as nomeconto,"
        TblInput = TblInput & " IdProgetto,"
        TblInput = TblInput & " idGruppo,"
        TblInput = TblInput & " conti.IDTipoConto, "
        TblInput = TblInput & " conti.IdMacro,  "
        TblInput = TblInput & " gruppicoge.budgetitem"
        TblInput = TblInput & " from conti "
        TblInput = TblInput & " inner join  gruppicoge on conti.idGruppo=gruppicoge.idgruppo "

        TblInput = TblInput & " WHERE "
        ' A contoreport ending in ".0" is left out: 4.0 is not listed, while 4.1 and 4.10 are.
        TblInput = TblInput & "  conti.IdMacro = 1 and not contoreport like '%.0'"
        TblInput = TblInput & " order by NomeConto + ' ' +  contoreport"

        CaricaCB(DCBItem, TblInput, "NomeConto", "idconto")
        ' Reloading the list clears the text, so the name of an account already chosen is put
        ' back.
        If Not IsNothing.IsNt(c_conto1) Then
            DCBItem.Text = CaricaValore("Conti", "nomeconto As nomeconto", "idconto", c_conto1)
        End If

    End Sub
    ''' <summary>
    ''' Sums PrezzoUnitario over the NotaDettaglio rows of Id_Nota. The nome argument is overwritten
    ''' with "NotaDettaglio", and being ByRef the caller's variable changes too. SUM gives one row
    ''' whose value is null when the note has no rows, which leaves the result at 0.
    ''' </summary>
    Private Function F_NonImponibile(ByRef nome As String) As Decimal
        'Tolto il controllo sui progetti
        Dim rs As New ADODB.Recordset
        F_NonImponibile = 0
        nome = "NotaDettaglio"
        Dim sql As String
        sql = "SELECT "
        sql = sql & " SUM(" & nome & ".PrezzoUnitario) AS Importo"
        sql = sql & " FROM         "
        sql = sql & " " & nome & " "
        sql = sql & "  where "
        sql = sql & " NotaDettaglio.idNota = " & Id_Nota
        rs.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Do While Not rs.EOF

            If Not IsNothing.IsNt(rs.Fields.Item("Importo").Value) Then
                F_NonImponibile = F_NonImponibile + rs.Fields.Item("Importo").Value
            End If

            rs.MoveNext()
        Loop

        rs.Close()
    End Function
    ''' <summary>
    ''' Checks kind, date, customer and customer account in that order, focusing the first control
    ''' that fails and returning False; True only when all are set.
    ''' </summary>
    Private Function Controlla() As Boolean

        Controlla = False

        If IsNothing.IsNt(tipoiva) Then
            Combo4.Focus()
            Exit Function
        End If
        If Not IsDate(Data.Text) Then
            Data.Focus()
            Exit Function
        End If
        If IsNothing.IsNt(C_Contatto) Then
            DataCombo2.Text = ""
            DataCombo2.Focus()
            Exit Function
        End If
        If Not IsDate(Data.Text) Then
            Data.Focus()
            Exit Function
        End If
        If IsNothing.IsNt(C_Conto) Then
            DataCombo2.Focus()
            Exit Function
        End If

        Controlla = True

    End Function

    Private Sub DcProgetto_Enter(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles DcProgetto.Enter
        With DcProgetto
            Dim TestoLen As Double
            TestoLen = Len(.Text)
            .Select(0, TestoLen)
        End With

    End Sub

    ''' <summary>
    ''' Keeps the chosen project id and moves on to the account box; an empty selection changes
    ''' nothing.
    ''' </summary>
    Private Sub DcProgetto_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles DcProgetto.SelectionChangeCommitted
        If (DcProgetto.SelectedValue Is Nothing) Then
            Exit Sub
        End If
        C_Progetto = DcProgetto.SelectedValue
        DcProgetto.Text = DcProgetto.SelectedItem.ToString
        DCBItem.Focus()
    End Sub

    ''' <summary>
    ''' Enter (13) or Tab (9) moves to the account box only once a project is chosen.
    ''' </summary>
    Private Sub DcProgetto_KeyPress(ByVal eventSender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DcProgetto.KeyPress
        If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
            If IsNothing.IsNt(C_Progetto) Then
                Exit Sub
            End If
            DCBItem.Focus()
            Exit Sub
        End If
    End Sub

    Private Sub DcProgetto_Leave(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles DcProgetto.Leave
        CaricaConti()
    End Sub

    ''' <summary>
    ''' An account id of 0 keeps focus on the box; any other choice moves on to the amount.
    ''' </summary>
    Private Sub DCBItem_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles DCBItem.SelectionChangeCommitted
        If (DCBItem.SelectedValue Is Nothing) Then
        Else
            c_conto1 = DCBItem.SelectedValue
            DCBItem.Text = DCBItem.SelectedItem.ToString
            If c_conto1 = 0 Then
                DCBItem.Focus()
                Exit Sub
            End If
            PrezzoUnitario.Focus()

        End If
    End Sub
    ''' <summary>
    ''' The lookup of the account name runs under Resume Next, so a failing query leaves the text as
    ''' it was before it is selected.
    ''' </summary>
    Private Sub DCBItem_Enter(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles DCBItem.Enter
        On Error Resume Next
        If Not IsNothing.IsNt(c_conto1) Then
            DCBItem.Text = CaricaValore("conti", "nomeconto + ' ' +contoreport as nomeconto", "idconto", c_conto1)
        End If
        With DCBItem
            Dim TestoLen As Double
            TestoLen = Len(.Text)
            .Select(0, TestoLen)
        End With

    End Sub

    Private Sub DCBItem_KeyPress(ByVal eventSender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DCBItem.KeyPress
        If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
            If c_conto1 = 0 Then
                DCBItem.Focus()
                Exit Sub
            End If
            PrezzoUnitario.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Saves and prints the note. Date and customer must be present; the user must confirm and
    ''' accept the dialog, otherwise nothing is written. After writing, the note is printed with the
    ''' reports chosen by tipoiva.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Command1.Click
        If IsNothing.IsNt(Data.Text) Then
            Data.Focus()
            Exit Sub
        End If
        If IsNothing.IsNt(C_Contatto) Then
            DataCombo2.Focus()
            Exit Sub
        End If
        If IsNothing.IsNt(C_Contatto) Then
            Exit Sub
        End If
        Close_rrcd()
        If MsgBox(S_Sicuro, MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.No Then
            Exit Sub
        End If
        On Error GoTo Err_Tot

        Err.Clear()
        ' Cancelling this first dialog jumps to Err_Tot, which closes the form without writing
        ' anything.
        If CommonDialog1.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
            GoTo Err_Tot
        End If
        If Not IsNothing.IsNt(Err) Then Exit Sub
        ' From here any error shows its message and resumes at the next statement, so later steps
        ' still run.
        On Error GoTo Err_ControlliArchivi
        Aggiorna_Iva()
        ' Errore is set by Aggiorna_Iva when a ledger write fails; the note tables are then left
        ' untouched.
        If Errore Then Exit Sub
        Aggiorna_Archivi()
        Close_rrcd()

        CreaStampaNota()

        ' C_IdNota is set only inside Aggiorna_Archivi, so this call must follow it.
        CreaNotaDescrizione(C_IdNota, CDate(Data.Text), CDec(PrezzoUnitario.Text), 0, NumeroNota.Text)
        ' A sales note prints the "Nota" report; any other kind prints "Accredito".
        If tipoiva = "V" Then
            AccessReportFatture(Percorso_db, "Nota", 0)
        Else
            AccessReportFatture(Percorso_db, "Accredito", 0)
        End If

        On Error GoTo Err_Tot

        Err.Clear()

        ' The second dialog gates only the second round of printing; cancelling still closes the
        ' form through Err_Tot.
        If CommonDialog1.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
            GoTo Err_Tot
        End If
        If Not IsNothing.IsNt(Err) Then Exit Sub
        On Error GoTo Err_ControlliArchivi
        If tipoiva = "V" Then
            AccessReportFatture(Percorso_db, "Nota", 2)
        Else
            AccessReportFatture(Percorso_db, "AccreditoNota", 2)
        End If

        ' The success path falls through into Err_Tot as well, so both outcomes clear
        ' N_transizione, Sede_Passaggio and Id_Nota and close the form.
        Command1.Enabled = False
Err_Tot:
        N_transizione = 0
        Sede_Passaggio = 0
        Id_Nota = 0
        Me.Close()
        Exit Sub
Err_ControlliArchivi:
        MsgBox(Err.Description)
        Resume Next

    End Sub
    ''' <summary>
    ''' Focus moves to payment terms only when a customer is chosen; otherwise Enter or Tab leaves
    ''' focus here.
    ''' </summary>
    Private Sub DataCombo2_KeyPress(ByVal eventSender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataCombo2.KeyPress
        If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
            If Not IsNothing.IsNt(C_Contatto) Then
                DataCombo3.Focus()
            End If
        End If
    End Sub
    Private Sub DataCombo3_Enter(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles DataCombo3.Enter
        With DataCombo3
            Dim TestoLen As Double
            TestoLen = Len(.Text)
            .Select(0, TestoLen)
        End With
    End Sub

    ''' <summary>
    ''' Keeps the chosen payment terms id and moves on to the description; an empty selection
    ''' changes nothing.
    ''' </summary>
    Private Sub DataCombo3_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles DataCombo3.SelectionChangeCommitted
        If (DataCombo3.SelectedValue Is Nothing) Then
        Else
            C_Pagamento = DataCombo3.SelectedValue
            DataCombo3.Text = DataCombo3.SelectedItem.ToString
            Articolo.Focus()
        End If
    End Sub
    Private Sub DataCombo3_KeyPress(ByVal eventSender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataCombo3.KeyPress
        If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 9 Then
            Articolo.Focus()
        End If
    End Sub
    Private Sub Articolo_Enter(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Articolo.Enter
        With Articolo
            Dim TestoLen As Double
            TestoLen = Len(.Text)
            .Select(0, TestoLen)
        End With

    End Sub

    ''' <summary>
    ''' Down or F3 with no modifier ends the description and moves to the project box, provided some
    ''' text remains.
    ''' </summary>
    Private Sub Articolo_KeyUp(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Articolo.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        ' KeyData carries modifier flags above the low 16 bits, so this quotient is 0 only when no
        ' Shift, Ctrl or Alt is held; with Shift alone it is 1.
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        If (KeyCode = System.Windows.Forms.Keys.Down Or KeyCode = System.Windows.Forms.Keys.F3) And Shift = 0 Then
            ' Tabs are removed first, so a description made only of tabs counts as empty and focus
            ' stays here.
            Articolo.Text = Replace(Articolo.Text, vbTab, "")
            If Not IsNothing.IsNt(Articolo.Text) Then
                DcProgetto.Focus()
            End If

        End If
    End Sub
    ''' <summary>
    ''' Stores the note date in the contatorend row of its year, adding that row with a "Note di
    ''' Debito" description when the year has none, and copies the date into Data_definitiva.
    ''' </summary>
    Private Sub MemorizzaData()
        On Error Resume Next
        If IsNothing.IsNt(Data.Text) Then
            Exit Sub
        End If
        sql = " select * from contatorend where anno = " & Year(CDate(Data.Text))
        rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        With rrcd0
            If .EOF Then
                .AddNew()
                .Fields("anno").Value = Year(CDate(Data.Text))
                .Fields("Descrizione").Value = "Note di Debito " & .Fields("anno").Value
            End If
            .Fields("iddate").Value = Data.Text
            ' The stored field is read back and rebuilt from year, month and day, so
            ' Data_definitiva carries no time part.
            Data_definitiva = DateSerial(Year(.Fields("iddate").Value), Month(.Fields("iddate").Value), DateAndTime.Day(.Fields("iddate").Value))
            .Update()
        End With
    End Sub

    ''' <summary>
    ''' Rewrites the two ledger entries of transaction N_transizione: a customer entry and an
    ''' account entry on opposite sides for the same amount. On any error, Errore is set so Command1
    ''' stops before Aggiorna_Archivi.
    ''' </summary>
    Private Sub Aggiorna_Iva()
        Errore = False
        On Error GoTo Err_Iva

        ' Removes the customer-side entries (idcontatto > 0) of the transaction so the customer
        ' entry is written again below; entries with idcontatto 0 survive this delete.
        TblInput = "delete from partitadoppia"
        TblInput = TblInput & " where"
        TblInput = TblInput & " idcontatto > 0 and numerotransazione =" & N_transizione
        EseguiSqlComm(TblInput)

        ' If a row of the transaction and site remains, the cursor sits on it and it is edited in
        ' place; otherwise a new row is added.
        TblInput = "select *  from partitadoppia"
        TblInput = TblInput & " where"
        TblInput = TblInput & " numerotransazione =" & N_transizione
        TblInput = TblInput & " and idsede =" & Sede_Passaggio
        rrcd1.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        If rrcd1.EOF Then
            rrcd1.AddNew()
        End If
        If tipoiva = "V" Then
            rrcd1.Fields("description").Value = "Nota N. " & NumeroNota.Text
            rrcd1.Fields("description").Value = rrcd1.Fields("description").Value & " " & Mid(DataCombo2.Text, 1, 40)
        Else
            rrcd1.Fields("description").Value = "Nota di Storno N. " & NumeroNota.Text
            rrcd1.Fields("description").Value = rrcd1.Fields("description").Value & " " & Mid(DataCombo2.Text, 1, 40)
        End If
        rrcd1.Fields("idContatto").Value = C_Contatto
        rrcd1.Fields("idGruppo").Value = IdGruppoRiLeggi(rrcd1.Fields("idContatto").Value)

        ' For V, AR, RA and VD the customer entry takes the amount in eurodepositi; every other
        ' kind, VR included, puts it in europrelievi. The account entry below uses the opposite
        ' column, so the two balance.
        If tipoiva = "V" Or tipoiva = "AR" Or tipoiva = "RA" Or tipoiva = "VD" Then
            rrcd1.Fields("ImportoDepositi").Value = 0
            rrcd1.Fields("eurodepositi").Value = PrezzoUnitario.Text

            rrcd1.Fields("ImportoPrelievi").Value = 0
            rrcd1.Fields("europrelievi").Value = 0
        Else

            rrcd1.Fields("ImportoPrelievi").Value = 0
            rrcd1.Fields("europrelievi").Value = PrezzoUnitario.Text
            rrcd1.Fields("ImportoDepositi").Value = 0
            rrcd1.Fields("eurodepositi").Value = 0
        End If

        ' A negative amount moves to the other column as a positive: with V and -50, eurodepositi
        ' becomes 0 and europrelievi 50. Only one column is non-zero here, so at most one of the
        ' four swaps fires.
        If rrcd1.Fields("europrelievi").Value < 0 Then
            rrcd1.Fields("eurodepositi").Value = rrcd1.Fields("europrelievi").Value * -1
            rrcd1.Fields("europrelievi").Value = 0
        End If


        If rrcd1.Fields("eurodepositi").Value < 0 Then
            rrcd1.Fields("europrelievi").Value = rrcd1.Fields("eurodepositi").Value * -1
            rrcd1.Fields("eurodepositi").Value = 0
        End If

        If rrcd1.Fields("ImportoPrelievi").Value < 0 Then
            rrcd1.Fields("ImportoDepositi").Value = rrcd1.Fields("ImportoPrelievi").Value * -1
            rrcd1.Fields("ImportoPrelievi").Value = 0
        End If

        If rrcd1.Fields("ImportoDepositi").Value < 0 Then
            rrcd1.Fields("ImportoPrelievi").Value = rrcd1.Fields("ImportoDepositi").Value * -1
            rrcd1.Fields("ImportoDepositi").Value = 0
        End If

        rrcd1.Fields("dataTransazione").Value = Data.Text
        rrcd1.Fields("DataReport").Value = Data.Text
        rrcd1.Fields("Aliquota").Value = 0
        rrcd1.Fields("QuotaDeduzione").Value = 0
        rrcd1.Fields("IDPagamento").Value = C_Pagamento
        rrcd1.Fields("Spunta").Value = 0
        rrcd1.Fields("Correzione").Value = 0
        rrcd1.Fields("definito").Value = 0
        rrcd1.Fields("idprogetto").Value = Progetto_Collegato(rrcd1.Fields("idconto").Value)
        ' Field names are matched without regard to case, so this value replaces the one from
        ' Progetto_Collegato just above.
        rrcd1.Fields("IdProgetto").Value = C_Progetto

        rrcd1.Fields("IdValuta").Value = 1001
        rrcd1.Fields("idsede").Value = Sede_Passaggio
        rrcd1.Fields("idsedecompetenza").Value = C_SedeT
        rrcd1.Fields("idsedeamm").Value = C_SedeT
        rrcd1.Fields("TassoCambio").Value = 1

        ' The kind, the TraIva flag and the note number go only on this customer entry; the
        ' account entry below leaves them unset.
        rrcd1.Fields("numerotransazione").Value = N_transizione
        rrcd1.Fields("tipoiva").Value = tipoiva
        rrcd1.Fields("DataFattura").Value = Data.Text
        rrcd1.Fields("TraIva").Value = 1
        rrcd1.Fields("NumeroFattura").Value = NumeroNota.Text
        rrcd1.Update()
        rrcd1.Fields("tipoiva").Value = ""
        rrcd1.Fields("TraIva").Value = 0
        rrcd1.Fields("NumeroFattura").Value = 0
        rrcd1.Update()
        ' Second entry: same transaction, date, site, project and payment, with no customer and
        ' the account chosen in DCBItem.
        rrcd1.AddNew()
        ' Only V and VR get a description here; other kinds leave this entry's description empty.
        If tipoiva = "V" Then
            rrcd1.Fields("description").Value = "Nota N. " & NumeroNota.Text
            rrcd1.Fields("description").Value = rrcd1.Fields("description").Value & " " & Mid(DataCombo2.Text, 1, 40)
        End If
        If tipoiva = "VR" Then
            rrcd1.Fields("description").Value = "Accr.N. " & NumeroNota.Text
            rrcd1.Fields("description").Value = rrcd1.Fields("description").Value & " " & Mid(DataCombo2.Text, 1, 40)
        End If
        rrcd1.Fields("idconto").Value = c_conto1
        ' The group comes from the account through Conto_Collegato, whereas the customer entry
        ' took it from the contact.
        rrcd1.Fields("IdGruppo").Value = Conto_Collegato(rrcd1.Fields("idconto").Value)
        rrcd1.Fields("idContatto").Value = 0
        If tipoiva = "V" Or tipoiva = "AR" Or tipoiva = "RA" Or tipoiva = "VD" Then
            rrcd1.Fields("ImportoDepositi").Value = 0
            rrcd1.Fields("eurodepositi").Value = 0

            rrcd1.Fields("ImportoPrelievi").Value = 0
            ' This side is rounded to two decimals, e.g. 10.126 becomes 10.13, while the customer
            ' entry stores the text as typed.
            rrcd1.Fields("europrelievi").Value = Math.Round(CDbl(PrezzoUnitario.Text), 2)
        Else
            rrcd1.Fields("ImportoPrelievi").Value = 0
            rrcd1.Fields("europrelievi").Value = 0

            rrcd1.Fields("ImportoDepositi").Value = 0
            rrcd1.Fields("eurodepositi").Value = Math.Round(CDbl(PrezzoUnitario.Text), 2)
        End If

        If rrcd1.Fields("europrelievi").Value < 0 Then
            rrcd1.Fields("eurodepositi").Value = rrcd1.Fields("europrelievi").Value * -1
            rrcd1.Fields("europrelievi").Value = 0
        End If


        If rrcd1.Fields("eurodepositi").Value < 0 Then
            rrcd1.Fields("europrelievi").Value = rrcd1.Fields("eurodepositi").Value * -1
            rrcd1.Fields("eurodepositi").Value = 0
        End If

        If rrcd1.Fields("ImportoPrelievi").Value < 0 Then
            rrcd1.Fields("ImportoDepositi").Value = rrcd1.Fields("ImportoPrelievi").Value * -1
            rrcd1.Fields("ImportoPrelievi").Value = 0
        End If

        If rrcd1.Fields("ImportoDepositi").Value < 0 Then
            rrcd1.Fields("ImportoPrelievi").Value = rrcd1.Fields("ImportoDepositi").Value * -1
            rrcd1.Fields("ImportoDepositi").Value = 0
        End If

        rrcd1.Fields("DataFattura").Value = Data.Text
        rrcd1.Fields("DataReport").Value = Data.Text
        rrcd1.Fields("idprogetto").Value = Progetto_Collegato(rrcd1.Fields("idconto").Value)
        rrcd1.Fields("IdProgetto").Value = C_Progetto
        rrcd1.Fields("idsede").Value = Sede_Passaggio
        rrcd1.Fields("idsedecompetenza").Value = C_SedeT
        rrcd1.Fields("idsedeamm").Value = C_SedeT

        rrcd1.Fields("TassoCambio").Value = 1
        rrcd1.Fields("Spunta").Value = 0
        rrcd1.Fields("Correzione").Value = 0
        rrcd1.Fields("definito").Value = 0
        rrcd1.Fields("numerotransazione").Value = N_transizione
        rrcd1.Fields("IdValuta").Value = 1001
        rrcd1.Fields("dataTransazione").Value = Data.Text
        rrcd1.Fields("IDPagamento").Value = C_Pagamento
        rrcd1.Update()

        ' Errors from here on are ignored, so closing, due-date updates and MemorizzaData run even
        ' if one of them fails.
        On Error Resume Next
        rrcd1.Close()

        AggiornaScadenziari(N_transizione, Sede_Passaggio, False)
        MemorizzaData()

        Close_rrcd()
        Exit Sub
' Shows the failure, sets Errore for Command1 and returns; nothing after the Exit Sub runs.
Err_Iva:
        MsgBox(Err.Description)
        Errore = True
        Close_rrcd()
        Exit Sub
        MsgBox(Err.Description)
        Resume Next

    End Sub
    Private Sub Aggiorna_Archivi()
        On Error GoTo Err_0
        rrcd1.Open("select * from NotaIntestazione where idnota =" & Id_Nota, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        With rrcd1
            If .EOF Then
                .AddNew()
                .Fields("idnota").Value = Id_Nota
            End If
            ' Kept for CreaNotaDescrizione, which Command1 calls after this method.
            C_IdNota = Id_Nota
            .Fields("idContatto").Value = C_Contatto
            ' The company name is taken again from the contact id rather than from the combo text.
            .Fields("nomesocietà").Value = F_RagioneSociale(.Fields("idContatto").Value)

            .Fields("indirizzo").Value = Indirizzo.Text
            .Fields("città").Value = DataCombo5.Text
            .Fields("statooprovincia").Value = statooprovincia.Text
            .Fields("cap").Value = Cap.Text

            .Fields("IdStato").Value = C_Stato
            .Fields("IDPagamento").Value = C_Pagamento
            .Fields("IdBanca").Value = 0
            .Fields("numerotransazione").Value = N_transizione
            .Fields("IdAttivita").Value = 0

            .Fields("dataTransazione").Value = Data.Text
            .Fields("TassoCambio").Value = 1
            .Fields("IdValuta").Value = 1001

            .Fields("idGruppo").Value = IdGruppoRiLeggi(.Fields("idContatto").Value)
            .Fields("ImportoNota").Value = PrezzoUnitario.Text
            .Fields("NumeroNota").Value = NumeroNota.Text
            .Fields("DataNota").Value = Data.Text
            .Update()
        End With
        rrcd1.Close()

        On Error GoTo Err_0
        ' The description table is read under the name NotaDescrizone, the same name
        ' Visualizza_Intestazione uses.
        rrcd1.Open("select * from NotaDescrizone where idnota =" & Id_Nota, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        With rrcd1
            If .EOF Then
                .AddNew()
                .Fields("idnota").Value = Id_Nota
            End If

            .Fields("Descrizione").Value = Trim(Articolo.Text)
            .Update()
        End With
        rrcd1.Close()

        ' Errors on the detail row are ignored without a message.
        On Error Resume Next
        TblInput = "select * from "
        TblInput = TblInput & " Notadettaglio  "
        TblInput = TblInput & " where "
        TblInput = TblInput & " idNota = " & Id_Nota
        rrcd1.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        With rrcd1

            ' Only the first detail row of the note is updated; a note with none gets one.
            If .EOF Then
                .AddNew()
                .Fields("idnota").Value = Id_Nota
            End If
            .Fields("idsede").Value = C_SedeT
            .Fields("idprogetto").Value = C_Progetto
            .Fields("idconto").Value = c_conto1

            .Fields("PrezzoUnitario").Value = PrezzoUnitario.Text
            .Update()
        End With
        rrcd1.Close()
        Close_rrcd()
        Exit Sub
Err_0:
        MsgBox(Err.Description)
        Resume Next


    End Sub
    ''' <summary>
    ''' Writes the amount, project, site and account into NotaDettaglio after checking kind,
    ''' project, site, account, description, date, state and amount in that order. Errore is True at
    ''' entry and cleared only at the end, so every early return leaves it set.
    ''' </summary>
    Private Sub Salvataggio_Contropartite()
        Errore = True

        On Error Resume Next

        If IsNothing.IsNt(tipoiva) Then
            Combo4.Focus()
            Exit Sub
        End If
        If IsNothing.IsNt(C_Progetto) Then
            DcProgetto.Focus()
            Exit Sub
        End If
        If IsNothing.IsNt(C_SedeT) Then
            ComboSede.Focus()
            Exit Sub
        End If
        If IsNothing.IsNt(c_conto1) Then
            DCBItem.Focus()
            Exit Sub
        End If
        If IsNothing.IsNt(Articolo.Text) Then
            Articolo.Focus()
            Exit Sub
        End If

        If Not IsDate(Data.Text) Then
            Data.Focus()
            Exit Sub
        End If
        If IsNothing.IsNt(DataCombo1.Text) Then
            DataCombo1.Focus()
            Exit Sub
        End If
        If Not IsDate(Data.Text) Then
            Data.Focus()
            Exit Sub
        End If

        If Not IsNumeric(PrezzoUnitario.Text) Then
            PrezzoUnitario.Focus()
            Exit Sub
        End If
        NomeTemp = "tempdettaglioNota" & NomePc

        ' Descriptions longer than 3000 characters are cut to their first 3000.
        If Len(Articolo.Text) > 3000 Then
            Articolo.Text = Mid(Articolo.Text, 1, 3000)
        End If

        ' With no row number a new detail row is added with both ids at 0; otherwise the row whose
        ' IdNum equals N_riga is edited.
        If IsNothing.IsNt(N_riga) Then
            sql = "select * from NotaDettaglio"
            rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            rrcd1.AddNew()
            rrcd1.Fields("IdNotaDettaglio").Value = 0
            rrcd1.Fields("idnota").Value = 0
        Else
            sql = "select * from NotaDettaglio where IdNum=" & N_riga
            rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
            rrcd1.MoveFirst()
        End If
        rrcd1.Fields("PrezzoUnitario").Value = PrezzoUnitario.Text
        rrcd1.Fields("TassoCambio").Value = 1
        rrcd1.Fields("idprogetto").Value = C_Progetto
        rrcd1.Fields("idsede").Value = C_SedeT
        rrcd1.Fields("idconto").Value = c_conto1
        rrcd1.Update()

        Close_rrcd()

        Errore = False
    End Sub
    ''' <summary>
    ''' Clears the row fields and ids so the next Salvataggio_Contropartite adds a new detail row.
    ''' </summary>
    Private Sub Azzera_Riga()
        On Error Resume Next
        PrezzoUnitario.Text = FormatNumber(0, 2)
        N_riga = 0
        C_Progetto = 0
        C_SedeT = 0
        c_conto1 = 0

        DcProgetto.Text = ""
        ComboSede.Text = ""
        DCBItem.Text = ""
    End Sub

    ''' <summary>
    ''' Leaves without saving; the shared ids are not cleared here.
    ''' </summary>
    Private Sub Command4_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Command4.Click
        Close_rrcd()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Keeps the chosen customer id and moves on to payment terms when it is not empty.
    ''' </summary>
    Private Sub DataCombo2_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles DataCombo2.SelectionChangeCommitted
        If (DataCombo2.SelectedValue Is Nothing) Then Exit Sub
        C_Contatto = DataCombo2.SelectedValue
        DataCombo2.Text = DataCombo2.SelectedItem.ToString
        If Not IsNothing.IsNt(C_Contatto) Then
            DataCombo3.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Loads the note: first its detail row (site, project, account, amount), then its header
    ''' (customer, address, state, date, number, kind) and then its description. Reads run under
    ''' Resume Next, so a missing row or field leaves the earlier value in place.
    ''' </summary>
    Private Sub Visualizza_Intestazione()
        TblInput = "select * from "
        TblInput = TblInput & " Notadettaglio  "
        TblInput = TblInput & " where "
        TblInput = TblInput & " idNota = " & Id_Nota
        On Error Resume Next
        ' Only the first detail row is read; if the note has none, the field reads fail and are
        ' skipped, so the C_ values keep what they held.
        With rrcd1
            .Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            C_SedeT = .Fields("idsede").Value
            C_Progetto = .Fields("idprogetto").Value
            c_conto1 = .Fields("idconto").Value

            PrezzoUnitario.Text = FormatNumber(.Fields("PrezzoUnitario").Value, 2)
            DCBItem.Text = CaricaValore("conti", "nomeconto + ' ' +contoreport as nomeconto", "idconto", c_conto1)
            DcProgetto.Text = CaricaValore("progetti", "Titolobreve", "id", C_Progetto)
            .Close()
        End With
        TblInput = "select * from "
        TblInput = TblInput & " NotaIntestazione  "
        TblInput = TblInput & " where "
        TblInput = TblInput & " idNota = " & Id_Nota

        rrcd1.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        On Error Resume Next
        With rrcd1
            .MoveFirst()
            C_Pagamento = .Fields("IDPagamento").Value
            C_Contatto = .Fields("idContatto").Value
            ' The contact's registry type supplies C_Conto and C_IdGruppo.
            If Not IsNothing.IsNt(C_Contatto) Then
                TblInput = "SELECT tipoanagrafica.IdTipoAnagrafica, tipoanagrafica.TipoAnagrafe,  tipoanagrafica.IDConto,  tipoanagrafica.IdGruppo,  contatti.IdContatto  FROM contatti " & _
                   "INNER JOIN tipoanagrafica ON contatti.IdTipoAnagrafica = tipoanagrafica.IdTipoAnagrafica  where idcontatto = " & C_Contatto & ";"
                rrcd21.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
                C_Conto = rrcd21.Fields("idconto").Value
                C_IdGruppo = rrcd21.Fields("IdGruppo").Value
                rrcd21.Close()
            End If
            On Error Resume Next
            DataCombo2.Text = .Fields("nomesocietà").Value
            Indirizzo.Text = .Fields("indirizzo").Value
            DataCombo5.Text = .Fields("città").Value
            statooprovincia.Text = .Fields("statooprovincia").Value
            Cap.Text = .Fields("cap").Value
            C_Stato = .Fields("IdStato").Value

            Data.Text = .Fields("dataTransazione").Value
            ' The header's own idconto then replaces C_Conto when that field can be read.
            C_Conto = .Fields("idconto").Value
            C_Progetto = .Fields("IdProgetto").Value

            id_sedeglobale = 1

            tipoiva = "V"

            ' The last digit of the note id picks the kind: id 4512 ends in 2 and gives "VR", id
            ' 4511 stays "V".
            If Strings.Right(.Fields("idnota").Value, 1) = 2 Then
                tipoiva = "VR"
            End If

            NumeroNota.Text = .Fields("NumeroNota").Value
            ' Data.Text is set twice; DataNota, read last, is what the form shows.
            Data.Text = .Fields("DataNota").Value
            N_rigaIntestazione = .Fields("IdNum").Value
        End With
        rrcd1.Close()

        If Not IsNothing.IsNt(C_Pagamento) Then
            DataCombo3.Text = CaricaValore("condizionipagamento ", "Descrizione", "Idpagamento", C_Pagamento)
        End If

        If Not IsNothing.IsNt(C_Stato) Then
            DataCombo1.Text = CaricaValore("stati", "descstato", "idstato", C_Stato)
        End If

        Close_rrcd()
        ' Sets the kind combo from tipoiva just read.
        If Not IsNothing.IsNt(tipoiva) Then
            If tipoiva = "V" Then Combo4.Text = "V - Vendite" Else Combo4.Text = "VR - Accredito"
        End If

        ' The description is read only when a row exists, so a note without one keeps the current
        ' text.
        sql = " select * from NotaDescrizone"
        sql = sql & vbCrLf & "  where "
        sql = sql & vbCrLf & " idNota = " & Id_Nota

        With rrcd0

            .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not .EOF Then
                Articolo.Text = .Fields("Descrizione").Value
            End If
            .Close()
        End With

    End Sub


    ''' <summary>
    ''' F3 without Shift clears the customer and supplier ids, opens the anagrafica form and hides
    ''' this one.
    ''' </summary>
    Private Sub DataCombo2_KeyUp(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataCombo2.KeyUp
        If (eventArgs.KeyCode = System.Windows.Forms.Keys.F3 And eventArgs.Shift = 0) Then

            Me.Cursor = System.Windows.Forms.Cursors.AppStarting

            C_Contatto = 0
            Id_Fornitore = 0
            TreatForms.LoadForm("anagrafica", True)
            Me.Hide()

            Me.Cursor = System.Windows.Forms.Cursors.Default

        End If
    End Sub

    ''' <summary>
    ''' The customer cannot be edited until the date is valid and DataDefinitivaLeggi accepts it;
    ''' focus is sent back to the date.
    ''' </summary>
    Private Sub DataCombo2_Enter(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles DataCombo2.Enter
        If Not IsDate(Data.Text) Then
            Data.Focus()
            Exit Sub
        End If
        If Not DataDefinitivaLeggi(CDate(Data.Text)) Then
            Data.Focus()
            Exit Sub
        End If
        If Not IsNothing.IsNt(C_Contatto) Then
            DataCombo2.Text = CaricaValore("contatti", "nomesocietà", "idcontatto", C_Contatto)
        End If
        With DataCombo2
            Dim TestoLen As Double
            TestoLen = Len(.Text)
            .Select(0, TestoLen)
        End With

    End Sub
    ''' <summary>
    ''' Once a customer is set, leaving the box fills the address and payment terms from that
    ''' contact.
    ''' </summary>
    Private Sub DataCombo2_Leave(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles DataCombo2.Leave
        If Not IsNothing.IsNt(C_Contatto) Then
            Close_rrcd()
            Visualizza_Indirizzi()
            If Not IsNothing.IsNt(C_Contatto) Then
                ' The contact's own payment terms are used when present; otherwise F_PagStandard
                ' supplies them.
                If Not IsNothing.IsNt(CaricaValore("contatti", "idpagamento", "idcontatto", C_Contatto)) Then
                    C_Pagamento = CaricaValore("contatti", "idpagamento", "idcontatto", C_Contatto)
                Else
                    C_Pagamento = F_PagStandard()
                End If
                DataCombo3.Text = CaricaValore("condizionipagamento ", "Descrizione", "Idpagamento", C_Pagamento)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Resets the kind to "V", reads the stored date for the year, and enables and focuses the date
    ''' box.
    ''' </summary>
    Private Sub Carica_Apertura()
        tipoiva = "V"
        Leggi_Data_Definitiva()
        Close_rrcd()
        ApriTabT()
        On Error Resume Next
        Data.Enabled = True
        On Error Resume Next
        Data.Focus()

    End Sub
    ''' <summary>
    ''' Reads the contatorend row for the year of the current date; with an empty date or no row for
    ''' that year, Data_definitiva keeps its value.
    ''' </summary>
    Private Sub Leggi_Data_Definitiva()
        If Not IsNothing.IsNt(Data.Text) Then
            sql = " select * from contatorend where anno = " & Year(CDate(Data.Text))
            rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not rrcd0.EOF Then
                rrcd0.MoveFirst()
                Data_definitiva = DateSerial(Year(rrcd0.Fields("iddate").Value), Month(rrcd0.Fields("iddate").Value), DateAndTime.Day(rrcd0.Fields("iddate").Value))
            End If
            rrcd0.Close()

        End If

    End Sub

    ''' <summary>
    ''' Builds the form: temp tables and print data, lookup lists, kind choices, then the stored
    ''' note through Visualizza_Intestazione.
    ''' </summary>
    Private Sub I_Nota_Modifica_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load

        CreaTempDettaglioNota()

        CreaStampaNota()
        ' The temp table name carries NomePc, so each machine works on its own table.
        NomeTemp = "TempDettaglioNota" & NomePc

        If Not IsNothing.IsNt(C_SedeT) Then
        End If

        tipoiva = "V"

        ' Same last-digit rule as in Visualizza_Intestazione, e.g. Id_Nota 4512 gives "VR".
        If Strings.Right(Id_Nota, 1) = 2 Then

            tipoiva = "VR"

        End If


        CaricaCB(Me.DataCombo2, "SELECT IdContatto, NomeSocietà, Città,idgruppo,idpagamento,idgruppo From contatti where not idtipoanagrafica between 14 and 16 ORDER BY NomeSocietà, Città", "nomesocietà", "idcontatto")
        CaricaCB(Me.ComboSede, "Select * from elencosedi order by città", "Città", "idsede")
        CaricaCB(Me.DataCombo3, "SELECT Idpagamento, Descrizione From condizionipagamento ORDER BY  Descrizione", "descrizione", "idpagamento")

        Me.Combo4.Items.Clear()
        With Me.Combo4
            .Items.Add(" V  - Vendite")
            .Items.Add(" VR - Reso su Vendite")
        End With

        ' The choice above is reset to "V" here and decided again inside Visualizza_Intestazione.
        tipoiva = "V"
        Combo4.Text = "V  - Vendite"
        Carica_Apertura()
        CaricaCB(Me.DcProgetto, "SELECT ID, titolobreve From progetti   ORDER BY titolobreve", "TitoloBreve", "id")

        On Error Resume Next
        ' Errors while loading the note are skipped, so the form still opens with whatever was
        ' read.
        Visualizza_Intestazione()
        Leggi_Data_Definitiva()

        ' C_TipoIva overrides the combo text only when it is exactly "V" or "VR".
        If C_TipoIva = "V" Then Combo4.Text = "V  - Vendite"
        If C_TipoIva = "VR" Then Combo4.Text = "VR - Reso su Vendite"


        ApriTabT()
        DataCombo2.Focus()

    End Sub

    ''' <summary>
    ''' Calls Close_rrcd and then Back_Form when the form closes, with errors ignored.
    ''' </summary>
    Private Sub I_Nota_Modifica_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        Close_rrcd()

        Back_Form()


    End Sub
    Public Sub New()
        MyBase.New()
        InitializeComponent()


    End Sub

    Private Sub PrezzoUnitario_Enter(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles PrezzoUnitario.Enter
        Dim TestoLen As Double
        With PrezzoUnitario
            TestoLen = Len(.Text)
            .Select(0, TestoLen)
        End With
    End Sub

    ''' <summary>
    ''' On Enter or Tab the amount is passed through ControllaVirgola and shown with two decimals;
    ''' an empty box becomes zero with two decimals.
    ''' </summary>
    Private Sub PrezzoUnitario_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles PrezzoUnitario.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = 13 Or KeyAscii = 9 Then
            Err.Clear()
            If Not IsNothing.IsNt(PrezzoUnitario.Text) Then
                ImportoConVirgola = PrezzoUnitario.Text
                ControllaVirgola(ImportoConVirgola)
                PrezzoUnitario.Text = FormatNumber(ImportoConVirgola, 2)
            Else
                PrezzoUnitario.Text = FormatNumber(0, 2)
            End If

        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Fills address, city, province and state from the chosen contact, and the payment terms
    ''' description when C_Pagamento is set. An empty state id becomes 1 both on the contact and on
    ''' the form fields.
    ''' </summary>
    Private Sub Visualizza_Indirizzi()
        If IsNothing.IsNt(C_Contatto) Then Exit Sub
        sql = "Select * from contatti where idcontatto = " & C_Contatto
        rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenDynamic, ADODB.LockTypeEnum.adLockPessimistic)
        Dim rs As New ADODB.Recordset
        If Not rrcd0.EOF Then
            On Error Resume Next
            With rrcd0
                On Error Resume Next
                Cap.Text = .Fields("cap").Value
                Indirizzo.Text = .Fields("indirizzo").Value
                ' An empty IdStato on the contact sets all three state ids to 1.
                If Not IsNothing.IsNt(.Fields("IdStato").Value) Then
                    C_Stato = .Fields("IdStato").Value
                    C_statoSpedizione = .Fields("IdStato").Value
                    C_statoAmministrazione = .Fields("IdStato").Value
                Else
                    C_Stato = 1
                    C_statoSpedizione = 1
                    C_statoAmministrazione = 1
                End If
                ' The state name is shown only when the second column of the stati row is not
                ' empty.
                rs.Open("Select * from stati where idstato=" & C_Stato, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If Not rs.EOF Then
                    If Not IsNothing.IsNt(rs.Fields(1).Value) Then
                        DataCombo1.Text = rs.Fields("DescStato").Value
                    End If
                End If
                rs.Close()
                DataCombo5.Text = .Fields("città").Value
                statooprovincia.Text = .Fields("statooprovincia").Value
            End With
        End If
        rrcd0.Close()
        If Not IsNothing.IsNt(C_Pagamento) Then
            DataCombo3.Text = CaricaValore("condizionipagamento ", "Descrizione", "Idpagamento", C_Pagamento)
        End If
        ' Applies the default of 1 again after the contact read, covering a contact row that was
        ' not found.
        If IsNothing.IsNt(C_Stato) Then
            C_Stato = 1
        End If
        If IsNothing.IsNt(C_statoSpedizione) Then
            C_statoSpedizione = 1
        End If
        If IsNothing.IsNt(C_statoAmministrazione) Then
            C_statoAmministrazione = 1
        End If

        ' The state name is looked up again with the final C_Stato, so DataCombo1 shows it even
        ' when the contact row was missing.
        rs.Open("Select * from stati where idstato=" & C_Stato, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rs.EOF Then
            If Not IsNothing.IsNt(rs.Fields(1).Value) Then
                DataCombo1.Text = rs.Fields("DescStato").Value
            End If
        End If
        rs.Close()

    End Sub
End Class
