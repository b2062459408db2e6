Option Strict Off
Option Explicit On
Imports System.IO
''' <summary>
''' Message boxes built from numbered texts that ship with the library (Messages.txt).
''' </summary>
Public Class SoftFunctions

    Public Enum Messkeys
        Title_Message_Error
    End Enum

    Private Shared Texts As Dictionary(Of String, String)

    ''' <summary>
    ''' Each part is either a message number, looked up in the library's texts, or text used as it
    ''' is; the parts stand on lines of their own. Shows the box and returns the button pressed.
    ''' Callers pass 0 as the last argument.
    ''' </summary>
    Public Shared Function Message(ByVal TitleKey As Messkeys, ByVal Part1 As Object, ByVal Part2 As Object, ByVal Part3 As Object, ByVal Style As MsgBoxStyle, ByVal n As Integer) As MsgBoxResult
        Dim Lines As New List(Of String)
        For Each Part As Object In {Part1, Part2, Part3}
            If TypeOf Part Is String OrElse Part Is Nothing Then
                Lines.Add(CStr(Part))
            Else
                Lines.Add(Text(CStr(Part)))
            End If
        Next
        Return MsgBox(String.Join(vbCrLf, Lines), Style, Text(TitleKey.ToString))
    End Function

    Private Shared Function Text(ByVal Key As String) As String
        If Texts Is Nothing Then
            Dim Loaded As New Dictionary(Of String, String)
            Using Reader As New StreamReader(GetType(SoftFunctions).Assembly.GetManifestResourceStream("ValraBex.Messages.txt"))
                Do While Reader.Peek() <> -1
                    Dim Line As String = Reader.ReadLine()
                    If Line.Contains("=") Then Loaded(Line.Substring(0, Line.IndexOf("="c))) = Line.Substring(Line.IndexOf("="c) + 1)
                Loop
            End Using
            Texts = Loaded
        End If
        Return If(Texts.ContainsKey(Key), Texts(Key), Key)
    End Function

End Class
