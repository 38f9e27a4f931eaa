Imports System.Windows.Forms

Module GestisciOutlook
    Public TestXls As String

    Private CommonDialog1 As New SaveFileDialog
    Public Declare Function FindWindow Lib "user32" _
        Alias "FindWindowA" (ByVal lpClassName As String, _
        ByVal lpWindowName As Integer) As Integer

    Public Declare Function SendMessage Lib "user32" _
        Alias "SendMessageA" (ByVal hWnd As Integer, _
        ByVal wMsg As Integer, ByVal wParam As Integer, _
        ByVal lParam As Integer) As Integer
    '  The SendMessage API function takes four arguments. The first is
    '  the Handle of the window to receive the message. The second is
    '  the message, wMsg. The third and fourth are the wParam and the lParam,
    '  respectively, that the window will receive for this message.

    'Module-level Handle.
    Dim hWnd As Integer

    'Base value for user-defined window messages.
    Const WM_USER As Short = &H400

    'Also some more Module level variables
    Dim MyOutlookProcessesId As Integer
    Dim OutlookIsRunning As Boolean

    Public Sub OutlookProcessKill()
        Dim failure As Exception = Nothing
        For Each aProcess As System.Diagnostics.Process In System.Diagnostics.Process.GetProcesses
            sql = aProcess.ProcessName.ToString
            ' Like is case-sensitive under the default Option Compare Binary, so only names
            ' beginning with upper-case OUTLOOK match; ProcessName has no ".exe".
            If sql Like "OUTLOOK*" Then
                ' Kill ends the process without letting it save or close cleanly.
                Try
                    aProcess.Kill()
                Catch ex As Exception
                    If failure Is Nothing Then failure = ex
                End Try
            End If
        Next aProcess
        If failure IsNot Nothing Then
            Throw New InvalidOperationException("One or more Outlook processes could not be ended.", failure)
        End If
    End Sub

    Private Sub DetectOutlook()
        ' Reset first, so a True left over from an earlier scan cannot survive when no match
        ' remains.
        OutlookIsRunning = False
        For Each aProcess As System.Diagnostics.Process In System.Diagnostics.Process.GetProcesses
            sql = aProcess.ProcessName.ToString
            If sql Like "OUTLOOK*" Then
                OutlookIsRunning = True
            End If
        Next aProcess
    End Sub

    Public Sub CloseOutlook()

        ' Errors raised inside OutlookProcessKill are passed on to the caller.
        On Error GoTo 0
        If Not OutlookIsRunning Then
            OutlookProcessKill()
            Exit Sub
        End If

    End Sub

End Module
