' Copies scheduler data from one database into another through two typed datasets. On load, the
' form fills four source tables; the button then copies each non-empty table row by row into
' Form2's SchedulersDataSet and clears the copied source rows from memory. It then calls Form2's
' four OleUpdate methods and shows Finished when all of them return True. The load must run before
' the button, because the copy reads only what was filled at that point.
Option Compare Text

Imports PlaylistManagerMigration.PRIBENIX.DB
Imports DevExpress.XtraEditors

Public Class Form1

  Private Sub SimpleButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton1.Click
    ' Any statement that throws is skipped and the next one runs, so a failed row does not stop
    ' the later tables.
    On Error Resume Next

    Dim NewConnectionString As String = My.Settings.SchedulersConnectionString

    'This forces the schedulers source database to load
    Form2.Show()
    Form2.Visible = False

    DBFunc.OpenMyConnection(NewConnectionString)

    If SchedulerDataSet.Lists.Rows.Count > 0 Then

      LabelControl1.Text = "Copying schedulers lists"
      ' Lets the label repaint before the loop holds the UI thread.
      Application.DoEvents()

      For Each _List As SchedulerDataSet.ListsRow In SchedulerDataSet.Lists.Rows
        ' NewListsRow gives a detached row shaped like the destination table. The row joins that
        ' table, in the Added state, only at Rows.Add. Unlike the other three tables, list rows
        ' get no SchID.
        Dim _newrow As SchedulersDataSet.ListsRow = Form2.SchedulersDataSet.Lists.NewListsRow
        _newrow.SchedulerType = _List.SchedulerType
        _newrow.Created = _List.Created
        _newrow.Description = _List.Description
        _newrow.ListName = _List.ListName

        Form2.SchedulersDataSet.Lists.Rows.Add(_newrow)
      Next
      ' This runs after the loop rather than inside it, because changing Rows while For Each walks
      ' them throws. Rows.Clear drops the rows from memory without marking them deleted.
      SchedulerDataSet.Lists.Rows.Clear()
    End If

    If SchedulerDataSet.Bookmarks.Rows.Count > 0 Then

      LabelControl1.Text = "Copying bookmarks"
      Application.DoEvents()

      For Each _Bookmark As SchedulerDataSet.BookmarksRow In SchedulerDataSet.Bookmarks.Rows
        Dim _newrow As SchedulersDataSet.BookmarksRow = Form2.SchedulersDataSet.Bookmarks.NewBookmarksRow
        _newrow.Definition = _Bookmark.Definition
        _newrow.StartTime = _Bookmark.StartTime
        _newrow.EndTime = _Bookmark.EndTime
        _newrow.Description = _Bookmark.Description
        _newrow.Length = _Bookmark.Length
        _newrow.Location = _Bookmark.Location
        _newrow.ListName = _Bookmark.ListName
        ' Each copied bookmark gets a new GUID string as its SchID instead of a value taken from
        ' the source row.
        _newrow.SchID = Guid.NewGuid.ToString
        Form2.SchedulersDataSet.Bookmarks.Rows.Add(_newrow)
      Next
      SchedulerDataSet.Bookmarks.Rows.Clear()
    End If

    If SchedulerDataSet.DailyScheduler.Rows.Count > 0 Then

      LabelControl1.Text = "Copying daily scheduler"
      Application.DoEvents()

      For Each _Daily As SchedulerDataSet.DailySchedulerRow In SchedulerDataSet.DailyScheduler.Rows
        Dim _newrow As SchedulersDataSet.DailySchedulerRow = Form2.SchedulersDataSet.DailyScheduler.NewDailySchedulerRow
        _newrow.Icon = _Daily.Icon
        _newrow.StartTime = _Daily.StartTime
        _newrow.UseDate = _Daily.UseDate
        _newrow.StartDate = _Daily.StartDate
        _newrow.UseTime = _Daily.UseTime
        _newrow.Location = _Daily.Location
        _newrow.ListName = _Daily.ListName
        _newrow.FileName = _Daily.FileName
        _newrow.Time = _Daily.Time
        ' Daily rows follow the same fresh-GUID rule as bookmarks.
        _newrow.SchID = Guid.NewGuid.ToString
        Form2.SchedulersDataSet.DailyScheduler.Rows.Add(_newrow)
      Next
      SchedulerDataSet.DailyScheduler.Rows.Clear()
    End If

    If SchedulerDataSet.Scheduler.Rows.Count > 0 Then

      LabelControl1.Text = "Copying playback scheduler"
      Application.DoEvents()

      For Each _Scheduler As SchedulerDataSet.SchedulerRow In SchedulerDataSet.Scheduler.Rows
        Dim _newrow As SchedulersDataSet.SchedulerRow = Form2.SchedulersDataSet.Scheduler.NewSchedulerRow
        _newrow.Icon = _Scheduler.Icon
        _newrow.File = _Scheduler.File
        _newrow.UseBookmark = _Scheduler.UseBookmark
        _newrow.Bookmark = _Scheduler.Bookmark
        _newrow.UseRepeat = _Scheduler.UseRepeat
        _newrow.ListName = _Scheduler.ListName
        _newrow.Location = _Scheduler.Location
        _newrow.Repeat = _Scheduler.Repeat
        _newrow.Time = _Scheduler.Time
        ' Playback rows also get a new GUID rather than a copied ID.
        _newrow.SchID = Guid.NewGuid.ToString
        Form2.SchedulersDataSet.Scheduler.Rows.Add(_newrow)
      Next
      SchedulerDataSet.Scheduler.Rows.Clear()
    End If

    ' These run once, after all four tables have been copied, each putting its outcome on the label.
    ' "Finished" follows only when all four were saved.
    If Form2.OleUpdateLists() And Form2.OleUpdateBookmarks() And Form2.OleUpdateDaily() And Form2.OleUpdateSched() Then
      ' This line is reached only if all four updates returned True. VB's And does not
      ' short-circuit, so every update was called whatever the others returned.
      LabelControl1.Text = "Finished"
    End If
  End Sub

  ''' <summary>
  ''' Loads all four source tables once, at startup. The button later copies only what was filled
  ''' here.
  ''' </summary>
  Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    On Error Resume Next
    ' If a Fill throws, its table stays empty; the label then shows why and Start stays off.
    Me.SchedulerTableAdapter.Fill(Me.SchedulerDataSet.Scheduler)
    Me.ListsTableAdapter.Fill(Me.SchedulerDataSet.Lists)
    Me.DailySchedulerTableAdapter.Fill(Me.SchedulerDataSet.DailyScheduler)
    Me.BookmarksTableAdapter.Fill(Me.SchedulerDataSet.Bookmarks)
    ' Err keeps the last error until it is cleared, so this one check covers a failure in any of
    ' the four Fills. If several fail, the label shows the last one.
    If Err.Number <> 0 Then
      LabelControl1.Text = Err.Description
      SimpleButton1.Enabled = False
    End If

  End Sub
End Class
