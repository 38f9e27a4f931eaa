''' <summary>
''' Shows OpenFileDialog boxes set up for one file type each (mdf, doc, txt, mdb, zip) and passes
''' the chosen path back through the ByRef Filename argument, with a Boolean result. The caller
''' supplies the dialog, and each function overwrites its Filter, FilterIndex, DefaultExt and
''' FileName before showing it. Three of the functions call LeggiDirectory first. LoadzipControl
''' builds its starting path from the drive letter of NomeFileOrigine.
''' </summary>
Module RicercaFiles

    Public Function LoadMdfControl(ByRef CD As OpenFileDialog, ByRef Filename As String) As Boolean
        On Error Resume Next
        Dim nf As Short
        On Error GoTo ErrorHandler

        CD.Filter = "Sql files|*.mdf"
        CD.FilterIndex = 2
        CD.DefaultExt = "mdf"
        CD.FileName = "*.mdf"
        CD.FileName = "*.mdf"

        CD.InitialDirectory = "C:\Programmi\Microsoft SQL Server\MSsql\Data\"

        On Error GoTo ErrorHandler


        ' open a file selection dialogue box
        If CD.ShowDialog() <> DialogResult.OK Then
            LoadMdfControl = False
            Exit Function
        End If

        ' get the name of the selected file
        Filename = CD.FileName
        FileClose(nf)
        LoadMdfControl = True
        Exit Function
' Reached when an error occurs from the dialog call onward; Filename then keeps its previous
' value.
ErrorHandler:
        LoadMdfControl = False

    End Function
    Public Function LoaddocControl(ByRef TB As Control, ByRef CD As OpenFileDialog, ByRef Filename As String) As Boolean

        On Error Resume Next

        CD.Filter = "doc files|*.doc"
        CD.FilterIndex = 1
        CD.DefaultExt = "doc"
        CD.FileName = ""
        CD.DefaultExt = "doc"

        On Error GoTo ErrorHandler


        ' Returns True whichever button closes the dialog. After a cancel, Filename receives the
        ' empty FileName set above.
        CD.ShowDialog()

        Filename = CD.FileName
        LoaddocControl = True
        Exit Function
ErrorHandler:
        LoaddocControl = False
    End Function
    Public Function LoadTxtControl(ByRef TB As Control, ByRef CD As _
                                   OpenFileDialog, ByRef Filename As String) As Boolean


        LeggiDirectory(Filename)

        On Error Resume Next
        On Error GoTo ErrorHandler


        CD.Filter = "Text files|*.Txt"
        CD.FilterIndex = 2
        CD.DefaultExt = "Txt"
        CD.FileName = "*.Txt"
        ' The second Text files entry is added only when TypeName(TB) returns "Text".
        If TypeName(TB) = "Text" Then
            CD.Filter = CD.Filter & "|Text files|*.Txt"
            CD.FilterIndex = 3
            CD.DefaultExt = "Txt"
        End If

        On Error GoTo ErrorHandler


        If CD.ShowDialog() <> DialogResult.OK Then
            LoadTxtControl = False
            Exit Function
        End If

        ' get the name of the selected file
        Filename = CD.FileName
        LoadTxtControl = True
        Exit Function
ErrorHandler:
        LoadTxtControl = False


    End Function
    Public Function LoadMdbControl(ByRef TB As Control, ByRef CD As OpenFileDialog, ByRef Filename As String) As Boolean
        LeggiDirectory(Filename)

        On Error Resume Next
        On Error GoTo ErrorHandler
        CD.Filter = "Acces files|*.mdb"
        CD.FilterIndex = 2
        CD.DefaultExt = "mdb"
        CD.FileName = "*.mdb"

        ' The extra Acces entry is added only when TypeName(TB) returns "Acces".
        If TypeName(TB) = "Acces" Then
            CD.Filter = CD.Filter & "|Acces files|*.mdb"
            CD.FilterIndex = 3
            CD.DefaultExt = "mdb"
        End If

        On Error GoTo ErrorHandler

        If CD.ShowDialog() <> DialogResult.OK Then
            LoadMdbControl = False
            Exit Function
        End If

        ' get the name of the selected file
        Filename = CD.FileName
        LoadMdbControl = True

        Exit Function
ErrorHandler:
        LoadMdbControl = False

    End Function
    Public Function LoadzipControl(ByRef TB As Control, ByRef CD As OpenFileDialog, ByRef Filename As String) As Boolean

        LeggiDirectory(NomeFileOrigine)


        ' Errors while the dialog is being set up are ignored. From the On Error GoTo below
        ' onward, an error returns False instead.
        On Error Resume Next

        CD.Filter = "Zip files|*.zip"
        CD.FilterIndex = 2
        CD.DefaultExt = "zip"


        ' Uses only the first character of NomeFileOrigine as the drive, e.g. D:\x\y.zip gives
        ' D:\coge\cogedati\*.zip. An empty NomeFileOrigine makes the path start with a colon.
        CD.FileName = Mid(NomeFileOrigine, 1, 1) & ":\coge\cogedati\*.zip"

        If TypeName(TB) = "Zip" Then
            CD.Filter = CD.Filter & "|Zip files|*.zip"
            CD.FilterIndex = 2
            CD.DefaultExt = "zip"
        End If
        On Error GoTo ErrorHandler
        ' Cancelling returns False and leaves Filename unchanged; otherwise Filename gets the full
        ' selected path.
        If CD.ShowDialog() <> DialogResult.OK Then
            LoadzipControl = False
            Exit Function
        End If

        ' get the name of the selected file
        Filename = CD.FileName
        LoadzipControl = True

        Exit Function
ErrorHandler:
        LoadzipControl = False

    End Function


End Module
