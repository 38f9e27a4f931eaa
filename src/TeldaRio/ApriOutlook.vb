''' <summary>
''' Opens the system's default mail handler with a prepared message by building a mailto URL and
''' handing it to the Windows shell. SendEmail appends the optional cc, bcc, subject, body and
''' attachment parts, turns the first separator into a query mark, and reports whether the shell
''' accepted the URL.
''' </summary>
Module ApriOutlook
    'Funzione per inviare le email con outlook
    Private Declare Function ShellExecute Lib "SHELL32" Alias "ShellExecuteA" _
    (ByVal hWnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, _
     ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer

    ''' <summary>
    ''' Returns True only when ShellExecute succeeds. The caller's hWnd is passed through as the
    ''' owner window.
    ''' </summary>
    Public Function SendEmail(ByRef hWnd As Integer, ByRef sTo As String, _
                              Optional ByRef sCc As String = "", _
                              Optional ByRef sCcn As String = "", _
                              Optional ByRef sSubject As String = "", _
                              Optional ByRef sBody As String = "", _
                              Optional ByRef NomeAttach As String = "") As Boolean
        Dim Temporaneo As Integer
        Dim mailstring As String
        Dim lTemp As Boolean
        Dim sCorpo As String = sBody
        lTemp = False
        On Error GoTo ControlloErrori
        mailstring = "mailto:" & sTo
        ' Each optional part is appended with & as its separator; the first & is turned into ?
        ' further down.
        If Not IsNothing.IsNt(sCc) Then
            mailstring = mailstring & "&cc=" & sCc
        End If
        If Not IsNothing.IsNt(sCcn) Then
            mailstring = mailstring & "&bcc=" & sCcn
        End If
        If Not IsNothing.IsNt(sSubject) Then
            ' Only the subject and body are percent-encoded. The cc, bcc and attachment values are
            ' inserted exactly as given.
            mailstring = mailstring & "&subject=" & Uri.EscapeDataString(sSubject)
        End If
        If Not IsNothing.IsNt(NomeAttach) Then
            ' The attachment name is added as an extra line of the body text, and again below as a
            ' parameter of its own.
            sCorpo = sCorpo & vbNewLine & NomeAttach
        End If
        If Not IsNothing.IsNt(sCorpo) Then
            mailstring = mailstring & "&body=" & Uri.EscapeDataString(sCorpo)
        End If
        If Not IsNothing.IsNt(NomeAttach) Then
            mailstring = mailstring & "&Attachement=" & NomeAttach
        End If
        ' Example: with sTo X and only a subject, mailstring is mailto:X&subject=..., and the
        ' character right after mailto:X, the &, becomes ?, giving mailto:X?subject=...
        If Len(mailstring) > Len("mailto:" & sTo) Then Mid(mailstring, Len("mailto:" & sTo) + 1, 1) = "?"
        Temporaneo = ShellExecute(hWnd, "open", mailstring, vbNullString, vbNullString, 2)
        ' ShellExecute returns a value above 32 on success, and 32 or less as an error code.
        lTemp = Temporaneo > 32
        ' Returning here keeps the success path from falling through into the error handler below.
        Return lTemp
' Any run-time error after On Error GoTo shows its description and makes the function report
' failure.
ControlloErrori:
        MsgBox(Err.Description)
        Return False
    End Function


End Module
