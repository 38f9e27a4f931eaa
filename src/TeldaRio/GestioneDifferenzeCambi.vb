''' <summary>
''' Converts foreign-currency amounts in the exchange-difference records to euro for a date range,
''' leaving out rows with idValuta 1001 and narrowing to Id_Progetto when one is set.
''' Applica_InforEuro groups the rows by year and currency, reads one rate per group and rewrites
''' each whole group with a single UPDATE. Applica_InforEuroOLD and Applica_UIC walk PartitaDoppia
''' row by row, read a rate for each row's own date and update it in place while advancing the
''' CalcolaDiffCambi progress bar. All three build their query in the shared sql variable and read
''' through the shared recordset rrcd30 on connection cn. DataF picks the date column: 1 means
''' DataFattura, any other value means DataTransazione.
''' </summary>
Module GestioneDifferenzecambi

    Sub Applica_InforEuro(ByRef DataInizio As Date, ByRef DataFine As Date, ByRef DataF As Integer)
        ' Builds one result row per year and currency, so the rate lookup below runs once per
        ' group rather than once per record.
        sql = "Select "
        If DataF <> 1 Then
            sql = sql & vbCrLf & " Year(DataTransazione) as Periodo "
        Else
            sql = sql & vbCrLf & " Year(DataFattura) as Periodo "
        End If
        sql = sql & vbCrLf & " , IdValuta "
        sql = sql & vbCrLf & " FROM "
        sql = sql & vbCrLf & " Partitadoppiadiffcambi "
        sql = sql & vbCrLf & " Where "
        ' The range filter always uses DataTransazione, while the year used for grouping follows
        ' DataF.
        sql = sql & vbCrLf & "(DataTransazione BETWEEN " & StringaData(DataInizio) & " AND " & StringaData(DataFine) & ")"
        sql = sql & vbCrLf & " and not (idValuta = 1001)"
        ' When IsNothing.IsNt(Id_Progetto) is False, both this query and each UPDATE below are
        ' limited to that project.
        If IsNothing.IsNt(Id_Progetto) = False Then
            sql = sql & vbCrLf & " and (IdProgetto=" & Id_Progetto & ")"
        End If
        sql = sql & vbCrLf & " GROUP BY "
        If DataF <> 1 Then
            sql = sql & vbCrLf & " Year(DataTransazione)  "
        Else
            sql = sql & vbCrLf & " Year(DataFattura)  "
        End If
        sql = sql & vbCrLf & " , IdValuta "

        ' From here on, any error shows its message, saves the current sql through
        ' SalvaInTxtComando and resumes at the next statement.
        On Error GoTo L1
        rrcd30.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Passo_attuale = 0
        If rrcd30.EOF Then
            MsgBox(S_NoRcd())
            Close_rrcd()
            Exit Sub
        End If

        Passi = 2777.777777777778

        With rrcd30
            Passo_attuale = 0
            Dim aPeriodo As String
            Dim aValuta As String
            Dim idValuta As Integer
            Dim aDataTransazione As DateTime
            Dim DaDataTransazione As DateTime
            Dim Tasso As Double
            Dim Tassorec As Integer

            Do While Not .EOF
                idValuta = .Fields("IdValuta").Value
                aValuta = F_ValutaIso(idValuta)
                aPeriodo = .Fields("Periodo").Value
                ' Turns the group's year into its full span, e.g. Periodo 2020 gives 2020-01-01 to
                ' 2020-12-31; the rate is read at December 31.
                aDataTransazione = DateSerial(aPeriodo, 12, 31)
                DaDataTransazione = DateSerial(aPeriodo, 1, 1)
                Tasso = F_TassoInforEuroDiffCambi(aValuta, aDataTransazione)
                ' Int truncates the scaled rate to four decimals, e.g. Tasso 1.23456789 gives
                ' Tassorec 12345.
                Tassorec = Int(Tasso * 10000)
                ' When IsNothing.IsNt reports Tassorec as empty, the group is skipped and its rows
                ' keep their old euro values.
                If IsNothing.IsNt(Tassorec) Then
                Else
                    sql = " UPDATE Partitadoppiadiffcambi SET"
                    ' Undoes the scaling of Tassorec inside the database: importoprelievi 100 with
                    ' Tassorec 12345 gives round(1000000/12345, 2) = 81.
                    sql = sql & vbCrLf & " europrelieviInforEuro=round(importoprelievi*10000/ " & Tassorec & ", 2)"
                    sql = sql & vbCrLf & ", eurodepositiInforEuro=round(importodepositi*10000/ " & Tassorec & ", 2)"
                    sql = sql & vbCrLf & " Where "
                    ' The UPDATE picks rows by the same date column the grouping used, so every
                    ' row of the year is converted with that year-end rate.
                    If DataF <> 1 Then
                        sql = sql & vbCrLf & " (datatransazione "
                    Else
                        sql = sql & vbCrLf & "  (DataFattura "
                    End If
                    sql = sql & vbCrLf & " between  " & StringaData(DaDataTransazione) & " and  " & StringaData(aDataTransazione) & ")"
                    sql = sql & vbCrLf & " and  (idValuta =" & idValuta & ")"
                    If (IsNothing.IsNt(Id_Progetto) = False) Then
                        sql = sql & vbCrLf & " and (IdProgetto=" & Id_Progetto & ")"
                    End If

                    cn.Execute(sql)
                End If

                .MoveNext()
            Loop
            .Close()
        End With
        ' Errors raised while closing the other shared recordsets are ignored.
        On Error Resume Next
        rrcd13.Close() : rrcd10.Close()
        Exit Sub
        Resume Next
