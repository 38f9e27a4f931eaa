Module identificasede
    ''' <summary>
    ''' Imposta la variabile Id_sedeGlobale = 1
    ''' Versione 1.2013.253.0 INIZIO
    ''' </summary>
    ''' <returns></returns>
    Public Function IdSedeGlobal() As String ' Versione 1.2012.29.0
        ' Any error while setting the shared value is skipped; "1" still returns.
        On Error Resume Next
        Variabili.Id_sedeGlobale = 1
        Return "1"
    End Function

End Module
