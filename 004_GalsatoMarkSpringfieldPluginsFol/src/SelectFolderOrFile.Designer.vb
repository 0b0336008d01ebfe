<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectFolderOrFile
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnAddFiles As System.Windows.Forms.Button
    Friend WithEvents btnAddFolders As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnAddFiles = New System.Windows.Forms.Button
        Me.btnAddFolders = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(280, 56)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "You can add individual files or entire folders. If you add folders, all contents o" & _
            "f that folder will be copied to the iPod when synchronized."
        '
        'btnAddFiles
        '
        Me.btnAddFiles.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnAddFiles.Location = New System.Drawing.Point(16, 80)
        Me.btnAddFiles.Name = "btnAddFiles"
        Me.btnAddFiles.Size = New System.Drawing.Size(88, 23)
        Me.btnAddFiles.TabIndex = 1
        Me.btnAddFiles.Text = "Add Files..."
        '
        'btnAddFolders
        '
        Me.btnAddFolders.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnAddFolders.Location = New System.Drawing.Point(112, 80)
        Me.btnAddFolders.Name = "btnAddFolders"
        Me.btnAddFolders.Size = New System.Drawing.Size(88, 23)
        Me.btnAddFolders.TabIndex = 2
        Me.btnAddFolders.Text = "Add Folders..."
        '
        'btnCancel
        '
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(208, 80)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(88, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        '
        'SelectFolderOrFile
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(314, 120)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnAddFolders)
        Me.Controls.Add(Me.btnAddFiles)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SelectFolderOrFile"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add Folders or Files"
        Me.ResumeLayout(False)

    End Sub

End Class
