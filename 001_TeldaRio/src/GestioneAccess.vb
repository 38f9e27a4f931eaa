Imports Microsoft.Office.Interop

Module GestioneAccess

    Public OAccess As Application

    Public Sub AccessReport(ByRef FileMDB As String, ByRef NomeReport As String, ByRef Modalità As Short)

        ' Errors are suppressed, so a missing file or report gives no message and the caller is
        ' never told.
        On Error Resume Next

        Dim Db As New Access.Application
        On Error Resume Next
        Db = CreateObject("Access.Application")
        With Db
            ' False opens the database shared rather than exclusive.
            .OpenCurrentDatabase(FileMDB, False, "")
            .Visible = True

            ' Apre il report gestione utenze
            .DoCmd.OpenReport(NomeReport, Access.AcView.acViewPreview)
            ' Maximize acts on the active window, so it must follow OpenReport.
            .DoCmd.Maximize()
            With .Screen.ActiveReport
            End With
        End With

        Exit Sub

ErroreMAX:
        MsgBox(Err.Description)

    End Sub

    Public Sub AccessReportFatture(ByRef FileMDB As String, ByRef NomeReport As String, ByRef Modalità As Short)

        On Error Resume Next

        Dim Db As New Access.Application
        On Error Resume Next

        Db = CreateObject("Access.Application")
        With Db
            .OpenCurrentDatabase(FileMDB, False, "")
            .Visible = True
            ' Apre il report gestione utenze
            .DoCmd.OpenReport(NomeReport, Modalità)
            .DoCmd.Maximize()
            With .Screen.ActiveReport
                .Visible = True
            End With
        End With

        Exit Sub

ErroreMAX:
        MsgBox(Err.Description)

    End Sub

End Module
