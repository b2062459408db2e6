''' <summary>
''' Loads the Scheduler, Lists, DailyScheduler and Bookmarks tables of the shared SchedulersDataSet
''' when the form opens, then lets callers write each table's edits back to the database. Each of
''' the four update functions follows the same steps: commit the binding source's pending edit, send
''' the table's changes through its adapter, then accept them. Each reports success or the exception
''' message in Form1.LabelControl1 and returns True only when no exception was raised. The tables
''' must be filled before any update function is called.
''' </summary>
Public Class Form2

    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Each adapter fills its own table in the shared dataset, and the update functions later
        ' write back whatever changed in these same tables.
        Me.SchedulerTableAdapter.Fill(Me.SchedulersDataSet.Scheduler)
        Me.ListsTableAdapter.Fill(Me.SchedulersDataSet.Lists)
        Me.DailySchedulerTableAdapter.Fill(Me.SchedulersDataSet.DailyScheduler)
        Me.BookmarksTableAdapter.Fill(Me.SchedulersDataSet.Bookmarks)

    End Sub

    Public Function OleUpdateBookmarks() As Boolean
        Dim err_flag As Boolean
        err_flag = False
        Try
            ' EndEdit moves a row still being edited in a bound control into the table, so that
            ' Update sees the edit and saves it.
            Me.BookmarksBindingSource.EndEdit()
            Me.BookmarksTableAdapter.Update(Me.SchedulersDataSet.Bookmarks)
            ' This runs only when Update did not throw, so rows stay marked as changed after a
            ' failed save.
            Me.SchedulersDataSet.Bookmarks.AcceptChanges()
        Catch myException As System.Data.DBConcurrencyException
            ' A concurrency failure, raised when an update or delete affects no rows, is handled
            ' the same way as any other exception: its message is shown in Form1's label.
            err_flag = True
            Form1.LabelControl1.Text = myException.Message
        Catch myException2 As Exception
            err_flag = True
            Form1.LabelControl1.Text = myException2.Message
        Finally
            ' The success text appears only when no exception set the error message.
            If err_flag = False Then Form1.LabelControl1.Text = "Bookmarks updated"
        End Try

        ' True means the save raised no exception.
        Return Not (err_flag)
    End Function

    Public Function OleUpdateDaily() As Boolean
        Dim err_flag As Boolean
        err_flag = False
        Try
            Me.DailySchedulerBindingSource.EndEdit()
            Me.DailySchedulerTableAdapter.Update(Me.SchedulersDataSet.DailyScheduler)
            Me.SchedulersDataSet.DailyScheduler.AcceptChanges()
        Catch myException As System.Data.DBConcurrencyException
            err_flag = True
            Form1.LabelControl1.Text = myException.Message
        Catch myException2 As Exception
            err_flag = True
            Form1.LabelControl1.Text = myException2.Message
        Finally
            If err_flag = False Then Form1.LabelControl1.Text = "Daily updated"
        End Try

        Return Not (err_flag)
    End Function

    Public Function OleUpdateSched() As Boolean
        Dim err_flag As Boolean
        err_flag = False
        Try
            Me.SchedulerBindingSource.EndEdit()
            Me.SchedulerTableAdapter.Update(Me.SchedulersDataSet.Scheduler)
            Me.SchedulersDataSet.Scheduler.AcceptChanges()
        Catch myException As System.Data.DBConcurrencyException
            err_flag = True
            Form1.LabelControl1.Text = myException.Message
        Catch myException2 As Exception
            err_flag = True
            Form1.LabelControl1.Text = myException2.Message
        Finally
            If err_flag = False Then Form1.LabelControl1.Text = " updated"
        End Try

        Return Not (err_flag)
    End Function

    Public Function OleUpdateLists() As Boolean
        Dim err_flag As Boolean
        err_flag = False
        Try
            Me.ListsBindingSource.EndEdit()
            Me.ListsTableAdapter.Update(Me.SchedulersDataSet.Lists)
            Me.SchedulersDataSet.Lists.AcceptChanges()
        Catch myException As System.Data.DBConcurrencyException
            err_flag = True
            Form1.LabelControl1.Text = myException.Message
        Catch myException2 As Exception
            err_flag = True
            Form1.LabelControl1.Text = myException2.Message
        Finally
            If err_flag = False Then Form1.LabelControl1.Text = "Lists updated"
        End Try

        Return Not (err_flag)
    End Function
End Class