' Resume Next continues after the failing statement, so a failed group does not stop the loop.
L1:
        MsgBox(Err.Description)
        SalvaInTxtComando(sql)
        Resume Next

    End Sub
    ''' <summary>
    ''' Converts each PartitaDoppia row with the rate for its own date and writes the result through
    ''' the open cursor.
    ''' </summary>
    Sub Applica_InforEuroOLD(ByRef DataInizio As Date, ByRef DataFine As Date, ByRef DataF As Integer)
        sql = "Select "
        sql = sql & vbCrLf & " * "
        sql = sql & vbCrLf & " FROM "
        sql = sql & vbCrLf & " PartitaDoppia "
        sql = sql & vbCrLf & " Where "
        sql = sql & vbCrLf & " datatransazione "
        sql = sql & vbCrLf & " between  " & StringaData(DataInizio)
        sql = sql & vbCrLf & " and  " & StringaData(DataFine)
        sql = sql & vbCrLf & " and not idValuta = 1001"
        If Not IsNothing.IsNt(Id_Progetto) Then sql = sql & vbCrLf & " and IdProgetto=" & Id_Progetto
        ' The keyset cursor and the pessimistic lock make RecordCount usable
        ' and lets each row be updated in place.
        rrcd30.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Passo_attuale = 0
        If rrcd30.EOF Then
            MsgBox(S_NoRcd())
            Close_rrcd()
            Exit Sub
        End If

        With rrcd30
            ' Moving to the last record first makes RecordCount hold the full count, so Passi
            ' becomes the bar width per row, e.g. Maximum 100 and 400 rows give 0.25.
            .MoveLast()
            If IsLd("CalcolaDiffCambi") Then Passi = My.Forms.CalcolaDiffCambi.ProgressBar1.Maximum / .RecordCount
            .MoveFirst()
        End With
        Passo_attuale = 0
        On Error GoTo L1
        Do While Not rrcd30.EOF
            Dim aValuta As String
            Dim aDataTransazione As DateTime
            Dim Tasso As Double

            With rrcd30
                aValuta = F_ValutaIso(.Fields("IdValuta").Value)
                If DataF <> 1 Then
                    aDataTransazione = .Fields("dataTransazione").Value
                Else
                    aDataTransazione = .Fields("DataFattura").Value
                End If
                ' Unlike Applica_InforEuro, the rate here is used unscaled and is read for each
                ' row's exact date.
                Tasso = F_TassoInforEuroDiffCambi(aValuta, aDataTransazione)
                .Fields("europrelieviInforEuro").Value = Math.Round(.Fields("importoprelievi").Value / Tasso, 2)
                .Fields("eurodepositiInforEuro").Value = Math.Round(.Fields("importodepositi").Value / Tasso, 2)
                .Update()

                Passo_attuale = Passo_attuale + Passi
                If IsLd("CalcolaDiffCambi") Then
                    ' Keeps the value within the bar's range by starting again from 0 once it
                    ' would exceed Maximum.
                    If Passo_attuale > My.Forms.CalcolaDiffCambi.ProgressBar1.Maximum Then Passo_attuale = 0
                    My.Forms.CalcolaDiffCambi.ProgressBar1.Value = Passo_attuale
                End If
                .MoveNext()
            End With
        Loop
        rrcd30.Close()
        On Error Resume Next
        rrcd13.Close() : rrcd10.Close()
        Exit Sub
        Resume Next
