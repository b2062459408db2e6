' Runs shell file operations (delete, copy, move and rename) through SHFileOperation, plus helpers
' for deleting by suffix, searching text in a file and creating shortcuts. Paths queued in
' cFilesCol or cFoldersCol are joined into one null-separated list. The collection is then
' emptied, and the list goes to a string overload, which fills an SHFILEOPSTRUCT and calls the
' shell. An asynchronous copy or move keeps that structure in the shared FileOperation field for
' the one shared BackgroundWorker. DoWork runs the operation, and RunWorkerCompleted clears the
' field and raises the Done event, so only one such operation can run at a time.
Option Compare Text

Imports System.IO
Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports System.Runtime.InteropServices
Imports ICSharpCode.SharpZipLib
Imports ValraBex
Imports Microsoft.VisualBasic.FileIO

Partial Public Class Files
    Public Class Action
        ''' <summary>
        ''' One worker serves the whole class, so its busy state decides whether a new asynchronous
        ''' copy or move may start.
        ''' </summary>
        Private Shared WithEvents BackgroundWorker1 As New BackgroundWorker

        ''' <summary>
        ''' The Unicode character set makes path strings in the structure pass as wide strings. The
        ''' structure goes by reference so that the shell can write fAnyOperationsAborted back into
        ''' it.
        ''' </summary>
        <DllImport("shell32.dll", EntryPoint:="SHFileOperation", CharSet:=CharSet.Unicode)>
        Public Shared Function SHFileOperation(ByRef FileOp As SystemCommons.SHFILEOPSTRUCT) As Integer
        End Function

        Private Declare Function GetProcAddressRegister Lib "kernel32" Alias "GetProcAddress" (ByVal hModule As Integer, ByVal lpProcName As String) As Integer
        Private Declare Function LoadLibraryRegister Lib "kernel32" Alias "LoadLibraryA" (ByVal lpLibFileName As String) As Integer
        Private Declare Function FreeLibraryRegister Lib "kernel32" Alias "FreeLibrary" (ByVal hLibModule As Integer) As Integer
        Private Declare Function WaitForSingleObject Lib "kernel32" (ByVal hHandle As Integer, ByVal dwMilliseconds As Integer) As Integer

        Private Declare Function GetExitCodeThread Lib "kernel32" (ByVal hThread As Integer, ByRef lpExitCode As Integer) As Integer
        Private Declare Function CreateThreadForRegister Lib "kernel32" Alias "CreateThread" (ByRef lpThreadAttributes As Long, ByVal dwStackSize As Integer, ByVal lpStartAddress As Integer, ByVal lpparameter As Integer, ByVal dwCreationFlags As Integer, ByRef lpThreadID As Integer) As Integer
        Private Declare Sub ExitThread Lib "kernel32" (ByVal dwExitCode As Integer)

        ''' <summary>
        ''' Operation codes go into wFunc; the FOF_ values are bit flags combined with Or into
        ''' fFlags.
        ''' </summary>
        Const FO_COPY As Short = &H2
        Const FO_DELETE As Short = &H3
        Const FO_MOVE As Short = &H1
        Const FO_RENAME As Short = &H4
        Const FOF_SILENT As Short = &H4
        Const FOF_ALLOWUNDO As Short = &H40
        Const FOF_CREATEPROGRESSDLG As Short = &H0
        Const FOF_MULTIDESTFILES As Short = &H1
        Const FOF_FILESONLY As Short = &H80
        Const FOF_NOCONFIRMATION As Short = &H10
        Const FOF_NOCONFIRMMKDIR As Short = &H200  'do not ask to make dir 
        Const FOF_RENAMEONCOLLISION As Short = &H8

        Const STATUS_WAIT_0 As Short = &H0
        Const WAIT_OBJECT_0 As Integer = 0

        ''' <summary>
        ''' PribenixShellCopyMove fills this and the DoWork handler reads it. RunWorkerCompleted
        ''' resets it once the operation ends.
        ''' </summary>
        Private Shared FileOperation As SystemCommons.SHFILEOPSTRUCT

        ''' <summary>
        ''' The paste variants use the same shell operations as copy and move, but they also set
        ''' FOF_RENAMEONCOLLISION.
        ''' </summary>
        Enum pribenixCopyMethod As Integer
            sCopy = 1
            sMove = 2
            sPasteCopy = 3
            sPasteMove = 4
        End Enum

        ''' <summary>
        ''' Deletes one file permanently, showing only error dialogs and ignoring a cancel. When
        ''' KillHiddenEtc is positive and the file is hidden or read-only, its attributes are first
        ''' replaced by Archive alone, which clears those bits before the delete. With zero or a
        ''' negative value the attributes are left as they are.
        ''' </summary>
        Public Shared Function KillFiles(ByVal FileSpec As String, ByVal KillHiddenEtc As Long) As Long

            On Error Resume Next

            Dim fa As System.IO.FileAttributes

            If KillHiddenEtc > 0 Then
                fa = My.Computer.FileSystem.GetFileInfo(FileSpec).Attributes
                If (fa And System.IO.FileAttributes.Hidden) <> 0 Or (fa And System.IO.FileAttributes.ReadOnly) <> 0 Then
                    My.Computer.FileSystem.GetFileInfo(FileSpec).Attributes = System.IO.FileAttributes.Archive
                End If
            End If

            My.Computer.FileSystem.DeleteFile(FileSpec, UIOption.OnlyErrorDialogs, RecycleOption.DeletePermanently, UICancelOption.DoNothing)

        End Function

        ''' <summary>
        ''' Takes the queued files (True) or the queued folders (False), indexed from 1 to Count. It
        ''' joins them with null characters and empties that collection, so a queued set is passed
        ''' on only once.
        ''' </summary>
        Public Shared Function PribenixShellDelete(ByVal GetFromCollectionFiles As Boolean, ByVal Action As Microsoft.VisualBasic.FileIO.RecycleOption, Optional ByVal Konfirm As Boolean = False) As Boolean

            On Error Resume Next

            Dim FileNames As String = ""
            Dim i, ii As Integer

            If GetFromCollectionFiles Then
                For i = 1 To cFilesCol.Count
                    FileNames = FileNames & cFilesCol(i) & ControlChars.NullChar
                Next
                cFilesCol.Clear()
            Else
                For ii = 1 To cFoldersCol.Count
                    FileNames = FileNames & cFoldersCol(ii) & ControlChars.NullChar
                Next
                cFoldersCol.Clear()
            End If

            ' For queued "a" and "b" the list is now "a", null, "b", null, null, and the string
            ' overload appends two more nulls. An empty collection yields a single null.
            FileNames = FileNames & ControlChars.NullChar

            Return PribenixShellDelete(FileNames, Action, Konfirm)

        End Function

        ''' <summary>
        ''' Deletes the paths in FileName, which is a single path or a null-separated list, through
        ''' the shell. Returns True when SHFileOperation returns zero, and puts the message of any
        ''' thrown error into CommonResponse.
        ''' </summary>
        Public Shared Function PribenixShellDelete(ByVal FileName As String, ByVal Action As Microsoft.VisualBasic.FileIO.RecycleOption, Optional ByVal Konfirm As Boolean = False) As Boolean

            Dim FileOp As New SystemCommons.SHFILEOPSTRUCT
            Dim Response As Integer
            Dim AllOk As Boolean

            Try

                ' The owner window for any shell dialog comes from ProcessorHwnd.
                FileOp.hwnd = ProcessorHwnd.ToInt32
                FileOp.wFunc = FO_DELETE
                ' SHFileOperation reads pFrom as a list that ends with two nulls, hence the
                ' appended pair.
                FileOp.pFrom = FileName & ControlChars.NullChar & ControlChars.NullChar

                ' Only the Recycle Bin choice sets FOF_ALLOWUNDO. Any other RecycleOption starts
                ' from the value 3, which lacks that bit, so the items are removed outright.
                If Action = RecycleOption.SendToRecycleBin Then
                    FileOp.fFlags = FOF_ALLOWUNDO
                Else
                    FileOp.fFlags = 3
                End If

                ' Without Konfirm the shell is told not to ask before deleting.
                If Konfirm = False Then
                    FileOp.fFlags = FileOp.fFlags Or FOF_NOCONFIRMATION
                End If

                Response = SHFileOperation(FileOp)

            Catch ex As Exception
                CommonResponse = ex.Message
            End Try

            If Response = 0 Then AllOk = True

            Return AllOk

        End Function

        ''' <summary>
        ''' Copy or move counterpart of the queued-delete overload: queued files or folders are
        ''' joined with nulls and the collection is emptied, and everything else is passed through
        ''' unchanged. No extra null is added here; the string overload appends two.
        ''' </summary>
        Public Shared Function PribenixShellCopyMove(ByVal GetFromCollectionFiles As Boolean, ByRef DestDir As String, ByVal Action As Files.Action.pribenixCopyMethod, Optional ByVal Konfirm As Boolean = False, Optional ByVal MultDest As Boolean = False, Optional ByVal Asynch As Boolean = True) As Boolean

            On Error Resume Next

            Dim FileNames As String = ""
            Dim i, ii As Integer

            If GetFromCollectionFiles Then
                For i = 1 To cFilesCol.Count
                    FileNames = FileNames & cFilesCol(i) & ControlChars.NullChar
                Next
                cFilesCol.Clear()
            Else
                For ii = 1 To cFoldersCol.Count
                    FileNames = FileNames & cFoldersCol(ii) & ControlChars.NullChar
                Next
                cFoldersCol.Clear()
            End If

            Return PribenixShellCopyMove(FileNames, DestDir, Action, Konfirm, MultDest, Asynch)

        End Function

        ''' <summary>
        ''' Fills the shared FileOperation and either starts it on the worker (Asynch) or runs it on
        ''' the calling thread. In asynchronous mode True only means the operation was started, and
        ''' the outcome arrives later through the Done event raised in RunWorkerCompleted. In
        ''' synchronous mode True means SHFileOperation returned zero and the user did not abort.
        ''' </summary>
        Public Shared Function PribenixShellCopyMove(ByVal FileName As String, ByRef DestDir As String, ByVal Action As Files.Action.pribenixCopyMethod, Optional ByVal Konfirm As Boolean = False, Optional ByVal MultDest As Boolean = False, Optional ByVal Asynch As Boolean = True) As Boolean

            Dim Response As Integer
            Dim AllOk As Boolean

            On Error GoTo L0

            ' The running operation still reads FileOperation, so a second one is refused first.
            If Asynch And BackgroundWorker1.IsBusy Then Exit Function
            ' A fresh structure clears every field left from the previous operation, including
            ' fAnyOperationsAborted.
            FileOperation = New SystemCommons.SHFILEOPSTRUCT

            FileOperation.hwnd = ProcessorHwnd.ToInt32
            FileOperation.pFrom = FileName & ControlChars.NullChar & ControlChars.NullChar
            ' pTo is also a double-null-terminated list. With MultDest it names one destination
            ' per source, in the same order.
            FileOperation.pTo = DestDir & ControlChars.NullChar & ControlChars.NullChar
            ' FOF_NOCONFIRMMKDIR lets the shell create a missing destination folder without
            ' asking, and every case below keeps this bit.
            FileOperation.fFlags = FOF_NOCONFIRMMKDIR

            ' An Action outside the enum leaves wFunc at zero.
            Select Case Action
                Case pribenixCopyMethod.sCopy
                    FileOperation.wFunc = FO_COPY
                Case pribenixCopyMethod.sMove
                    FileOperation.wFunc = FO_MOVE
                ' The paste variants give an item a new name when the target name already exists,
                ' instead of replacing the existing item.
                Case pribenixCopyMethod.sPasteCopy
                    FileOperation.wFunc = FO_COPY
                    FileOperation.fFlags = FileOperation.fFlags Or FOF_RENAMEONCOLLISION
                Case pribenixCopyMethod.sPasteMove
                    FileOperation.wFunc = FO_MOVE
                    FileOperation.fFlags = FileOperation.fFlags Or FOF_RENAMEONCOLLISION
            End Select

            If Konfirm = False Then
                FileOperation.fFlags = FileOperation.fFlags Or FOF_NOCONFIRMATION
            End If

            If MultDest = True Then
                FileOperation.fFlags = FileOperation.fFlags Or FOF_MULTIDESTFILES
            End If

            If Asynch = True Then
                ' RunWorkerAsync raises an error while a previous operation is still running,
                ' which ends at L0 with False; the check above already refuses it.
                BackgroundWorker1.RunWorkerAsync()
                ' Returns at once; the worker uses FileOperation until RunWorkerCompleted resets
                ' it.
                Return True
            End If

            Response = SHFileOperation(FileOperation)

            If Response = 0 Then AllOk = True

            ' The shell sets this flag when the user cancels part of the operation. Only then does
            ' the synchronous path raise Done, with True as the cancelled argument.
            If FileOperation.fAnyOperationsAborted Then
                AllOk = False
                RaiseMyEvent(ConnectionTypes.Done, 0, 0, 0, String.Empty, String.Empty, String.Empty, "FileCopy", True, 0)
            End If

            Return AllOk

