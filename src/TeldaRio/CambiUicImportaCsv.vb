' Imports a CSV of exchange rates into a per-machine staging table and lets the user turn chosen
' grid columns into CambiUic rows for a period. When the form is shown, ContaColonne copies the
' chosen file to an intermediate text file and loads seven text columns into InforEuro plus
' NomePc. Ridimensiona then binds that table to DataGrid1. The user enters the period in Inizio
' and Fine and names the currency and rate columns in CValuta and CTasso, whose Enter handlers
' turn a digit into a Col00 column name and preview the current row. Command1_Click checks the USD
' rate, replaces the CambiUic rows for that start date and closes the form, while Carica_DateIEuro
' copies CambiUic rates into cambi for each project whose infoeuro is not zero.
Imports TeldaRio.ModValute
Imports System.Windows.Forms.LinkLabel
Imports System.Linq

Friend Class CambiUicImportaCsv
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' ISO code that Salvataggio writes into CambiUic.IsoValuta; Azzera resets it.
    ''' </summary>
    Dim C_Valuta As String

    ''' <summary>
    ''' Ridimensiona reassigns this to a command created on cs, so the instance made here is
    ''' replaced before it is used there.
    ''' </summary>
    Dim Command As New SqlClient.SqlCommand
    Dim StringaExportDataGrid1 As String
    Dim StringaExportDataGrid2 As String
    Dim StringaExportDataGrid3 As String
    Dim PosDgv1 As Integer
    Dim PosStart1 As Integer
    Dim PosDgv2 As Integer
    Dim PosStart2 As Integer
    Dim PosDgv3 As Integer
    Dim PosStart3 As Integer
    ''' <summary>
    ''' IdNum of the CambiUic row that Salvataggio edits. When IsNt accepts it, Salvataggio adds a
    ''' new row instead, and after saving it is set back to 0.
    ''' </summary>
    Dim C_cambio As Double
    Dim C_Progetto As Double
    Dim ImportoConVirgola As String
    ''' <summary>
    ''' Val_Data and valida are the pair handed to Formatta_data by Inizio_Leave and Fine_Leave.
    ''' Both date boxes share them, so each Leave handler reads them right after the call.
    ''' </summary>
    Dim valida As Boolean
    Dim Val_Data As String
    Dim Salvataggio_dati As Boolean
    ''' <summary>
    ''' Salvataggio sets this to True when either date fails IsDate.
    ''' </summary>
    Dim Errore As Boolean
    Dim lineoftext As String
    Dim i9 As Integer, i7 As Integer, i5 As Integer, i3 As Integer, i1 As Integer
    Dim i2 As Integer, i4 As Integer, i6 As Integer, i8 As Integer, i10 As Integer
    Dim NomeFile As String
    Dim PosizioneData As Integer
    Dim PosizioneDescrizione As Integer
    Dim F3 As Integer, F1 As Integer, F2 As Integer, F4 As Integer
    Private StatusStrip1 As New System.Windows.Forms.StatusStrip
    Private FilterStatusLabel As New System.Windows.Forms.ToolStripStatusLabel

    ''' <summary>
    ''' Loads the CSV into InforEuro plus NomePc in two passes. The first pass copies every line of
    ''' NomeFile to a fixed intermediate text file. The second reads that file back, skips the
    ''' header and splits each later line on its first six commas into Col001 to Col007, after
    ''' emptying the table so it holds only this import.
    ''' </summary>
    Private Sub ContaColonne(ByRef NomeFile As String)
        Dim lineoftext As String
        Dim w As Integer
        Dim prima As Integer
        Dim conta As Integer
        ' Errors while opening the source or the intermediate file are skipped. Later ones go to
        ' faiateniieffeti, which also resumes at the next statement.
        On Error Resume Next
        objStreamReader = New System.IO.StreamReader(NomeFile)
        lineoftext = objStreamReader.ReadLine
        On Error Resume Next
        objStreamWriter = New System.IO.StreamWriter("C:\coge\cogedati\inforeuro.txt")
        w = 1
        On Error GoTo faiateniieffeti
        Do Until IsNt(lineoftext)
            ' prima holds line-feed positions inside the read line. When IsNt accepts prima, it
            ' becomes the line length and the inner loop ends at once.
            prima = InStr(1, lineoftext, Chr(10))
            If IsNt(prima) Then prima = Len(lineoftext)
            sql = lineoftext
            ' The whole line is written first. The inner loop then writes again each piece lying
            ' between successive line-feed positions, counting the written pieces in w.
            objStreamWriter.WriteLine(sql)
            Do Until prima = Len(lineoftext)
                conta = prima
                prima = InStr(conta + 1, lineoftext, Chr(10))
                If IsNt(prima) Then prima = Len(lineoftext)
                If Not conta = prima Then
                    sql = Mid$(lineoftext, conta, 1) & vbCrLf
                    sql = Mid$(lineoftext, conta + 1, prima - conta - 1)
                    objStreamWriter.WriteLine(sql)
                    w = w + 1
                End If
            Loop
            lineoftext = objStreamReader.ReadLine
        Loop
        objStreamReader.Close()
        objStreamWriter.Close()
        ' CREATE TABLE fails when the table is left over from an earlier import. The Resume Next
        ' handler lets the code go on to the DELETE, which empties the table either way.
        sql = " create table InforEuro" & NomePc & "  ("
        sql = sql & vbCrLf & " [Col001] varchar (255) NULL, "
        sql = sql & vbCrLf & " [Col002] varchar (255) NULL, "
        sql = sql & vbCrLf & " [Col003] varchar (255) NULL, "
        sql = sql & vbCrLf & " [Col004] varchar (255) NULL, "
        sql = sql & vbCrLf & " [Col005] varchar (255) NULL, "
        sql = sql & vbCrLf & " [Col006] varchar (255) NULL, "
        sql = sql & vbCrLf & " [Col007] varchar (255) NULL"
        sql = sql & vbCrLf & " )"
        cn.Execute(sql)
        sql = "Delete FROM InforEuro" & NomePc
        cn.Execute(sql)
        objStreamReader = New System.IO.StreamReader("C:\coge\cogedati\inforeuro.txt")
        lineoftext = objStreamReader.ReadLine 'prende l'intestazione
        lineoftext = objStreamReader.ReadLine
        ' A keyset cursor with pessimistic locking lets AddNew and Update insert the rows one by
        ' one.
        rrcd1.Open("InforEuro" & NomePc, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Do Until IsNt(lineoftext)
            rrcd1.AddNew()
            ' Each field runs from just after the previous comma (conta) to just before the next
            ' one (prima). In 'a,bb,c', the comma at 2 gives Col001 = 'a', and the comma at 5
            ' gives Col002 = Mid(3, 2) = 'bb'. A quoted field containing a comma is split like any
            ' other.
            prima = InStr(1, lineoftext, ",")
            rrcd1.Fields("col001").Value = Mid$(lineoftext, 1, prima - 1)
            conta = prima
            prima = InStr(conta + 1, lineoftext, ",")
            rrcd1.Fields("col002").Value = Mid$(lineoftext, conta + 1, prima - conta - 1)
            conta = prima
            prima = InStr(conta + 1, lineoftext, ",")
            rrcd1.Fields("col003").Value = Mid$(lineoftext, conta + 1, prima - conta - 1)
            conta = prima
            prima = InStr(conta + 1, lineoftext, ",")
            rrcd1.Fields("col004").Value = Mid$(lineoftext, conta + 1, prima - conta - 1)
            conta = prima
            prima = InStr(conta + 1, lineoftext, ",")
            rrcd1.Fields("col005").Value = Mid$(lineoftext, conta + 1, prima - conta - 1)
            conta = prima
            prima = InStr(conta + 1, lineoftext, ",")
            rrcd1.Fields("col006").Value = Mid$(lineoftext, conta + 1, prima - conta - 1)
            conta = prima
            ' The last column takes everything after the sixth comma, so 'a,b,c,d,e,f,g,h' puts
            ' 'g,h' in Col007. On a line with fewer commas a Mid$ length turns negative, and the
            ' handler skips that assignment.
            prima = Len(lineoftext)
            rrcd1.Fields("col007").Value = Mid$(lineoftext, conta + 1, prima - conta)

            ' Every column has its decimal points turned into commas, so '1.2345' is stored as
            ' '1,2345'.
            rrcd1.Fields("col001").Value = Replace(rrcd1.Fields("col001").Value, ".", ",")
            rrcd1.Fields("col002").Value = Replace(rrcd1.Fields("col002").Value, ".", ",")
            rrcd1.Fields("col003").Value = Replace(rrcd1.Fields("col003").Value, ".", ",")
            rrcd1.Fields("col004").Value = Replace(rrcd1.Fields("col004").Value, ".", ",")
            rrcd1.Fields("col005").Value = Replace(rrcd1.Fields("col005").Value, ".", ",")
            rrcd1.Fields("col006").Value = Replace(rrcd1.Fields("col006").Value, ".", ",")
            rrcd1.Fields("col007").Value = Replace(rrcd1.Fields("col007").Value, ".", ",")

            rrcd1.Update()
            lineoftext = objStreamReader.ReadLine
        Loop
        objStreamReader.Close()
        rrcd1.Close()
Exit Sub
' Any error after the handler is set resumes at the statement after the one that failed.
faiateniieffeti: Resume Next
    End Sub
	
	''' <summary>
	''' Saves the grid's rates as CambiUic rows for the period in Inizio and Fine. All four boxes
	''' must be filled, and CValuta and CTasso hold grid column names as their KeyPress handlers set
	''' them.
	''' </summary>
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Dim Tasso As Double
        Dim DataInizio As Date
        If IsNt(Me.Inizio.Text) Then Exit Sub
        If IsNt(Me.Fine.Text) Then Exit Sub
        If IsNt(Me.CTasso.Text) Then Exit Sub
        If IsNt(Me.CValuta.Text) Then Exit Sub
        ' A column not found or a failing write ends in the message below, and the form stays open.
        On Error GoTo errore
        sql = " select * from InforEuro" & NomePc
        sql = sql & vbCrLf & " where "
        ' The column is looked up by name in the grid but filtered by its HeaderText in SQL. Any
        ' ']' is doubled so the bracketed identifier stays valid.
        sql = sql & vbCrLf & " [" & Replace(DataGrid1.Columns(Me.CValuta.Text).HeaderText, "]", "]]") & "] like 'USD'"
        rrcd1.Open(sql, ModuliUniversali.cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        ' Without a USD row the save stops. The rate column of the first USD row must be 200 or
        ' less; otherwise it is shown to six decimals with a warning and nothing is written.
        If rrcd1.EOF Then
            rrcd1.Close()
            MsgBox(S_NoRcd)
            Exit Sub
        Else
            Tasso = rrcd1.Fields(Me.CTasso.Text).Value
            If Tasso > 200 Then
                rrcd1.Close()
                MsgBox(FormatNumber(Tasso, 6) & vbCrLf & S_WarnUsdRate)
                Exit Sub
            End If
        End If
        rrcd1.Close()
        Call CmdPlay_Click(Me)
        ' Every existing CambiUic row starting on Inizio is deleted before the loop, so the grid
        ' fully replaces that period.
        EseguiSqlComm("delete from cambiUIC where inizio =" & ModuliUniversali.StringaData(Me.Inizio.Text))
        DataInizio = FormatDateTime(Me.Inizio.Text, DateFormat.ShortDate)
        C_rig = 0
        Do While Not C_rig = DataGrid1.Rows.Count
            ' Rows are skipped when IsNt accepts their currency cell or when its lowercased text
            ' starts with 'eur', so 'EUR' and 'Euro' both match.
            If Not IsNt(DataGrid1.Rows(C_rig).Cells(Me.CValuta.Text).Value) AndAlso Not LCase(DataGrid1.Rows(C_rig).Cells(Me.CValuta.Text).Value) Like "eur*" Then
                TblInput = "select * from CambiUic"
                TblInput = TblInput & " where"
                ' The ISO code is the trimmed first three characters, so 'USD Dollaro' gives
                ' 'USD'. Quotes are doubled for the SQL literal.
                TblInput = TblInput & " IsoValuta ='" & Replace(Trim(Mid$(DataGrid1.Rows(C_rig).Cells(Me.CValuta.Text).Value, 1, 3)), "'", "''") & "'"
                TblInput = TblInput & " and"
                TblInput = TblInput & " inizio =" & ModuliUniversali.StringaData(DataInizio)
                rrcd1.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                ' This is an upsert keyed on IsoValuta and Inizio. After the delete it normally
                ' adds a row, but two grid rows sharing their first three characters land on one
                ' row, and the later row wins.
                If rrcd1.EOF Then
                    rrcd1.AddNew()
                Else
                    rrcd1.MoveFirst()
                End If
                Stringa = Trim(Mid$(DataGrid1.Rows(C_rig).Cells(Me.CValuta.Text).Value, 1, 3))
                rrcd1.Fields("IsoValuta").Value = Stringa
                rrcd1.Fields("Inizio").Value = FormatDateTime(Me.Inizio.Text, DateFormat.ShortDate)
                rrcd1.Fields("Fine").Value = FormatDateTime(Me.Fine.Text, DateFormat.ShortDate)
                ' A non-numeric rate cell stores 1. A numeric one goes through FormatNumber with
                ' six decimals.
                If IsNumeric(DataGrid1.Rows(C_rig).Cells(Me.CTasso.Text).Value) Then
                    rrcd1.Fields("Tasso").Value = FormatNumber(DataGrid1.Rows(C_rig).Cells(Me.CTasso.Text).Value, 6)
                Else
                    rrcd1.Fields("Tasso").Value = 1
                End If
                rrcd1.Update()
                rrcd1.Close()
            End If
            C_rig = C_rig + 1
        Loop
        ' Errors during cleanup are ignored, so a failing close does not jump back into the
        ' handler.
        On Error Resume Next
        CmdStop_Click(Me)
        Call Close_rrcd()
        Me.Close()
        Exit Sub
errore:
        MsgBox(Err.Description)
        CmdStop_Click(Me)
        Call Close_rrcd()
	End Sub
	
    Private Sub Command35_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command35.Click
		Me.Close()
	End Sub
	
    ''' <summary>
    ''' On Enter, a bare number becomes a column name, so '3' becomes 'Col003', matching the staging
    ''' table's columns. The current row's value in that column is shown in Tasso to six decimals
    ''' and focus moves to Command1; a bad column or value shows S_WrongSelectio instead.
    ''' </summary>
    Private Sub CTasso_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles CTasso.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim valorecolonna As String
        If KeyAscii = 13 Then
            On Error GoTo errore
            If IsNumeric(Me.CTasso.Text) Then
                valorecolonna = "Col00" & Me.CTasso.Text
            Else
                valorecolonna = Me.CTasso.Text
            End If
            Me.CTasso.Text = valorecolonna
            Tasso.Text = FormatNumber(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(valorecolonna).Value, 6)
            Command1.Focus()
            GoTo uscita
errore:
            MsgBox(S_WrongSelectio)
        End If
uscita:
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
	
    ''' <summary>
    ''' Uses the same column-name rule as CTasso_KeyPress. The preview shows the current row's
    ''' trimmed first three characters, the same ISO code Command1_Click saves; errors are ignored
    ''' silently before focus moves to CTasso.
    ''' </summary>
    Private Sub CValuta_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles CValuta.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim valorecolonna As String
        If KeyAscii = 13 Then
            On Error Resume Next

            If IsNumeric(Me.CValuta.Text) Then
                valorecolonna = "Col00" & Me.CValuta.Text
            Else
                valorecolonna = Me.CValuta.Text
            End If
            Me.CValuta.Text = valorecolonna
            Valuta.Text = Trim(Mid$(DataGrid1.Rows(DataGrid1.CurrentRow.Index).Cells(valorecolonna).Value, 1, 3))
            CTasso.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Inizio must be filled before Fine can be entered. Entering Fine also reloads the grid
    ''' through Ridimensiona.
    ''' </summary>
    Private Sub Fine_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Fine.Enter
        If IsNt(Inizio.Text) Then
            Inizio.Focus()
            Exit Sub
        End If
        On Error Resume Next
        Call Ridimensiona()
        ' Day 0 of the following month is the last day of Inizio's month, so any date in April
        ' proposes the 30th of April.
        If IsNt(Fine.Text) Then Fine.Text = DateSerial(Year(Inizio.Text), Month(Inizio.Text) + 1, 0)
        With Fine
            .Select(0, Len(.Text))
        End With
    End Sub
	
    Private Sub Fine_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Fine.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Keys.Enter and Keys.Tab are compared with the typed character code (13 and 9), and
        ' either one moves focus to CValuta.
        If KeyAscii = System.Windows.Forms.Keys.Enter Or KeyAscii = System.Windows.Forms.Keys.Tab Then
            CValuta.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
	
    ''' <summary>
    ''' Formatta_data receives Val_Data and valida. When valida comes back True, the returned
    ''' Val_Data replaces the text. When it is False and IsNt is False for Val_Data, the text is
    ''' selected and keeps the focus.
    ''' </summary>
    Private Sub Fine_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Fine.Leave
        Val_Data = Fine.Text
        Call Formatta_data(Val_Data, valida)
        If Not valida And Not IsNt(Val_Data) Then
            Fine.SelectionStart = 0
            Fine.SelectionLength = Len(Fine.Text)
            Fine.Focus()
        ElseIf valida Then
            Fine.Text = Val_Data
        End If
    End Sub
    ''' <summary>
    ''' Copies CambiUic rates into cambi for each project whose infoeuro is not zero, once per
    ''' currency of the project's site. Currencies described exactly as 'local' or 'euro' are
    ''' skipped, because Like without wildcards is an exact match. With no qualifying project,
    ''' S_NoRcd is shown; either way the form closes at the end.
    ''' </summary>
    Private Sub Carica_DateIEuro()
        Dim Tasso As Decimal
        Call Close_rrcd()
        sql = "select "
        sql = sql & vbCrLf & " progetti.Id, "
        sql = sql & vbCrLf & " progetti.Titolobreve,"
        sql = sql & vbCrLf & " progetti.infoeuro, "
        sql = sql & vbCrLf & " valuteloco.descrizione, "
        sql = sql & vbCrLf & " elencosedi.città, "
        sql = sql & vbCrLf & " valuteloco.id as idValuta, "
        sql = sql & vbCrLf & " progetti.IdDateStart, "
        sql = sql & vbCrLf & " progetti.Idsede "

        sql = sql & vbCrLf & " from "
        sql = sql & vbCrLf & " progetti "

        sql = sql & vbCrLf & " left JOIN valuteloco"
        sql = sql & vbCrLf & " ON progetti.IdSede = valuteloco.IdSede "

        sql = sql & vbCrLf & " left JOIN elencosedi"
        sql = sql & vbCrLf & " ON progetti.IdSede = elencosedi.IdSede "

        sql = sql & vbCrLf & " Where "
        sql = sql & vbCrLf & "  not progetti.infoeuro =   0"

        sql = sql & vbCrLf & " order by "
        sql = sql & vbCrLf & " progetti.Titolobreve,"
        sql = sql & vbCrLf & " valuteloco.descrizione"

        ' rrcd3 stays open as the outer loop over projects and currencies, while rrcd0, rrcd1 and
        ' rrcd11 are opened and closed inside it.
        rrcd3.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rrcd3.EOF Then
            rrcd3.Close()
            MsgBox(S_NoRcd)
            Close()
            Exit Sub
        Else
            rrcd3.MoveFirst()
            Do While Not rrcd3.EOF
                If (rrcd3.Fields("descrizione").Value) Like "local" Then

                    GoTo valutalocale
                ElseIf rrcd3.Fields("descrizione").Value Like "euro" Then
                    GoTo valutalocale
                End If

                sql = "select "
                sql = sql & vbCrLf & " * "
                sql = sql & vbCrLf & " from "
                sql = sql & vbCrLf & " CambiUic "
                sql = sql & vbCrLf & " Where "
                sql = sql & vbCrLf & " isoValuta ='" & Replace(rrcd3.Fields("descrizione").Value & "", "'", "''") & "'"
                sql = sql & vbCrLf & " and "
                ' AND binds tighter than OR, so this selects rows of that currency whose inizio is
                ' on or after the project's IdDateStart, ordered by start.
                sql = sql & vbCrLf & " inizio =" & ModuliUniversali.StringaData(rrcd3.Fields("iddatestart").Value)
                sql = sql & vbCrLf & " or "
                sql = sql & vbCrLf & " isoValuta ='" & Replace(rrcd3.Fields("descrizione").Value & "", "'", "''") & "'"
                sql = sql & vbCrLf & " and "
                sql = sql & vbCrLf & " inizio >" & ModuliUniversali.StringaData(rrcd3.Fields("iddatestart").Value)

                sql = sql & vbCrLf & " order by "
                sql = sql & vbCrLf & " inizio "

                rrcd0.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If Not rrcd0.EOF Then
                    ProgressBar1.Visible = True
                    ' Passi is the progress step per record, so a Maximum of 100 over 4 rows gives
                    ' 25.
                    rrcd0.MoveLast()
                    Passi = rrcd0.RecordCount
                    Passi = ProgressBar1.Maximum / Passi
                    Passo_attuale = 0
                    rrcd0.MoveFirst()
                End If
                Do While Not rrcd0.EOF
                    ' The value is multiplied and divided by 1000000 into a Decimal. Replace then
                    ' swaps a decimal comma for a point in the SQL literal, so 1,082 is sent as
                    ' 1.082.
                    Tasso = (rrcd0.Fields("Tasso").Value * 1000000) / 1000000
                    sql = "update  cambi set tasso = " & Replace(Tasso, ",", ".")
                    sql = sql & vbCrLf & " where "
                    sql = sql & vbCrLf & " idValuta= " & rrcd3.Fields("IdValuta").Value
                    sql = sql & vbCrLf & " and "
                    sql = sql & vbCrLf & " idprogetto=" & rrcd3.Fields("id").Value
                    sql = sql & vbCrLf & " and "
                    sql = sql & vbCrLf & " inizio = "
                    ' Dates go out as year-month-day text converted with style 102. Month and day
                    ' are not zero-padded, so the 1st of March is sent as year-3-1.
                    sql = sql & vbCrLf & " CONVERT(DATETIME, '" & Year(rrcd0.Fields("Inizio").Value) & "-" & Month(rrcd0.Fields("Inizio").Value) & "-" & DateAndTime.Day(rrcd0.Fields("Inizio").Value) & "', 102) "

                    cn.Execute(sql)

                    sql = "select * from   cambi "
                    sql = sql & vbCrLf & " where "
                    sql = sql & vbCrLf & " idValuta= " & rrcd3.Fields("IdValuta").Value
                    sql = sql & vbCrLf & " and "
                    sql = sql & vbCrLf & " idprogetto=" & rrcd3.Fields("id").Value
                    sql = sql & vbCrLf & " and "
                    sql = sql & vbCrLf & " inizio = "
                    sql = sql & vbCrLf & " CONVERT(DATETIME, '" & Year(rrcd0.Fields("Inizio").Value) & "-" & Month(rrcd0.Fields("Inizio").Value) & "-" & DateAndTime.Day(rrcd0.Fields("Inizio").Value) & "', 102) "

                    ' The UPDATE only changes rows that already exist. This lookup on the same key
                    ' adds a missing row, and only a new row gets TassoCalcolato, so an existing
                    ' row keeps its earlier one.
                    rrcd1.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                    With rrcd1
                        If .EOF Then
                            .AddNew()
                            .Fields("TassoCalcolato").Value = rrcd0.Fields("Tasso").Value
                        End If
                        .Fields("IdValuta").Value = rrcd3.Fields("IdValuta").Value
                        .Fields("Inizio").Value = rrcd0.Fields("Inizio").Value
                        ' Each period ends on the last day of its start month.
                        .Fields("Fine").Value = DateSerial(Year(rrcd0.Fields("Inizio").Value), Month(rrcd0.Fields("Inizio").Value) + 1, 0)
                        .Fields("Tasso").Value = rrcd0.Fields("Tasso").Value
                        .Fields("idprogetto").Value = rrcd3.Fields("id").Value
                        .Fields("idsede").Value = rrcd3.Fields("idsede").Value
                        .Update()
                    End With
                    rrcd1.Close()
                    ' The bar is capped at Maximum because the summed steps can overshoot it.
                    Passo_attuale = Passo_attuale + Passi
                    If Passo_attuale > ProgressBar1.Maximum Then Passo_attuale = ProgressBar1.Maximum
                    ProgressBar1.Value = Passo_attuale
                    rrcd0.MoveNext()
                Loop


                ' After the copy, the row with the latest Fine for this project and currency is
                ' stretched to a fixed end date. Below, the row with the earliest Inizio is moved
                ' to a fixed start date, so the rates also cover dates outside the imported range.
                sql = "select "
                sql = sql & vbCrLf & " max(fine) as maxFine "
                sql = sql & vbCrLf & " from "
                sql = sql & vbCrLf & " cambi "
                sql = sql & vbCrLf & " where "
                sql = sql & vbCrLf & " idprogetto = " & rrcd3.Fields("id").Value
                sql = sql & vbCrLf & " and "
                sql = sql & vbCrLf & " idValuta = " & rrcd3.Fields("IdValuta").Value
                rrcd11.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                With rrcd11
                    On Error Resume Next
                    If Not IsNt(rrcd11.Fields("maxfine").Value) Then
                        sql = "update  cambi set Fine = "
                        sql = sql & vbCrLf & " CONVERT(DATETIME, '2099-12-31', 102) "
                        sql = sql & vbCrLf & " where "
                        sql = sql & vbCrLf & " idValuta= " & rrcd3.Fields("IdValuta").Value
                        sql = sql & vbCrLf & " and "
                        sql = sql & vbCrLf & " idprogetto=" & rrcd3.Fields("id").Value
                        sql = sql & vbCrLf & " and "
                        sql = sql & vbCrLf & " fine = "
                        sql = sql & vbCrLf & " CONVERT(DATETIME, '" & Year(rrcd11.Fields("maxfine").Value)
                        sql = sql & "-" & Month(rrcd11.Fields("maxfine").Value)
                        sql = sql & "-" & DateAndTime.Day(rrcd11.Fields("maxfine").Value)
                        sql = sql & "', 102) "
                        cn.Execute(sql)
                    End If
                    .Close()
                End With


                sql = "select "
                ' The minimum is aliased maxFine so the same field name can be read as in the
                ' block above.
                sql = sql & vbCrLf & " min(inizio) as maxFine "
                sql = sql & vbCrLf & " from "
                sql = sql & vbCrLf & " cambi "
                sql = sql & vbCrLf & " where "
                sql = sql & vbCrLf & " idprogetto = " & rrcd3.Fields("id").Value
                sql = sql & vbCrLf & " and "
                sql = sql & vbCrLf & " idValuta = " & rrcd3.Fields("IdValuta").Value
                rrcd11.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                With rrcd11
                    On Error Resume Next
                    If Not IsNt(rrcd11.Fields("maxfine").Value) Then
                        sql = "update  cambi set inizio = "
                        sql = sql & vbCrLf & " CONVERT(DATETIME, '2000-01-01', 102) "
                        sql = sql & vbCrLf & " where "
                        sql = sql & vbCrLf & " idValuta= " & rrcd3.Fields("IdValuta").Value
                        sql = sql & vbCrLf & " and "
                        sql = sql & vbCrLf & " idprogetto=" & rrcd3.Fields("id").Value
                        sql = sql & vbCrLf & " and "
                        sql = sql & vbCrLf & " inizio = "
                        sql = sql & vbCrLf & " CONVERT(DATETIME, '" & Year(rrcd11.Fields("maxfine").Value)
                        sql = sql & "-" & Month(rrcd11.Fields("maxfine").Value)
                        sql = sql & "-" & DateAndTime.Day(rrcd11.Fields("maxfine").Value)
                        sql = sql & "', 102) "
                        cn.Execute(sql)
                    End If
                    .Close()
                End With


                ' Skipped currencies jump past this Close, since rrcd0 was never opened for them.
                rrcd0.Close()
valutalocale:
                rrcd3.MoveNext()
            Loop
        End If
        Call Close_rrcd()
        ProgressBar1.Visible = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Blank isoValuta values in stati are set to NULL first. Inizio is then proposed as the last
    ''' day of the month of the latest CambiUic start, so a latest start on the 1st of June proposes
    ''' the 30th of June; an empty table leaves Inizio blank.
    ''' </summary>
    Private Sub CambiUicImportaCsv_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
        EseguiSqlComm("update stati set isoValuta = null where isoValuta = ' '")
        On Error Resume Next
        Me.Cursor = Cursors.AppStarting
        TblInput = "SELECT  "
        TblInput = TblInput & " max(CambiUic.inizio) as inizio"
        TblInput = TblInput & " FROM "
        TblInput = TblInput & " CambiUic"
        rrcd1.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If Not rrcd1.EOF And Not IsNt(rrcd1.Fields("Inizio").Value) Then
            Dim Inizio_ As Date = DateSerial(Year(rrcd1.Fields("Inizio").Value), Month(rrcd1.Fields("Inizio").Value) + 1, 0)
            Inizio.Text = Inizio_
        End If
        rrcd1.Close()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Reloads InforEuro plus NomePc into DataGrid1 through ADO.NET on cs, not through the ADODB
    ''' connection used elsewhere. The data is bound through a BindingSource, so grid column names
    ''' equal the table's column names, which CValuta and CTasso rely on.
    ''' </summary>
    Private Sub Ridimensiona()
        On Error Resume Next
        Call Apri_Cs()
        sql = "SELECT  * " & " from InforEuro" & NomePc

        Call Apri_Cs()
        Dim _bs As BindingSource
        Dim _dt As New DataTable
        Command = cs.CreateCommand
        Command.CommandText = sql
        StringaExportDataGrid1 = Command.CommandText
        _dt.Clear()
        _dt.Load(Command.ExecuteReader)
        Command.Dispose()
        DataGrid1.InitializeLifetimeService()
        _bs = New BindingSource(_dt, Nothing)

        DataGrid1.ReadOnly = False
        'Apply this BindingSource to your grid 
        DataGrid1.DataSource = _bs

        If DataGrid1.DataSource IsNot Nothing Then
            For Each column As DataGridViewColumn In DataGrid1.Columns
                ' Each header is wrapped in a DataGridViewAutoFilterColumnHeaderCell, which adds
                ' filtering to every column.
                column.HeaderCell = New DataGridViewAutoFilterColumnHeaderCell(column.HeaderCell)
                column.DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 10.2F, GraphicsUnit.Pixel)
            Next
        End If

        DataGrid1.RowTemplate.Height = 19
        cs.Close()
        DataGrid1.ReadOnly = True
        On Error Resume Next
        ' The first column is hidden, and every column is made read-only with a width of 90.
        DataGrid1.Columns(0).Visible = False
        For i = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns.Item(i).ReadOnly = True
        Next i
        On Error Resume Next
        For i = 0 To DataGrid1.Columns.Count - 1
            DataGrid1.Columns.Item(i).ReadOnly = True
            DataGrid1.Columns.Item(i).Width = 90
        Next i
    End Sub
    ''' <summary>
    ''' Clears the edit state used by Salvataggio and empties both date boxes.
    ''' </summary>
    Private Sub Azzera()
        C_cambio = 0
        C_Valuta = 0
        Inizio.Text = ""
        Fine.Text = ""
        On Error Resume Next
    End Sub
    ''' <summary>
    ''' Writes C_Valuta and the two dates into CambiUic. Both dates must pass IsDate, otherwise
    ''' Errore is set and nothing is opened. The target row is either new or the one whose IdNum
    ''' equals C_cambio; afterwards C_cambio returns to 0 and the grid is reloaded.
    ''' </summary>
    Private Sub Salvataggio()
        If Not IsDate(Inizio.Text) Then
            Risposta = MsgBox(S_WrongDate, MsgBoxStyle.Critical)
            Errore = True
            Exit Sub
        End If
        If Not IsDate(Fine.Text) Then
            Risposta = MsgBox(S_WrongDate, MsgBoxStyle.Critical)
            Errore = True
            Exit Sub
        End If
        If IsNt(C_cambio) Then
            TblInput = "select * from CambiUic  "
            rrcd1.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            rrcd1.AddNew()
        Else
            TblInput = "select * from CambiUic  where IdNum=" & C_cambio
            rrcd1.Open(TblInput, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            rrcd1.MoveFirst()
        End If
        ' From here on errors are ignored, so a failed field assignment still lets Update and the
        ' cleanup run.
        On Error Resume Next

        rrcd1.Fields("IsoValuta").Value = C_Valuta
        rrcd1.Fields("Inizio").Value = Inizio.Text
        rrcd1.Fields("Fine").Value = Fine.Text
        rrcd1.Update()

        Call Close_rrcd()
        C_cambio = 0
        Call Ridimensiona()
    End Sub
    ''' <summary>
    ''' Closing releases the shared recordsets and hands control to TreatForms.Back_Form, with
    ''' errors ignored.
    ''' </summary>
    Private Sub CambiUicImportaCsv_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        Call Close_rrcd()
        Call TreatForms.Back_Form()
    End Sub
	
    ''' <summary>
    ''' Selects all the text so that typing replaces the date.
    ''' </summary>
    Private Sub Inizio_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Inizio.Enter
        With Inizio
            .Select(0, Len(.Text))
        End With
    End Sub
	
    ''' <summary>
    ''' Enter or Tab moves focus to Fine, whose Enter handler then fills in a default end date.
    ''' </summary>
    Private Sub Inizio_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Inizio.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        If KeyAscii = System.Windows.Forms.Keys.Enter Or KeyAscii = System.Windows.Forms.Keys.Tab Then
            Fine.Focus()
        End If
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Applies the same Formatta_data rule as Fine_Leave.
    ''' </summary>
    Private Sub Inizio_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Inizio.Leave
        Val_Data = Inizio.Text
        Call Formatta_data(Val_Data, valida)
        If Not valida And Not IsNt(Val_Data) Then
            Inizio.SelectionStart = 0
            Inizio.SelectionLength = Len(Inizio.Text)
            Inizio.Focus()
        ElseIf valida Then
            Inizio.Text = Val_Data
        End If
    End Sub

    ''' <summary>
    ''' F12 sets the row template height back to 19, the value Ridimensiona uses.
    ''' </summary>
    Private Sub DataGrid2_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs)
        On Error Resume Next
        If DataGrid1 Is Nothing Then Exit Sub

        If eventArgs.KeyCode = System.Windows.Forms.Keys.F12 Then
            DataGrid1.RowTemplate.Height = 19
        End If

    End Sub

    ''' <summary>
    ''' The import starts once the form is visible. If IsNt is True for the chosen file name, the
    ''' form closes. Otherwise ContaColonne loads the file, AggiornaValutaStato runs, the grid is
    ''' loaded and Inizio gets focus with its text selected; ContaColonne must finish before
    ''' Ridimensiona, which reads the table it fills.
    ''' </summary>
    Private Sub CambiUicImportaCsv_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        On Error Resume Next
        CommonDialog1Open.Filter = "Text files | *.csv"
        CommonDialog1Open.ShowDialog()
        If Not IsNt(CommonDialog1Open.FileName) Then
            ContaColonne(CommonDialog1Open.FileName)
        Else
            Me.Close()
            Exit Sub
        End If
        Me.Cursor = Cursors.AppStarting
        Me.Cursor = Cursors.Default
        Inizio.Focus()
        Call AggiornaValutaStato()
        Call Ridimensiona()
        Inizio.Focus()
        Inizio.SelectionStart = 0
        Inizio.SelectionLength = Len(Inizio.Text)
    End Sub
End Class
