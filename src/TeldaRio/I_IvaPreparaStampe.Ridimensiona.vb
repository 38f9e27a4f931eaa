' Loads the IvaMensile table into a read-only grid with filterable headers and labels the period
' box as month or quarter from the settlement setting in ivasezionale. When the period box gets
' focus, it reads the last summary date from contatorepd and proposes the next month or quarter,
' rolling the year over. Both event handlers share the recordset rrcd0 through Close_rrcd, so each
' closes it before the next one opens it. Enter or Tab jumps to the year box, F12 resets row
' heights, and Command3 closes the form.
Imports TeldaRio.ModuliUniversali
Imports TeldaRio.AutoFilterHeaderColumn


Partial Friend Class I_IvaPreparaStampe
	Inherits System.Windows.Forms.Form
	

    Private Sub I_IvaPreparaStampe_Load(eventSender As Object, eventArgs As EventArgs) Handles MyBase.Load

        ' Execution continues past any failing statement, so the label keeps its designer text if
        ' the query fails.
        On Error Resume Next

        On Error Resume Next

        Ridimensiona()

        TblInput = "select Liquidazione from ivasezionale where id = 1"
        rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenDynamic,
                ADODB.LockTypeEnum.adLockReadOnly)


        ' If the id 1 row is missing, the form falls back to monthly settlement.
        If rrcd0.EOF = False Then
            Liquidazione = rrcd0.Fields("Liquidazione").Value

            ' A value of 1 means monthly; every other value is labelled as a quarter.
            If Liquidazione = 1 Then
                Label2.Text = "Mese"
            Else
                Label2.Text = "Trim."
            End If

        Else
            Liquidazione = 1
            Label2.Text = "Mese"
        End If

        ' The recordset must be closed here, because ADO will not reopen rrcd0 in Mese_Enter while
        ' it is still open.
        Close_rrcd()

    End Sub

    Private Sub Ridimensiona()

        On Error Resume Next

        Apri_Cs()


        Elenco = New DataTable
        Command01 = cs.CreateCommand
        Command01.CommandText = "select  IdData, Descrizione, Debito, Credito, SaldoCredito, Versamento, DataPagamento, Note from IvaMensile"
        StringaExportDataGrid1 = Command01.CommandText

        Elenco.Clear()

        ' Load copies every row into Elenco, so the grid keeps its data after cs is closed below.
        Elenco.Load(Command01.ExecuteReader)
        Command01.Dispose()



        DataGrid1.InitializeLifetimeService()

        Dim ImpSor As New BindingSource(Elenco, Nothing)


        DataGrid1.ReadOnly = False
        DataGrid1.RowTemplate.Height = 19
        DataGrid1.DataSource = ImpSor


        ' Apply AutoFilterColumnHeaderCell instances to all the DataGridView Columns
        If Not DataGrid1.DataSource Is Nothing Then
            Dim col As DataGridViewColumn
            For Each col In DataGrid1.Columns
                ' Wrapping the existing header cell keeps its text and adds a filter dropdown to
                ' each column.
                col.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(col.HeaderCell)
                col.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2, FontStyle.Regular, GraphicsUnit.Pixel)
            Next
        End If


        cs.Close()


        DataGrid1.ReadOnly = True


        On Error Resume Next
        For i = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(i).ReadOnly = True
        Next i

        ' These indexes follow the SELECT order: 0 IdData through 7 Note, with 2 to 5 holding the
        ' amounts.
        DataGrid1.Columns(0).Width = 100
        DataGrid1.Columns(1).Width = 280
        DataGrid1.Columns(1).HeaderText = "Descrizione   "
        DataGrid1.Columns(2).Width = 110
        DataGrid1.Columns(3).Width = 110
        DataGrid1.Columns(4).Width = 100
        DataGrid1.Columns(4).HeaderText = "Saldo " & vbCrLf & "Credito"
        DataGrid1.Columns(5).Width = 100
        DataGrid1.Columns(5).HeaderText = "Versamento"
        DataGrid1.Columns(6).Width = 90
        DataGrid1.Columns(6).HeaderText = "Data" & vbCrLf & "Vers."
        DataGrid1.Columns(7).Width = 160

        ' The amounts show thousands separators and two decimals.
        DataGrid1.Columns(2).DefaultCellStyle.Format = "#,##0.00"
        DataGrid1.Columns(3).DefaultCellStyle.Format = "#,##0.00"
        DataGrid1.Columns(4).DefaultCellStyle.Format = "#,##0.00"
        DataGrid1.Columns(5).DefaultCellStyle.Format = "#,##0.00"


        DataGrid1.Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        DataGrid1.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        DataGrid1.Columns(4).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        DataGrid1.Columns(5).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight


    End Sub

    Private Sub Mese_Enter(eventSender As Object, eventArgs As EventArgs) Handles Mese.Enter


        ' Null settlement values are set to 1, so a missing value counts as monthly in the test
        ' against 3 below.
        cn.Execute(" UPDATE contatorepd set liquidazione = 1 where liquidazione is null")
        TblInput = " select * from contatorepd"
        rrcd0.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset,
