Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports GaltaRel
Imports Microsoft.VisualBasic.FileIO
Imports ValraBex
Imports Xunit

''' <summary>Each test works in a folder of its own, under the temporary home of the test run.</summary>
Public Class GaltaRelTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance of the class for each test, so every test gets its own randomly
    ''' named folder. The constructor makes it, and Dispose removes it with all its contents.
    ''' </summary>
    Private ReadOnly Work As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        Directory.CreateDirectory(Work)
        ' The file and folder collections in Helper outlive a single test. Clearing them here
        ' keeps items queued by one test from becoming sources for the next test's copy, delete or
        ' wildcard call.
        Helper.cFilesCol.Clear()
        Helper.cFoldersCol.Clear()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Work, True)
    End Sub

    ''' <summary>
    ''' Creates any missing folders of Name first, so names such as "tree/sub/a.tmp" work. The
    ''' default text "text" is what the copy and move checks read back.
    ''' </summary>
    Private Function MakeFile(ByVal Name As String, Optional ByVal Text As String = "text") As String
        Dim FilePath As String = Path.Combine(Work, Name)
        Directory.CreateDirectory(Path.GetDirectoryName(FilePath))
        File.WriteAllText(FilePath, Text)
        Return FilePath
    End Function

    ''' <summary>
    ''' Runs Action on this thread and answers the message box it shows with Answer; returns the
    ''' box's caption and texts, or Nothing when no box came.
    ''' </summary>
    Private Shared Function AnswerMessageBox(ByVal Answer As DialogResult, ByVal Action As Action) As String
        ' Set inside the Invoke on the box's own thread. Invoke waits for it, so the value is in
        ' place before the answerer returns and Join lets the caller read it.
        Dim Shown As String = Nothing
        Dim Answerer As New Thread(
            Sub()
                ' Polls every 50 ms for up to 100 tries, about five seconds. When no box appears
                ' in that time, the thread ends and Shown stays Nothing.
                For Tries As Integer = 1 To 100
                    For Each Box As Form In Application.OpenForms.Cast(Of Form)().ToList()
                        ' Matched by type name, so any open form whose class name holds
                        ' "MessageBox" is taken as the box.
                        If Box.GetType().Name.Contains("MessageBox") Then
                            Box.Invoke(Sub()
                                           ' Holds the box's caption, then every private string
                                           ' field of the box, one per line. The asserts only look
                                           ' for parts of this text, so the order of the fields
                                           ' does not matter.
                                           Shown = Box.Text & vbLf & String.Join(vbLf, From Field In Box.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance)
                                                                                       Where Field.FieldType Is GetType(String) Select CStr(Field.GetValue(Box)))
                                           ' Setting DialogResult on a modal form closes it, which
                                           ' lets the blocked Action go on.
                                           Box.DialogResult = Answer
                                       End Sub)
                            Return
                        End If
                    Next
                    Thread.Sleep(50)
                Next
            End Sub)
        Answerer.Start()
        ' Runs on the calling thread. When it shows a modal box, it blocks here until the answerer
        ' closes the box.
        Action()
        Answerer.Join()
        Return Shown
    End Function

    <Fact>
    Public Sub CopyMoveTakesTheCollectionEmptiesItAndMoves()
        ' The first call passes True instead of a path and takes its sources from
        ' Helper.cFilesCol. The destination "new/dest" does not exist yet and is expected to be
        ' created.
        Helper.cFilesCol.Add(MakeFile("a.txt"))
        Helper.cFilesCol.Add(MakeFile("b.txt"))
        Dim Dest As String = Path.Combine(Work, "new", "dest")
        Assert.True(Files.Action.PribenixShellCopyMove(True, Dest, Files.Action.pribenixCopyMethod.sCopy, False, False, False))
        Assert.Equal(0, Helper.cFilesCol.Count)
        Assert.True(File.Exists(Path.Combine(Dest, "a.txt")) AndAlso File.Exists(Path.Combine(Dest, "b.txt")))
        Dim Moved As String = Path.Combine(Work, "moved")
        ' With one path as source and sMove, the file leaves Dest and arrives with its text in the
        ' new folder "moved".
        Assert.True(Files.Action.PribenixShellCopyMove(Path.Combine(Dest, "a.txt"), Moved, Files.Action.pribenixCopyMethod.sMove, False, False, False))
        Assert.False(File.Exists(Path.Combine(Dest, "a.txt")))
        Assert.Equal("text", File.ReadAllText(Path.Combine(Moved, "a.txt")))
        ' Copying the folder "new" into its own sub-folder "new/dest" must be refused. The entry
        ' list taken before is compared with the one after to show that nothing was written.
        Dim Folder As String = Path.Combine(Work, "new"), Before() As String = Directory.GetFileSystemEntries(Folder, "*", IO.SearchOption.AllDirectories)
        Assert.False(Files.Action.PribenixShellCopyMove(Folder, Dest, Files.Action.pribenixCopyMethod.sCopy, False, False, False))
        Assert.Equal(Before, Directory.GetFileSystemEntries(Folder, "*", IO.SearchOption.AllDirectories))
        ' A missing source is expected to give False rather than an exception.
        Assert.False(Files.Action.PribenixShellCopyMove(Path.Combine(Work, "missing.txt"), Moved, Files.Action.pribenixCopyMethod.sCopy, False, False, False))
    End Sub

    <Fact>
    Public Sub PasteRenamesOnCollisionAndMultDestGivesEachSourceItsTarget()
        Dim A As String = MakeFile("a.txt", "old")
        ' Pasting into the folder the file already sits in names the copy "a - Copy.txt". A pasted
        ' move that meets an existing "a.txt" names the file "a (2).txt" instead.
        Assert.True(Files.Action.PribenixShellCopyMove(A, Work, Files.Action.pribenixCopyMethod.sPasteCopy, False, False, False))
        Assert.Equal("old", File.ReadAllText(Path.Combine(Work, "a - Copy.txt")))
        Dim Other As String = MakeFile(Path.Combine("other", "a.txt"), "new")
        Assert.True(Files.Action.PribenixShellCopyMove(Other, Work, Files.Action.pribenixCopyMethod.sPasteMove, False, False, False))
        Assert.Equal("new", File.ReadAllText(Path.Combine(Work, "a (2).txt")))
        Dim B As String = MakeFile("b.txt")
        ' With the fifth argument True, sources and targets are each joined by vbNullChar and
        ' paired in order: a.txt goes to x/a1.txt and b.txt goes to y/b1.txt, with the folders
        ' made as needed.
        Dim Targets As String = Path.Combine(Work, "x", "a1.txt") & vbNullChar & Path.Combine(Work, "y", "b1.txt")
        Assert.True(Files.Action.PribenixShellCopyMove(A & vbNullChar & B, Targets, Files.Action.pribenixCopyMethod.sCopy, False, True, False))
        Assert.True(File.Exists(Path.Combine(Work, "x", "a1.txt")) AndAlso File.Exists(Path.Combine(Work, "y", "b1.txt")))
    End Sub

    <Fact>
    Public Sub AsyncCopyMoveRaisesItsOutcomeThroughConnection()
        Dim Outcomes As New List(Of String)
        Dim Done As New AutoResetEvent(False)
        ' Called once for each finished operation. It records ID, PlainText and AddData, then
        ' wakes the test through Done.
        Dim Handler As Helper.ConnectionEventHandler =
            Sub(ID, S1, S2, S3, P1, P2, P3, PlainText, ByRef AddData, ByRef AddData2)
                Outcomes.Add(CInt(ID) & " " & PlainText & " " & CStr(AddData))
                Done.Set()
            End Sub
        Dim Context As SynchronizationContext = SynchronizationContext.Current
        ' A base SynchronizationContext runs posted work on the thread pool. So anything the
        ' operation posts to the current context needs no message loop on this thread. The old
        ' context comes back in Finally.
        SynchronizationContext.SetSynchronizationContext(New SynchronizationContext())
        AddHandler Helper.Connection, Handler
        Try
            ' Without the three trailing arguments, the call returns at once and the outcome
            ' arrives later through Helper.Connection, which is why the test waits on Done.
            Assert.True(Files.Action.PribenixShellCopyMove(MakeFile("a.txt"), Path.Combine(Work, "dest"), Files.Action.pribenixCopyMethod.sCopy))
            ' Done is an AutoResetEvent, so each WaitOne takes one event. The next call is retried
            ' by SpinUntil for up to ten seconds until it is accepted, and its outcome is the
            ' second event.
            Assert.True(Done.WaitOne(10000))
            ' Only one operation runs at a time: a call while the first is ending is refused.
            Assert.True(SpinWait.SpinUntil(Function() Files.Action.PribenixShellCopyMove(Path.Combine(Work, "missing.txt"), Path.Combine(Work, "dest"), Files.Action.pribenixCopyMethod.sCopy), 10000))
            Assert.True(Done.WaitOne(10000))
        Finally
            RemoveHandler Helper.Connection, Handler
            SynchronizationContext.SetSynchronizationContext(Context)
        End Try
        ' Fixes ID 12, the text "FileCopy" and the AddData of each of the two events, in the order
        ' they were raised.
        Assert.Equal({"12 FileCopy False", "12 FileCopy True"}, Outcomes)
        Assert.True(File.Exists(Path.Combine(Work, "dest", "a.txt")))
    End Sub

    <Fact>
    Public Sub DeleteSendsToTheRecycleBinOrDeletesForGood()
        Dim Binned As String = MakeFile("binned.txt")
        ' The test looks for the file in the freedesktop Trash folder under
        ' $HOME/.local/share/Trash/files. It only checks that the name starts with "binned", which
        ' allows for an entry that was renamed there.
        Assert.True(Files.Action.PribenixShellDelete(Binned, RecycleOption.SendToRecycleBin))
        Assert.False(File.Exists(Binned))
        Dim Trash As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), ".local", "share", "Trash", "files")
        Assert.Contains(Directory.GetFiles(Trash), Function(f) Path.GetFileName(f).StartsWith("binned"))
        ' The folder is queued before it holds anything. The Boolean False overload then deletes
        ' the queued folders for good, contents included, and empties the collection.
        Helper.cFoldersCol.Add(Path.Combine(Work, "gone"))
        MakeFile(Path.Combine("gone", "inner.txt"))
        Assert.True(Files.Action.PribenixShellDelete(False, RecycleOption.DeletePermanently))
        Assert.Equal(0, Helper.cFoldersCol.Count)
        Assert.False(Directory.Exists(Path.Combine(Work, "gone")))
        Assert.False(Files.Action.PribenixShellDelete(Path.Combine(Work, "missing.txt"), RecycleOption.DeletePermanently))
    End Sub

    <Fact>
    Public Sub RenameKeepsANameThatIsTakenAndHandlesUnicodeNames()
        Dim Old As String = MakeFile("old.txt"), Taken As String = MakeFile("taken.txt", "keep")
        ' Renaming onto a name that is taken leaves the taken file untouched and gives the renamed
        ' file the name "taken (2).txt".
        Assert.True(Files.Action.PribenixShellRename(Old, Taken))
        Assert.Equal("keep", File.ReadAllText(Taken))
        Assert.True(File.Exists(Path.Combine(Work, "taken (2).txt")))
        Dim Unicode As String = Path.Combine(Work, "Ūnicode žē.txt")
        Assert.True(Files.Action.PribenixShellRenameUnicode(Taken, Unicode))
        Assert.Equal("keep", File.ReadAllText(Unicode))
        Assert.False(Files.Action.PribenixShellRename(Path.Combine(Work, "missing.txt"), Path.Combine(Work, "x.txt")))
    End Sub

    <Fact>
    Public Sub KillFilesAndDeleteWildcardFilesRemoveTheMatchingFiles()
        Dim Locked As String = MakeFile("locked.txt")
        ' The file is read-only, yet KillFiles is still expected to remove it.
        File.SetAttributes(Locked, FileAttributes.ReadOnly)
        Files.Action.KillFiles(Locked, 1)
        Assert.False(File.Exists(Locked))
        Dim Tree As String = Path.Combine(Work, "tree")
        Dim Tmp As String = MakeFile(Path.Combine("tree", "sub", "a.tmp")), Bak As String = MakeFile(Path.Combine("tree", "b.bak"))
        Dim Kept As String = MakeFile(Path.Combine("tree", "c.txt")), Plain As String = MakeFile("notes.bak.txt")
        ' The collection holds a folder, which is searched through its sub-folders, and a single
        ' file. The two patterns are separated by "^".
        Helper.cFilesCol.Add(Tree)
        Helper.cFilesCol.Add(Plain)
        Files.Action.DeleteWildcardFiles(".tmp^.bak", RecycleOption.DeletePermanently)
        ' Unlike the copy and delete calls, this call leaves the collection with its two entries.
        Assert.Equal(2, Helper.cFilesCol.Count)
        ' notes.bak.txt ends in .txt yet is expected to go. tree/c.txt, which holds neither
        ' pattern, stays.
        Assert.False(File.Exists(Tmp) OrElse File.Exists(Bak) OrElse File.Exists(Plain))
        Assert.True(File.Exists(Kept))
    End Sub

    <Fact>
    Public Sub SearchTextInFileFindsALineIgnoringCase()
        Dim Text As String = MakeFile("a.txt", "first" & vbLf & "Has A Needle" & vbLf)
        ' "needle" finds "Needle", so the search ignores case. An empty needle in an empty file
        ' still gives False.
        Assert.True(Files.Action.SearchTextInFile(Text, "needle"))
        Assert.False(Files.Action.SearchTextInFile(Text, "thread"))
        Assert.False(Files.Action.SearchTextInFile(MakeFile("empty.txt", ""), ""))
        Assert.Throws(Of FileNotFoundException)(Function() Files.Action.SearchTextInFile(Path.Combine(Work, "missing.txt"), "x"))
    End Sub

    <Fact>
    Public Sub AShortcutWrittenByCreateShortCutIsReadBackByIfLinkAndGetLinkInfo()
        Dim Target As String = MakeFile("app.txt")
        Dim Link As String = Path.Combine(Work, "links", "app.lnk")
        ' The arguments are the description, target, link path, icon file, command-line arguments
        ' and icon index. The links folder does not exist beforehand.
        Assert.True(Files.Action.CreateShortCut("The app", Target, Link, "app.ico", "--fast", 2))
        ' IfLink gives the target and fills Files.Info.FII as it goes. The arguments land in
        ' AttributesDesc, the icon and its index are joined by ", ", and the working directory is
        ' the target's folder.
        Assert.Equal(Target, Files.Info.IfLink(Link))
        Assert.Equal("--fast", Files.Info.FII.AttributesDesc)
        Assert.Equal("app.ico, 2", Files.Info.FII.IconLocation)
        Assert.Equal(Work, Files.Info.FII.WorkingDirectory)
        Assert.True(Files.Info.FII.Exists)
        ' With the target gone, GetLinkInfo still reads the shortcut's description, while
        ' FII.Exists turns False.
        File.Delete(Target)
        Call New Files.Info().GetLinkInfo(Link)
        Assert.Equal("The app", Files.Info.FII.Description)
        Assert.False(Files.Info.FII.Exists)
        ' A path that is not a shortcut comes back unchanged.
        Assert.Equal(Target, Files.Info.IfLink(Target))
        ' A link path ending in .txt, here the target's own path, is expected to fail.
        Assert.False(Files.Action.CreateShortCut("Bad", Target, Path.Combine(Work, "app.txt"), "", ""))
    End Sub

    <Fact>
    Public Sub IfLinkWithAMissingTargetShowsTheErrorAndGivesNothing()
        Dim Link As String = Path.Combine(Work, "gone.lnk")
        Files.Action.CreateShortCut("Gone", Path.Combine(Work, "gone.txt"), Link, "", "")
        ' Starts as "unset" so that the Equal below proves IfLink returned and gave an empty
        ' string.
        Dim Result As String = "unset"
        ' The second argument True makes IfLink report the missing target in a message box, which
        ' the helper answers with OK.
        Dim Shown As String = AnswerMessageBox(DialogResult.OK, Sub() Result = Files.Info.IfLink(Link, True))
        Assert.Equal("", Result)
        Assert.Contains("cannot be found", Shown)
        Assert.Contains(Path.Combine(Work, "gone.txt"), Shown)
    End Sub

    <Fact>
    Public Sub OneFileInfoFillsSizesTypeAndDates()
        Dim Sized As String = MakeFile("data.txt", New String("x"c, 1536))
        ' The invariant culture fixes the separators in the expected strings. 1536 bytes gives
        ' "1,536", 1536 / 1024 = 1.5 gives "1.50" KB, and the GB value shows as "0".
        Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
        Assert.True(Files.Info.OneFileInfo(Sized))
        Assert.Equal(1536D, Files.Info.FII.Size)
        Assert.Equal("1,536", Files.Info.FII.SizeStr)
        Assert.Equal("1.50", Files.Info.FII.SizeStrKB)
        Assert.Equal("0", Files.Info.FII.SizeStrGB)
        Assert.Equal("TXT File", Files.Info.FII.Description)
        Assert.Equal(File.GetLastWriteTime(Sized), Files.Info.FII.DateModified)
        ' A folder is not a file: the call gives False and leaves an error text in FII.Erroro.
        Assert.False(Files.Info.OneFileInfo(Work))
        Assert.NotEqual("", Files.Info.FII.Erroro)
        ' FileDescription works from the name alone, so the file need not exist. The extension is
        ' upper-cased, non-ASCII letters included, and followed by " File".
        Files.Info.InitFileName(Path.Combine(Work, "not there.pdf"))
        Assert.Equal("PDF File", Files.Info.FileDescription())
        Files.Info.InitFileName(Path.Combine(Work, "dati.žurn"))
        Assert.Equal("ŽURN File", Files.Info.FileDescription())
    End Sub

    <Fact>
    Public Sub PathChecksAskBeforeTouchingWindowsAndSystemItems()
        Assert.True(Files.Info.ValidatePath(Work))
        ' A path holding a null character brings up a box and gives False.
        Dim Shown As String = AnswerMessageBox(DialogResult.OK, Sub() Assert.False(Files.Info.ValidatePath("bad" & vbNullChar & "path")))
        Assert.Contains("not allowed in a path", Shown)
        Dim WinDir As String = Environment.GetEnvironmentVariable("windir")
        ' windir is pointed at the work folder so that a path below it counts as inside the
        ' Windows folder. The old value comes back in Finally.
        Environment.SetEnvironmentVariable("windir", Work)
        Try
            Dim Inside As String = Path.Combine(Work, "system32")
            ' Answering No to the warning gives True. Answering Yes gives False.
            Shown = AnswerMessageBox(DialogResult.No, Sub() Assert.True(Files.Info.NoWinFold(Inside)))
            Assert.Contains("Windows folder", Shown)
            AnswerMessageBox(DialogResult.Yes, Sub() Assert.False(Files.Info.NoWinFold(Inside)))
        Finally
            Environment.SetEnvironmentVariable("windir", WinDir)
        End Try
        ' This overload takes attributes. System together with Hidden brings up the system-file
        ' warning, answered No, which gives True.
        Shown = AnswerMessageBox(DialogResult.No, Sub() Assert.True(Files.Info.NoSystemFile(FileAttributes.System Or FileAttributes.Hidden)))
        Assert.Contains("system file", Shown)
        ' A plain file is passed without the helper, so the call must finish without showing a
        ' box, or the test would hang.
        Assert.False(Files.Info.NoSystemFile(MakeFile("plain.txt")))
    End Sub

    <Fact>
    Public Sub ArchiveAndWebPathsAreSeenInTheirFirstCharacters()
        ' "a.cab\x" and "X.TAR\y" count as inside an archive in either case, while "ab.cab" does
        ' not.
        Assert.True(Files.Info.IfArchiveTypeFolder("a.cab\x"))
        Assert.True(Files.Info.IfArchiveTypeFolder("X.TAR\y"))
        Assert.False(Files.Info.IfArchiveTypeFolder("ab.cab"))
        Assert.True(Files.Info.IfWebPath("https://a"))
        Assert.True(Files.Info.IfWebPath("www.a.com"))
        Assert.False(Files.Info.IfWebPath("c:\www.a"))
    End Sub

    <Fact>
    Public Sub LogsAppendToTheLogCreateLogMakes()
        ' Logs go to a Log folder under Helper.SoftPath, which here is the work folder.
        Helper.SoftPath = Work
        Files.MiscFileRoutines.CreateLog("copy", "copy run")
        Files.MiscFileRoutines.Logs("copy", "ERR", "a", "b", "c")
        Dim Lines() As String = File.ReadAllLines(Path.Combine(Work, "Log", "copy.txt"))
        Assert.StartsWith("Created on: ", Lines(0))
        ' The header line ends with the title upper-cased after four spaces, and the second line
        ' is 90 dashes. Each Logs call writes its fields joined by three spaces.
        Assert.EndsWith("    COPY RUN", Lines(0))
        Assert.Equal(New String("-"c, 90), Lines(1))
        Assert.Equal("ERR   a   b   c", Lines(2))
    End Sub

    <Fact>
    Public Sub SlashesAndFreeNamesFollowTheirRules()
        ' AddSlash adds a backslash only when none ends the path. RemoveSlash strips one trailing
        ' slash of either kind.
        Assert.Equal("C:\Temp\", Files.MiscFileRoutines.AddSlash("C:\Temp"))
        Assert.Equal("C:\Temp\", Files.MiscFileRoutines.AddSlash("C:\Temp\"))
        Assert.Equal("C:", Files.MiscFileRoutines.RemoveSlash("C:\"))
        Assert.Equal("a/b", Files.MiscFileRoutines.RemoveSlash("a/b/"))
        Dim Report As String = Path.Combine(Work, "report.txt")
        ' A free name comes back as it is. With report.txt and report 2.txt taken, the next free
        ' name is report 3.txt.
        Assert.Equal(Report, Files.MiscFileRoutines.IncFileName(Report))
        MakeFile("report.txt")
        MakeFile("report 2.txt")
        Assert.Equal(Path.Combine(Work, "report 3.txt"), Files.MiscFileRoutines.IncFileName(Report))
        Directory.CreateDirectory(Path.Combine(Work, "Photos"))
        ' Folders are numbered in a different form, so Photos becomes "Photos (2)".
        Assert.Equal(Path.Combine(Work, "Photos (2)"), Files.MiscFileRoutines.IncDirName(Path.Combine(Work, "Photos")))
    End Sub

    <Fact>
    Public Sub FoldersAreMadeForFilePathsAndToldFromFiles()
        ' A path with an extension is taken as a file path, so only its folder is made.
        Folders.IfDirDontExistCreate(Path.Combine(Work, "made", "x.bin"))
        Assert.True(Directory.Exists(Path.Combine(Work, "made")))
        Assert.False(Directory.Exists(Path.Combine(Work, "made", "x.bin")))
        Folders.IfDirDontExistCreate(Path.Combine(Work, "plain"))
        Assert.True(Folders.IsFolder(Path.Combine(Work, "plain")))
        Assert.False(Folders.IsFolder(MakeFile("f.txt")))
        Directory.CreateDirectory(Path.Combine(Work, "packed.zip"))
        ' A folder whose name ends in .zip is expected not to count as a folder.
        Assert.False(Folders.IsFolder(Path.Combine(Work, "packed.zip")))
    End Sub

    <Fact>
    Public Sub MachineIdsComeInTheirWindowsForms()
        Dim Machine As New Functions()
        ' The expected shapes are a 16-digit hex processor ID, a MAC of 12 hex digits or an empty
        ' string, an 8-digit volume serial, and nothing for a drive Q that is not there.
        Assert.Matches("^[0-9A-F]{16}$", Machine.CompGetProcessorId())
        Assert.Matches("^([0-9A-F]{12})?$", Machine.CompGetMACAddress())
        Assert.Matches("^[0-9A-F]{8}$", Machine.CompGetVolumeSerial())
        Assert.True(String.IsNullOrEmpty(Machine.CompGetVolumeSerial("Q")))
        Assert.NotNull(Machine.CompGetMotherBoardID())
    End Sub

End Class
