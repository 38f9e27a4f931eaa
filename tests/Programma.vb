Imports System.Diagnostics
Imports System.Data.SqlClient
Imports System.IO

''' <summary>
''' Starts a program the way its start command does (run.sh: mono, from work/) and looks for
''' its windows on the test's display by their text.
''' </summary>
Public Module Programma

    ''' <summary>The project's folder: above the tests' build folder, else above the current folder.</summary>
    Public ReadOnly Radice As String = If(TrovaRadice(AppDomain.CurrentDomain.BaseDirectory), TrovaRadice(Environment.CurrentDirectory))

    Private Function TrovaRadice(ByVal cartella As String) As String
        Do Until cartella Is Nothing OrElse File.Exists(Path.Combine(cartella, "run.sh"))
            cartella = If(cartella.TrimEnd("/"c) = "", Nothing, Path.GetDirectoryName(cartella.TrimEnd("/"c)))
        Loop
        Return cartella
    End Function

    ''' <summary>The windows there before the program was started (the test's own among them).</summary>
    Public Prima As String() = {}

    ''' <summary>Starts the program with its start command; the windows already on the display are not its own.</summary>
    Public Function Avvia(ByVal nome As String) As Process
        Prima = Finestre("")
        Return Process.Start(New ProcessStartInfo("bash", Path.Combine(Radice, "run.sh") & " " & nome) With {.UseShellExecute = False})
    End Function

    Private Function Finestre(ByVal testo As String) As String()
        Dim x As Process = Process.Start(New ProcessStartInfo("xdotool", "search --name ""^" & testo & If(testo = "", "", "$") & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim trovate As String = x.StandardOutput.ReadToEnd()
        x.WaitForExit()
        Return trovate.Split({ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ''' <summary>True as soon as the started program has a window with this exact text, within the seconds given.</summary>
    Public Function Finestra(ByVal testo As String, ByVal secondi As Integer) As Boolean
        For n As Integer = 1 To secondi * 4
            If Finestre(testo).Except(Prima).Any() Then Return True
            Threading.Thread.Sleep(250)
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
