' Loads exchange-rate data from Excel workbooks and semicolon-separated text files into database
' tables. The workbook routines open the file through GetExcel, copy worksheet cells row by row
' into the shared rrcd1 recordset, then release the workbook with CloseExcel. The text routines
' read a file with a StreamReader and split each line on ';' into fields by position.
' ImportaCambiAValuta also stages rows in a per-machine CambiFissi table, resolves project and
' currency names to IDs, drops rows it cannot resolve and merges the rest into Cambifissi. The
' routines share rrcd1 and rrcd2 and open and close them internally, so one import has to finish
' before another starts.
Imports System
Imports System.Timers
Imports System.IO 
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports Microsoft.VisualBasic
Module ImportaTabelleCambi
    ''' <summary>
    ''' Number of columns in the InforEuro staging table; the CREATE TABLE statement builds Col1
    ''' through Col&lt;numeroColonne&gt;.
    ''' </summary>
    Dim numeroColonne As Integer
    ''' <summary>
    ''' Rebuilds InforEuro in cn_temp and fills it from the workbook NomeFile. The L0 handler only
    ''' resumes at the next statement, so any failing statement is passed over and the import goes
    ''' on. This includes the DROP when the table does not exist yet.
    ''' </summary>
    Public Sub ImportaInforEuroCsv(ByRef NomeFile As String)
        ' Errors raised by ApriTabT are ignored; from the next line on, the L0 handler takes over.
        On Error Resume Next
        ApriTabT()
        On Error GoTo L0
        sql = "DROP TABLE InforEuro " : cn_temp.Execute(sql)
        numeroColonne = 15
        sql = "CREATE TABLE InforEuro (" + vbCrLf
        For i = 1 To numeroColonne - 1
            sql = sql + vbCrLf & "[Col" & i & "] varchar (255) NULL, " & vbCrLf
        Next
        sql = sql + vbCrLf & "[Col" & numeroColonne & "] varchar (255) NULL " & vbCrLf
        sql = sql + vbCrLf & ")"
        EseguiSqlCommTmp(sql)
        numeroColonne = 15
        GetExcel(NomeFile)
        On Error GoTo L0
        With rrcd1
            .Open("InforEuro", cn_temp, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            On Error GoTo L0
            ' Scans worksheet rows 7 to 300. A row is stored only when IsNt does not hold for its
            ' third cell, and columns 1 to 15 go to Col1 to Col15.
            For i = 7 To 300
                MyXl.Application.Cells(i, 2).Select
                If Not IsNt(MyXl.Application.Cells(i, 3).Value) Then
                    .AddNew()
                    .Fields("Col1").Value = MyXl.Application.Cells(i, 1).Value
                    .Fields("col2").Value = MyXl.Application.Cells(i, 2).Value
                    .Fields("col3").Value = MyXl.Application.Cells(i, 3).Value
                    .Fields("col4").Value = MyXl.Application.Cells(i, 4).Value
                    .Fields("col5").Value = MyXl.Application.Cells(i, 5).Value
                    .Fields("col6").Value = MyXl.Application.Cells(i, 6).Value
                    .Fields("col7").Value = MyXl.Application.Cells(i, 7).Value
                    .Fields("col8").Value = MyXl.Application.Cells(i, 8).Value
                    .Fields("col9").Value = MyXl.Application.Cells(i, 9).Value
                    .Fields("col10").Value = MyXl.Application.Cells(i, 10).Value
                    .Fields("col11").Value = MyXl.Application.Cells(i, 11).Value
                    .Fields("col12").Value = MyXl.Application.Cells(i, 12).Value
                    .Fields("col13").Value = MyXl.Application.Cells(i, 13).Value
                    .Fields("col14").Value = MyXl.Application.Cells(i, 14).Value
                    .Fields("col15").Value = MyXl.Application.Cells(i, 15).Value
                    .Update()
                End If
                On Error GoTo L0
            Next
            ' The workbook is released before Close_rrcd runs.
            CloseExcel()
        End With
        Close_rrcd()
        Exit Sub
L0:
        Resume Next
    End Sub
    ''' <summary>
    ''' Appends every line after the first from the text file to CambiUic&lt;NomePc&gt; in cn_temp,
    ''' with NomePc giving each machine its own table. Errors are shown in a message box and the
    ''' routine resumes at the next statement.
    ''' </summary>
    Public Sub ImportazioneUICTxt(ByRef Nometxt As String)
        Dim z1, z2, i As Integer
        Dim Riga As String
        ApriTabT()
        With rrcd1
            .Open("CambiUic" & NomePc, cn_temp, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            objStreamReader = New StreamReader(Nometxt)
            On Error GoTo L0
            ' This first line is read and never stored, so the file's opening line is skipped. The
            ' loop reads the next line before each insert and stops once IsNt(Riga) holds.
            Riga = objStreamReader.ReadLine
            Do Until IsNt(Riga)
                Riga = objStreamReader.ReadLine
                If Not IsNt(Riga) Then
                    Stringa = Riga
                    .AddNew()
                    z2 = 0 : z1 = 0 : i = 0
                    ' z2 marks the start of a field, InStr finds the next ';' and Mid takes the
                    ' text between them; Next then moves z1 past the separator. For example, with
                    ' "EUR;1,5" the first pass finds ';' at 4, stores "EUR" as field 0 and starts
                    ' the second field at 5.
                    For z1 = 1 To Len(Stringa)
                        z2 = z1
                        z1 = InStr(z2, Stringa, ";")
                        ' When no further ';' is found and IsNt(z1) holds, z1 is set one past the
                        ' end, so the last field runs to the end of the line.
                        If IsNt(z1) Then z1 = Len(Stringa) + 1
                        ' Values are assigned by ordinal: the i-th field of the line goes to the
                        ' i-th column of the table. The table's column order must therefore match
                        ' the file's.
                        .Fields(i).Value = Mid(Stringa, z2, z1 - z2)
                        i = i + 1
                    Next
                    .Update()
                End If
            Loop
            objStreamReader.Close()
        End With
        Close_rrcd()
        Exit Sub
L0:
        MsgBox(Err.Description)
        Resume Next
    End Sub
    ''' <summary>
    ''' Same line-by-line split as ImportazioneUICTxt, into CambiUN&lt;NomePc&gt;. Here the handler
    ''' is set before the stream opens, so a failure to open the file is also reported.
    ''' </summary>
    Public Sub ImportazioneUNTxt(ByRef Nometxt As String)
        Dim z1, z2, i As Integer
        Dim Riga As String
        ApriTabT()
        With rrcd1
            .Open("CambiUN" & NomePc, cn_temp, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            On Error GoTo L0
            objStreamReader = New StreamReader(Nometxt)
            ' The first line is consumed here and skipped, as in the UIC import.
            Riga = objStreamReader.ReadLine
            Do Until IsNt(Riga)
                Riga = objStreamReader.ReadLine
                If Not IsNt(Riga) Then
                    Stringa = Riga
                    .AddNew()
                    z2 = 0 : z1 = 0 : i = 0
                    For z1 = 1 To Len(Stringa)
                        z2 = z1
                        z1 = InStr(z2, Stringa, ";")
                        If IsNt(z1) Then z1 = Len(Stringa) + 1
                        .Fields(i).Value = Mid(Stringa, z2, z1 - z2)
                        i = i + 1
                    Next
                    .Update()
                End If
            Loop
            objStreamReader.Close()
        End With
        Close_rrcd()
        Exit Sub
L0:
        MsgBox(Err.Description)
        Resume Next
    End Sub
    ''' <summary>
    ''' Same split-and-insert as the other text imports, into CambiInforEuro&lt;NomePc&gt;, except
    ''' that errors are resumed silently with no message.
    ''' </summary>
    Public Sub ImportazioneInforEuroTxt(ByRef Nometxt As String)
        Dim z1, z2, i As Integer
        Dim Riga As String
        ApriTabT()
        With rrcd1
            .Open("CambiInforEuro" & NomePc, cn_temp, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            On Error GoTo L0
            objStreamReader = New StreamReader(Nometxt)
            Riga = objStreamReader.ReadLine
            Do Until IsNt(Riga)
                Riga = objStreamReader.ReadLine
                If Not IsNt(Riga) Then
                    Stringa = Riga
                    .AddNew()
                    z2 = 0 : z1 = 0 : i = 0
                    For z1 = 1 To Len(Stringa)
                        z2 = z1
                        z1 = InStr(z2, Stringa, ";")
                        If IsNt(z1) Then z1 = Len(Stringa) + 1
                        .Fields(i).Value = Mid(Stringa, z2, z1 - z2)
                        i = i + 1
                    Next
                    .Update()
                End If
            Loop
            objStreamReader.Close()
        End With
        Close_rrcd()
        Exit Sub
L0:
        Resume Next
    End Sub
    ''' <summary>
    ''' Imports fixed exchange rates from the workbook NomeFile into Cambifissi through the staging
    ''' table CambiFissi&lt;NomePc&gt; on cn.
    ''' </summary>
    Public Sub ImportaCambiAValuta(ByVal NomeFile As String)
        Dim Data1 As Date
        Dim NomeValuta1 As String
        Dim IdProgetto2 As Double
        Dim IdValuta2 As Double

        ' The DROP fails when the staging table does not exist; that error is ignored.
        On Error Resume Next
        sql = "DROP TABLE CambiFissi" & NomePc & "" : cn.Execute(sql)
        On Error GoTo L0
        sql = "CREATE TABLE CambiFissi" & NomePc & " (" & vbCrLf
        sql = sql + vbCrLf & " [ID] [int] IDENTITY(1,1) NOT NULL"
        sql = sql + vbCrLf & ", [Progetto] [NVarchar](30)  NULL "
        sql = sql + vbCrLf & ", [ValutaReport] [NVarchar](5)  NULL "
        sql = sql + vbCrLf & ", [Valuta] [NVarchar](5)  NULL"

        sql = sql + vbCrLf & ", [IdProgetto] [int]  NULL "
        sql = sql + vbCrLf & ", [IdSede] [int] NULL "
        sql = sql + vbCrLf & ", [IdValutaReport] [int] NULL "
        sql = sql + vbCrLf & ", [IdValuta] [int] NULL "

        sql = sql + vbCrLf & ", [Inizio] [smalldatetime] NULL "
        sql = sql + vbCrLf & ", [Fine] [smalldatetime] NULL "
        sql = sql + vbCrLf & ", [Tasso] [decimal](18, 6) NULL "
        sql = sql + vbCrLf & ", [Dividi] [bit] NULL"
        sql = sql + vbCrLf & ")" : cn.Execute(sql)

        GetExcel(NomeFile)
        Dim C1 As Integer = 0
        On Error GoTo L0
        With rrcd1
            .Open("CambiFissi" & NomePc, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

            ' Data starts at row 2. C1 counts consecutive rows whose first cell is blank and is
            ' reset by any filled row. The sixth blank in a row ends the scan; for example, if
            ' rows 40 to 45 are blank, the scan stops at 45. Row 3000 is the hard limit.
            For i = 2 To 3000
                If IsNt(Trim(MyXl.Application.Cells(i, 1).Value)) Then
                    C1 = C1 + 1
                    If C1 > 5 Then Exit For
                Else
                    C1 = 0
                    .AddNew()
                    MyXl.Application.Cells(i, 1).Select
                    .Fields("Progetto").Value = Trim(MyXl.Application.Cells(i, 1).Value)
                    .Fields("ValutaReport").Value = Trim(MyXl.Application.Cells(i, 2).Value)
                    .Fields("Valuta").Value = Trim(MyXl.Application.Cells(i, 3).Value)

                    ' Any currency beginning with "eur" in any case, such as "EUR" or "euro", is
                    ' stored as "Euro", so all of them resolve through a single lookup.
                    If LCase(.Fields("ValutaReport").Value) Like "eur*" Then
                        .Fields("ValutaReport").Value = "Euro"
                    End If
                    If LCase(.Fields("Valuta").Value) Like "eur*" Then
                        .Fields("Valuta").Value = "Euro"
                    End If
                    ' Dividi defaults to True; an "x" anywhere in column 4, in either case, turns
                    ' it False.
                    .Fields("Dividi").Value = True
                    If LCase(MyXl.Application.Cells(i, 4).Value) Like "*x*" Then
                        .Fields("Dividi").Value = False
                    End If
                    .Fields("Inizio").Value = MyXl.Application.Cells(i, 5).Value
                    .Fields("Fine").Value = MyXl.Application.Cells(i, 6).Value
                    .Fields("Tasso").Value = MyXl.Application.Cells(i, 7).Value
                    .Update()
                End If
            Next
            .Close()
            CloseExcel()
        End With

        'leggi il nomeprogetto e convertilo in ID
        With rrcd1
            ' Runs once per distinct project name. The trailing % makes the UPDATE a prefix match,
            ' so every staging row whose Progetto begins with the cleaned name receives the ID.
            .Open("Select Progetto from CambiFissi" & NomePc & " GROUP BY Progetto", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            Do While Not .EOF
                NomeValuta1 = .Fields("Progetto").Value
                NomeValuta1 = Controlla_Likestringa(NomeValuta1)
                IdProgetto2 = F_IdTitoloBreve(NomeValuta1)
                If Not IsNt(IdProgetto2) Then
                    cn.Execute("update CambiFissi" & NomePc & " set idprogetto = " & IdProgetto2 & " where progetto like '" & NomeValuta1 & "%'")
                End If
                .MoveNext()
            Loop
            .Close()
        End With

        'converti la valuta in ID
        With rrcd1
            .Open("Select Valuta from CambiFissi" & NomePc & " GROUP BY Valuta", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            Do While Not .EOF
                ' The LIKE pattern here has no wildcard, so it matches the whole Valuta value
                ' rather than a prefix.
                IdValuta2 = 0
                NomeValuta1 = .Fields("Valuta").Value
                NomeValuta1 = Controlla_Likestringa(NomeValuta1)
                IdValuta2 = F_Valuta(NomeValuta1)
                If Not IsNt(IdValuta2) Then
                    cn.Execute("update CambiFissi" & NomePc & " set IdValuta = " & IdValuta2 & " where Valuta like '" & NomeValuta1 & "'")
                End If
                .MoveNext()
            Loop
            .Close()
        End With
        'converti la Valutareport in ID
        With rrcd1
            ' Same resolution for ValutaReport, writing IdValutaReport.
            .Open("Select ValutaReport from CambiFissi" & NomePc & " GROUP BY ValutaReport", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            Do While Not .EOF
                IdValuta2 = 0
                NomeValuta1 = .Fields("ValutaReport").Value
                NomeValuta1 = Controlla_Likestringa(NomeValuta1)
                IdValuta2 = F_Valuta(NomeValuta1)

                If Not IsNt(IdValuta2) Then
                    cn.Execute("update CambiFissi" & NomePc & " set IdValutaReport = " & IdValuta2 & " where ValutaReport like '" & NomeValuta1 & "'")
                End If
                .MoveNext()
            Loop
            .Close()
        End With


        ' Unresolved IDs and missing rates are set to 0 so that the single DELETE below removes
        ' every incomplete row. idsede is copied from progetti only for rows that have a project.
        cn.Execute("update CambiFissi" & NomePc & " set idprogetto = 0 where idprogetto is null")
        cn.Execute("update CambiFissi" & NomePc & " set idsede = (Select idsede from progetti where id = cambifissi" & NomePc & ".idprogetto) where not idprogetto =0")
        cn.Execute("update CambiFissi" & NomePc & " set idsede = 0 where idsede is null")
        cn.Execute("update CambiFissi" & NomePc & " set tasso = 0 where tasso is null")
        cn.Execute("update CambiFissi" & NomePc & " set idValuta = 0 where idValuta is null")
        cn.Execute("update CambiFissi" & NomePc & " set idValutareport = 0 where idValutareport is null")
        sql = "Delete from CambiFissi" + NomePc + " where "
        sql = sql + vbCrLf & " idsede = 0 OR idprogetto = 0 or tasso =0 or idValuta = 0 or idValutareport = 0"
        cn.Execute(sql)

        With rrcd1
            ' Merges each staging row into Cambifissi, keyed on project, currency, report currency
            ' and start date. With no match a new row is added; otherwise the first match is
            ' overwritten. Re-importing the same sheet therefore updates rows instead of
            ' duplicating them.
            .Open("Select * from CambiFissi" + NomePc, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            sql = .RecordCount
            Do While Not .EOF

                sql = "select * from Cambifissi"
                sql = sql + vbCrLf & " Where"
                sql = sql + vbCrLf & " idprogetto = " & .Fields("idprogetto").Value
                sql = sql + vbCrLf & " AND"
                sql = sql + vbCrLf & " IdValuta = " & .Fields("IdValuta").Value
                sql = sql + vbCrLf & " AND"
                sql = sql + vbCrLf & " IdValutareport = " & .Fields("idValutareport").Value
                sql = sql + vbCrLf & " AND"

                Data1 = .Fields("Inizio").Value
                ' Inizio is compared using the date text produced by StringaData.
                sql = sql + vbCrLf & " Inizio = " & StringaData(Data1)

                rrcd2.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                If rrcd2.EOF Then
                    rrcd2.AddNew()
                End If

                rrcd2.Fields("idprogetto").Value = .Fields("idprogetto").Value
                rrcd2.Fields("idsede").Value = .Fields("idsede").Value
                rrcd2.Fields("idValutareport").Value = .Fields("idValutareport").Value
                rrcd2.Fields("IdValuta").Value = .Fields("IdValuta").Value
                rrcd2.Fields("Inizio").Value = .Fields("Inizio").Value
                rrcd2.Fields("Fine").Value = .Fields("Fine").Value
                rrcd2.Fields("Dividi").Value = .Fields("Dividi").Value
                rrcd2.Fields("Tasso").Value = .Fields("Tasso").Value
                rrcd2.Update()

                ' rrcd2 is closed on each pass so it can be reopened with the next row's query.
                rrcd2.Close()

                .MoveNext()
            Loop
            .Close()
        End With
        Exit Sub
' The error is shown and execution resumes at the next statement, so a single failing row or
' update does not stop the rest of the import.
L0:
        MsgBox(Err.Description)
        Resume Next
    End Sub

End Module