ADODB.LockTypeEnum.adLockPessimistic)

        If rrcd0.EOF = False Then
            rrcd0.MoveFirst()
            ' When the date is null, Data_definitiva keeps whatever value it already had.
            If IsNt(rrcd0.Fields("IdDataRiepilogativo").Value) = False _
                              Then Data_definitiva = FormatDateTime(rrcd0.Fields("IdDataRiepilogativo").Value,
                                    DateFormat.ShortDate)
            If IsNt(Data_definitiva) = False _
                Then

                If rrcd0.Fields("Liquidazione").Value = 3 Then


                    ' Mese holds a quarter number here. For a March date, (3+3)/3+1 = 3, and day 0
                    ' of March falls in February, giving 2. For December, (12+3)/3+1 = 6, giving
                    ' May, so 5.
                    Mese_Adesso = DateSerial(Year(Data_definitiva),
                          (Month(Data_definitiva) + 3) / 3 + 1, 0)
                    Anno.Text = Year(Mese_Adesso)
                    Mese.Text = Month(Mese_Adesso)

                    ' A 5 means the quarter after Q4, so it wraps to quarter 1 of the next year.
                    If Mese.Text = 5 Then
                        Mese.Text = 1
                        Anno.Text = Anno.Text + 1
                    End If

                Else


                    ' Day 0 of month+2 is the last day of the next month. March gives April, so 4.
                    ' December gives January 31 of the next year, so DateSerial moves the year
                    ' itself.
                    Mese_Adesso = DateSerial(Year(Data_definitiva), Month(Data_definitiva) + 2, 0)
                    Anno.Text = Year(Mese_Adesso)
                    Mese.Text = Month(Mese_Adesso)

                    If Mese.Text = 13 Then
                        Mese.Text = 1
                        Anno.Text = Anno.Text + 1
                    End If
                End If
            End If
        End If


        Close_rrcd()
        If IsNt(Mese.Text) = False Then
        End If

        With Mese
            ' Selecting all the text lets typing replace the proposed value.
            .Select(0, Len(.Text))
        End With

    End Sub


    Private Sub Mese_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Mese.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)



        ' Enter (13) or Tab (9) moves to the year box.
        If KeyAscii = 13 Or KeyAscii = 9 Then
            Anno.Focus()

        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If


    End Sub

    Private Sub DataGrid1_KeyUp(eventSender As Object, eventArgs As KeyEventArgs) Handles DataGrid1.KeyUp

        On Error Resume Next

        If DataGrid1 Is Nothing Then Return
        ' F12 restores the 19-pixel row height set at load for existing and new rows.
        If eventArgs.KeyCode = Keys.F12 Then
            DataGrid1.RowTemplate.Height = 19
            For Each r As DataGridViewRow In DataGrid1.Rows
                r.Height = 19
            Next

        End If

    End Sub

    Private Sub Command3_Click_1(sender As Object, e As EventArgs) Handles Command3.Click

        Me.Close()

    End Sub

End Class
