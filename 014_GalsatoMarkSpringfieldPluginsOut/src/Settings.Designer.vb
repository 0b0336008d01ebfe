<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Settings
    Inherits Galsato.Mark.Springfield.Libraries.PluginLibrary.PluginSettingsControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents chkAppendDate As System.Windows.Forms.CheckBox
    Friend WithEvents chkFailMessage As System.Windows.Forms.CheckBox
    Friend WithEvents chkSingleFiles As System.Windows.Forms.CheckBox
    Friend WithEvents chkIncludeCompletedTasks As System.Windows.Forms.CheckBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.chkAppendDate = New System.Windows.Forms.CheckBox
        Me.chkFailMessage = New System.Windows.Forms.CheckBox
        Me.chkSingleFiles = New System.Windows.Forms.CheckBox
        Me.chkIncludeCompletedTasks = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'chkAppendDate
        '
        Me.chkAppendDate.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkAppendDate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAppendDate.Location = New System.Drawing.Point(8, 104)
        Me.chkAppendDate.Name = "chkAppendDate"
        Me.chkAppendDate.Size = New System.Drawing.Size(376, 32)
        Me.chkAppendDate.TabIndex = 9
        Me.chkAppendDate.Text = "Append date to beginning of title - this will cause the tasks to be sorted by date on the iPod"
        Me.chkAppendDate.TextAlign = System.Drawing.ContentAlignment.TopLeft
        '
        'chkFailMessage
        '
        Me.chkFailMessage.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkFailMessage.Location = New System.Drawing.Point(8, 72)
        Me.chkFailMessage.Name = "chkFailMessage"
        Me.chkFailMessage.Size = New System.Drawing.Size(240, 24)
        Me.chkFailMessage.TabIndex = 8
        Me.chkFailMessage.Text = "Display message if unable to export task"
        '
        'chkSingleFiles
        '
        Me.chkSingleFiles.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkSingleFiles.Location = New System.Drawing.Point(8, 40)
        Me.chkSingleFiles.Name = "chkSingleFiles"
        Me.chkSingleFiles.Size = New System.Drawing.Size(240, 24)
        Me.chkSingleFiles.TabIndex = 7
        Me.chkSingleFiles.Text = "Save each task as an individual file"
        '
        'chkIncludeCompletedTasks
        '
        Me.chkIncludeCompletedTasks.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkIncludeCompletedTasks.Location = New System.Drawing.Point(8, 8)
        Me.chkIncludeCompletedTasks.Name = "chkIncludeCompletedTasks"
        Me.chkIncludeCompletedTasks.Size = New System.Drawing.Size(168, 24)
        Me.chkIncludeCompletedTasks.TabIndex = 6
        Me.chkIncludeCompletedTasks.Text = "Include completed tasks"
        '
        'Settings
        '
        Me.Controls.Add(Me.chkAppendDate)
        Me.Controls.Add(Me.chkFailMessage)
        Me.Controls.Add(Me.chkSingleFiles)
        Me.Controls.Add(Me.chkIncludeCompletedTasks)
        Me.Name = "Settings"
        Me.Size = New System.Drawing.Size(392, 144)
        Me.ResumeLayout(False)

    End Sub

End Class
