' Before the program starts, checks that a fixed data folder under My Documents exists, quitting
' with a message if not, and stores it as DataDirectory so connection strings using that token
' resolve there.
Namespace My

    Partial Friend Class MyApplication

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            On Error Resume Next
            Dim DataDir As String = IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "Ixvonix Software Databases\Ixvonix Playlist Manager")
            If Not My.Computer.FileSystem.DirectoryExists(DataDir) Then
                MsgBox("Data directory does not exists" & vbCrLf & DataDir, MsgBoxStyle.OkOnly)
                End
            End If
            AppDomain.CurrentDomain.SetData("DataDirectory", DataDir)
        End Sub

    End Class

End Namespace