' Any runtime error lands here, and the function ends with its default result, False.
L0:
            Exit Function

        End Function

        ''' <summary>
        ''' Renames OldName to NewName in one shell call with no owner window and no confirmation.
        ''' Returns True only for a zero result; any error jumps to L0 and gives False. The ByRef
        ''' arguments are only read.
        ''' </summary>
        Public Shared Function PribenixShellRename(ByRef OldName As String, ByRef NewName As String) As Boolean

            Dim FileOp As New SystemCommons.SHFILEOPSTRUCT
            Dim Response As Integer

            On Error GoTo L0

            FileOp.pFrom = OldName & ControlChars.NullChar
            FileOp.pTo = NewName & ControlChars.NullChar
            FileOp.fFlags = FOF_SILENT Or FOF_NOCONFIRMATION Or FOF_RENAMEONCOLLISION
            FileOp.wFunc = FO_RENAME

            Response = SHFileOperation(FileOp)

            If Response <> 0 Then Return False

            Return True

L0:
            Exit Function

        End Function

        ''' <summary>
        ''' Same steps as PribenixShellRename. Both pass wide strings through the Unicode
        ''' declaration.
        ''' </summary>
        Public Shared Function PribenixShellRenameUnicode(ByRef OldName As String, ByRef NewName As String) As Boolean

            Dim FileOp As New SystemCommons.SHFILEOPSTRUCT
            Dim Response As Integer

            On Error GoTo L0

            FileOp.pFrom = OldName & ControlChars.NullChar
            FileOp.pTo = NewName & ControlChars.NullChar
            FileOp.fFlags = FOF_SILENT Or FOF_NOCONFIRMATION Or FOF_RENAMEONCOLLISION
            FileOp.wFunc = FO_RENAME

            Response = SHFileOperation(FileOp)

            If Response <> 0 Then Return False

            Return True

L0:
            Exit Function

        End Function

        Public Shared Sub RegisterOCX(ByRef vPath As String, ByRef Doregister As Boolean)


        End Sub

        ''' <summary>
        ''' Deletes, through the shell, every file matching one of the "^"-separated suffixes in
        ''' Wildcards, checking each entry queued in cFilesCol. A queued folder is searched
        ''' recursively with wildcard patterns. A queued file is taken when its path contains any
        ''' non-empty suffix, compared without case. The queue is read but not emptied.
        ''' </summary>
        Public Shared Sub DeleteWildcardFiles(ByVal Wildcards As String, ByVal Action As RecycleOption)

            On Error Resume Next

            ' With nothing queued there is nothing to search.
            If cFilesCol.Count = 0 Then Exit Sub

            Dim DelFiles As String
            Dim arrayCustom(12) As String
            Dim arrayNoCustom() As String
            Dim FoundFiles As ReadOnlyCollection(Of String)

            Dim i, ii As Integer
            Dim Paths() As String

            Dim fil As String

            Paths = Split(Wildcards, "^", , CompareMethod.Text)

            DelFiles = ""

            ' Fills thirteen pattern slots: each part becomes "*" plus the part, and slots past
            ' the last part repeat the first. For ".tmp^.bak" the slots are "*.tmp", "*.bak", then
            ' "*.tmp" eleven more times. Parts past the thirteenth are not used in the folder
            ' search.
            For i = 0 To 12
                If i <= Paths.Length - 1 Then
                    arrayCustom(i) = "*" & Paths(i)
                Else
                    arrayCustom(i) = "*" & Paths(0)
                End If
            Next

            arrayNoCustom = {arrayCustom(0), arrayCustom(1), arrayCustom(2), arrayCustom(3), arrayCustom(4), arrayCustom(5),
                            arrayCustom(6), arrayCustom(7), arrayCustom(8), arrayCustom(9), arrayCustom(10), arrayCustom(11),
                            arrayCustom(12)}


            For i = 1 To cFilesCol.Count

                fil = cFilesCol(i)

                If Folders.IsFolder(fil) Then

                    FoundFiles = My.Computer.FileSystem.GetFiles(fil,
                                                                   FileIO.SearchOption.SearchAllSubDirectories,
                                                                   arrayNoCustom)

                    For ii = 0 To FoundFiles.Count - 1
                        DelFiles = DelFiles & FoundFiles(ii) & ControlChars.NullChar
                    Next
                Else
                    For ii = 0 To Paths.Length - 1
                        ' Empty parts, as from "a^^b", are skipped, because InStr with an empty
                        ' search string would match every path.
                        If Paths(ii) > "" Then
                            If InStr(fil, Paths(ii), CompareMethod.Text) > 0 Then
                                DelFiles = DelFiles & fil & ControlChars.NullChar
                            End If
                        End If
                    Next ii
                End If
            Next i

            ' Konfirm is passed as True, so the shell asks before deleting the collected list.
            If DelFiles > "" Then PribenixShellDelete(DelFiles, Action, True)

            DelFiles = ""

        End Sub

        ''' <summary>
        ''' Reads the file line by line and returns True at the first line that contains SearchWord,
        ''' ignoring case. Returns False when no line matches or reading fails, and in the failure
        ''' case the message goes to Info.FII.Erroro. The reader is created before the Try, so an
        ''' error opening the file reaches the caller.
        ''' </summary>
        Public Shared Function SearchTextInFile(ByVal vFilePath As String, ByVal SearchWord As String) As Boolean

            Dim PeekLine As String = String.Empty

            Dim objReader As New StreamReader(vFilePath)

            Try
                Do While objReader.Peek() <> -1

                    PeekLine = objReader.ReadLine()

                    If InStr(PeekLine, SearchWord, CompareMethod.Text) > 0 Then
                        SearchTextInFile = True
                        Exit Do
                    End If
                Loop
            Catch ex As Exception
                Info.FII.Erroro = ex.Message
                Return False
            Finally
                ' Close runs on every way out of the Try, including after a match ends the loop.
                If Not objReader Is Nothing Then
                    objReader.Close()
                End If
            End Try

            objReader.Dispose()

        End Function

        ''' <summary>
        ''' Writes a .lnk file at ShortcutPath through the Windows Script Host shortcut object.
        ''' ShortCutName becomes the description, not the file name. On any error the message is
        ''' stored in CommonResponse and the result is False.
        ''' </summary>
        Public Shared Function CreateShortCut(ByVal ShortCutName As String, ByVal TargetFilePath As String, _
                                ByVal ShortcutPath As String, _
                                ByVal IconFile As String, _
                                ByVal Args As String, _
                                Optional ByVal IconNumber As Integer = -1) As Boolean

            Try
                ' The folder that will hold the shortcut is created first when it is missing.
                If Not IO.Directory.Exists(System.IO.Path.GetDirectoryName(ShortcutPath)) = True Then IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(ShortcutPath))
                Dim myShell As New IWshRuntimeLibrary.WshShell
                Dim myShortcut As IWshRuntimeLibrary.IWshShortcut = myShell.CreateShortcut(ShortcutPath)
                myShortcut.TargetPath = TargetFilePath
                ' Window style 1 opens the target in a normal window.
                myShortcut.WindowStyle = 1
                myShortcut.Description = ShortCutName
                myShortcut.Arguments = Args
                ' The working directory is the target's own folder.
                myShortcut.WorkingDirectory = System.IO.Path.GetDirectoryName(TargetFilePath)
                ' An icon index of zero or more is appended as "file, index", for example
                ' "icons.dll, 2". The default of -1 leaves the bare file name.
                If IconNumber > -1 Then
                    myShortcut.IconLocation = IconFile & ", " & IconNumber
                Else
                    myShortcut.IconLocation = IconFile
                End If

                myShortcut.Save()
                Return True
            Catch ex As Exception
                CommonResponse = ex.Message
                Return False
            End Try

        End Function

        ''' <summary>
        ''' Runs on a worker thread with the structure filled by PribenixShellCopyMove. A nonzero
        ''' result or a user abort sets e.Cancel, which reaches RunWorkerCompleted as e.Cancelled.
        ''' </summary>
        Private Shared Sub BackgroundWorker1_DoWork(ByVal sender As Object, _
                ByVal e As System.ComponentModel.DoWorkEventArgs) _
                Handles BackgroundWorker1.DoWork

            ' Errors are swallowed here, so they never arrive as e.Error.
            On Error Resume Next

            Dim Response As Integer = SHFileOperation(FileOperation)

            If Response <> 0 Then e.Cancel = True

            If FileOperation.fAnyOperationsAborted Then
                e.Cancel = True
            End If

        End Sub

        ''' <summary>
        ''' Clears FileOperation after the run and reports the end of the copy or move, with
        ''' e.Cancelled marking failure or abort.
        ''' </summary>
        Private Shared Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, _
                ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) _
                Handles BackgroundWorker1.RunWorkerCompleted

            On Error Resume Next

            FileOperation = New SystemCommons.SHFILEOPSTRUCT

            ' e.Result is never set.
            RaiseMyEvent(ConnectionTypes.Done, 0, 0, 0, String.Empty, String.Empty, String.Empty, "FileCopy", e.Cancelled, Nothing)

        End Sub

    End Class

End Class
