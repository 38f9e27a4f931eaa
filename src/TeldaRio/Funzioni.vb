' Small database and settings helpers. CercaSetPar works through the shared cn_temp connection,
' opening it from ConnServer and Nome_Db and closing it again before it returns. UsaSedeAmm works
' on the already-open cn connection and leaves it open. ReadSetting only reads per-user settings.
Imports adodb

Module Funzioni
    Private verofalso As Boolean
    Public oAccess As System.Windows.Forms.Application

    ''' <summary>
    ''' Because the parameter is ByRef, the caller's variable is changed as well; for example,
    ''' O'Neil becomes O\'Neil in both places.
    ''' </summary>
    Function Controlla_dati(ByRef Stringa_dato As String) As String
        Stringa_dato = Replace(Stringa_dato, "'", "\'", Compare:=vbBinaryCompare)
        Return Stringa_dato
    End Function

    ''' <summary>
    ''' Trova and Cosa are column names placed straight into the SQL. The value found in Trova is
    ''' read but never returned; only whether it exists is reported.
    ''' </summary>
    Function CercaSetPar(ByRef Trova As String, ByVal Cosa As String, ByVal Valore As String) As Boolean
        CercaSetPar = False
        If IsNt(Trova) Then Exit Function
        If IsNt(Cosa) Then Exit Function
        If IsNt(Valore) Then Exit Function

        ' Closing an already-closed connection raises an error, so errors are ignored only for
        ' this step.
        On Error Resume Next
        cn_temp.Close()
        On Error GoTo 0
        cn_temp.Open(ConnServer + "Database=" + Nome_Db)

        Dim C As String
        Dim To_Tab As New Recordset
        With To_Tab
            ' Only the first returned row is examined. The condition "> ''" leaves out rows whose
            ' Trova value is an empty string.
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

    ''' <summary>
    ''' True when postings use the administrative branch: the Contatore of the datiGenerali row
    ''' "Sede Amministrativa" (-1 gives True, 0 False). A missing row is created with Contatore 0.
    ''' </summary>
    Public Function UsaSedeAmm() As Boolean
        Dim rSede As ADODB.Recordset
        UsaSedeAmm = False
        rSede = New ADODB.Recordset
        rSede.Open("select * from datiGenerali where descrizione ='Sede Amministrativa'", cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)
        If rSede.EOF Then
            rSede.AddNew()
            rSede.Fields("Descrizione").Value = "Sede Amministrativa"
            rSede.Fields("Contatore").Value = 0
            UsaSedeAmm = rSede.Fields("Contatore").Value * -1
            rSede.Update()
        Else
            If IsNothing.IsNt(rSede.Fields("Contatore").Value) Then
                rSede.Fields("Contatore").Value = 0
                rSede.Update()
            End If
            ' A stored -1 times -1 gives 1, which converts to True. Any other non-zero value also
            ' gives True.
            UsaSedeAmm = rSede.Fields("Contatore").Value * -1
        End If
        rSede.Close()
    End Function

    ''' <summary>
    ''' The setting Chiave of section Sezione saved on this PC (SaveSetting under the program's
    ''' name), "" when it was never saved.
    ''' </summary>
    Public Function ReadSetting(ByVal Chiave As String, ByVal Sezione As String) As String
        ReadSetting = GetSetting(My.Application.Info.AssemblyName, Sezione, Chiave, "")
    End Function

End Module
