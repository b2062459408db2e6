Imports System.IO
Imports System.Reflection
Imports Microsoft.VisualBasic.ApplicationServices
Imports Mono.Data.Sqlite
Imports PlaylistManagerMigration.PRIBENIX.DB
Imports Xunit
Imports App = PlaylistManagerMigration.My

''' <summary>
''' Each test gets its own data folder holding both databases, made from the schema that ships
''' with the program, and fresh default instances of the forms.
''' </summary>
Public Class PlaylistManagerMigrationTests
    Implements IDisposable

    ''' <summary>
    ''' Path.GetRandomFileName gives each test instance its own folder name, and Dispose deletes the
    ''' folder, so no test sees another test's databases.
    ''' </summary>
    Private ReadOnly DataDir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ''' <summary>
    ''' The program's own configured connection string is handed to DBExe and DBFunc, and their
    ''' effects are then checked in Schedulers.sdf inside DataDir, which is where that string is
    ''' expected to lead once DataDirectory is set below.
    ''' </summary>
    Private ReadOnly NewDatabase As String = App.MySettings.Default.SchedulersConnectionString

    Public Sub New()
        Directory.CreateDirectory(DataDir)
        Dim programDir As String = Path.GetDirectoryName(GetType(App.MyApplication).Assembly.Location)
        For Each name As String In {"Scheduler", "Schedulers"}
            ' SQLite creates a missing file when the connection opens, so each pass builds
            ' Scheduler.sdf or Schedulers.sdf from the matching .sql script found next to the
            ' program's assembly.
            Sql(name, File.ReadAllText(Path.Combine(programDir, name & ".sql")))
        Next
        ' Both files exist before DataDirectory is pointed at this folder, so any form shown later
        ' opens this test's copies.
        AppDomain.CurrentDomain.SetData("DataDirectory", DataDir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Setting a My.Forms default instance to Nothing disposes it, so the next test reading
        ' Form1 or Form2 gets a new form with freshly loaded data.
        App.MyProject.Forms.Form1 = Nothing
        App.MyProject.Forms.Form2 = Nothing
        Directory.Delete(DataDir, True)
    End Sub

    Private Function Sql(database As String, text As String) As Object
        ' A new connection per call means each query sees what the program has already written,
        ' and nothing is left open when Dispose deletes the folder.
        Using connection As New SqliteConnection("Data Source=" & Path.Combine(DataDir, database & ".sdf"))
            connection.Open()
            Using command As New SqliteCommand(text, connection)
                ' The check is case-sensitive: only text starting with uppercase SELECT returns
                ' the first column of the first row (SQLite integers come back as Long, hence 1L
                ' and 3L below), and anything else returns the affected row count.
                Return If(text.StartsWith("SELECT"), command.ExecuteScalar(), command.ExecuteNonQuery())
            End Using
        End Using
    End Function

    Private Sub AddOldRows()
        ' One row per old table, all under ListName 'Morning', so the copy tests can find each row
        ' again by a distinctive column value.
        Sql("Scheduler", "INSERT INTO Lists (ListName, Description, SchedulerType, Created) VALUES ('Morning', 'Weekdays', 'Daily', '2020-01-02 03:04:05');" &
            "INSERT INTO Bookmarks (Definition, StartTime, EndTime, Length, Description, Location, ListName) VALUES ('Intro', '00:01', '00:09', '8', 'First', '/music/a.mp3', 'Morning');" &
            "INSERT INTO DailyScheduler (Icon, UseDate, StartDate, UseTime, StartTime, FileName, Location, Time, ListName) VALUES (x'0102', 'Y', '2021-05-06 00:00:00', 'Y', '10:00', 'a.mp3', '/music', '5', 'Morning');" &
            "INSERT INTO Scheduler (Icon, File, Time, UseBookmark, Bookmark, UseRepeat, Repeat, Location, ListName) VALUES (x'03', 'b.mp3', '12:00', 1, 'Intro', 0, 3, '/music', 'Morning')")
    End Sub

    <Fact>
    Public Sub StartupPointsDataDirectoryAtTheExistingDataFolder()
        ' This is the program's fixed data folder under My Documents; it is created so startup
        ' finds it, and removed again in Finally.
        Dim folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "Ixvonix Software Databases\Ixvonix Playlist Manager")
        Directory.CreateDirectory(folder)
        Try
            ' The startup handler is private, so reflection invokes it on a new MyApplication with
            ' no sender and an empty command line.
            Dim startup As MethodInfo = GetType(App.MyApplication).GetMethod("MyApplication_Startup", BindingFlags.NonPublic Or BindingFlags.Instance)
            startup.Invoke(New App.MyApplication(), {Nothing, New StartupEventArgs(New ObjectModel.ReadOnlyCollection(Of String)({}))})
            Assert.Equal(folder, AppDomain.CurrentDomain.GetData("DataDirectory"))
        Finally
            Directory.Delete(folder)
        End Try
    End Sub

    <Fact>
    Public Sub Form1LoadsTheOldDatabase()
        AddOldRows()
        Dim form1 As PlaylistManagerMigration.Form1 = App.MyProject.Forms.Form1
        form1.Show()
        ' Showing the form runs its load, which fills SchedulerDataSet from the old file;
        ' StartDate and Repeat are checked as a typed Date and Short rather than as text.
        Assert.Equal("Morning", form1.SchedulerDataSet.Lists(0).ListName)
        Assert.Equal("Intro", form1.SchedulerDataSet.Bookmarks(0).Definition)
        Assert.Equal(New Date(2021, 5, 6), form1.SchedulerDataSet.DailyScheduler(0).StartDate)
        Assert.Equal(3S, form1.SchedulerDataSet.Scheduler(0).Repeat)
    End Sub

    <Fact>
    Public Sub StartCopiesEveryTableOnceWithNewSchIDs()
        AddOldRows()
        Dim form1 As PlaylistManagerMigration.Form1 = App.MyProject.Forms.Form1
        form1.Show()
        ' One click on the start button copies all four tables from the old database into the new
        ' one.
        form1.SimpleButton1.PerformClick()
        Assert.Equal("Finished", form1.LabelControl1.Text)
        Assert.Equal("Weekdays", Sql("Schedulers", "SELECT Description FROM Lists WHERE ListName = 'Morning'"))
        Assert.Equal("/music/a.mp3", Sql("Schedulers", "SELECT Location FROM Bookmarks WHERE Definition = 'Intro'"))
        ' hex() compares the blob byte for byte, so x'0102' must arrive as "0102".
        Assert.Equal("0102", Sql("Schedulers", "SELECT hex(Icon) FROM DailyScheduler WHERE FileName = 'a.mp3'"))
        Assert.Equal(3L, Sql("Schedulers", "SELECT Repeat FROM Scheduler WHERE File = 'b.mp3' AND Bookmark = 'Intro'"))
        For Each table As String In {"Bookmarks", "DailyScheduler", "Scheduler"}
            ' Guid.Parse throws unless SchID holds a GUID, which fails the test without needing an
            ' Assert.
            Guid.Parse(CStr(Sql("Schedulers", "SELECT SchID FROM " & table)))
        Next
        ' A second click must add nothing: each table still holds exactly one row afterwards.
        form1.SimpleButton1.PerformClick()
        For Each table As String In {"Lists", "Bookmarks", "DailyScheduler", "Scheduler"}
            Assert.Equal(1L, Sql("Schedulers", "SELECT count(*) FROM " & table))
        Next
    End Sub

    <Fact>
    Public Sub Form1ShowsWhyTheOldDatabaseCannotBeReadAndKeepsStartOff()
        ' With the old file gone, loading must fail; the label shows the reason and the start
        ' button stays disabled.
        File.Delete(Path.Combine(DataDir, "Scheduler.sdf"))
        Dim form1 As PlaylistManagerMigration.Form1 = App.MyProject.Forms.Form1
        form1.Show()
        Assert.Contains("database file", form1.LabelControl1.Text)
        Assert.False(form1.SimpleButton1.Enabled)
    End Sub

    <Fact>
    Public Sub StartIsNotFinishedWhenASaveFailsAndStillSavesTheOtherTables()
        ' A unique index plus an existing 'Morning' row makes the Lists copy fail, while Scheduler
        ' must still receive its row.
        Sql("Schedulers", "CREATE UNIQUE INDEX ListNames ON Lists (ListName); INSERT INTO Lists (ListName) VALUES ('Morning')")
        AddOldRows()
        Dim form1 As PlaylistManagerMigration.Form1 = App.MyProject.Forms.Form1
        form1.Show()
        form1.SimpleButton1.PerformClick()
        Assert.NotEqual("Finished", form1.LabelControl1.Text)
        Assert.Equal(1L, Sql("Schedulers", "SELECT count(*) FROM Scheduler"))
    End Sub

    <Fact>
    Public Sub SavingRowsDeletedMeanwhileReportsTheConflict()
        ' One row per table in the new database gives Form2 something to load and then update.
        Sql("Schedulers", "INSERT INTO Lists (ListName) VALUES ('a'); INSERT INTO Bookmarks (ListName) VALUES ('a'); INSERT INTO DailyScheduler (ListName) VALUES ('a'); INSERT INTO Scheduler (ListName) VALUES ('a')")
        Dim form2 As PlaylistManagerMigration.Form2 = App.MyProject.Forms.Form2
        form2.Show()
        ' Maps each table name to the Form2 method that saves it, so one loop can test all four.
        Dim saves As New Dictionary(Of String, Func(Of Boolean)) From {{"Lists", AddressOf form2.OleUpdateLists}, {"Bookmarks", AddressOf form2.OleUpdateBookmarks}, {"DailyScheduler", AddressOf form2.OleUpdateDaily}, {"Scheduler", AddressOf form2.OleUpdateSched}}
        For Each save In saves
            ' Deleting the rows behind the form's back and then editing the loaded copy makes its
            ' UPDATE match zero rows, which the save reports as a concurrency conflict on Form1's
            ' label.
            Sql("Schedulers", "DELETE FROM " & save.Key)
            form2.SchedulersDataSet.Tables(save.Key).Rows(0)("ListName") = "b"
            Assert.False(save.Value.Invoke())
            Assert.Contains("Concurrency", App.MyProject.Forms.Form1.LabelControl1.Text)
        Next
    End Sub

    <Fact>
    Public Sub DBExeDeletesAndUpdatesTheRowsMatchingItsColumns()
        ' After the deletes below only 'c' remains: 'a' goes by Definition, 'd' is the one row
        ' with Description x in L2, and 'b' matches all three columns in L1.
        Sql("Schedulers", "INSERT INTO Bookmarks (Definition, Description, ListName) VALUES ('a', 'x', 'L1'), ('b', 'x', 'L1'), ('c', 'y', 'L2'), ('d', 'x', 'L2')")
        Dim db As New DBExe()
        Assert.True(db.OpenMyConnection(NewDatabase))
        Assert.Equal(1, db.DeleteFromTable("Bookmarks", "Definition", "a"))
        Assert.Equal(0, db.DeleteFromTable("Bookmarks", "Definition", "none"))
        Assert.Equal(1, db.DeleteFromTableTwo("Bookmarks", "Description", "x", "ListName", "L2"))
        Assert.Equal(1, db.DeleteFromTableThree("Bookmarks", "Definition", "b", "Description", "x", "ListName", "L1"))
        ' The apostrophes check that the value is quoted and reaches the row unchanged.
        Assert.True(db.UpdateDataDB("Bookmarks", "Description", "Rock 'n' Roll", "Definition", "c"))
        Assert.Equal("Rock 'n' Roll", Sql("Schedulers", "SELECT Description FROM Bookmarks WHERE Definition = 'c'"))
        Assert.True(db.DeleteTable("Bookmarks", True))
        Assert.Equal(0L, Sql("Schedulers", "SELECT count(*) FROM Bookmarks"))
        db.CloseMyConnection()
    End Sub

    <Fact>
    Public Sub DBExeDeleteTableByConnectionStringClosesItsConnection()
        Sql("Schedulers", "INSERT INTO Lists (ListName) VALUES ('a')")
        Dim db As New DBExe()
        ' A second on-demand open of an already open connection still reports True.
        Assert.True(db.OpenMyConnectionOnDemand(NewDatabase))
        Assert.True(db.OpenMyConnectionOnDemand(NewDatabase))
        Assert.True(db.DeleteTable("Lists", NewDatabase))
        Assert.Equal(0L, Sql("Schedulers", "SELECT count(*) FROM Lists"))
        ' DeleteTable by connection string closes the connection, so the next delete fails with
        ' -1.
        Assert.Equal(-1, db.DeleteFromTable("Lists", "ListName", "a"))
        ' The failed delete is reported on Form1's label, replacing its starting text.
        Assert.NotEqual("This tool will upgrade your Schedulers Database", App.MyProject.Forms.Form1.LabelControl1.Text)
    End Sub

    <Fact>
    Public Sub DBFuncUpdatesTextAndBytesOnItsSharedConnection()
        Sql("Schedulers", "INSERT INTO DailyScheduler (FileName) VALUES ('a.mp3')")
        Assert.True(DBFunc.OpenMyConnection(NewDatabase))
        Try
            ' DBFunc keeps one shared connection: 1 for a match, 0 for no match, -1 when the
            ' statement fails.
            Assert.Equal(1, DBFunc.UpdateDataDB("DailyScheduler", "ListName", "Rock 'n' Roll", "FileName", "a.mp3"))
            Assert.Equal(1, DBFunc.UpdateDataDBObject("DailyScheduler", "Icon", New Byte() {1, 2, 3}, "FileName", "a.mp3"))
            Assert.Equal(0, DBFunc.UpdateDataDB("DailyScheduler", "ListName", "x", "FileName", "none"))
            Assert.Equal(-1, DBFunc.UpdateDataDB("NoSuchTable", "ListName", "x", "FileName", "a.mp3"))
        Finally
            ' Closing in Finally keeps the shared connection from staying open for later tests.
            DBFunc.CloseMyConnection()
        End Try
        Assert.Equal("Rock 'n' Roll", Sql("Schedulers", "SELECT ListName FROM DailyScheduler"))
        Assert.Equal("010203", Sql("Schedulers", "SELECT hex(Icon) FROM DailyScheduler"))
    End Sub

    <Fact>
    Public Sub ValidSelectStatementQuotesTheValue()
        Assert.Equal("Title = 'Rock ''n'' Roll'", DBFunc.ValidSelectStatement("Title", "Rock 'n' Roll"))
        ' Nothing is written as an empty quoted string.
        Assert.Equal("Title = ''", DBFunc.ValidSelectStatement("Title", Nothing))
    End Sub

End Class
