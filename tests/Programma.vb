Imports System.Diagnostics
Imports System.Data.SqlClient
Imports System.IO

''' <summary>
''' Starts a program the way its start command does (run.sh: mono, from work/) and looks for
''' its windows on the test's display by their text.
''' </summary>
Public Module Programma

    Public ReadOnly Radice As String = TrovaRadice(AppDomain.CurrentDomain.BaseDirectory)

    Private Function TrovaRadice(ByVal cartella As String) As String
        Do Until File.Exists(Path.Combine(cartella, "run.sh"))
            cartella = Path.GetDirectoryName(cartella.TrimEnd("/"c))
        Loop
        Return cartella
    End Function

    Public Function Avvia(ByVal nome As String) As Process
        Return Process.Start(New ProcessStartInfo("bash", Path.Combine(Radice, "run.sh") & " " & nome) With {.UseShellExecute = False})
    End Function

    ''' <summary>True as soon as a window with this exact text is on the display, within the seconds given.</summary>
    Public Function Finestra(ByVal testo As String, ByVal secondi As Integer) As Boolean
        For n As Integer = 1 To secondi * 2
            Dim x As Process = Process.Start(New ProcessStartInfo("xdotool", "search --name ""^" & testo & "$""") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim trovate As String = x.StandardOutput.ReadToEnd()
            x.WaitForExit()
            If trovate.Trim() <> "" Then Return True
            Threading.Thread.Sleep(500)
        Next
        Return False
    End Function

    ''' <summary>The first value a query returns on the server (trusted login, as the programs log in).</summary>
    Public Function Valore(ByVal database As String, ByVal query As String) As Object
        Using c As New SqlConnection("Server=localhost;database=" & database & ";Trusted_Connection = yes")
            c.Open()
            Return New SqlCommand(query, c).ExecuteScalar()
        End Using
    End Function

End Module
