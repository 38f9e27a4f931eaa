' Lists accounting entries that fail consistency checks and opens a chosen one for correction.
' Check6, Check7 and Check9 each act only when their box becomes checked: the handler unchecks the
' other boxes so one check is active at a time, fills its own grid and resizes it. Check6 and
' Check7 query PartitaDoppia directly through the shared SqlConnection cs, while Check9 hands the
' work to Estrai. Double-clicking a row in DataGrid1 to DataGrid4 copies its transaction number
' and site into shared variables and rejects the row when ControllaDate refuses its date.
' Otherwise it calls Correggi_Contabilità and hides the form when Errore stays False.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports ADODB
Imports Microsoft.Office.Interop
Partial Friend Class Find_error
    Inherits System.Windows.Forms.Form

    Public WithEvents Check10 As System.Windows.Forms.CheckBox
    Public WithEvents Check9 As System.Windows.Forms.CheckBox
    Public WithEvents Check7 As System.Windows.Forms.CheckBox
    Public WithEvents Check6 As System.Windows.Forms.CheckBox
    Public WithEvents Check5 As System.Windows.Forms.CheckBox
    Public WithEvents Check4 As System.Windows.Forms.CheckBox
    Public WithEvents Check3 As System.Windows.Forms.CheckBox
    Public WithEvents Check2 As System.Windows.Forms.CheckBox
    Public WithEvents Check1 As System.Windows.Forms.CheckBox
    Public WithEvents DataGrid1 As System.Windows.Forms.DataGridView

    ''' <summary>
    ''' Created from cs for each grid query and disposed as soon as its reader has been loaded into
    ''' the DataTable.
    ''' </summary>
    Dim Command01 As SqlCommand
    ''' <summary>
    ''' Index of the current row in whichever grid was last double-clicked, recorded before the row
    ''' is opened.
    ''' </summary>
    Private PosDgv1 As Integer
    ''' <summary>
    ''' First visible row index of that same grid, recorded together with PosDgv1.
    ''' </summary>
    Private PosStart1 As Integer
    ''' <summary>
    ''' Each holds the SQL text last used to fill the grid with the matching number; in this code
    ''' only 6 and 7 are assigned.
    ''' </summary>
    Private StringaExportDataGrid1, StringaExportDataGrid2, StringaExportDataGrid3, StringaExportDataGrid4, StringaExportDataGrid5 As String
    Private StringaExportDataGrid6 As String
    Private StringaExportDataGrid7 As String

    ''' <summary>
    ''' Lists transactions whose group appears in tipoanagrafica but which carry no contact
    ''' (idcontatto 0 or null), one row per date, number and currency.
    ''' </summary>
    Private Sub Check6_Click(eventSender As Object, eventArgs As EventArgs) Handles Check6.Click


        ' By the time Click fires the box has already toggled, so unchecking it leaves the grid's
        ' current contents untouched.
        If Check6.CheckState <> System.Windows.Forms.CheckState.Checked Then
            Exit Sub
        End If
        sql = "SELECT "
        sql = sql & vbCrLf & " E.DataTransazione,"
        sql = sql & vbCrLf & " E.NumeroTransazione,"
        ' Net of deposits minus withdrawals over the transaction's rows: a deposit of 150 and a
        ' withdrawal of 100 give 50, a balanced transaction gives 0. Every matching transaction is
        ' listed, whatever its net.
        sql = sql & vbCrLf & " sum(E.eurodepositi-E.europrelievi) as differenza,"
        sql = sql & vbCrLf & " valute.Descrizione as Valuta"
        sql = sql & vbCrLf & " FROM PartitaDoppia as E "
        ' LEFT JOIN keeps rows whose IdValuta has no currency record; they are grouped under a
        ' null Valuta instead of being dropped.
        sql = sql & vbCrLf & " LEFT JOIN valute  "
        sql = sql & vbCrLf & " ON valute.id = E.IdValuta "
        sql = sql & vbCrLf & " where  "
        ' A null seziva is treated the same as 0, so both kinds of row pass this filter.
        sql = sql & vbCrLf & " (e.seziva = 0 or e.seziva is null) "
        sql = sql & vbCrLf & " and "
        ' Period-closing entries are excluded by exact text, project-closing ones by prefix, so
        ' any description starting with that phrase is left out.
        sql = sql & vbCrLf & " not E.description ='" & "Chiusura periodo di rendicontazione" & "' "
        sql = sql & vbCrLf & " and not E.description  like '" & "Chiusura Progetto" & "%' "

        ' Strict greater-than: rows dated exactly on the date returned by LaDataDef are excluded,
        ' and only later ones are listed.
        sql = sql & vbCrLf & " and E.datatransazione > " & StringaData(LaDataDef()) & ""

        ' The contact test sits inside the subquery but refers only to the outer row E, so it acts
        ' as a plain filter on E alongside the group lookup.
        sql = sql & vbCrLf & " and exists (select IdGruppo from tipoanagrafica T where t.IdGruppo=e.IdGruppo and (e.idcontatto=0 or e.idcontatto is null))"

        ' Grouping by currency as well means a transaction whose rows use two currencies shows up
        ' as two rows, each with its own net.
        sql = sql & vbCrLf & " group BY "
        sql = sql & vbCrLf & " E.DataTransazione,"
        sql = sql & vbCrLf & " E.NumeroTransazione,"
        sql = sql & vbCrLf & " valute.Descrizione"
        sql = sql & vbCrLf & " ORDER BY "
        sql = sql & vbCrLf & " E.NumeroTransazione"
        ' Apri_Cs is called before cs.CreateCommand, and cs is closed again once the results are
        ' bound.
        Apri_Cs()
        Dim rs As New DataTable
        Dim objBindingSource1 As BindingSource
        Dim objBindingSource2 As BindingSource

        rs.Clear()
        DataGrid6.InitializeLifetimeService()
        ' Binding an empty table first clears the previous result from the grid while the query
        ' runs.
        objBindingSource1 = New BindingSource(rs, Nothing)

        ' Bind GridView control to BindingSource object 
        DataGrid6.ReadOnly = False
        DataGrid6.DataSource = objBindingSource1

        Me.Cursor = Cursors.AppStarting
        ' Disabling the form blocks further clicks until the query has finished and the grid is
        ' filled.
        Me.Enabled = False
        ' Keeps one check active at a time; the other handlers exit at once when their box is not
        ' checked.
        Check1.CheckState = System.Windows.Forms.CheckState.Unchecked
        Check2.CheckState = System.Windows.Forms.CheckState.Unchecked
        Check3.CheckState = System.Windows.Forms.CheckState.Unchecked
        Check4.CheckState = System.Windows.Forms.CheckState.Unchecked
        Check5.CheckState = System.Windows.Forms.CheckState.Unchecked
        Check7.CheckState = System.Windows.Forms.CheckState.Unchecked
        Check9.CheckState = System.Windows.Forms.CheckState.Unchecked
        Check10.CheckState = System.Windows.Forms.CheckState.Unchecked
        Command01 = cs.CreateCommand()
        Command01.CommandText = sql
        ' Stores the exact query text that filled DataGrid6.
        StringaExportDataGrid6 = Command01.CommandText
        rs.Clear()
        ' Load reads every row from the reader into rs before the command is disposed.
        rs.Load(Command01.ExecuteReader)

        Command01.Dispose()
        DataGrid6.InitializeLifetimeService()
        ' A fresh BindingSource over the filled table replaces the empty one bound earlier.
        objBindingSource2 = New BindingSource(rs, Nothing)
        DataGrid6.ReadOnly = False
        DataGrid6.DataSource = objBindingSource2
        If DataGrid6.DataSource IsNot Nothing Then
            For Each column As DataGridViewColumn In DataGrid6.Columns
                ' Wraps each column's existing header cell in an auto-filter header and applies a
                ' 10.2 pixel font to its cells.
                column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
                column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)

            Next
        End If
        ' Sets the template height used for rows the grid creates.
        DataGrid6.RowTemplate.Height = 19

        cs.Close()
        ' Editing stays allowed only while the data source is swapped; the finished grid is
        ' read-only to the user.
        DataGrid6.ReadOnly = True
        ' From here on, any error, including one raised inside Ridimensiona6, moves on to the next
        ' statement, so the cursor is still restored.
        On Error Resume Next
        On Error Resume Next
        Me.Enabled = True
        Ridimensiona6()
        Me.Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' Mirror image of Check6: lists transactions that do carry a contact but whose group has no
    ''' entry in tipoanagrafica, with the same date, text and seziva filters.
    ''' </summary>
    Private Sub Check7_Click(eventSender As Object, eventArgs As EventArgs) Handles Check7.Click


        If Check7.CheckState <> System.Windows.Forms.CheckState.Checked Then
            Exit Sub
        End If
        sql = "Select"
        sql = sql & vbCrLf & " E.DataTransazione,"
        sql = sql & vbCrLf & " E.NumeroTransazione,"
        sql = sql & vbCrLf & " sum(E.eurodepositi-E.europrelievi) as differenza,"
        sql = sql & vbCrLf & " valute.Descrizione as Valuta"
        sql = sql & vbCrLf & " FROM PartitaDoppia as E "
        sql = sql & vbCrLf & " LEFT JOIN valute  "
        sql = sql & vbCrLf & " ON valute.id = E.IdValuta "
        sql = sql & vbCrLf & " where  "
        sql = sql & vbCrLf & " (e.seziva = 0 or e.seziva is null) "
        sql = sql & vbCrLf & " and "
        sql = sql & vbCrLf & " not E.description ='" & "Chiusura periodo di rendicontazione" & "' "
        sql = sql & vbCrLf & " and not E.description  like '" & "Chiusura Progetto" & "%' "

        sql = sql & vbCrLf & " and E.datatransazione > " & StringaData(LaDataDef()) & ""
        ' Both tests are required: a row with idcontatto 5 passes, while 0, negatives and null are
        ' all excluded.
        sql = sql & vbCrLf & " and (e.idcontatto>0 ) and (not e.idcontatto is null)"
        ' Unlike Check6, the subquery only matches on group, so any tipoanagrafica row for that
        ' IdGruppo excludes the transaction.
        sql = sql & vbCrLf & " and not exists (select IdGruppo from tipoanagrafica T where t.IdGruppo=e.IdGruppo )"

        sql = sql & vbCrLf & " group BY "
        sql = sql & vbCrLf & " E.DataTransazione,"
        sql = sql & vbCrLf & " E.NumeroTransazione,"
        sql = sql & vbCrLf & " valute.Descrizione"
        sql = sql & vbCrLf & " ORDER BY "
        sql = sql & vbCrLf & " E.NumeroTransazione"
        Apri_Cs()
        Dim rs As New DataTable
        Dim objBindingSource1 As BindingSource
        Dim objBindingSource2 As BindingSource

        rs.Clear()
        DataGrid7.InitializeLifetimeService()
        objBindingSource1 = New BindingSource(rs, Nothing)

        ' Bind GridView control to BindingSource object 
        DataGrid7.ReadOnly = False
        DataGrid7.DataSource = objBindingSource1

        Me.Cursor = Cursors.AppStarting
        Me.Enabled = False
        Check1.CheckState = System.Windows.Forms.CheckState.Unchecked
        Check2.CheckState = System.Windows.Forms.CheckState.Unchecked
        Check3.CheckState = System.Windows.Forms.CheckState.Unchecked
        Check4.CheckState = System.Windows.Forms.CheckState.Unchecked
        Check5.CheckState = System.Windows.Forms.CheckState.Unchecked
        Check6.CheckState = System.Windows.Forms.CheckState.Unchecked
        Check9.CheckState = System.Windows.Forms.CheckState.Unchecked
        Check10.CheckState = System.Windows.Forms.CheckState.Unchecked
        Command01 = cs.CreateCommand()
        Command01.CommandText = sql
        ' Stores the exact query text that filled DataGrid7.
        StringaExportDataGrid7 = Command01.CommandText
        rs.Clear()
        rs.Load(Command01.ExecuteReader)

        Command01.Dispose()
        DataGrid7.InitializeLifetimeService()
        objBindingSource2 = New BindingSource(rs, Nothing)
        DataGrid7.ReadOnly = False
        DataGrid7.DataSource = objBindingSource2
        If DataGrid7.DataSource IsNot Nothing Then
            For Each column As DataGridViewColumn In DataGrid7.Columns
                column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
                column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2!, GraphicsUnit.Pixel)
            Next
        End If
        DataGrid7.RowTemplate.Height = 19
        cs.Close()
        DataGrid7.ReadOnly = True
        On Error Resume Next
        On Error Resume Next
        Me.Enabled = True
        Ridimensiona7()
        Me.Cursor = Cursors.Default


    End Sub
    ''' <summary>
    ''' Unchecks the other checks and lets Estrai fill the result; no query is built here.
    ''' </summary>
    Private Sub Check9_Click(eventSender As Object, eventArgs As EventArgs) Handles Check9.Click


        If Check9.CheckState <> System.Windows.Forms.CheckState.Checked Then
            Exit Sub
        End If

        Check1.CheckState = System.Windows.Forms.CheckState.Unchecked
        Check2.CheckState = System.Windows.Forms.CheckState.Unchecked
        Check3.CheckState = System.Windows.Forms.CheckState.Unchecked
        Check4.CheckState = System.Windows.Forms.CheckState.Unchecked
        Check5.CheckState = System.Windows.Forms.CheckState.Unchecked
        Check6.CheckState = System.Windows.Forms.CheckState.Unchecked
        Check7.CheckState = System.Windows.Forms.CheckState.Unchecked
        Check10.CheckState = System.Windows.Forms.CheckState.Unchecked
        Estrai()
        ' Errors from here on, including any raised in Ridimensiona9, are skipped so the handler
        ' always returns normally.
        On Error Resume Next
        On Error Resume Next
        Ridimensiona9()
    End Sub

    ''' <summary>
    ''' Opens the current DataGrid1 transaction in the M_Partitadoppia_errori form after checking
    ''' its date, instead of going through Correggi_Contabilità.
    ''' </summary>
    Private Sub Command1_Click(eventSender As Object, eventArgs As EventArgs)


        On Error Resume Next

        If IsNt(DataGrid1.Rows.Count) = True Then Exit Sub
        On Error Resume Next

        ' The scroll position and row index are stored before the row's values are read.
        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex

        PosDgv1 = DataGrid1.CurrentRow.Index

        ' A row with no transaction number, such as an empty grid row, ends the handler without
        ' opening anything.
        If IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("numerotransazione").Value) = True Then GoTo fine

        N_transizione = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("numerotransazione").Value
        Sede_Passaggio = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idsede").Value


        ' Number and site are both needed to select the entries of one transaction, since the
        ' query matches on both.
        tblinput1 = "select * from partitadoppia "
        tblinput1 = tblinput1 & " where numerotransazione = " & N_transizione
        tblinput1 = tblinput1 & " and  idsede = " & Sede_Passaggio


        ' Opened through ADO on cn with a keyset cursor and pessimistic locking; every exit path
        ' below closes it.
        rrcd0.Open(tblinput1, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)


        If rrcd0.EOF = False Then

            Dim dt As Date = rrcd0.Fields("dataTransazione").Value
            ' Only the first returned row's date is checked; if ControllaDate refuses it, the
            ' shared number and site are reset to 0 so nothing downstream picks them up.
            If ControllaDate(dt) = False Then
                N_transizione = 0
                Sede_Passaggio = 0
                MsgBox(S_WrongDate())
                rrcd0.Close()
                Exit Sub
            End If


        End If
        rrcd0.Close()

        ' The shared number and site are read again from the grid row just before the hand-over.
        N_transizione = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("numerotransazione").Value
        Sede_Passaggio = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idsede").Value

        ' Order matters here: the temporary tables are created and loaded before the correction
        ' form is opened with them.
        Ripeti = True
        CreaTempLgg()
        CaricaTempPn()
        LoadForm("M_Partitadoppia_errori", True)
        Close_rrcd()
        ' The error list is hidden, not closed, while the correction form is in use.
        Me.Hide()
