<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form2
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.SchedulersDataSet = New PlaylistManagerMigration.SchedulersDataSet
        Me.BookmarksBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.BookmarksTableAdapter = New PlaylistManagerMigration.SchedulersDataSetTableAdapters.BookmarksTableAdapter
        Me.DailySchedulerBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.DailySchedulerTableAdapter = New PlaylistManagerMigration.SchedulersDataSetTableAdapters.DailySchedulerTableAdapter
        Me.ListsBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.ListsTableAdapter = New PlaylistManagerMigration.SchedulersDataSetTableAdapters.ListsTableAdapter
        Me.SchedulerBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.SchedulerTableAdapter = New PlaylistManagerMigration.SchedulersDataSetTableAdapters.SchedulerTableAdapter
        CType(Me.SchedulersDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BookmarksBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DailySchedulerBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ListsBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SchedulerBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SchedulersDataSet
        '
        Me.SchedulersDataSet.DataSetName = "SchedulersDataSet"
        Me.SchedulersDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'BookmarksBindingSource
        '
        Me.BookmarksBindingSource.DataMember = "Bookmarks"
        Me.BookmarksBindingSource.DataSource = Me.SchedulersDataSet
        '
        'BookmarksTableAdapter
        '
        Me.BookmarksTableAdapter.ClearBeforeFill = True
        '
        'DailySchedulerBindingSource
        '
        Me.DailySchedulerBindingSource.DataMember = "DailyScheduler"
        Me.DailySchedulerBindingSource.DataSource = Me.SchedulersDataSet
        '
        'DailySchedulerTableAdapter
        '
        Me.DailySchedulerTableAdapter.ClearBeforeFill = True
        '
        'ListsBindingSource
        '
        Me.ListsBindingSource.DataMember = "Lists"
        Me.ListsBindingSource.DataSource = Me.SchedulersDataSet
        '
        'ListsTableAdapter
        '
        Me.ListsTableAdapter.ClearBeforeFill = True
        '
        'SchedulerBindingSource
        '
        Me.SchedulerBindingSource.DataMember = "Scheduler"
        Me.SchedulerBindingSource.DataSource = Me.SchedulersDataSet
        '
        'SchedulerTableAdapter
        '
        Me.SchedulerTableAdapter.ClearBeforeFill = True
        '
        'Form2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(297, 42)
        Me.Name = "Form2"
        Me.Text = "Form2"
        CType(Me.SchedulersDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BookmarksBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DailySchedulerBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ListsBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SchedulerBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SchedulersDataSet As PlaylistManagerMigration.SchedulersDataSet
    Friend WithEvents BookmarksBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents BookmarksTableAdapter As PlaylistManagerMigration.SchedulersDataSetTableAdapters.BookmarksTableAdapter
    Friend WithEvents DailySchedulerBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents DailySchedulerTableAdapter As PlaylistManagerMigration.SchedulersDataSetTableAdapters.DailySchedulerTableAdapter
    Friend WithEvents ListsBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents ListsTableAdapter As PlaylistManagerMigration.SchedulersDataSetTableAdapters.ListsTableAdapter
    Friend WithEvents SchedulerBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents SchedulerTableAdapter As PlaylistManagerMigration.SchedulersDataSetTableAdapters.SchedulerTableAdapter
End Class
