Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Windows.Forms.DataGridView
Imports System.Security.AccessControl
Imports System.Management
Imports ADODB


Partial Class I_partita_doppia_ConValuta
    Inherits System.Windows.Forms.Form

    Private Sub DCBItem_Leave(sender As Object, e As EventArgs) Handles DCBItem.Leave
        If Not RadioButton1.Checked Then
            If IsNt(C_Conto) Then Exit Sub
            TblInput = "select * from Conti where idconto = "
            TblInput &= C_Conto
            rrcd0.Open(TblInput, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If Not rrcd0.EOF Then
                ' Accounts with IdMacro 4 show FirstBudget as stored. All others show it with the
                ' sign flipped.
                If rrcd0.Fields("IdMacro").Value = 4 Then
                    S_budget.Text = rrcd0.Fields("FirstBudget").Value
                    S_budget.Text = FormatNumber(S_budget.Text, 2)
                Else
                    S_budget.Text = rrcd0.Fields("FirstBudget").Value * -1
                    S_budget.Text = FormatNumber(S_budget.Text, 2)
                End If

            End If
            ' rrcd0 is reused on every leave, and ADO will not open a Recordset that is still
            ' open.
            rrcd0.Close()
        End If
        If Not IsNt(C_Conto) Then
            If Not RadioButton1.Checked Then
                Saldo1.Text = FormatNumber(SaldoConto(C_Conto), 2)
            Else

                If IsDBNull(C_Contatto) Then C_Contatto = 0
                Saldo1.Text = FormatNumber(SaldoPdC(C_Conto, C_Contatto), 2)
                ' A contact's balance comes from the chart of accounts and has no opening budget,
                ' so the budget is shown as zero.
                S_budget.Text = "0,00"
            End If
        Else
            S_budget.Text = "0,00"

            Saldo1.Text = "0,00"

        End If

    End Sub

    Private Sub Data_Leave(sender As Object, e As EventArgs) Handles Data.Leave
        ' Falls back to the current year when the field is empty or not a valid date.
        Dim motosl As Integer = DateAndTime.Year(Today)
        If Not IsNt(Data.Text) Then
            If IsDate(Data.Text) Then
                motosl = DateAndTime.Year(Data.Text)
            End If
        End If
        sql = "SELECT ID,TitoloBreve"
        sql &= " From progetti "
        ' A project is listed when it started in or before the year, or its extension runs into or
        ' past it. For 2024, a project started in 2022 and extended to 2025 matches.
        sql = sql & " WHERE   (YEAR(IdDateStart) <  " & motosl & " ) OR " & _
            "   (YEAR(IdDateStart) =  " & motosl & " ) OR " & _
            "    (YEAR(IdDateProroga) >  " & motosl & " ) OR " & _
            "  (YEAR(IdDateProroga) =  " & motosl & " ) "

        sql &= " ORDER BY Titolobreve"
        CaricaCB(DcProgetto, sql, "TitoloBreve", "id")


    End Sub

End Class
