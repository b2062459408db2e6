' Small file helpers: writing and starting text logs in the Log folder under SoftPath, adding or
' removing a trailing path separator, and finding a free file or folder name by adding a counter.
Option Compare Text

Imports System.IO

Partial Public Class Files
    Public Class MiscFileRoutines

        ''' <summary>
        ''' Appends one line to Log\LogName.txt under SoftPath: the header, Mes1, sMidle and Mes2,
        ''' each separated by three spaces, ending in a newline. Errors are ignored.
        ''' </summary>
        Public Shared Sub Logs(ByVal LogName As String, ByVal sHeader As String, Optional ByRef Mes1 As String = "", Optional ByVal sMidle As String = "", Optional ByVal Mes2 As String = "")

            On Error Resume Next

            Dim myMachine As Microsoft.VisualBasic.MyServices.FileSystemProxy = My.Computer.FileSystem

            myMachine.WriteAllText(AddSlash(SoftPath) & "Log\" & LogName & ".txt", sHeader & Space(3) & Mes1 & Space(3) & _
            sMidle & Space(3) & Mes2 & ControlChars.NewLine, True, System.Text.Encoding.Default)

        End Sub

        ''' <summary>
        ''' Creates the Log folder if needed and empties or creates LogName.txt. It then writes a
        ''' header line with the current time and LogHeader in capitals, followed by a line of 90
        ''' dashes.
        ''' </summary>
        Public Shared Sub CreateLog(ByVal LogName As String, ByVal LogHeader As String)

            On Error Resume Next

            Dim sLogPath As String
            Dim FileData As String

            sLogPath = IO.Path.Combine(SoftPath, "Log")

            If My.Computer.FileSystem.DirectoryExists(sLogPath) = False Then
                My.Computer.FileSystem.CreateDirectory(sLogPath)
            End If

            sLogPath = IO.Path.Combine(sLogPath, LogName) & ".txt"

            My.Computer.FileSystem.WriteAllText(sLogPath, String.Empty, False, System.Text.Encoding.Default)

            'pievieno virsrakstu
            FileData = "Created on: " & Now.ToString() & Space(4) & UCase(LogHeader)
            FileData = FileData & ControlChars.NewLine
            FileData = FileData & StrDup(90, "-")
            FileData = FileData & ControlChars.NewLine
            My.Computer.FileSystem.WriteAllText(sLogPath, FileData, True, System.Text.Encoding.Default)

        End Sub

        ''' <summary>
        ''' Adds a backslash only when one is missing: "C:\a" becomes "C:\a\", and "C:\a\" is
        ''' returned as it is.
        ''' </summary>
        Public Shared Function AddSlash(ByVal PathToCheck As String) As String

            On Error Resume Next

            If PathToCheck.EndsWith("\") = False Then
                Return PathToCheck & "\"
            Else
                Return PathToCheck
            End If

        End Function

        ''' <summary>
        ''' Removes one trailing slash of either kind, so "C:\a\\" loses only the last one.
        ''' </summary>
        Public Shared Function RemoveSlash(ByVal PathToCheck As String) As String

            On Error Resume Next

            'parabaudas vai tur ir \ vai / , ja ir tad noemtam un atgriez
            If PathToCheck.EndsWith("\") = True Or PathToCheck.EndsWith("/") = True Then
                Return Left(PathToCheck, Len(PathToCheck) - 1)
            Else
                Return PathToCheck
            End If

        End Function

        ''' <summary>
        ''' Returns the path unchanged when no such file exists. Otherwise it tries counters from 2
        ''' upward until a free name is found. Str puts a space before a positive number, so
        ''' "C:\d\rep.txt" becomes "C:\d\rep 2.txt", then "C:\d\rep 3.txt".
        ''' </summary>
        Public Shared Function IncFileName(ByRef PathToCheck As String) As String

            'ja taa jau nav notite, atgriama nemainita
            'ja ir, atgriaz unikala

            On Error Resume Next

            Dim Brivs As Boolean = True
            Dim i As Single = 1
            Dim FromCheck As String
            Dim ToWrite As String

            If My.Computer.FileSystem.FileExists(PathToCheck) Then
                FromCheck = IO.Path.GetFileNameWithoutExtension(PathToCheck)

                Do While Brivs = True

                    i = i + 1

                    ToWrite = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(PathToCheck), FromCheck) & Str(i) & System.IO.Path.GetExtension(PathToCheck)

                    If My.Computer.FileSystem.FileExists(ToWrite) = False Then
                        Return ToWrite
                    End If

                Loop
            End If

            Return PathToCheck

        End Function

        ''' <summary>
        ''' Runs the same search for folders, with the counter in brackets: "C:\d\New" becomes
        ''' "C:\d\New (2)", then "C:\d\New (3)". A folder that does not exist is returned as it is.
        ''' </summary>
        Public Shared Function IncDirName(ByRef PathToCheck As String) As String

            On Error Resume Next

            Dim Brivs As Boolean = True
            Dim DirName As String
            Dim OutPath As String
            Dim i As Single = 1

            If My.Computer.FileSystem.DirectoryExists(PathToCheck) Then
                DirName = System.IO.Path.GetFileName(PathToCheck)
                Do While Brivs = True
                    i = i + 1
                    OutPath = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(PathToCheck), DirName) & " (" & i & ")"
                    If My.Computer.FileSystem.DirectoryExists(OutPath) = False Then
                        Return OutPath
                    End If
                Loop
            End If

            Return PathToCheck

        End Function

    End Class

End Class