fine:

    End Sub

    ''' <summary>
    ''' Closes the form.
    ''' </summary>
    Private Sub Command4_Click(eventSender As Object, eventArgs As EventArgs) Handles Command4.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' ScegliGriglia runs first, then EsportaInExcel.
    ''' </summary>
    Private Sub Command8_Click(eventSender As Object, eventArgs As EventArgs) Handles Command8.Click
        ScegliGriglia()
        EsportaInExcel()


    End Sub

    ''' <summary>
    ''' Opens the current DataGrid1 transaction through Correggi_Contabilità. Unlike DataGrid2 to
    ''' DataGrid4, the site passed on comes from Id_sedeglobale, not from the row.
    ''' </summary>
    Private Sub DataGrid1_DoubleClick(eventSender As Object, eventArgs As EventArgs) Handles DataGrid1.DoubleClick


        If IsNt(DataGrid1.Rows.Count) = True Then Exit Sub
        On Error Resume Next

        PosStart1 = DataGrid1.FirstDisplayedScrollingRowIndex

        PosDgv1 = DataGrid1.CurrentRow.Index

        ' A row with no transaction number jumps straight to the end, leaving the shared variables
        ' as the row set them.
        If IsNt(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("numerotransazione").Value) = True Then GoTo fine

        N_transizione = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("numerotransazione").Value
        Sede_Passaggio = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("idsede").Value


        tblinput1 = "select * from partitadoppia "
        tblinput1 = tblinput1 & " where numerotransazione = " & N_transizione
        tblinput1 = tblinput1 & " and  idsede = " & Sede_Passaggio


        ' Same selection as in Command1_Click: number and site from the row, opened with a keyset
        ' cursor and pessimistic locking.
        rrcd0.Open(tblinput1, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)


        If rrcd0.EOF = False Then
            Dim Id_Progetto As Double = 101
            If IsNt(rrcd0.Fields("IdProgetto").Value) = False Then
                Id_Progetto = rrcd0.Fields("IdProgetto").Value
            End If
            Dim dt As Date = rrcd0.Fields("dataTransazione").Value
            ' A refused date resets the shared number and site to 0, shows the message and returns
            ' before any correction starts.
            If ControllaDate(dt) = False Then
                N_transizione = 0
                Sede_Passaggio = 0
                MsgBox(S_WrongDate())
                Close_rrcd()
                Exit Sub
            End If


        End If
        ' Zeroed on every path that reaches Correggi_Contabilità, so values set by earlier work do
        ' not remain in these shared variables.
        Id_Transferhq = 0
        Id_Busta = 0
        Id_Acquisto = 0

        Close_rrcd()

        N_transizione = DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells("numerotransazione").Value
        ' The site comes from Id_sedeglobale here, even though the lookup above used the row's own
        ' idsede.
        Sede_Passaggio = Id_sedeglobale


        Correggi_Contabilità()
        Close_rrcd()
        ' When Correggi_Contabilità sets Errore, the form stays visible and Ripeti is left as it
        ' was.
        If Errore = False Then
            Ripeti = True
            Me.Hide()
        End If
