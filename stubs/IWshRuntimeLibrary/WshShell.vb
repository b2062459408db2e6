' Stand-in for IWshRuntimeLibrary, the Windows Script Host's COM object model (not to be had
' here): WshShell.CreateShortcut and IWshShortcut with the members the libraries use. Save writes
' the shortcut's fields to its file as "Name=value" lines, and CreateShortcut on an existing
' shortcut reads them back.
Imports System.IO

Namespace IWshRuntimeLibrary

    Public Interface IWshShortcut
        Property Arguments As String
        Property Description As String
        Property Hotkey As String
        Property IconLocation As String
        Property TargetPath As String
        Property WindowStyle As Integer
        Property WorkingDirectory As String
        Sub Save()
    End Interface

    Public Class WshShell

        ''' <summary>Only paths ending in .lnk or .url are accepted, as by the real object.</summary>
        Public Function CreateShortcut(ByVal PathLink As String) As IWshShortcut
            Dim Extension As String = Path.GetExtension(PathLink).ToLowerInvariant()
            If Extension <> ".lnk" AndAlso Extension <> ".url" Then
                Throw New ArgumentException("The shortcut pathname must end with .lnk or .url.", NameOf(PathLink))
            End If
            ' A .url path also gets a full shortcut with every field here, whereas the Windows
            ' Script Host returns a URL shortcut that has only FullName, TargetPath and Save.
            Dim Shortcut As New WshShortcut(Path.GetFullPath(PathLink))
            If File.Exists(PathLink) Then Shortcut.Load()
            Return Shortcut
        End Function

    End Class

    Friend Class WshShortcut
        Implements IWshShortcut

        Public Sub New(ByVal FullName As String)
            Me.FullName = FullName
        End Sub

        Private ReadOnly FullName As String
        Public Property Arguments As String = "" Implements IWshShortcut.Arguments
        Public Property Description As String = "" Implements IWshShortcut.Description
        Public Property Hotkey As String = "" Implements IWshShortcut.Hotkey
        Public Property IconLocation As String = "" Implements IWshShortcut.IconLocation
        Public Property TargetPath As String = "" Implements IWshShortcut.TargetPath
        Public Property WindowStyle As Integer = 1 Implements IWshShortcut.WindowStyle
        Public Property WorkingDirectory As String = "" Implements IWshShortcut.WorkingDirectory

        Public Sub Save() Implements IWshShortcut.Save
            File.WriteAllLines(FullName, {
                "TargetPath=" & TargetPath, "Arguments=" & Arguments, "Description=" & Description,
                "Hotkey=" & Hotkey, "IconLocation=" & IconLocation, "WindowStyle=" & WindowStyle,
                "WorkingDirectory=" & WorkingDirectory})
        End Sub

        Friend Sub Load()
            For Each Line As String In File.ReadAllLines(FullName)
                Dim Value As String = Line.Substring(Line.IndexOf("="c) + 1)
                Select Case Line.Substring(0, Math.Max(Line.IndexOf("="c), 0))
                    Case "TargetPath" : TargetPath = Value
                    Case "Arguments" : Arguments = Value
                    Case "Description" : Description = Value
                    Case "Hotkey" : Hotkey = Value
                    Case "IconLocation" : IconLocation = Value
                    Case "WindowStyle" : WindowStyle = CInt(Value)
                    Case "WorkingDirectory" : WorkingDirectory = Value
                End Select
            Next
        End Sub

    End Class

End Namespace
