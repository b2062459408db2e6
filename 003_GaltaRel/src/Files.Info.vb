' Gathers details about files and shortcuts into the shared FII structure and opens the shell
' Properties sheet. It also answers yes/no questions about paths: archive or web prefixes, invalid
' characters, and whether a path lies in the Windows folder or has the System attribute.
' OneFileInfo fills the size, date, type and version fields, while IfLink and GetLinkInfo fill the
' shortcut fields, so callers read FII right after one of them. FileDescription works on the name
' stored earlier by InitFileName. The Windows-folder and system-file checks ask the user and
' return True only when the answer is No, telling the caller to stop.
Option Compare Text

Imports System.IO
Imports System.Runtime.InteropServices
Imports ValraBex

Partial Public Class Files
    Public Class Info
        Private m_sFileVerMajor As String
        Private m_sFileVerMinor As String
        Private m_sFileRevMinor As String
        Private m_sFileRevMajor As String
        Private m_sProdVerMajor As String
        Private m_sProdVerMinor As String
        Private m_sProdRevMinor As String
        Private m_sProdRevMajor As String
        Public CommonResponse As String
        Public Shared CommonSet As String
        Public CommonResponseInt As Integer
        Private Const EWX_SHUTDOWN As Short = 1
        Private Const MAX_PATH As Integer = 260
        Private Const StartF_USESHOWWINDOW As Short = &H1
        Private Const NORMAL_PRIORITY_CLASS As Integer = &H20
        Private Const INFINITE As Short = -1
        Private Const S_ERR_InvalidDriveLetter As String = "Invalid drive letter value"
        Private Const hWnd_NOTOPMOST As Short = -2
        Private Const hWnd_TOP As Short = 0
        Private Const hWnd_TOPMOST As Short = -1
        Private Const SWP_SHOWWINDOW As Short = &H40
        Private Const SWP_NOMOVE As Short = &H2
        Private Const SWP_NOSIZE As Short = &H1
        Private Const SYNCHRONIZE As Integer = &H100000
        Private Const READ_CONTROL As Integer = &H20000
        Private Const STANDARD_RIGHTS_ALL As Integer = &H1F0000
        Private Const STANDARD_RIGHTS_READ As Integer = &H20000
        Private Const STANDARD_RIGHTS_WRITE As Integer = &H20000
        Private Const KEY_QUERY_VALUE As Short = &H1
        Private Const KEY_SET_VALUE As Short = &H2
        Private Const ERROR_MORE_DATA As Short = 234
        Private Const KEY_CREATE_LINK As Short = &H20
        Private Const KEY_CREATE_SUB_KEY As Short = &H4
        Private Const KEY_ENUMERATE_SUB_KEYS As Short = &H8
        Private Const KEY_NOTIFY As Short = &H10
        Private Const FILE_ATTRIBUTE_NORMAL As Integer = &H80
        Private Const KEY_READ As Boolean = ((STANDARD_RIGHTS_READ Or KEY_QUERY_VALUE Or KEY_ENUMERATE_SUB_KEYS Or KEY_NOTIFY) And (Not SYNCHRONIZE))
        Private Const KEY_ALL_ACCESS As Boolean = ((STANDARD_RIGHTS_ALL Or KEY_QUERY_VALUE Or KEY_SET_VALUE Or KEY_CREATE_SUB_KEY Or KEY_ENUMERATE_SUB_KEYS Or KEY_NOTIFY Or KEY_CREATE_LINK) And (Not SYNCHRONIZE))
        Private Const KEY_WRITE As Boolean = ((STANDARD_RIGHTS_WRITE Or KEY_SET_VALUE Or KEY_CREATE_SUB_KEY) And (Not SYNCHRONIZE))

        ''' <summary>
        ''' Set by InitFileName and read by FileDescription. It is shared, so the last name stored
        ''' applies to every caller.
        ''' </summary>
        Private Shared m_sFileName As String

        ''' <summary>
        ''' Declared as a class with sequential layout so it can be passed ByVal with In and Out and
        ''' still receive the fields the shell writes back.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential)> Public Class SHELLEXECUTEINFO
            Public cbSize As Integer
            Public fMask As Integer
            Public hwnd As Integer
            Public lpVerb As String
            Public lpFile As String
            Public lpParameters As String
            Public lpDirectory As String
            Public nShow As Integer
            Public hInstApp As Integer
            Public lpIDList As Integer
            Public lpClass As String
            Public hkeyClass As Integer
            Public dwHotKey As Integer
            Public hIcon As Integer
            Public hProcess As Integer
        End Class

        <DllImport("shell32.dll", EntryPoint:="ShellExecuteEx")>
        Public Shared Function ShellExecuteEx(<[In](), Out()> ByVal execInfo As SHELLEXECUTEINFO) As Boolean
        End Function

        ''' <summary>
        ''' Used with the "properties" verb so that the shell shows the item's Properties sheet.
        ''' </summary>
        Public Const SEE_MASK_INVOKEIDLIST As Integer = &HC
        Enum ECompareResult As Integer
            eCompareResult_BaseIsOlder = 0
            eCompareResult_BaseIsNewer = 1
            eCompareResult_Equal = 2
            eCompareResult_Unknown = 100
        End Enum
        ''' <summary>
        ''' One structure is shared by every caller. Each fill method writes only its own fields, so
        ''' the fields it does not touch keep values from an earlier call, possibly for another
        ''' path.
        ''' </summary>
        Public Shared FII As FileInformation

        Structure FileInformation
            Public Size As Decimal
            Public SizeStr As String
            Public SizeStrKB As String
            Public SizeStrMB As String
            Public SizeStrGB As String
            Public Attributes As FileAttributes
            Public DateCreated As Date
            Public DateModified As Date
            Public DateAccessed As Date
            Public IconIndex As Integer
            ''' <summary>
            ''' Holds the last error message; OneFileInfo treats an empty value as success.
            ''' </summary>
            Public Erroro As String
            Public Description As String
            Public ISDirectory As Boolean
            Public Version As String
            Public VersionProd As String
            Public ShortName As String
            Public Hotkey As String
            Public IconLocation As String
            Public WorkingDirectory As String
            Public WindowStyle As Short
            Public Exists As Boolean
            Public Extension As String
            Public Path As String
            Public AttributesDesc As String
        End Structure

        ''' <summary>
        ''' Opens the Properties sheet for FileName, owned by OwnerhWnd. The Boolean from
        ''' ShellExecuteEx is widened to Integer, so callers get -1 for success and 0 for failure.
        ''' </summary>
        Public Shared Function ShowProps(ByVal FileName As String, ByVal OwnerhWnd As IntPtr) As Integer

            On Error Resume Next

            Dim ExecInfo As SHELLEXECUTEINFO = New SHELLEXECUTEINFO

            ' cbSize must hold the marshalled size of the structure before the call.
            ExecInfo.cbSize = Marshal.SizeOf(ExecInfo)

            ExecInfo.lpVerb = "properties"
            ExecInfo.fMask = SEE_MASK_INVOKEIDLIST
            ExecInfo.nShow = 1         'SW_NORMAL = 1
            ExecInfo.lpFile = FileName
            ExecInfo.hwnd = OwnerhWnd.ToInt32

            Return ShellExecuteEx(ExecInfo)

        End Function

        ''' <summary>
        ''' Fills FII for GivenPath with size, formatted sizes, attributes, dates, shell type name,
        ''' icon index and version strings, and returns True only when no error occurred. When
        ''' ShowoInfo is zero or more, an Info event is raised before the work, and an ErrorStop
        ''' event with the file name and message is raised on failure. The default of -1 stays
        ''' silent.
        ''' </summary>
        Public Shared Function OneFileInfo(ByRef GivenPath As String, Optional ByRef ShowoInfo As Short = -1) As Boolean

            Dim ImageListHandle As IntPtr
            Dim FInfo As SystemCommons.SHFILEINFO
            Dim sBufferSize As Integer

            Try

                If ShowoInfo > -1 Then RaiseMyEvent(ConnectionTypes.Info, 45, 0, 0, String.Empty, String.Empty, String.Empty, GivenPath, 0, 0)

                ' Clearing Erroro first is what lets the Finally block tell success from failure.
                FII.Erroro = ""
                ' FileInfo.Length throws for a folder or a missing file, so such a path goes
                ' straight to the Catch, and the size and later fields stay unchanged.
                FII.Size = My.Computer.FileSystem.GetFileInfo(GivenPath).Length
                ' The same byte count is formatted in bytes, KB, MB and GB by CurrencyToString.
                FII.SizeStr = CurrencyToString(False, FII.Size, Helper.CurrencyMethoda.bytes, False)
                FII.SizeStrKB = CurrencyToString(False, FII.Size, Helper.CurrencyMethoda.KB, False)
                FII.SizeStrMB = CurrencyToString(False, FII.Size, Helper.CurrencyMethoda.MB, False)
                FII.SizeStrGB = CurrencyToString(False, FII.Size, Helper.CurrencyMethoda.GB, False)
                FII.Attributes = My.Computer.FileSystem.GetFileInfo(GivenPath).Attributes
                FII.DateCreated = My.Computer.FileSystem.GetFileInfo(GivenPath).CreationTime
                FII.DateModified = My.Computer.FileSystem.GetFileInfo(GivenPath).LastWriteTime
                FII.DateAccessed = My.Computer.FileSystem.GetFileInfo(GivenPath).LastAccessTime

                FInfo = New SystemCommons.SHFILEINFO
                sBufferSize = Marshal.SizeOf(FInfo.GetType)
                ImageListHandle = IntPtr.Zero
                ' With SHGFI_USEFILEATTRIBUTES the type name comes from the path's name and
                ' extension rather than from reading the file.
                ImageListHandle = SystemCommons.SHGetFileInfo(GivenPath, 0, FInfo, sBufferSize, &H1 Or &H4000 Or SystemCommons.FileInfoFlags.SHGFI_TYPENAME Or SystemCommons.FileInfoFlags.SHGFI_USEFILEATTRIBUTES)
                FII.Description = FInfo.szTypeName
                FII.IconIndex = FInfo.iIcon

                FII.ShortName = System.Diagnostics.FileVersionInfo.GetVersionInfo(GivenPath).InternalName

                ' ProductVersion is read only when a file version exists. Otherwise VersionProd is
                ' emptied so that it does not keep a value from another file.
                FII.Version = System.Diagnostics.FileVersionInfo.GetVersionInfo(GivenPath).FileVersion
                If FII.Version > "" Then
                    FII.VersionProd = System.Diagnostics.FileVersionInfo.GetVersionInfo(GivenPath).ProductVersion
                Else
                    FII.VersionProd = ""
                End If

            Catch ex As Exception

                FII.Erroro = ex.Message
                If ShowoInfo > -1 Then RaiseMyEvent(ConnectionTypes.ErrorStop, 56, 0, 0, IO.Path.GetFileName(GivenPath), "", "", ex.Message, 0, 0)

                Return False

            Finally
                ' Runs after both paths. On success Erroro is still empty and the result becomes
                ' True; the Catch has already returned False with Erroro set.
                If FII.Erroro = "" Then OneFileInfo = True
            End Try

        End Function

        ''' <summary>
        ''' Must be called before FileDescription.
        ''' </summary>
        Public Shared Sub InitFileName(ByRef FileName As String)

            On Error Resume Next

            m_sFileName = FileName

        End Sub

        ''' <summary>
        ''' Returns the shell's type name for the name stored by InitFileName.
        ''' SHGFI_USEFILEATTRIBUTES lets the shell work from the name alone, so the file need not
        ''' exist.
        ''' </summary>
        Public Shared Function FileDescription() As String

            On Error Resume Next

            Dim Info As SystemCommons.SHFILEINFO

            Info = New SystemCommons.SHFILEINFO
            SystemCommons.SHGetFileInfo(m_sFileName, 0, Info, Marshal.SizeOf(Info), SystemCommons.FileInfoFlags.SHGFI_TYPENAME Or SystemCommons.FileInfoFlags.SHGFI_USEFILEATTRIBUTES)
            Return Info.szTypeName

        End Function

        ''' <summary>
        ''' For a path ending in .lnk, returns the shortcut's target and fills FII's shortcut
        ''' fields, with the arguments stored in AttributesDesc. Any other path is returned
        ''' unchanged without touching FII. The extension test ignores case because of Option
        ''' Compare Text, so ".LNK" also matches. With CheckBreakOnErrror set and a missing target,
        ''' an error message is shown and "" is returned instead of the target.
        ''' </summary>
        Public Shared Function IfLink(ByRef vPathToCheck As String, Optional ByVal CheckBreakOnErrror As Boolean = False) As String

            On Error Resume Next

            Dim Extension As String
            Dim shLink As IWshRuntimeLibrary.IWshShortcut
            Dim TargetAttributes As FileAttributes

            Extension = IO.Path.GetExtension(vPathToCheck)

            If Extension = ".lnk" Then

                shLink = New IWshRuntimeLibrary.WshShell().CreateShortcut(vPathToCheck)
                IfLink = shLink.TargetPath
                Extension = IO.Path.GetExtension(shLink.TargetPath)
                FII.Extension = Extension
                FII.Path = shLink.TargetPath
                FII.Description = shLink.Description
                FII.AttributesDesc = shLink.Arguments
                FII.Hotkey = shLink.Hotkey
                FII.IconLocation = shLink.IconLocation
                FII.WorkingDirectory = shLink.WorkingDirectory
                FII.WindowStyle = shLink.WindowStyle
                TargetAttributes = My.Computer.FileSystem.GetFileInfo(shLink.TargetPath).Attributes

                ' The Directory attribute decides whether existence is checked as a folder or as a
                ' file.
                If (TargetAttributes And FileAttributes.Directory) <> 0 Then
                    FII.Exists = My.Computer.FileSystem.DirectoryExists(shLink.TargetPath)
                    FII.ISDirectory = True
                Else
                    FII.Exists = My.Computer.FileSystem.FileExists(shLink.TargetPath)
                    FII.ISDirectory = False
                End If

                If CheckBreakOnErrror Then
                    If FII.Exists = False Then
                        SoftFunctions.Message(SoftFunctions.Messkeys.Title_Message_Error, 47, 46, shLink.TargetPath, _
                                              MsgBoxStyle.Critical, 0)
                        Return ""
                    End If
                End If

            Else
                Return vPathToCheck
            End If

        End Function

        Public Shared Function Compare(ByRef BaseVersionAsText As String, Optional ByRef CompareType As Byte = 0) As ECompareResult

            On Error Resume Next

        End Function

        ''' <summary>
        ''' Returns True when PathToCheck has none of the characters from Path.GetInvalidPathChars.
        ''' The first invalid character, or any runtime error, sends control to L1, which shows an
        ''' error message naming the path, and the function then returns False.
        ''' </summary>
        Public Shared Function ValidatePath(ByVal PathToCheck As String) As Boolean

            On Error GoTo L1

            For Each InvalidChar As Char In System.IO.Path.GetInvalidPathChars
                If InStr(PathToCheck, InvalidChar.ToString, CompareMethod.Text) > 0 Then GoTo L1
            Next
            Return True

L1:
            SoftFunctions.Message(SoftFunctions.Messkeys.Title_Message_Error, PathToCheck, 44, Err.Description, _
                                  MsgBoxStyle.Critical, 0)
        End Function

        ''' <summary>
        ''' Looks only at the first five characters, so a marker counts only when it lies inside
        ''' them. For "x.cab\y" the prefix is "x.cab", which contains ".cab" and gives True, while
        ''' "ab.cab" gives "ab.ca" and False. The ".zip:" marker is itself five characters long, so
        ''' it matches only at the very start.
        ''' </summary>
        Public Shared Function IfArchiveTypeFolder(ByVal ifPath As String) As Boolean

            On Error Resume Next

            Tempstring = Left(ifPath, 5)

            If InStr(Tempstring, ".zip:", CompareMethod.Text) > 0 Or InStr(Tempstring, ".cab", CompareMethod.Text) _
                   > 0 Or InStr(Tempstring, ".rar", CompareMethod.Text) > 0 Or InStr(Tempstring, ".tar", CompareMethod.Text) _
                    > 0 Or InStr(Tempstring, ".bz", CompareMethod.Text) _
                   > 0 Or InStr(Tempstring, ".tib", CompareMethod.Text) > 0 Then
                Return True
            Else
                Return False
            End If


        End Function

        Public Shared Function IfWebPath(ByVal ifPath As String) As Boolean

            On Error Resume Next

            Tempstring = Left(ifPath, 6)

            If InStr(Tempstring, "https:", CompareMethod.Text) > 0 Or InStr(Tempstring, "mms:", CompareMethod.Text) _
                   > 0 Or InStr(Tempstring, "http:", CompareMethod.Text) > 0 Or InStr(Tempstring, "www.", CompareMethod.Text) _
                    > 0 Or InStr(Tempstring, "ftp.", CompareMethod.Text) > 0 Then
                Return True
            Else
                Return False
            End If

        End Function

        ''' <summary>
        ''' Fills the same FII shortcut fields as IfLink but returns nothing and never shows a
        ''' message. It is an instance method, yet it writes the shared FII. A path without the .lnk
        ''' extension leaves FII untouched.
        ''' </summary>
        Public Sub GetLinkInfo(ByVal vLinkToCheck As String)

            On Error Resume Next

            Dim Extension As String
            Dim shLink As IWshRuntimeLibrary.IWshShortcut
            Dim TargetAttributes As FileAttributes

            Extension = IO.Path.GetExtension(vLinkToCheck)
            If Extension = ".lnk" Then
                shLink = New IWshRuntimeLibrary.WshShell().CreateShortcut(vLinkToCheck)
                FII.Extension = IO.Path.GetExtension(shLink.TargetPath)
                FII.Path = shLink.TargetPath
                FII.Description = shLink.Description
                FII.AttributesDesc = shLink.Arguments
                FII.Hotkey = shLink.Hotkey
                FII.IconLocation = shLink.IconLocation
                FII.WorkingDirectory = shLink.WorkingDirectory
                FII.WindowStyle = shLink.WindowStyle
                TargetAttributes = My.Computer.FileSystem.GetFileInfo(shLink.TargetPath).Attributes

                If (TargetAttributes And FileAttributes.Directory) <> 0 Then
                    FII.Exists = My.Computer.FileSystem.DirectoryExists(shLink.TargetPath)
                    FII.ISDirectory = True
                Else
                    FII.Exists = My.Computer.FileSystem.FileExists(shLink.TargetPath)
                    FII.ISDirectory = False
                End If
            End If

        End Sub

        ''' <summary>
        ''' Returns True only when PathExam contains the Windows folder named by the windir
        ''' variable, ignoring case, and the user answers No to a prompt whose default button is No.
        ''' Every other case returns False, so True tells the caller to stop.
        ''' </summary>
        Public Shared Function NoWinFold(ByRef PathExam As String) As Boolean

            On Error Resume Next

            If InStr(LCase(PathExam), LCase(Environment.GetEnvironmentVariable("windir")), CompareMethod.Text) > 0 Then
                If SoftFunctions.Message(SoftFunctions.Messkeys.Title_Message_Error, 61, 62, 63, _
                                         MsgBoxStyle.Critical Or MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or _
                                         MsgBoxStyle.DefaultButton2, 0) = MsgBoxResult.No Then
                    Return True
                End If
            End If

        End Function

        ''' <summary>
        ''' Applies the same prompt rule to the System attribute: True only when the bit is set and
        ''' the user answers No.
        ''' </summary>
        Public Shared Function NoSystemFile(ByRef vAttr As FileAttributes) As Boolean

            On Error Resume Next

            If (vAttr And FileAttributes.System) <> 0 Then
                If SoftFunctions.Message(SoftFunctions.Messkeys.Title_Message_Error, 73, 62, 63, MsgBoxStyle.Critical Or _
                    MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, 0) = MsgBoxResult.No Then
                    Return True
                End If
            End If

        End Function

        ''' <summary>
        ''' Reads the file's attributes and applies the attribute check above; the attributes are
        ''' then written back as they were read.
        ''' </summary>
        Public Shared Function NoSystemFile(ByRef FilePath As String) As Boolean

            On Error Resume Next

            Dim fFile As System.IO.FileInfo
            Dim fAttr As FileAttributes

            fFile = My.Computer.FileSystem.GetFileInfo(FilePath)
            fAttr = fFile.Attributes
            NoSystemFile = NoSystemFile(fAttr)
            fFile.Attributes = fAttr

        End Function

    End Class

End Class
