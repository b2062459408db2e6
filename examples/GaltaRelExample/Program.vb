' Calls each job of the GaltaRel library on files it makes in a temporary folder, and prints
' what comes back.
Imports System.IO
Imports System.Threading
Imports GaltaRel
Imports Microsoft.VisualBasic.FileIO
Imports ValraBex

Module Program

    Private ReadOnly CopyDone As New ManualResetEvent(False)

    Sub Main()
        ' The work folder sits under the system temp path and is deleted with everything in it
        ' first, so the folder listings printed below show only files made by this run.
        Dim Work As String = Path.Combine(Path.GetTempPath(), "GaltaRelExample")
        If Directory.Exists(Work) Then Directory.Delete(Work, True)
        Dim Source As String = Path.Combine(Work, "source")
        Directory.CreateDirectory(Source)
        Dim A As String = Path.Combine(Source, "a.txt"), B As String = Path.Combine(Source, "b.log")
        ' The second line spells "Needle" with a capital N, while the search further down asks for
        ' "needle", so the printed result shows how SearchTextInFile treats case.
        File.WriteAllText(A, "first line" & vbLf & "Second Line with a Needle" & vbLf)
        File.WriteAllText(B, New String("x"c, 2048))

        ' Synchronous copy, paste-copy with rename on collision, async move through Connection
        Helper.cFilesCol.Add(A)
        ' After this call, Helper.cFilesCol holds A and B. The first copy below passes True where
        ' the later calls pass a path.
        Helper.cFilesCol.Add(B)
        Dim Dest As String = Path.Combine(Work, "copies")
        ' Names are sorted before joining because Directory.GetFiles gives no fixed order. String
        ' concatenation runs left to right, so the copy call finishes before the folder is listed.
        Console.WriteLine("Copy: " & Files.Action.PribenixShellCopyMove(True, Dest, Files.Action.pribenixCopyMethod.sCopy, False, False, False) & ", " & String.Join(" ", Directory.GetFiles(Dest).Select(AddressOf Path.GetFileName).OrderBy(Function(n) n)))
        ' A is copied into Dest, which already holds an a.txt from the copy above. The sorted
        ' listing after the call shows what name the second copy got.
        Console.WriteLine("Paste-copy: " & Files.Action.PribenixShellCopyMove(A, Dest, Files.Action.pribenixCopyMethod.sPasteCopy, False, False, False) & ", " & String.Join(" ", Directory.GetFiles(Dest).Select(AddressOf Path.GetFileName).OrderBy(Function(n) n)))
        ' The handler is attached before the move starts, so a Connection raised by the move
        ' cannot be missed. OnConnection sets CopyDone, which releases the wait below.
        AddHandler Helper.Connection, AddressOf OnConnection
        Dim Moved As String = Path.Combine(Work, "moved")
        Console.WriteLine("Async move started: " & Files.Action.PribenixShellCopyMove(Path.Combine(Dest, "b.log"), Moved, Files.Action.pribenixCopyMethod.sMove))
        ' WaitOne returns once CopyDone is set, or after 10000 ms. Its result is ignored, so the
        ' next line prints the file's state either way.
        CopyDone.WaitOne(10000)
        Console.WriteLine("Moved: " & File.Exists(Path.Combine(Moved, "b.log")))

        ' Rename, delete to the recycle bin, wildcard delete, kill
        Dim Renamed As String = Path.Combine(Dest, "renamed.txt")
        Console.WriteLine("Rename: " & Files.Action.PribenixShellRename(Path.Combine(Dest, "a.txt"), Renamed) & ", " & File.Exists(Renamed))
        Console.WriteLine("Delete to recycle bin: " & Files.Action.PribenixShellDelete(Renamed, RecycleOption.SendToRecycleBin) & ", " & File.Exists(Renamed))
        ' When this line runs, the collection holds A, B and Dest, because nothing has cleared it
        ' since the copies. It is emptied right after the wildcard delete.
        Helper.cFilesCol.Add(Dest)
        Files.Action.DeleteWildcardFiles(".txt", RecycleOption.DeletePermanently)
        Helper.cFilesCol.Clear()
        Console.WriteLine("Wildcard delete of *.txt left: " & String.Join(" ", Directory.GetFiles(Dest).Select(AddressOf Path.GetFileName)))
        Files.Action.KillFiles(Path.Combine(Moved, "b.log"), 1)
        Console.WriteLine("KillFiles: " & File.Exists(Path.Combine(Moved, "b.log")))

        ' Text search
        Console.WriteLine("SearchTextInFile needle: " & Files.Action.SearchTextInFile(A, "needle"))

        ' A shortcut written, then read back
        Dim Link As String = Path.Combine(Work, "links", "a.lnk")
        Console.WriteLine("CreateShortCut: " & Files.Action.CreateShortCut("A text", A, Link, "/usr/share/icons/a.ico", "--view", 2))
        Console.WriteLine("IfLink: " & Files.Info.IfLink(Link) & " (" & Files.Info.FII.AttributesDesc & ", " & Files.Info.FII.IconLocation & ")")
        ' Call lets the statement begin with New, so GetLinkInfo runs on an instance that is then
        ' dropped. Its results are read from the shared Files.Info.FII.
        Call New Files.Info().GetLinkInfo(Link)
        Console.WriteLine("GetLinkInfo: " & Files.Info.FII.Path & ", exists " & Files.Info.FII.Exists)

        ' File details
        Console.WriteLine("OneFileInfo: " & Files.Info.OneFileInfo(A) & ", " & Files.Info.FII.SizeStr & " bytes, " & Files.Info.FII.SizeStrKB & " KB, " & Files.Info.FII.Description & ", icon " & Files.Info.FII.IconIndex)
        ' FileDescription takes no argument, so InitFileName must run first to give it a name to
        ' describe.
        Files.Info.InitFileName("report.pdf")
        Console.WriteLine("FileDescription: " & Files.Info.FileDescription())
        Files.Info.ShowProps(A, IntPtr.Zero)

        ' Path checks (the message boxes of ValidatePath, NoWinFold and NoSystemFile need a bad path,
        ' the Windows folder or a system file: none here; NoWinFold reads windir, which Windows sets)
        Console.WriteLine("ValidatePath: " & Files.Info.ValidatePath(A))
        Console.WriteLine("NoSystemFile: " & Files.Info.NoSystemFile(A) & ", NoWinFold: " & Files.Info.NoWinFold(A))
        Console.WriteLine("IfArchiveTypeFolder a.cab\x: " & Files.Info.IfArchiveTypeFolder("a.cab\x") & ", IfWebPath http://x: " & Files.Info.IfWebPath("http://x"))

        ' Logs and names
        Helper.SoftPath = Work
        Files.MiscFileRoutines.CreateLog("copy", "copy")
        Files.MiscFileRoutines.Logs("copy", "ERR", "a", "b", "c")
        Console.WriteLine("Log: " & File.ReadAllLines(Path.Combine(Work, "Log", "copy.txt")).Last())
        Console.WriteLine("IncFileName: " & Path.GetFileName(Files.MiscFileRoutines.IncFileName(A)) & ", IncDirName: " & Path.GetFileName(Files.MiscFileRoutines.IncDirName(Source)))
        Console.WriteLine("AddSlash: " & Files.MiscFileRoutines.AddSlash("C:\Temp") & ", RemoveSlash: " & Files.MiscFileRoutines.RemoveSlash("C:\"))
        ' The argument is a file path, x.bin, and the check after it looks for its parent folder
        ' "made".
        Folders.IfDirDontExistCreate(Path.Combine(Work, "made", "x.bin"))
        Console.WriteLine("IfDirDontExistCreate: " & Directory.Exists(Path.Combine(Work, "made")) & ", IsFolder: " & Folders.IsFolder(Work))

        ' Machine IDs, mail and Control Panel
        Dim Machine As New Functions()
        Console.WriteLine("Processor " & Machine.CompGetProcessorId() & ", MAC " & Machine.CompGetMACAddress() & ", volume " & Machine.CompGetVolumeSerial() & ", board '" & Machine.CompGetMotherBoardID() & "'")
        Machine.CreateMailMessage("someone@example.com", Nothing, "Hello", "From the example")
        Console.WriteLine("CreateMailMessage returned (Mono does not pass a mailto: URL on); OpenAddRemovePrograms: " & Machine.OpenAddRemovePrograms())
    End Sub

    ''' <summary>
    ''' The parameter list must match Helper.Connection for AddHandler to accept this method. CInt
    ''' prints the enum's number, not its name.
    ''' </summary>
    Private Sub OnConnection(ByVal ID As Helper.ConnectionTypes, ByVal SIData1 As Short, ByVal SIData2 As Short, ByVal SIData3 As Short, ByVal SIData1Plus As String, ByVal SIData2Plus As String, ByVal SIData3Plus As String, ByVal PlainText As String, ByRef AddData As Object, ByRef AddData2 As Object)
        Console.WriteLine("Connection " & CInt(ID) & " " & PlainText & ", cancelled " & AddData)
        CopyDone.Set()
    End Sub

End Module
