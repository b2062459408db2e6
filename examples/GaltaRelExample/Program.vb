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
        Dim Work As String = Path.Combine(Path.GetTempPath(), "GaltaRelExample")
        If Directory.Exists(Work) Then Directory.Delete(Work, True)
        Dim Source As String = Path.Combine(Work, "source")
        Directory.CreateDirectory(Source)
        Dim A As String = Path.Combine(Source, "a.txt"), B As String = Path.Combine(Source, "b.log")
        File.WriteAllText(A, "first line" & vbLf & "Second Line with a Needle" & vbLf)
        File.WriteAllText(B, New String("x"c, 2048))

        ' G1: synchronous copy, paste-copy with rename on collision, async move through Connection
        Helper.cFilesCol.Add(A)
        Helper.cFilesCol.Add(B)
        Dim Dest As String = Path.Combine(Work, "copies")
        Console.WriteLine("G1 copy: " & Files.Action.PribenixShellCopyMove(True, Dest, Files.Action.pribenixCopyMethod.sCopy, False, False, False) & ", " & String.Join(" ", Directory.GetFiles(Dest).Select(AddressOf Path.GetFileName).OrderBy(Function(n) n)))
        Console.WriteLine("G1 paste-copy: " & Files.Action.PribenixShellCopyMove(A, Dest, Files.Action.pribenixCopyMethod.sPasteCopy, False, False, False) & ", " & String.Join(" ", Directory.GetFiles(Dest).Select(AddressOf Path.GetFileName).OrderBy(Function(n) n)))
        AddHandler Helper.Connection, AddressOf OnConnection
        Dim Moved As String = Path.Combine(Work, "moved")
        Console.WriteLine("G1 async move started: " & Files.Action.PribenixShellCopyMove(Path.Combine(Dest, "b.log"), Moved, Files.Action.pribenixCopyMethod.sMove))
        CopyDone.WaitOne(10000)
        Console.WriteLine("G1 moved: " & File.Exists(Path.Combine(Moved, "b.log")))

        ' G2: rename, delete to the recycle bin, wildcard delete, kill
        Dim Renamed As String = Path.Combine(Dest, "renamed.txt")
        Console.WriteLine("G2 rename: " & Files.Action.PribenixShellRename(Path.Combine(Dest, "a.txt"), Renamed) & ", " & File.Exists(Renamed))
        Console.WriteLine("G2 delete to recycle bin: " & Files.Action.PribenixShellDelete(Renamed, RecycleOption.SendToRecycleBin) & ", " & File.Exists(Renamed))
        Helper.cFilesCol.Add(Dest)
        Files.Action.DeleteWildcardFiles(".txt", RecycleOption.DeletePermanently)
        Helper.cFilesCol.Clear()
        Console.WriteLine("G2 wildcard delete of *.txt left: " & String.Join(" ", Directory.GetFiles(Dest).Select(AddressOf Path.GetFileName)))
        Files.Action.KillFiles(Path.Combine(Moved, "b.log"), 1)
        Console.WriteLine("G2 KillFiles: " & File.Exists(Path.Combine(Moved, "b.log")))

        ' G3
        Console.WriteLine("G3 SearchTextInFile needle: " & Files.Action.SearchTextInFile(A, "needle"))

        ' G4: a shortcut written, then read back
        Dim Link As String = Path.Combine(Work, "links", "a.lnk")
        Console.WriteLine("G4 CreateShortCut: " & Files.Action.CreateShortCut("A text", A, Link, "/usr/share/icons/a.ico", "--view", 2))
        Console.WriteLine("G4 IfLink: " & Files.Info.IfLink(Link) & " (" & Files.Info.FII.AttributesDesc & ", " & Files.Info.FII.IconLocation & ")")
        Call New Files.Info().GetLinkInfo(Link)
        Console.WriteLine("G4 GetLinkInfo: " & Files.Info.FII.Path & ", exists " & Files.Info.FII.Exists)

        ' G5
        Console.WriteLine("G5 OneFileInfo: " & Files.Info.OneFileInfo(A) & ", " & Files.Info.FII.SizeStr & " bytes, " & Files.Info.FII.SizeStrKB & " KB, " & Files.Info.FII.Description & ", icon " & Files.Info.FII.IconIndex)
        Files.Info.InitFileName("report.pdf")
        Console.WriteLine("G5 FileDescription: " & Files.Info.FileDescription())
        Files.Info.ShowProps(A, IntPtr.Zero)

        ' G6 (the message boxes of ValidatePath, NoWinFold and NoSystemFile need a bad path, the
        ' Windows folder or a system file: none here; NoWinFold reads windir, which Windows sets)
        Console.WriteLine("G6 ValidatePath: " & Files.Info.ValidatePath(A))
        Console.WriteLine("G6 NoSystemFile: " & Files.Info.NoSystemFile(A) & ", NoWinFold: " & Files.Info.NoWinFold(A))
        Console.WriteLine("G6 IfArchiveTypeFolder a.cab\x: " & Files.Info.IfArchiveTypeFolder("a.cab\x") & ", IfWebPath http://x: " & Files.Info.IfWebPath("http://x"))

        ' G7
        Helper.SoftPath = Work
        Files.MiscFileRoutines.CreateLog("copy", "copy")
        Files.MiscFileRoutines.Logs("copy", "ERR", "a", "b", "c")
        Console.WriteLine("G7 log: " & File.ReadAllLines(Path.Combine(Work, "Log", "copy.txt")).Last())
        Console.WriteLine("G7 IncFileName: " & Path.GetFileName(Files.MiscFileRoutines.IncFileName(A)) & ", IncDirName: " & Path.GetFileName(Files.MiscFileRoutines.IncDirName(Source)))
        Console.WriteLine("G7 AddSlash: " & Files.MiscFileRoutines.AddSlash("C:\Temp") & ", RemoveSlash: " & Files.MiscFileRoutines.RemoveSlash("C:\"))
        Folders.IfDirDontExistCreate(Path.Combine(Work, "made", "x.bin"))
        Console.WriteLine("G7 IfDirDontExistCreate: " & Directory.Exists(Path.Combine(Work, "made")) & ", IsFolder: " & Folders.IsFolder(Work))

        ' G8, G9
        Dim Machine As New Functions()
        Console.WriteLine("G8 processor " & Machine.CompGetProcessorId() & ", MAC " & Machine.CompGetMACAddress() & ", volume " & Machine.CompGetVolumeSerial() & ", board '" & Machine.CompGetMotherBoardID() & "'")
        Machine.CreateMailMessage("someone@example.com", Nothing, "Hello", "From the example")
        Console.WriteLine("G9 CreateMailMessage returned (Mono does not pass a mailto: URL on); OpenAddRemovePrograms: " & Machine.OpenAddRemovePrograms())
    End Sub

    Private Sub OnConnection(ByVal ID As Helper.ConnectionTypes, ByVal SIData1 As Short, ByVal SIData2 As Short, ByVal SIData3 As Short, ByVal SIData1Plus As String, ByVal SIData2Plus As String, ByVal SIData3Plus As String, ByVal PlainText As String, ByRef AddData As Object, ByRef AddData2 As Object)
        Console.WriteLine("G1 Connection " & CInt(ID) & " " & PlainText & ", cancelled " & AddData)
        CopyDone.Set()
    End Sub

End Module
