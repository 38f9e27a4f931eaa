' Handlers for a menu form that opens other screens and exports budget data. ComBudget22 rebuilds
' the EstraiBudget database view from the shared Id_Progetto and Id_Anno, then opens the Budget
' report. Most buttons go through ApriForm, which loads a screen with TreatForms.LoadForm and
' hides the menu; some of them first require a chosen project. The DcProg1 handlers write
' Id_Progetto, the value that the export and the project-bound screens read.
Imports System.Data.OleDb
Imports Microsoft.Office.Interop
Partial Class Avvio_Anagrafica
    Inherits System.Windows.Forms.Form

    Private Sub ComBudget22_Click(sender As Object, e As EventArgs) Handles ComBudget22.Click

        ' If IsNothing.IsNt holds for Id_Progetto, the handler resets the cursor and stops before
        ' any view is dropped or built, so the previous view stays as it was.
        If IsNothing.IsNt(Id_Progetto) Then Me.Cursor = Cursors.Default : Return


        sql = "CREATE VIEW EstraiBudget AS ("

        ' The old view is dropped before the new CREATE VIEW runs, because CREATE VIEW fails while
        ' a view of that name exists; sql already holds the CREATE prefix, and the drop is a
        ' separate command.
        EseguiSqlComm("DROP VIEW EstraiBudget")
        sql = sql & vbCrLf & "Select"
        sql = sql & vbCrLf & "  Progetti.TitoloBreve"
        sql = sql & vbCrLf & ",  Conti.ANNO"
        sql = sql & vbCrLf & ",  BilancioQuadriETS.Quadro"
        sql = sql & vbCrLf & ",  ContiTitoli.BudgetItem"
        sql = sql & vbCrLf & ",  ContiTitoli.Titolo"
        sql = sql & vbCrLf & ",  Conti.ContoReport"
        sql = sql & vbCrLf & ",  Conti.NomeConto"
        sql = sql & vbCrLf & ", Conti.FirstBudget"

        sql = sql & vbCrLf & ",  Conti.SpesoEuro"
        sql = sql & vbCrLf & ",  Conti.UnMisura"
        sql = sql & vbCrLf & ",  Conti.Quant"
        sql = sql & vbCrLf & ",  Conti.Price"

        sql = sql & vbCrLf & ",  Conti.Budget1"
        sql = sql & vbCrLf & ",  Conti.Speso1"
        sql = sql & vbCrLf & ",  Conti.Budget2"
        sql = sql & vbCrLf & ",  Conti.Speso2"
        sql = sql & vbCrLf & ",  Conti.Budget3"
        sql = sql & vbCrLf & ",  Conti.Speso3"
        sql = sql & vbCrLf & ",  Conti.Budget4"
        sql = sql & vbCrLf & ",  Conti.Speso4"
        sql = sql & vbCrLf & ",  Conti.Budget5"
        sql = sql & vbCrLf & ",  Conti.Speso5"
        sql = sql & vbCrLf & ",  Conti.Budget6"
        sql = sql & vbCrLf & ",  Conti.Speso6"

        sql = sql & vbCrLf & ",  Conti.Budget7"
        sql = sql & vbCrLf & ",  Conti.Speso7"
        sql = sql & vbCrLf & ",  Conti.Budget8"
        sql = sql & vbCrLf & ",  Conti.Speso8"
        sql = sql & vbCrLf & ",  Conti.Budget9"
        sql = sql & vbCrLf & ",  Conti.Speso9"
        sql = sql & vbCrLf & ",  Conti.Budget10"
        sql = sql & vbCrLf & ",  Conti.Speso10"
        sql = sql & vbCrLf & ",  Conti.Budget11"
        sql = sql & vbCrLf & ",  Conti.Speso11"
        sql = sql & vbCrLf & ",  Conti.Budget12"
        sql = sql & vbCrLf & ",  Conti.Speso12"

        sql = sql & vbCrLf & ",  Conti.IdMacro"


        sql = sql & vbCrLf & " From  Progetti "
        sql = sql & vbCrLf & " INNER Join Conti ON  Progetti.ID =  Conti.IdProgetto "
        sql = sql & vbCrLf & " INNER Join ContiTitoli ON  Conti.IDTitolo =  ContiTitoli.IdTitolo "
        ' These are inner joins, so a Conti row without a matching ContiTitoli title or
        ' BilancioQuadriETS quadro (through IDMacro) is left out of the view.
        sql = sql & vbCrLf & " INNER Join  BilancioQuadriETS ON  Conti.IDMacro =  BilancioQuadriETS.IdQuadro"

        ' The filters are concatenated directly into the view text, with no line break before
        ' WHERE. For example, Id_Progetto = 7 and Id_Anno = 2 give "WHERE (Progetti.Id = 7) AND
        ' (Conti.ANNO = 2)".
        sql = sql & " WHERE     (Progetti.Id = " & Id_Progetto & ")  "
        sql = sql & " AND (Conti.ANNO = " & Id_Anno & ")  "


        ' The closing parenthesis matches the one opened after "AS" in the first line of sql.
        sql = sql & vbCrLf & ")"

        cn.Execute(sql)

        ' The report is opened only after cn.Execute has recreated the view for the current
        ' project and year.
        AccessReport(Percorso_db, "Budget", 2)
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click


        ' Only an administrator may open the Login screen from here; anyone else gets a message
        ' and the menu stays visible.
        If AbilitazioneUtente.Amministratore = False Then


            MsgBox("Utente non abilitato! Contattare l'amministratore di sistema")

        Else

            TreatForms.LoadForm("Login", True)
            Me.Hide()

        End If

    End Sub

    ' Opens a screen of this menu and hides the menu (as the other buttons do). The budget screens
    ' need the project chosen in DcProg1.
    Private Sub ApriForm(ByVal NomeForm As String, ByVal ConProgetto As Boolean)
        ' Because And evaluates both sides, IsNt is called even when ConProgetto is False. On
        ' failure, focus returns to DcProg1 so the user can pick a project.
        If ConProgetto And IsNothing.IsNt(Id_Progetto) Then MsgBox(S_NonCompleto) : DcProg1.Focus() : Exit Sub
        Me.Cursor = Cursors.AppStarting
        TreatForms.LoadForm(NomeForm, True)
        Me.Hide()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        ApriForm("gestione_budgetVisualizza", True)
    End Sub

    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles Button13.Click
        ApriForm("GestioneBudgetVisualizzaSaldi", True)
    End Sub

    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click
        ApriForm("VisualizzaClassPdC", False)
    End Sub

    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        ApriForm("VisualizzaClassEts", False)
    End Sub

    Private Sub Button25_Click(sender As Object, e As EventArgs) Handles Button25.Click
        ApriForm("VisualizzaClRendGestional", False)
    End Sub

    Private Sub Command14_Click(sender As Object, e As EventArgs) Handles Command14.Click
        ' Without insert rights (AB_Inserisci False), the exchange screen is not opened at all.
        If AB_Inserisci = False Then MsgBox(S_NonAutorizzato) : Exit Sub
        ApriForm("Cambi_ApplicaUic", False)
    End Sub

    ' DcProg1 chooses the current project (Id_Progetto) for the budget buttons.
    Private Sub DcProg1_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles DcProg1.SelectionChangeCommitted
        ' If nothing is selected, Id_Progetto keeps its previous value.
        If DcProg1.SelectedValue Is Nothing Then Exit Sub
        Id_Progetto = DcProg1.SelectedValue
        DcProg1.Text = DcProg1.GetItemText(DcProg1.SelectedItem)
        ' After a choice, focus moves on to AnnoC.
        AnnoC.Focus()
    End Sub

    Private Sub DcProg1_Enter(sender As Object, e As EventArgs) Handles DcProg1.Enter
        ' Any error in the lookup below is ignored, and the combo keeps whatever text it had.
        On Error Resume Next
        ' On entry, the combo shows the titolobreve of the current project, and SelectAll makes
        ' typing replace it.
        If Not IsNothing.IsNt(Id_Progetto) Then DcProg1.Text = CaricaValore("progetti", "titolobreve", "id", Id_Progetto)
        DcProg1.SelectAll()
    End Sub

    Private Sub DcProg1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DcProg1.KeyPress
        ' Enter (key code 13) advances to AnnoC only once a project is set.
        If Asc(e.KeyChar) = 13 And Not IsNothing.IsNt(Id_Progetto) Then AnnoC.Focus()
    End Sub

    ' Delete clears the chosen project.
    Private Sub DcProg1_KeyUp(sender As Object, e As KeyEventArgs) Handles DcProg1.KeyUp
        ' This happens only when Shift is not held.
        If e.KeyCode = Keys.Delete And e.Shift = 0 Then Id_Progetto = 0 : DcProg1.Text = ""
    End Sub

    ' The system accounts page: the focus goes to its first table.
    Private Sub Sitgen_Click(sender As Object, e As EventArgs) Handles Sitgen.Click, Sitgen.GotFocus
        Button3.Focus()
    End Sub
End Class
