' Normalises currency data through the shared connection cn. It trims currency descriptions, cuts
' ISO codes in the two exchange tables to three characters, and copies ISO codes from a
' per-machine import table onto matching states. F_UsaInforEuro separately reports whether a
' project has its InfoEuro flag set. The routines write to the module-level sql and Stringa
' variables, so each call overwrites what an earlier one left there.
Imports ADODB

Module ModValute
    Public Sub AggiornaDescrizioniValute()

        With rrcd1

            ' A keyset cursor with pessimistic locking lets each row be edited in place and saved
            ' with Update before moving on.
            .Open("valute", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

            Do Until .EOF
                ' Pulizia valute
                .Fields("descrizione").Value = Trim(.Fields("descrizione").Value)
                .Update()
                .MoveNext()
            Loop

            .Close()
        End With
        ' pulizia della tabella cambi
        sql = "UPDATE    CambiInfoEuro " & _
        "Set IsoValuta = left$(IsoValuta, 3) " & _
        "WHERE     (NOT (IsoValuta LIKE N'euro'))"
        ' Every code except rows matching euro keeps only its first three characters, so 'USD '
        ' becomes 'USD'.
        EseguiSqlComm(sql)

        ' pulizia della tabella cambi
        sql = "UPDATE    cambiUIC " & _
        "Set IsoValuta = left$(IsoValuta, 3) " & _
        "WHERE (NOT (IsoValuta LIKE N'euro'))"
        EseguiSqlComm(sql)

    End Sub
    Public Function F_UsaInforEuro(ByRef C_Progetto As Double) As Boolean
        Dim ris As Boolean = False
        Dim rs1 As Recordset
        Dim A As Boolean

        ' When IsNt reports the id, the function leaves early with the default False.
        A = IsNt(C_Progetto)
        If A Then ' controllo se il progetto è nothing
            Exit Function
        End If
        rs1 = New Recordset

        With rs1
            .Open("select * from " & _
                  "progetti where " & _
                  "id = " & C_Progetto, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                ' Only -1, VB's numeric True, gives True; any other value or a missing project
                ' gives False.
                If .Fields("InfoEuro").Value = -1 Then
                    ris = True
                End If
            End If
            .Close()
        End With
        Return ris
    End Function
    Public Sub AggiornaValutaStato()
        Dim rs As Recordset
        Dim rs2 As Recordset

        rs = New Recordset
        rs2 = New Recordset
        Try
        With rs
            ' The table name is built from NomePc, so each machine reads its own import table.
            .Open("inforeuro" & NomePc, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            Do While Not .EOF
                sql = "select "
                sql &= vbCrLf & " * from stati"
                sql &= vbCrLf & " where "
                ' col001 is matched as a substring of descstato, with single quotes doubled so
                ' they don't break the SQL.
                sql &= vbCrLf & " descstato like '%" & Replace(.Fields("col001").Value & "", "'", "''") & "%'"
                With rs2
                    .Open(sql, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
                    ' Only the first matching state is updated, and import rows with no match are
                    ' skipped.
                    If Not .EOF Then
                        Stringa = .Fields("DescStato").Value
                        .Fields("IsoValuta").Value = Trim(.Fields("IsoValuta").Value)
                        .Fields("IsoValuta").Value = Trim(rs.Fields("col003").Value)
                        .Update()
                    End If
                    .Close()
                End With
                .MoveNext()
            Loop
            .Close()
        End With
        Finally
            ' This closes whichever recordset an exception left open; the State checks avoid a
            ' second Close after a normal run.
            If rs2.State <> ObjectStateEnum.adStateClosed Then rs2.Close()
            If rs.State <> ObjectStateEnum.adStateClosed Then rs.Close()
        End Try
    End Sub

End Module
