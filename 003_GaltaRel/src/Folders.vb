' Folder checks on Windows paths: IfDirDontExistCreate treats a path with an extension as a file
' and creates its parent directory when missing, and IsFolder asks the shell API whether a path is
' a directory.
Option Compare Text
Imports System.IO
Public Class Folders
    Private Declare Function PathIsDirectory Lib "shlwapi" Alias "PathIsDirectoryA" _
(ByVal pszPath As String) As Integer
    Public Shared Sub IfDirDontExistCreate(ByVal FilePath As String)
        On Error Resume Next
        If Path.HasExtension(FilePath) = True Then
            Tempstring = Path.GetDirectoryName(FilePath)
        Else
            Tempstring = FilePath
        End If

        If My.Computer.FileSystem.DirectoryExists(Tempstring) = False Then
            My.Computer.FileSystem.CreateDirectory(Tempstring)
        End If
    End Sub

    Public Shared Function IsFolder(ByVal vPath As String) As Boolean
        On Error Resume Next
        Select Case IO.Path.GetExtension(vPath)
            ' Archives count as not folders; Option Compare Text makes this extension match
            ' case-insensitive.
            Case ".zip", ".cab"
                Exit Function
            Case Else
                If PathIsDirectory(vPath) Then IsFolder = True
        End Select

    End Function

    

End Class
