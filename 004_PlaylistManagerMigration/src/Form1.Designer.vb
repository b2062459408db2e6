<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl
        Me.SchedulerDataSet = New PlaylistManagerMigration.SchedulerDataSet
        Me.BookmarksBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.BookmarksTableAdapter = New PlaylistManagerMigration.SchedulerDataSetTableAdapters.BookmarksTableAdapter
        Me.DailySchedulerBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.DailySchedulerTableAdapter = New PlaylistManagerMigration.SchedulerDataSetTableAdapters.DailySchedulerTableAdapter
        Me.ListsBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.ListsTableAdapter = New PlaylistManagerMigration.SchedulerDataSetTableAdapters.ListsTableAdapter
        Me.SchedulerBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.SchedulerTableAdapter = New PlaylistManagerMigration.SchedulerDataSetTableAdapters.SchedulerTableAdapter
        CType(Me.SchedulerDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BookmarksBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DailySchedulerBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ListsBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SchedulerBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SimpleButton1
        '
        Me.SimpleButton1.Location = New System.Drawing.Point(20, 16)
        Me.SimpleButton1.Name = "SimpleButton1"
        Me.SimpleButton1.Size = New System.Drawing.Size(86, 32)
        Me.SimpleButton1.TabIndex = 1
        Me.SimpleButton1.Text = "Start"
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(24, 66)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(229, 13)
        Me.LabelControl1.TabIndex = 2
        Me.LabelControl1.Text = "This tool will upgrade your Schedulers Database"
        '
        'SchedulerDataSet
        '
        Me.SchedulerDataSet.DataSetName = "SchedulerDataSet"
        Me.SchedulerDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'BookmarksBindingSource
        '
        Me.BookmarksBindingSource.DataMember = "Bookmarks"
        Me.BookmarksBindingSource.DataSource = Me.SchedulerDataSet
        '
        'BookmarksTableAdapter
        '
        Me.BookmarksTableAdapter.ClearBeforeFill = True
        '
        'DailySchedulerBindingSource
        '
        Me.DailySchedulerBindingSource.DataMember = "DailyScheduler"
        Me.DailySchedulerBindingSource.DataSource = Me.SchedulerDataSet
        '
        'DailySchedulerTableAdapter
        '
        Me.DailySchedulerTableAdapter.ClearBeforeFill = True
        '
        'ListsBindingSource
        '
        Me.ListsBindingSource.DataMember = "Lists"
        Me.ListsBindingSource.DataSource = Me.SchedulerDataSet
        '
        'ListsTableAdapter
        '
        Me.ListsTableAdapter.ClearBeforeFill = True
        '
        'SchedulerBindingSource
        '
        Me.SchedulerBindingSource.DataMember = "Scheduler"
        Me.SchedulerBindingSource.DataSource = Me.SchedulerDataSet
        '
        'SchedulerTableAdapter
        '
        Me.SchedulerTableAdapter.ClearBeforeFill = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(479, 102)
        Me.Controls.Add(Me.LabelControl1)
        Me.Controls.Add(Me.SimpleButton1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Form1"
        Me.Text = "Ixvonix Software Data Migration"
        Me.TopMost = True
        CType(Me.SchedulerDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BookmarksBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DailySchedulerBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ListsBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SchedulerBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SchedulerDataSet As PlaylistManagerMigration.SchedulerDataSet
    Friend WithEvents BookmarksBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents BookmarksTableAdapter As PlaylistManagerMigration.SchedulerDataSetTableAdapters.BookmarksTableAdapter
    Friend WithEvents DailySchedulerBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents DailySchedulerTableAdapter As PlaylistManagerMigration.SchedulerDataSetTableAdapters.DailySchedulerTableAdapter
    Friend WithEvents ListsBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents ListsTableAdapter As PlaylistManagerMigration.SchedulerDataSetTableAdapters.ListsTableAdapter
    Friend WithEvents SchedulerBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents SchedulerTableAdapter As PlaylistManagerMigration.SchedulerDataSetTableAdapters.SchedulerTableAdapter

End Class
