' Handles exchange rates in the partitadoppia table: marking project rows as defined, reading a
' transaction's stored rate, and applying a manual rate through ApplicaTassoCalcolato, all keyed
' by shared globals such as Id_Progetto.
Imports ADODB

Module CambiManuali
    Public Sub AggiornaDataFattura()
        On Error GoTo 0
        If IsNt(Id_Progetto) = False Then
            ' Marks the project's rows dated after LaDataDef as defined when some row with the
            ' same numerotransazione and idsede already has definito = -1.
            sql = "update     partitadoppia set definito = -1 where exists (select definito from partitadoppia PP"
            sql = sql & vbCrLf & " where numerotransazione = partitadoppia.numerotransazione and idsede= partitadoppia.idsede and definito = -1)"
            sql = sql & vbCrLf & "and  "
            sql = sql & vbCrLf & " IdProgetto = " & Id_Progetto
            sql = sql & vbCrLf & "and  "
            sql = sql & vbCrLf & " datatransazione > " & StringaData(LaDataDef)
            Call EseguiSqlComm(sql)
        End If
    End Sub
    Public Function F_Tasso() As Decimal
        Dim rcd As Recordset
        ' Stays 1 if a key is missing, no row matches, or TassoCambio is null.
        F_Tasso = 1
        If (IsNt(N_transizione) = True) Or (IsNt(Sede_Passaggio) = True) Then Exit Function

        rcd = New Recordset
        With rcd
            .Open("select * from partitadoppia where numerotransazione = " & N_transizione & " and idsede = " & Sede_Passaggio, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
            If .EOF = False Then
                If IsNt(.Fields("TassoCambio").Value) = False Then
                    F_Tasso = CDec(.Fields("TassoCambio").Value)
                End If
            End If
            .Close()
        End With

    End Function
    Public Sub Applica_MPManuale(ByRef C_Valuta As Object, ByRef DataInizio As Object, ByRef DataFine As Object, ByRef Tasso As Object, ByRef Option5 As Boolean, ByRef DataF As Boolean, ByVal C_ValR As Boolean)
        Dim t2 As Double
        Passo_attuale = 0
        If IsNt(Tasso) = False Then
            ' Truncates the rate to whole millionths, so 1.2345678 becomes 1234567.
            t2 = Int(Tasso * 1000000)

        End If
        If IsNt(t2) = True Then t2 = 1
        On Error GoTo err_

        ApplicaTassoCalcolato(Id_Progetto, t2, C_Valuta, DataInizio, DataFine, DataF, Option5, DataInizio, DataFine, C_ValR)

        On Error Resume Next
        rrcd13.Close()
        rrcd10.Close()
        rrcd30.Close()
        Exit Sub
err_:
        ' Shows the error, then resumes after the failing line, so the recordsets below are still
        ' closed.
        MsgBox(Err.Description)
        Resume Next
    End Sub

End Module
