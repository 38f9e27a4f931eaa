' Main menu form of the application: each button opens another module's form by name through
' TreatForms.LoadForm and then hides this menu. On Load it fills the language combo, reads
' settings and counters from the database through the shared connection cn, and sets many shared
' globals used by the other modules. The Activated handler resets the navigation list L_Form and
' the selection ids every time the menu regains focus. Command8 and the closing handlers end the
' whole program after closing connections and killing external processes.
Imports VB = Microsoft.VisualBasic
Friend Class Avvio_1

	''' <summary>
	''' Passed to NomeDirectoryDati during Load; no other member of this form reads or writes it.
	''' </summary>
	Private Nome As String

	''' <summary>
	''' The menu buttons share one pattern: load the target form with True, then Hide rather than
	''' Close, because closing this form runs FormClosing, which calls End and exits the
	''' application.
	''' </summary>
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        TreatForms.LoadForm("Avvio_Anagrafica", True)

        Me.Hide()

	End Sub

	Private Sub Command10_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command10.Click

        TreatForms.LoadForm("Avvia_Bilanci", True)

		Me.Hide()

	End Sub

	Private Sub Command13_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command13.Click

        TreatForms.LoadForm("Avvio_stampe", True)
		Me.Hide()

	End Sub
	
	Private Sub Command14_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command14.Click

        TreatForms.LoadForm("Avvio_Iva", True)
		Me.Hide()

	End Sub


	Private Sub Command15_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command15.Click
        ' Shows the default instance of Avvio_Azienda directly instead of going through
        ' TreatForms.LoadForm.
        Avvio_Azienda.Show()
		Me.Hide()

	End Sub

	Private Sub Command16_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command16.Click

        TreatForms.LoadForm("Avvio_Scadenziario", True)
		Me.Hide()

	End Sub

	Private Sub Command17_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		' The wait cursor covers the form load and is put back only after this menu is hidden.
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        TreatForms.LoadForm("Avvio_Cambi", True)

		Me.Hide()
		Me.Cursor = System.Windows.Forms.Cursors.Default

	End Sub
	
	Private Sub Command28_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        TreatForms.LoadForm("Avvio_Impegni", True)

		Me.Hide()

	End Sub
	
	Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        TreatForms.LoadForm("Avvio_budget", True)

		Me.Hide()
		Me.Cursor = System.Windows.Forms.Cursors.Default

	End Sub
	
	Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor


        TreatForms.LoadForm("Avvio_contabilita", True)

		Me.Hide()
		Me.Cursor = System.Windows.Forms.Cursors.Default

	End Sub


    Private Sub Command6_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command6.Click
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        TreatForms.LoadForm("Avvio_utilities", True)

        Me.Hide()
        Me.Cursor = System.Windows.Forms.Cursors.Default

    End Sub

    Private Sub Command7_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command7.Click
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        ' Disabling the menu while the form loads blocks further clicks on it; it is enabled again
        ' before being hidden.
        Me.Enabled = False

        TreatForms.LoadForm("Avvio_contabilita_Visualizzazioni", True)

        Me.Enabled = True
        Me.Hide()
        Me.Cursor = System.Windows.Forms.Cursors.Default

	End Sub

    Private Sub Command8_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command8.Click
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' From here on every error is ignored, so each shutdown step runs even if a connection is
        ' already closed or no matching process exists.
        On Error Resume Next

        cnn.Close()

        AccessProcessKill()

        ' ChiudiAzienda closes cnn again and kills Access again; with errors ignored, these
        ' repeats cannot stop the shutdown.
        ChiudiAzienda()

        Dim Scelta_Annullamento As MsgBoxResult

        ' Only a Yes answer kills Excel and Word, which drops unsaved work in them; hence the
        ' prompt to save and close files first.
        Scelta_Annullamento = MsgBox("Vuoi chhiudere tutte le applicazioni di Excel e Word aperte?" & vbCrLf & "Salva e chiudi If files aperti!!!!", MsgBoxStyle.YesNo)

        If Scelta_Annullamento = vbYes Then

            ExcelProcessKill()

            WordProcessKill()

        End If

        Me.Cursor = System.Windows.Forms.Cursors.Default

        ' End then stops the process at once, so nothing after AvvioN.Close runs in this handler.
        AvvioN.Close()

        End

    End Sub

    ''' <summary>
    ''' Releases the recordsets through Close_rrcd before closing cn and cnn; errors are ignored, so
    ''' a connection that is already closed does not stop the rest.
    ''' </summary>
    Private Sub ChiudiAzienda()

        On Error Resume Next

        Close_rrcd()

        AccessProcessKill()

        cn.Close()

        cnn.Close()

    End Sub

	Private Sub Command9_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

	End Sub

    ''' <summary>
    ''' Runs each time the form becomes active, including when it is shown again after another
    ''' module. It resets L_Form to a single entry naming this form and clears the project, branch,
    ''' supplier and customer ids.
    ''' </summary>
    Private Sub MascheraAttivata(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        On Error Resume Next

        ReDim L_Form(0)
        I_load = 0

        L_Form(I_load) = "Avvio_1"

        Id_Progetto = 0
        Sede_Passaggio = 0
        N_transizione = 0


        ' The text box keeps its previous text when IsNt reports the company name as empty.
        If IsNt(Nome_Azienda) = False Then Me.Text1.Text = Nome_Azienda

        Id_Scelta = 0 'scelta anagrafiche di base
        Id_Fornitore = 0 'id fornitore massimo
        Id_Cliente = 0
        Id_Progetto = 0

        CondividiSedi = False 'inizialmente di default sono separate le sedi.

        ' Both sides are lower-cased, so the check ignores case. Example: user "Formazione" on
        ' database "Ditta_prod" is sent to Avvio_Azienda, while the same user on "MyTraining_db"
        ' stays on this menu.
        If LCase(UserName) = "formazione" And Not (LCase(Nome_Db) Like "*training*") Then

            Avvio_Azienda.Show()
            Me.Hide()

            Exit Sub

        End If

    End Sub
    Private Sub Avvio_1_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim VarStringa1 As String

        Id_LinguaClient = F_Lingua()

        With ComboLingua

            .Items.Clear()

            .Items.Add("EN")
            .Items.Add("ES")
            .Items.Add("FR")
            .Items.Add("IT")
            .Items.Add("PO")

        End With

        ComboLingua.Text = F_Lingua()

        Stringa = F_DataEsercizio()

        AggiornaTabelle()

        ' This runs before any On Error Resume Next, so a failure here raises an error out of
        ' Load.
        cn.Execute("Update contatorepd set Contatore = 0 where Contatore IS NULL")

        On Error Resume Next

        rrcd0.Open("select max(datatransazione) as Datareport from partitadoppia", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        ' Stringa, first set from F_DataEsercizio, becomes the latest transaction date only when
        ' the MAX query returns a non-null value.
        If IsNt(rrcd0("DataReport").Value) = False And rrcd0.EOF = False Then Stringa = CDate(rrcd0("DataReport").Value)

        rrcd0.Close()

        With rrcd1
            ' The Conti table is opened and closed at once, and no field is read.
            .Open("Conti", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            .Close()
        End With

        NoteDiDebito = False

        ' Row id 8 of datiGenerali holds the debit-note setting in Contatore. If the row is
        ' missing it is created with 0, so NoteDiDebito starts False; any nonzero counter converts
        ' to True.
        rrcd11.Open("select * from datiGenerali where id = 8", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

        If rrcd11.EOF Then

            rrcd11.AddNew()

            rrcd11("descrizione").Value = "Gestione Note di Debito"
            rrcd11("Contatore").Value = 0

            NoteDiDebito = rrcd11("Contatore").Value
            rrcd11.Update()
        Else
            NoteDiDebito = rrcd11("Contatore").Value

        End If

        rrcd11.Close()

        CreaElencoTabelle()

        lblVersion.Text = F_Versione()


        I_load = 0

        ' Same navigation reset as in the Activated handler.
        ReDim L_Form(0)

        L_Form(I_load) = "Avvio_1"

        Database_in_sql = True

        On Error Resume Next


        NomeFolderTemp = "C:\coge\FilesETS"

        ' Built from a fixed folder, e.g. "C:\coge\FilesETS\" followed by NomeDataBaseDati.
        Percorso_db = NomeFolderTemp & "\" & NomeDataBaseDati

        On Error Resume Next

        VarStringa1 = CStr(Id_sedeglobale)

        NomeDirectoryDati(Nome)

        Id_Progetto = 0

        Stringa = UsaSedeAmm()

        ' Transaction begin and commit strings are set to three spaces.
        StringaBeginTrans = "   "
        StringaCommitTrans = "   "
        NomeContabilità = "Partitadoppia"


        Me.Cursor = System.Windows.Forms.Cursors.Default

        ScadenziarioYN = F_Scadenziari()

        On Error Resume Next

        ' Removes account rows whose idConto is null; any error is ignored.
        EseguiSqlComm("DELETE FROM conti Where (idConto Is Null)")

        Azzera_Variabili()

        Me.Text1.Text = Nome_Azienda

        On Error Resume Next

        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' AccessProcessKill runs first, then End terminates the application, so the statements after
    ''' End do not run and closing this form always ends the program.
    ''' </summary>
    Private Sub Avvio_1_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        AccessProcessKill()

        Dim Cancel As Boolean
        Cancel = eventArgs.Cancel
        Dim CloseReason As System.Windows.Forms.CloseReason
        CloseReason = eventArgs.CloseReason

        End

        eventArgs.Cancel = Cancel

    End Sub
    Private Sub Form_Terminate_Renamed()
        On Error Resume Next

        cn.Close()

    End Sub

    ''' <summary>
    ''' Kills Access processes and closes the About form, ignoring errors.
    ''' </summary>
    Private Sub Avvio_1_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next

        AccessProcessKill()
        About.Close()

    End Sub

    Private Sub ComboLingua_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboLingua.SelectedIndexChanged

        ' An empty combo text leaves the current client language unchanged.
        If Not ComboLingua.Text = "" Then

            Id_LinguaClient = F_Lingua(ComboLingua.Text)

        End If

    End Sub


    ''' <summary>
    ''' On focus the list is rebuilt, the text is reset to the current language, and all of it is
    ''' selected so that typing replaces it.
    ''' </summary>
    Private Sub ComboLingua_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboLingua.Enter

        On Error Resume Next

        With ComboLingua

            .Items.Clear()

            .Items.Add("EN")
            .Items.Add("ES")
            .Items.Add("FR")
            .Items.Add("IT")
            .Items.Add("PO")

        End With

        ComboLingua.Text = F_Lingua()

        With ComboLingua

            .Select(0, Len(.Text))

        End With


    End Sub

    Private Sub ComboLingua_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles ComboLingua.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        ' Enter (13) or Tab (9) applies a typed language code, in the same way as a selection
        ' change.
        If KeyAscii = 13 Or KeyAscii = 9 Then

            'l'enter di fatto dovrebbe essere protetto direttamente da ComboLingua_SelectedIndexChanged

            If Not ComboLingua.Text = "" Then

                Id_LinguaClient = F_Lingua(ComboLingua.Text)

            End If

        End If

        ' KeyChar is written back unchanged, and the key is marked handled only when the typed
        ' character code is 0.
        eventArgs.KeyChar = Chr(KeyAscii)

        If KeyAscii = 0 Then eventArgs.Handled = True

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Follows the same load-then-hide pattern as the other menu buttons.
        TreatForms.LoadForm("Avvio_Cespiti", True)

        Me.Hide()

    End Sub
End Class