L1:
        MsgBox(Err.Description)
        Resume Next
    End Sub
    ''' <summary>
    ''' Follows the same row-by-row steps as Applica_InforEuroOLD, but reads the rate through
    ''' F_TassoUICDiffCambi.
    ''' </summary>
    Sub Applica_UIC(ByRef DataInizio As Date, ByRef DataFine As Date, ByRef DataF As Integer)
        sql = "Select "
        sql = sql & vbCrLf & " * "
        sql = sql & vbCrLf & " FROM "
        sql = sql & vbCrLf & " PartitaDoppia "
        sql = sql & vbCrLf & " Where "
        sql = sql & vbCrLf & " datatransazione "
        sql = sql & vbCrLf & " between  " & StringaData(DataInizio)
        sql = sql & vbCrLf & " and  " & StringaData(DataFine)
        sql = sql & vbCrLf & " and not idValuta = 1001"
        If Not IsNothing.IsNt(Id_Progetto) Then sql = sql & vbCrLf & " and IdProgetto=" & Id_Progetto
        ' The keyset cursor and the pessimistic lock make RecordCount usable and let
        ' rows be updated in place.
        rrcd30.Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        Passo_attuale = 0
        If rrcd30.EOF Then
            MsgBox(S_NoRcd())
            Close_rrcd()
            Exit Sub
        End If

        With rrcd30
            .MoveLast()
            If IsLd("CalcolaDiffCambi") Then Passi = My.Forms.CalcolaDiffCambi.ProgressBar1.Maximum / .RecordCount
            .MoveFirst()
        End With
        Passo_attuale = 0
        On Error GoTo L1
        Do While Not rrcd30.EOF
            Dim aValuta As String
            Dim aDataTransazione As DateTime
            Dim Tasso As Double

            With rrcd30
                aValuta = F_ValutaIso(.Fields("IdValuta").Value)
                If DataF <> 1 Then
                    aDataTransazione = .Fields("dataTransazione").Value
                Else
                    aDataTransazione = .Fields("DataFattura").Value
                End If
                Tasso = F_TassoUICDiffCambi(aValuta, aDataTransazione)
                ' The UIC-based results go into the same europrelieviInforEuro and
                ' eurodepositiInforEuro columns, so whichever routine runs last sets the stored
                ' values.
                .Fields("europrelieviInforEuro").Value = Math.Round(.Fields("importoprelievi").Value / Tasso, 2)
                .Fields("eurodepositiInforEuro").Value = Math.Round(.Fields("importodepositi").Value / Tasso, 2)
                .Update()

                Passo_attuale = Passo_attuale + Passi
                If IsLd("CalcolaDiffCambi") Then
                    If Passo_attuale > My.Forms.CalcolaDiffCambi.ProgressBar1.Maximum Then Passo_attuale = 0
                    My.Forms.CalcolaDiffCambi.ProgressBar1.Value = Passo_attuale
                End If
                .MoveNext()
            End With
        Loop
        rrcd30.Close()
        On Error Resume Next
        rrcd13.Close() : rrcd10.Close()
        Exit Sub
        Resume Next
' The message is shown and the loop goes on with the next statement, without saving the query
' text.
L1:
        MsgBox(Err.Description)
        Resume Next
    End Sub


End Module
