Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices
''' <summary>
''' Shell structures and calls shared by the libraries. The structures follow the native layout of
''' the wide-character shell calls that take them.
''' </summary>
Public Class SystemCommons

    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
    Public Structure SHFILEOPSTRUCT
        Public hwnd As IntPtr
        Public wFunc As Integer
        ''' <summary>Null-separated list of source paths, ended by a second null.</summary>
        Public pFrom As String
        Public pTo As String
        Public fFlags As Short
        Public fAnyOperationsAborted As Boolean
        Public hNameMappings As IntPtr
        Public lpszProgressTitle As String
    End Structure

    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
    Public Structure SHFILEINFO
        Public hIcon As IntPtr
        Public iIcon As Integer
        Public dwAttributes As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)> Public szDisplayName As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)> Public szTypeName As String
    End Structure

    <Flags()>
    Public Enum FileInfoFlags As Integer
        SHGFI_USEFILEATTRIBUTES = &H10
        SHGFI_TYPENAME = &H400
    End Enum

    ''' <summary>
    ''' Fills psfi with what uFlags asks for; returns zero on failure. With SHGFI_USEFILEATTRIBUTES
    ''' the path need not exist.
    ''' </summary>
    <DllImport("shell32.dll", EntryPoint:="SHGetFileInfoW", CharSet:=CharSet.Unicode)>
    Public Shared Function SHGetFileInfo(ByVal pszPath As String, ByVal dwFileAttributes As Integer, ByRef psfi As SHFILEINFO, ByVal cbFileInfo As Integer, ByVal uFlags As Integer) As IntPtr
    End Function

End Class
