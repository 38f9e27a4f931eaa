' Both routines rebuild S_C_Temp from ConnServerLocale, test-open the server connection, then open
' cn_temp on CoGeDatiTemp; Cancella_Temp also drops InforEuro and closes the connection.
Option Strict Off
Option Explicit On
Module GestioneTemp
    Public Sub Apri_Temp()

ini:
        S_C_Temp = ConnServerLocale
        ' Errors are ignored while closing, since cn_temp may not be open yet.
        On Error Resume Next
        cn_temp.Close()
        On Error GoTo errorie
        cn_temp.Open(ConnServerLocale, "", "", -1)
        cn_temp.Close()
        ' No separator is added, so ConnServerLocale must already end with one.
        S_C_Temp = S_C_Temp & "DATABase=CoGeDatiTemp"
        On Error GoTo aa
        ' On failure, aa leaves the routine with the temporary connection closed.
        cn_temp.Open(S_C_Temp, "", "", -1)
        On Error Resume Next

        Exit Sub
aa:
        On Error GoTo errorie
        Exit Sub
errorie:
        Resume Next

    End Sub
    Public Sub Cancella_Temp()

ini:
        S_C_Temp = ConnServerLocale
        On Error Resume Next
        cn_temp.Close()
        On Error GoTo errorie
        cn_temp.Open(ConnServerLocale, "", "", -1)
        cn_temp.Close()
        S_C_Temp = S_C_Temp & "DATABase=CoGeDatiTemp"
        On Error GoTo aa
        cn_temp.Open(S_C_Temp, "", "", -1)
        On Error Resume Next
        ' Errors are ignored here, so the Close still runs even if the drop fails.
        EseguiSqlCommTmp("drop table InforEuro")
        cn_temp.Close()

        Exit Sub
aa:
        On Error GoTo errorie
        Exit Sub
errorie:
        Resume Next

    End Sub
End Module
