' Fills in budget, balance and project fields when the account or date controls lose focus.
' Leaving DCBItem reads the account's FirstBudget from Conti unless RadioButton1 is checked, then
' sets Saldo1 from SaldoConto, or from SaldoPdC with a zero budget when it is checked. Leaving
' Data reloads DcProgetto for the entered year.
Partial Friend Class M_Partitadoppia_Errori
    Inherits System.Windows.Forms.Form

    Private Sub DCBItem_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DCBItem.Leave
        If Not RadioButton1.Checked Then
            If IsNt(C_Conto) Then Exit Sub
            TblInput = "select * from Conti where idconto = "
            TblInput = TblInput & C_Conto
            ' rrcd0 is closed again below, so the next Leave can reopen it.
            rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If Not rrcd0.EOF Then
                ' The budget keeps its sign only when IdMacro is 4. For example, a FirstBudget of
                ' 100 shows as 100 then, and as -100 otherwise.
                If rrcd0.Fields("IdMacro").Value = 4 Then
                    S_budget.Text = rrcd0.Fields("FirstBudget").Value
                    S_budget.Text = FormatNumber(S_budget.Text, 2)
                Else
                    S_budget.Text = (rrcd0.Fields("FirstBudget").Value * -1)
                    S_budget.Text = FormatNumber(S_budget.Text, 2)
                End If
            End If
            rrcd0.Close()
        End If
        If Not IsNt(C_Conto) Then
            If Not RadioButton1.Checked Then
                Saldo1.Text = FormatNumber(SaldoConto(C_Conto), 2)
            Else
                ' A DBNull C_Contatto is replaced with 0 before it is passed to SaldoPdC.
                If IsDBNull(C_Contatto) Then
                    C_Contatto = 0
                End If
                Saldo1.Text = FormatNumber(SaldoPdC(C_Conto, C_Contatto), 2)
                S_budget.Text = "0,00"
            End If
        Else
            S_budget.Text = "0,00"
            Saldo1.Text = "0,00"
        End If
    End Sub

    Private Sub Data_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Data.Leave
        Dim A As Integer
        ' The year falls back to the current year when Data is empty or not a date.
        A = Year(Today)
        If Not IsNt(Data.Text) Then
            If IsDate(Data.Text) Then
                A = Year(CDate(Data.Text))
            End If
        End If
        sql = "SELECT ID,TitoloBreve"
        sql = sql & " From progetti "
        ' Keeps projects started in or before year A and extended into or past it (or with no extension date).
        sql = sql & " WHERE   ((YEAR(IdDateStart) <  " & A & " ) OR    (YEAR(IdDateStart) =  " & A & " )) AND     ((YEAR(IdDateProroga) >  " & A & " ) OR   (YEAR(IdDateProroga) =  " & A & " ) OR (IdDateProroga IS NULL)) "
        sql = sql & " ORDER BY Titolobreve"
        CaricaCB(DcProgetto, sql, "TitoloBreve", "id")
    End Sub

End Class
