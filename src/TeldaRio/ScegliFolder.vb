' Shows the Windows shell folder-picker dialog through ANSI shell32 entry points and turns the
' choice into a file-system path. BrowseFolder fills a BROWSEINFO, gets an item list pointer from
' SHBrowseForFolder, resolves it with SHGetPathFromIDList into a 1024-character buffer and frees
' the pointer with CoTaskMemFree.
Option Strict Off
Option Explicit On
Module ScegliFolder 
    Public Declare Function SHGetPathFromIDList Lib "shell32.dll" Alias "SHGetPathFromIDListA" (ByVal pidl As Integer, ByVal pszPath As String) As Integer

    Public Declare Function SHGetSpecialFolderLocation Lib "shell32.dll" (ByVal hwndOwner As Integer, ByVal nFolder As Integer, ByRef pidl As ITEMIDLIST) As Integer
    Public Declare Function SHBrowseForFolder Lib "shell32.dll" Alias "SHBrowseForFolderA" (ByRef lpBrowseInfo As BROWSEINFO) As Integer
    Private Declare Sub CoTaskMemFree Lib "ole32.dll" (ByVal pv As Integer)
    'These are the possible flags
    Public Const BIF_RETURNONLYFSDIRS = 1
    Public Const BIF_DONTGOBELOWDOMAIN = 2
    Public Const BIF_STATUSTEXT = 4
    Public Const BIF_RETURNFSANCESTORS = 8
    Public Const BIF_BROWSEFORCOMPUTER = &H1000
    Public Const BIF_BROWSEFORPRINTER = &H2000
    Public Structure SHITEMID
        Dim cb As Integer
        Dim abID As Byte
    End Structure
	
	Public Structure ITEMIDLIST
        Dim mkid As SHITEMID
    End Structure
	
	
	Public Structure BROWSEINFO
		Dim hOwner As Integer
		Dim pidlRoot As Integer
		Dim pszDisplayName As String
		Dim lpszTitle As String
		Dim ulFlags As Integer
		Dim lpfn As Integer
		Dim lParam As Integer
		Dim iImage As Integer
	End Structure
	
	Public Function BrowseFolder(ByVal hWnd As Integer, ByVal szDialogTitle As String) As String
        Dim bi As BROWSEINFO
		Dim pidl As Integer
		Dim path As String
		Dim pos As Integer
		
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
		' Restricts selection to file-system directories, which the path conversion below needs.
		bi.ulFlags = BIF_RETURNONLYFSDIRS
		
		path = Space(1024)
		pidl = SHBrowseForFolder(bi)
		If SHGetPathFromIDList(pidl, path) Then
			
            ' The shell null-terminates the path, so the text before the first Chr(0) is the
            ' result.
            BrowseFolder = Left(path, InStr(path, Chr(0)) - 1)
            CoTaskMemFree(pidl)
		Else
			BrowseFolder = ""
			' Cancelling the dialog gives a zero pidl, which has nothing to free.
			If pidl <> 0 Then CoTaskMemFree(pidl)
			
		End If
		
	End Function
	
    
End Module
