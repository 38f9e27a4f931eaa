' Shows the double-entry lines of one transaction, chosen by the shared N_transizione and
' Sede_Passaggio values, in a read-only filterable grid with its debit, credit and balance totals.
' On load the form reads the transaction's first row for project, date and currency through the
' ADODB connection cn. Ridimensiona then fills DataGrid1 through the SqlClient connection cs, and
' Calcola_balance sums the same rows into the total boxes. Both steps filter on C_Sede, so it must
' be set from Sede_Passaggio before they run. Closing the form calls Back_Form.
Imports ADODB
Imports System.Data.OleDb
Imports System.Data.SqlClient
Friend Class Sm_Conti
   Inherits System.Windows.Forms.Form

    Dim C_SedeAmm As Double
    Dim Command As New System.Data.SqlClient.SqlCommand
    ''' <summary>
    ''' Saved grid position: PosStart1 is the first displayed row and PosDgv1 the row to reselect
    ''' after Ridimensiona reloads the grid.
    ''' </summary>
    Dim PosStart1, PosDgv1 As Double
    ''' <summary>
    ''' Holds the grid's SELECT text, stored in Ridimensiona once the command is built.
    ''' </summary>
    Dim StringaExportDataGrid1 As String
    Dim ImportoConVirgola As String
    Dim Visualizzazione As Boolean
    Dim Totale As Double
    Dim Totale_euro As Double
    Dim C_Idmacro As Double
    Dim Totale_e, Uscite_e, Entrate_e As Decimal

    Dim Stringa_sql, sql As String
    Dim N_riga, C_ProgettoRendiconto, C_progettorendiconto_old, C_IdGruppo, C_Conto, C_Contatto, C_Progetto, C_Valuta As Double
    ''' <summary>
    ''' C_Sede is copied from Sede_Passaggio on load and filters both the grid query and the totals
    ''' query.
    ''' </summary>
    Dim C_Sede, tuttibi As Integer
    Dim C_descrizione As String
    Dim Correzione, Modifica_progettorendiconto As Boolean
    Private StatusStrip1 As New StatusStrip
    Private FilterStatusLabel As New ToolStripStatusLabel
    Private WithEvents ShowAllLabel As New ToolStripStatusLabel("Show &All")
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        On Error Resume Next
        Close()
    End Sub
    Private Sub Sm_Conti_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' The previous ScadenziarioYN value is kept in ScadenziarioTemp before the shared flag is
        ' set to True.
        ScadenziarioTemp = ScadenziarioYN
        ScadenziarioYN = True

        Modifica_progettorendiconto = False

        Nrmov.Text = N_transizione
        C_Sede = Sede_Passaggio

        ' With On Error Resume Next active, a failed open or a bad field read moves on to the next
        ' statement, so missing data leaves controls unchanged instead of stopping the load.
        On Error Resume Next
        On Error Resume Next
        Correzione = False
        tblinput1 = "SELECT * FROM PartitaDoppia WHERE NumeroTransazione = " & N_transizione & " and idsede = " & Sede_Passaggio
        rrcd4.Open(tblinput1, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        Dim P_depositi As Decimal = 0, P_prelievi As Decimal = 0
        Dim P_eurodepositi As Decimal = 0, P_europrelievi As Decimal = 0
        ' Project, date and currency come from the first row only; an empty result leaves them as
        ' they were.
        If rrcd4.EOF = False Then
            C_ProgettoRendiconto = rrcd4.Fields("IdProgetto").Value
            Data.Text = rrcd4.Fields("dataTransazione").Value
            C_Valuta = rrcd4.Fields("IdValuta").Value
            If IsNt(C_ProgettoRendiconto) Then
                C_ProgettoRendiconto = rrcd4.Fields("IdProgetto").Value
            End If
            Data.Text = rrcd4.Fields("dataTransazione").Value
        End If
        ' Adds up the four amount columns over every row of the transaction.
        Do While Not rrcd4.EOF
            P_depositi += rrcd4.Fields("importodepositi").Value
            P_prelievi += rrcd4.Fields("importoprelievi").Value

            P_eurodepositi += rrcd4.Fields("eurodepositi").Value
            P_europrelievi += rrcd4.Fields("europrelievi").Value

            rrcd4.MoveNext()
        Loop
        rrcd4.Close()

        Nrmov.Text = N_transizione
        Variabile_passaggio = Sede_Passaggio

        On Error Resume Next
        On Error Resume Next
        ' Grid first, then totals; both read N_transizione and C_Sede.
        Ridimensiona()
        On Error Resume Next
        Calcola_balance()
    End Sub
    Private Sub Calcola_balance()

        ' Aggregates the transaction's lines at one site into four sums, read below by index: 0
        ' local debits, 1 local credits, 2 euro debits, 3 euro credits.
        sql = "SELECT Sum(partitadoppia.importoDepositi) AS SommaDiDepositi, Sum(partitadoppia.importoPrelievi) AS SommaDiPrelievi,Sum(partitadoppia.euroDepositi) AS SommaDieuroDepositi, Sum(partitadoppia.euroPrelievi) AS SommaDieuroPrelievi FROM partitadoppia where partitadoppia.NumeroTransazione=" & N_transizione & " and partitadoppia.idsede=" & C_Sede

        rrcd0.Open(sql, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
        ' SUM returns null when no rows match, so each box falls back to zero text.
        If IsNt(rrcd0.Fields(0).Value) = False Then
            Dare.Text = FormatNumber(rrcd0.Fields(0).Value, 2)
        Else : Dare.Text = "0,00"
        End If

        ' Totals are parsed back from the formatted box text, so the balance uses the two-decimal
        ' values shown. For example, debits 1500 and credits 1200 give Totale 300, which is shown
        ' in saldo.
        Dim TotDare As Double = CDbl(Dare.Text) + 0

        If IsNt(rrcd0.Fields(1).Value) = False Then
            avere.Text = FormatNumber(rrcd0.Fields(1).Value, 2)
        Else : avere.Text = "0,00"
        End If
        Dim TotAvere As Double = CDbl(avere.Text) + 0
        Totale = TotDare - TotAvere

        saldo.Text = FormatNumber(Totale, 2)

        If IsNt(rrcd0.Fields(2).Value) = False Then
            Eurodare.Text = FormatNumber(rrcd0.Fields(2).Value, 2)
        Else : Eurodare.Text = "0,00"
        End If
        Dim TotEDare As Double
        TotEDare = CDbl(Eurodare.Text) + 0
        If IsNt(rrcd0.Fields(3).Value) = False Then
            Euroavere.Text = FormatNumber(rrcd0.Fields(3).Value, 2)
        Else : Euroavere.Text = "0,00"
        End If
        rrcd0.Close()
        Dim TotEsvere As Double
        TotEsvere = CDbl(Euroavere.Text) + 0
        ' The euro sums follow the same debit-minus-credit rule, and the result is stored as
        ' Decimal in Totale_e.
        Totale_e = CDec(TotEDare - TotEsvere)
        saldoeuro.Text = FormatNumber(Totale_e, 2)
    End Sub
    Private Sub Sm_Conti_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        Back_Form()
    End Sub
    Private Sub Ridimensiona()
        On Error Resume Next

        Stringa_sql = "SELECT "

        Stringa_sql += " partitadoppia.idtransazione, "
        Stringa_sql += " gruppicoge.BudgetItem , "
        Stringa_sql += " gruppicoge.Dettagli , "
        Stringa_sql += " conti.NomeConto, "
        Stringa_sql += " partitadoppia.Description, "
        Stringa_sql += " partitadoppia.Ref_Nr, "
        Stringa_sql += " partitadoppia.importoDepositi,"
        Stringa_sql += " partitadoppia.importoPrelievi, "
        Stringa_sql += " partitadoppia.euroDepositi,"
        Stringa_sql += " partitadoppia.euroPrelievi,"
        Stringa_sql += " partitadoppia.idsede, "
        Stringa_sql += " partitadoppia.idprogetto, "

        ' Casting spunta to Bit makes the column arrive as Boolean, so the grid generates a check
        ' box column for it.
        Stringa_sql += " cast((partitadoppia.spunta) as Bit) as Spunta"

        Stringa_sql += " FROM "

        Stringa_sql += " partitadoppia  "
        ' The LEFT JOINs keep lines whose account or group has no match; those lines get null name
        ' columns.
        Stringa_sql += " LEFT JOIN Conti ON partitadoppia.IDConto = Conti.IdConto "

        Stringa_sql += " left JOIN gruppicoge ON partitadoppia.idGruppo =   gruppicoge.IDGruppo    "

        Stringa_sql += " where "
        ' Like the totals query, the grid filters on transaction number and idsede.
        Stringa_sql += " partitadoppia.NumeroTransazione=" & N_transizione & " and partitadoppia.idsede=" & C_Sede
        ' Apri_Cs is called before cs is used, and cs is closed again once the reader has filled
        ' Elenco.
        Apri_Cs()

        Elenco = New DataTable()
        Command = cs.CreateCommand
        Command.CommandText = Stringa_sql

        StringaExportDataGrid1 = Command.CommandText
        Elenco.Clear()
        Elenco.Load(Command.ExecuteReader())
        Command.Dispose()
        DataGrid1.InitializeLifetimeService()
        ' The grid is bound through a BindingSource over Elenco, the data source the auto-filter
        ' header cells work against.
        Dim b As New System.Windows.Forms.BindingSource(Elenco, Nothing)

        DataGrid1.ReadOnly = False

        DataGrid1.DataSource = b
        If DataGrid1.DataSource IsNot Nothing Then
            Dim column As DataGridViewColumn
            For Each column In DataGrid1.Columns
                ' Each header cell is wrapped in an auto-filter header cell, which gives every
                ' column a drop-down filter.
                column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
                column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)
            Next column
        End If
        DataGrid1.RowTemplate.Height = 19
        cs.Close()

        DataGrid1.ReadOnly = True
        For i = 0 To DataGrid1.Columns.Count - 1

            DataGrid1.Columns(i).ReadOnly = True
        Next i
        ' Column indices follow the SELECT order: 0 is idtransazione, 6-9 are the four amounts,
        ' and 10-12 are idsede, idprogetto and Spunta.
        DataGrid1.Columns(0).Visible = False

        DataGrid1.Columns(1).HeaderText = "Budget Item"
        DataGrid1.Columns(1).Width = 90

        DataGrid1.Columns(2).HeaderText = "Conto"
        DataGrid1.Columns(2).Width = 200

        DataGrid1.Columns(3).HeaderText = "Conto"
        DataGrid1.Columns(3).Width = 200

        DataGrid1.Columns(4).HeaderText = "Descrizione"

        DataGrid1.Columns(5).Width = 220
        DataGrid1.Columns(5).HeaderText = "Ref_Nr"
        DataGrid1.Columns(5).Width = 110
        DataGrid1.Columns(6).HeaderText = "DARE"
        DataGrid1.Columns(6).HeaderText = "DARE"
        DataGrid1.Columns(7).HeaderText = "AVERE"
        DataGrid1.Columns(8).HeaderText = "€ DARE"
        DataGrid1.Columns(9).HeaderText = "€ AVERE"
        DataGrid1.Columns(7).Visible = True
        DataGrid1.Columns(10).Visible = False
        DataGrid1.Columns(11).Visible = False
        DataGrid1.Columns(12).Visible = False
        For i = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns(i).ReadOnly = True
        Next i
        ' Only the amount columns 6-9 get thousands separators, two decimals and right alignment.
        For i = 6 To 9

            DataGrid1.Columns.Item(i).DefaultCellStyle.Format = "#,##0.00"
            DataGrid1.Columns.Item(i).Width = 85

            DataGrid1.Columns.Item(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        Next i

        On Error Resume Next
        ' Clears the default first-row selection; on an empty grid the error is skipped.
        DataGrid1.Rows(0).Selected = False
        ' When PosDgv1 passes the IsNt check, the grid scrolls back to PosStart1 and reselects row
        ' PosDgv1, with both Double values used as row indices.
        If IsNt(PosDgv1) = False Then
            DataGrid1.FirstDisplayedScrollingRowIndex = PosStart1
            DataGrid1.Rows(DataGrid1.FirstDisplayedScrollingRowIndex).Selected = False
            DataGrid1.Rows(0).Selected = False
            DataGrid1.Rows(PosDgv1).Selected = True
        End If

    End Sub
    Private Sub DataGrid1_KeyUp(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp
        On Error Resume Next
        If DataGrid1 Is Nothing Then Exit Sub
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F12 Then

            ' RowTemplate.Height applies only to rows created afterwards, so existing rows keep
            ' their height until the grid is reloaded.
            DataGrid1.RowTemplate.Height = 19
        Else

        End If
        'Le voci ricercate nella tabella PartitaDoppia sono Dare e Avere di quellla transazione.
    End Sub
End Class
