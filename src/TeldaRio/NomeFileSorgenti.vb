' Reads single settings, each taken from the first line of a fixed text file under
' C:\coge\FilesETS, through the shared reader ApriSql.objStreamReader and the module field
' lineoftext. Every routine runs under On Error Resume Next and clears lineoftext before reading,
' so a missing or unreadable file yields an empty string instead of an error.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO
Module NomeFileSorgenti
	Dim lineoftext As String
	
	Public Function Leggi_Backup() As String
		Dim nome_Backup As String
        nome_Backup = ""
        lineoftext = ""
        On Error Resume Next
		' True makes StreamReader detect the encoding from a byte order mark; only the first line
		' is read.
		ApriSql.objStreamReader = New StreamReader("C:\coge\FilesETS\DirectoryBackup.txt", True)    
		lineoftext = ApriSql.objStreamReader.ReadLine()
		nome_Backup = lineoftext
		On Error Resume Next
        ApriSql.objStreamReader.Close()
		Leggi_Backup = nome_Backup
	End Function
	Public Sub NomeDirectoryDati(ByRef NAME As String)
		On Error Resume Next
		lineoftext = ""
		
        ApriSql.objStreamReader = New StreamReader("C:\coge\FilesETS\IndirizzoServerCoge.txt", True)
        lineoftext = ApriSql.objStreamReader.ReadLine()
		NAME = lineoftext
		ApriSql.objStreamReader.Close()
		
	End Sub
	Public Sub LeggiDirectoryHq(ByRef NAME As String)
		On Error Resume Next
		lineoftext = ""
		ApriSql.objStreamReader = New StreamReader("C:\coge\FilesETS\DirectoryHq.txt", True)
		lineoftext = ApriSql.objStreamReader.ReadLine()
		NAME = lineoftext
		ApriSql.objStreamReader.Close()
		
	End Sub

    Public Sub LeggiDirectory(ByRef NAME As String)
        On Error Resume Next
        lineoftext = ""
        ApriSql.objStreamReader = New StreamReader("C:\coge\FilesETS\Indirizzocogedati.txt", True)
        lineoftext = ApriSql.objStreamReader.ReadLine()
        NAME = lineoftext
        ApriSql.objStreamReader.Close()
	End Sub

End Module
