' Shows the Windows shell folder-picker dialog and returns the chosen path. BrowseFolder fills a
' BROWSEINFO structure, passes it to SHBrowseForFolder to get an item-ID list pointer, turns that
' pointer into a path with SHGetPathFromIDList, then releases it with CoTaskMemFree. The BIF_
' constants are the dialog's flag bits; the Declare statements and structures describe the shell32
' and ole32 entry points.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.ControlChars
Module ScegliFolder
    Public Const BIF_RETURNONLYFSDIRS As Integer = &H1
    Public Const BIF_DONTGOBELOWDOMAIN As Integer = &H2
    Public Const BIF_STATUSTEXT As Integer = &H4
    Public Const BIF_RETURNFSANCESTORS As Integer = &H8
    Public Const BIF_BROWSEFORCOMPUTER As Integer = &H1000
    Public Const BIF_BROWSEFORPRINTER As Integer = &H2000

    Function BrowseFolder(ByVal hWnd As Integer, ByVal szDialogTitle As String) As String
        Dim x As Integer
        Dim bi As BROWSEINFO
        Dim pidl As Integer
        Dim szPath As String
        ' Every field is cleared first so only the owner, title and flags set below reach the
        ' dialog.
        bi.hOwner = 0
        bi.pidlRoot = 0
        bi.pszDisplayName = Space(260)
        bi.lpszTitle = ""
        bi.ulFlags = 0
        bi.lpfn = 0
        bi.lParam = 0
        bi.iImage = 0

        bi.hOwner = hWnd
        bi.lpszTitle = szDialogTitle
        ' Restricts selection to file-system folders.
        bi.ulFlags = BIF_RETURNONLYFSDIRS
        pidl = SHBrowseForFolder(bi)
        szPath = Space(1024)
        x = SHGetPathFromIDList(pidl, szPath)
        ' A cancelled dialog gives pidl 0, which is not passed to CoTaskMemFree.
        If pidl <> 0 Then CoTaskMemFree(pidl)

        If x Then
            ' The shell writes a null-terminated path into the 1024-space buffer; only the text
            ' before the first vbNullChar is kept.
            BrowseFolder = Left(szPath, InStr(szPath, vbNullChar) - 1)
        Else
            BrowseFolder = ""
        End If
    End Function
    Declare Function SHGetPathFromIDList Lib "shell32.dll" Alias _
      "SHGetPathFromIDListA" (ByVal pidl As Integer, _
      ByVal pszPath As String) As Integer

    Structure ITEMIDLIST
        Public mkid As SHITEMID
    End Structure

    Structure SHITEMID
        Public cb As Integer
        Public abID As Byte        'placeholder
    End Structure
    Declare Function SHGetSpecialFolderLocation _
      Lib "shell32.dll" _
      (ByVal hwndOwner As Integer, _
       ByVal nFolder As Integer, _
       ByRef pidl As ITEMIDLIST) _
      As Integer

    Declare Function SHBrowseForFolder Lib "shell32.dll" _
      Alias "SHBrowseForFolderA" (ByRef lpBrowseInfo As BROWSEINFO) _
      As Integer

    Private Declare Sub CoTaskMemFree Lib "ole32.dll" (ByVal pv As Integer)

    Structure BROWSEINFO
        Public hOwner As Integer
        Public pidlRoot As Integer
        Public pszDisplayName As String
        Public lpszTitle As String
        Public ulFlags As Integer
        Public lpfn As Integer
        Public lParam As Integer
        Public iImage As Integer
    End Structure

End Module