fine:


    End Sub

    ''' <summary>
    ''' Same flow as the DataGrid1 double-click, but the site passed on comes from the row's idsede
    ''' cell.
    ''' </summary>
    Private Sub DataGrid2_DoubleClick(eventSender As Object, eventArgs As EventArgs) Handles DataGrid2.DoubleClick


        If IsNt(DataGrid2.Rows.Count) = True Then Exit Sub
        On Error Resume Next

        PosStart1 = DataGrid2.FirstDisplayedScrollingRowIndex

        PosDgv1 = DataGrid2.CurrentRow.Index

        If IsNt(DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("numerotransazione").Value) = True Then GoTo fine

        N_transizione = DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("numerotransazione").Value
        Sede_Passaggio = DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("idsede").Value


        tblinput1 = "select * from partitadoppia "
        ' Only the transaction number filters this lookup, so rows from any site can match, and
        ' the date checked is that of the first row returned.
        tblinput1 = tblinput1 & " where numerotransazione = " & N_transizione


        rrcd0.Open(tblinput1, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)


        If rrcd0.EOF = False Then
            Dim Id_Progetto As Double = 101
            If IsNt(rrcd0.Fields("IdProgetto").Value) = False Then
                Id_Progetto = rrcd0.Fields("IdProgetto").Value
            End If
            Dim dt As Date = rrcd0.Fields("dataTransazione").Value
            If ControllaDate(dt) = False Then
                N_transizione = 0
                Sede_Passaggio = 0
                MsgBox(S_WrongDate())
                Close_rrcd()
                Exit Sub
            End If


        End If
        Id_Transferhq = 0
        Id_Busta = 0
        Id_Acquisto = 0

        Close_rrcd()

        N_transizione = DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("numerotransazione").Value
        ' The site is taken from the grid row, not from Id_sedeglobale.
        Sede_Passaggio = DataGrid2.Rows(DataGrid2.CurrentRow.Index).Cells("idsede").Value


        Correggi_Contabilità()
        Close_rrcd()
        If Errore = False Then
            Ripeti = True
            Me.Hide()
        End If
