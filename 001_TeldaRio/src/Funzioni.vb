Imports adodb

Module Funzioni
    Private verofalso As Boolean
    Public oAccess As System.Windows.Forms.Application

    Function Controlla_dati(ByRef Stringa_dato As String) As String
        Stringa_dato = Replace(Stringa_dato, "'", "\'", Compare:=vbBinaryCompare)
        Return Stringa_dato
    End Function

    Function CercaSetPar(ByRef Trova As String, ByVal Cosa As String, ByVal Valore As String) As Boolean
        CercaSetPar = False
        If IsNt(Trova) Then Exit Function
        If IsNt(Cosa) Then Exit Function
        If IsNt(Valore) Then Exit Function

        On Error Resume Next
        cn_temp.Close()
        cn_temp.Open(ConnServer + "Database=" + Nome_Db)

        Dim C As String
        Dim To_Tab As New Recordset
        With To_Tab
            .Open("Select " + Trova + " from BilancioRiclETSConn where " + Cosa + " ='" + Replace(Valore, "'", "''") + "' and " + Trova + " > ''",
                                                               cn_temp, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockPessimistic)
            If .EOF Then
                .Close()
                cn_temp.Close()
                Exit Function
            End If
            If IsDBNull(.Fields(0).Value) Then
                .Close()
                cn_temp.Close()
                Exit Function
            End If
            C = .Fields(0).Value
            If IsNt(C) Then
                .Close()
                cn_temp.Close()
                Exit Function
            End If
            .Close()
            cn_temp.Close()

            CercaSetPar = True

        End With

    End Function



End Module
