''' <summary>
''' Each Load function shows an OpenFileDialog and copies its FileName into Filename. It returns
''' True unless an error is raised or, for all but the doc function, the dialog is cancelled.
''' </summary>
Module RicercaFiles

    Public Function LoadMdfControl(ByRef CD As OpenFileDialog,
          ByRef Filename As String) As Boolean

        Dim FileNumber As Short
        On Error Resume Next

        ' Setta le proprietà del common dialog control
        On Error GoTo UserCancels
        ' The On Error GoTo just above replaces Resume Next. An error while setting these
        ' properties therefore also returns False.
        CD.Filter = "Sql files|*.mdf"
        CD.FilterIndex = 2
        CD.DefaultExt = "mdf"
        CD.FileName = "*.mdf"

        CD.FileName = "*.mdf"
        CD.InitialDirectory = "C:\Programmi\Microsoft SQL Server\MSsql\Data"

        ' Visualizza il common dialog control
        On Error GoTo UserCancels
        If CD.ShowDialog() <> DialogResult.OK Then GoTo UserCancels

        ' Restituisce il nome del file selezionato
        Filename = CD.FileName

        FileClose(FileNumber)
        LoadMdfControl = True
        Exit Function


' Reached by an error or by a cancelled dialog. Filename is then left unchanged.
UserCancels:
        LoadMdfControl = False
        Exit Function
    End Function

    Public Function LoaddocControl(ByRef TB As Control, ByRef CD As OpenFileDialog,
                    ByRef Filename As String) As Boolean

        ' Errors while setting the filter and file name are skipped. Only ShowDialog runs under
        ' the GoTo handler.
        On Error Resume Next

        ' Setta le proprietà del common dialog control
        CD.Filter = "doc files|*.doc"
        CD.FilterIndex = 1
        CD.DefaultExt = "doc"
        CD.FileName = ""

        CD.DefaultExt = "doc"

        ' Visualizza il common dialog control
        On Error GoTo UserCancels
        CD.ShowDialog()

        ' Restituisce il nome del file selezionato
        Filename = CD.FileName

        LoaddocControl = True
        Exit Function

UserCancels:
        LoaddocControl = False
        Exit Function
    End Function

    Public Function LoadTxtControl(ByRef TB As Control, ByRef CD As OpenFileDialog,
                          ByRef Filename As String) As Boolean

        ' Runs before any error handler is set, so an exception here goes straight to the caller.
        NomeFileSorgenti.LeggiDirectory(Filename)

        On Error Resume Next


        ' Setta le proprietà del common dialog control
        On Error GoTo UserCancels
        CD.Filter = "Text files|*.Txt"
        CD.FilterIndex = 2
        CD.DefaultExt = "Txt"
        CD.FileName = "*.Txt"
        ' TypeName gives the run-time class name of TB, and the comparison is exact.
        If TypeName(TB) = "Text" Then
            CD.Filter = (CD.Filter & "|Text files|*.Txt")
            CD.FilterIndex = 3
            CD.DefaultExt = "Txt"
        End If

        ' Visualizza il common dialog control
        On Error GoTo UserCancels
        If CD.ShowDialog() <> DialogResult.OK Then GoTo UserCancels

        ' Restituisce il nome del file selezionato
        Filename = CD.FileName

        LoadTxtControl = True
        Exit Function

UserCancels:
        LoadTxtControl = False

        Exit Function
    End Function

    Public Function LoadMdbControl(ByRef TB As Control, ByRef CD As OpenFileDialog,
                          ByRef Filename As String) As Boolean


        NomeFileSorgenti.LeggiDirectory(Filename)

        On Error Resume Next


        ' Setta le proprietà del common dialog control
        On Error GoTo UserCancels
        CD.Filter = "Acces files|*.mdb"
        CD.FilterIndex = 2
        CD.DefaultExt = "mdb"
        CD.FileName = "*.mdb"
        If TypeName(TB) = "Acces" Then
            CD.Filter = (CD.Filter & "|Acces files|*.mdb")
            CD.FilterIndex = 3
            CD.DefaultExt = "mdb"
        End If

        ' Visualizza il common dialog control
        On Error GoTo UserCancels
        If CD.ShowDialog() <> DialogResult.OK Then GoTo UserCancels

        ' Restituisce il nome del file selezionato
        Filename = CD.FileName

        LoadMdbControl = True
        Exit Function

UserCancels:
        LoadMdbControl = False

        Exit Function
    End Function

    Public Function LoadzipControl(ByRef TB As Control, ByRef CD As OpenFileDialog,
                          ByRef Filename As String) As Boolean

        ' Called with the global NomeFileOrigine, not with Filename.
        NomeFileSorgenti.LeggiDirectory(NomeFileOrigine)

        On Error Resume Next

        ' Setta le proprietà del common dialog control
        CD.Filter = "Zip files|*.zip"
        CD.FilterIndex = 2
        CD.DefaultExt = "zip"
        ' The drive letter is the first character of NomeFileOrigine. For example, "D:\dati\a.mdb"
        ' gives "D:\coge\cogedati\*.zip". An empty NomeFileOrigine gives ":\coge\cogedati\*.zip".
        CD.FileName = Mid(NomeFileOrigine, 1, 1) & ":\coge\cogedati\*.zip"

        If TypeName(TB) = "Zip" Then
            CD.Filter = (CD.Filter & "|Zip files|*.zip")
            CD.FilterIndex = 2
            CD.DefaultExt = "zip"
        End If

        ' Visualizza il common dialog control
        On Error GoTo UserCancels
        If CD.ShowDialog() <> DialogResult.OK Then GoTo UserCancels

        ' Restituisce il nome del file selezionato
        Filename = CD.FileName

        LoadzipControl = True
        Exit Function

UserCancels:
        LoadzipControl = False
        Exit Function
    End Function


End Module