fine:


    End Sub

    ''' <summary>
    ''' Same flow as DataGrid2, but the date lookup also filters by the row's site.
    ''' </summary>
    Private Sub DataGrid3_DoubleClick(eventSender As Object, eventArgs As EventArgs) Handles DataGrid3.DoubleClick


        If IsNt(DataGrid3.Rows.Count) = True Then Exit Sub
        On Error Resume Next

        PosStart1 = DataGrid3.FirstDisplayedScrollingRowIndex

        PosDgv1 = DataGrid3.CurrentRow.Index

        If IsNt(DataGrid3.Rows(DataGrid3.CurrentRow.Index).Cells("numerotransazione").Value) = True Then GoTo fine

        N_transizione = DataGrid3.Rows(DataGrid3.CurrentRow.Index).Cells("numerotransazione").Value
        Sede_Passaggio = DataGrid3.Rows(DataGrid3.CurrentRow.Index).Cells("idsede").Value


        tblinput1 = "select * from partitadoppia "
        tblinput1 = tblinput1 & " where numerotransazione = " & N_transizione
        ' Adding idsede limits the date check to this site's entries for the transaction.
        tblinput1 = tblinput1 & " and  idsede = " & Sede_Passaggio


        rrcd0.Open(tblinput1, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)


        If rrcd0.EOF = False Then
            Dim Id_Progetto As Double = 101
            If IsNt(rrcd0.Fields("IdProgetto").Value) = False Then
                Id_Progetto = rrcd0.Fields("IdProgetto").Value
            End If
            Dim dt As Date = rrcd0.Fields("dataTransazione").Value
            If ControllaDate(dt) = False Then
                N_transizione = 0
                Sede_Passaggio = 0
                MsgBox(S_WrongDate())
                Close_rrcd()
                Exit Sub
            End If


        End If
        Id_Transferhq = 0
        Id_Busta = 0
        Id_Acquisto = 0

        Close_rrcd()

        N_transizione = DataGrid3.Rows(DataGrid3.CurrentRow.Index).Cells("numerotransazione").Value
        ' Number and site are both taken from the grid row before the correction call.
        Sede_Passaggio = DataGrid3.Rows(DataGrid3.CurrentRow.Index).Cells("idsede").Value


        Correggi_Contabilità()
        Close_rrcd()
        If Errore = False Then
            Ripeti = True
            Me.Hide()
        End If
fine:
    End Sub

    ''' <summary>
    ''' Same flow as DataGrid3, reading number and site from DataGrid4's current row.
    ''' </summary>
    Private Sub DataGrid4_DoubleClick(eventSender As Object, eventArgs As EventArgs) Handles DataGrid4.DoubleClick


        If IsNt(DataGrid4.Rows.Count) = True Then Exit Sub
        On Error Resume Next

        PosStart1 = DataGrid4.FirstDisplayedScrollingRowIndex

        PosDgv1 = DataGrid4.CurrentRow.Index

        If IsNt(DataGrid4.Rows(DataGrid4.CurrentRow.Index).Cells("numerotransazione").Value) = True Then GoTo fine

        N_transizione = DataGrid4.Rows(DataGrid4.CurrentRow.Index).Cells("numerotransazione").Value
        Sede_Passaggio = DataGrid4.Rows(DataGrid4.CurrentRow.Index).Cells("idsede").Value


        tblinput1 = "select * from partitadoppia "
        tblinput1 = tblinput1 & " where numerotransazione = " & N_transizione
        ' The lookup matches on both number and site, as for DataGrid3.
        tblinput1 = tblinput1 & " and  idsede = " & Sede_Passaggio


        rrcd0.Open(tblinput1, cn, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)


        If rrcd0.EOF = False Then
            Dim Id_Progetto As Double = 101
            If IsNt(rrcd0.Fields("IdProgetto").Value) = False Then
                Id_Progetto = rrcd0.Fields("IdProgetto").Value
            End If
            Dim dt As Date = rrcd0.Fields("dataTransazione").Value
            If ControllaDate(dt) = False Then
                N_transizione = 0
                Sede_Passaggio = 0
                MsgBox(S_WrongDate())
                Close_rrcd()
                Exit Sub
            End If


        End If
        Id_Transferhq = 0
        Id_Busta = 0
        Id_Acquisto = 0

        Close_rrcd()

        N_transizione = DataGrid4.Rows(DataGrid4.CurrentRow.Index).Cells("numerotransazione").Value
        Sede_Passaggio = DataGrid4.Rows(DataGrid4.CurrentRow.Index).Cells("idsede").Value


        Correggi_Contabilità()
        Close_rrcd()
        ' The form is hidden only when the correction finishes without setting Errore.
        If Errore = False Then
            Ripeti = True
            Me.Hide()
        End If
fine:


    End Sub
End Class
