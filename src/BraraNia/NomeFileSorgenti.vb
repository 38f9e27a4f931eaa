' Reads single configuration values, each the first line of a fixed text file under
' C:\coge\FilesETS, returned as a result or through a ByRef argument. Every routine resets the
' shared lineoftext field first and runs under On Error Resume Next, so a missing or unreadable
' file leaves the value as an empty string instead of raising.
Option Strict Off
Option Explicit On 
Module NomeFileSorgenti
    Dim lineoftext As String
    Function Leggi_Backup() As String
        Dim Name As String = ""
        On Error Resume Next
        Dim stringreader As System.IO.StreamReader
        lineoftext = ""
        ' True lets the reader detect the encoding from a byte-order mark; an empty file makes
        ' ReadLine return Nothing rather than an empty string.
        stringreader = New System.IO.StreamReader("C:\coge\FilesETS\DirectoryBackup.txt", True)
        lineoftext = stringreader.ReadLine
        Name = lineoftext

        On Error Resume Next
        stringreader.Close()
        Return Name
    End Function

    Sub NomeDirectoryDati(ByRef NAME As String)
        On Error Resume Next
        Dim stringreader As System.IO.StreamReader
        lineoftext = ""
        stringreader = New System.IO.StreamReader("C:\coge\FilesETS\IndirizzoServerCoge.txt", True)
        lineoftext = stringreader.ReadLine
        NAME = lineoftext
        stringreader.Close()

    End Sub

    Sub LeggiDirectoryHq(ByRef NAME As String)
        On Error Resume Next
        Dim stringreader As System.IO.StreamReader
        lineoftext = ""
        stringreader = New System.IO.StreamReader("C:\coge\FilesETS\DirectoryHq.txt", True)
        lineoftext = stringreader.ReadLine
        NAME = lineoftext
        stringreader.Close()

    End Sub

    Sub LeggiDirectory(ByRef NAME As String)
        On Error Resume Next
        Dim stringreader As System.IO.StreamReader
        lineoftext = ""
        stringreader = New System.IO.StreamReader("C:\coge\FilesETS\Indirizzocogedati.txt", True)
        lineoftext = stringreader.ReadLine
        NAME = lineoftext
        stringreader.Close()

    End Sub

End Module
