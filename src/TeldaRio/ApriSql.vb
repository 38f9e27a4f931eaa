' Holds application-wide state as public module fields: connection strings, server, database and
' login names, numeric ids, database file paths, and a shared stream reader and writer. As module
' members they are reachable by unqualified name from any code in the project and hold one value
' per process.
Imports System
Imports ADODB
Imports System.Data.OleDb
Imports System.Drawing.Font
Imports System.IO
Imports Microsoft.Office.Interop.Access

Module ApriSql
    Public Errore As Boolean
    Public ConnServer, ConnTempServerRemoto As String
    Public StringaVersione As String = ""
    Public C_sede_Sql As Double
    Public Stringa, C_Stringa_sql As String
    Public S_C_sql_ContatorePd, S_C_sql, S_C_locale, S_C_locale_temp As String
    Public S_C_licenza, Sconnect As String
    Public Nome_Azienda, Nome_Server, Nome_Db, Nome_UID, Nome_PWD, NomePc As String
    Public Nome_ServerLocal As String
    Public Id_DataBase, Id_Azienda As Double
    ''' <summary>
    ''' Unlike the other string fields, these two start as empty strings rather than Nothing, so
    ''' string members can be called on them before they are assigned.
    ''' </summary>
    Public Nome_IndirizzoMdf As String = ""
    Public Nome_IndirizzoLdf As String = ""
    Public Nuovo_db, S_C_Temp, S_C_Azienda, Id_nomePcServer As String

    Public NomeFisicoLoco As String      ' =  percorso più nome db sul server remoto
    Public objStreamReader As StreamReader
    Public objStreamWriter As StreamWriter
End Module
