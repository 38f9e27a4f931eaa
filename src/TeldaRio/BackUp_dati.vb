''' <summary>
''' A form that lets a user with the synchronization permission start a database backup. The backup
''' button checks AbilitazioneUtente.AB_Synchro, which Abilitazioni must already have set, and then
''' reports the result of BackupDatabase.BackupDb. Closing the form, whether by its close button or
''' any other way, ends in Back_Form.
''' </summary>
Friend Class backup_dati
    Inherits System.Windows.Forms.Form

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        If Not AbilitazioneUtente.AB_Synchro Then
            MsgBox(S_NonAutorizzato)
            Exit Sub
        End If
        Try
            ' BackupDb can report failure by returning False or by throwing. Both cases end in an
            ' error message, and the second one adds the exception text.
            If BackupDatabase.BackupDb() Then
                MsgBox("Done!!")
            Else
                MsgBox("Error Backup!!!")
            End If
        Catch ex As Exception
            MsgBox("Error Backup!!!" & vbCrLf & ex.Message)
        End Try

    End Sub

    Private Sub Command4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command4.Click
        Me.Close()
    End Sub

    Private Sub Backup_dati_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Backup_dati_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Errors raised by Back_Form are ignored, so they cannot interrupt the closing of the
        ' form.
        On Error Resume Next
        Back_Form()
    End Sub
End Class
