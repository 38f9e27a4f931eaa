Imports Microsoft.Office.Interop

Module GestioneAccess

    Public OAccess As Application

    Public Sub AccessReport(ByRef FileMDB As String, ByRef NomeReport As String, ByRef Modalità As Short)

        ' Errors jump to the handler, so a missing file or report shows its message to the
        ' user.
        On Error GoTo ErroreMAX

        Dim Db As Access.Application
        On Error GoTo ErroreMAX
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

        On Error GoTo ErroreMAX

        Dim Db As Access.Application
        On Error GoTo ErroreMAX

        Db = CreateObject("Access.Application")
        With Db
            .OpenCurrentDatabase(FileMDB, False, "")
            .Visible = True
            ' Apre il report gestione utenze
            .DoCmd.OpenReport(NomeReport, Modalità)
            ' A report sent straight to the printer (0) leaves no window to maximize.
            On Error Resume Next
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
