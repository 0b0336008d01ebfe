Partial Class Edit
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents chkSubFolders As System.Windows.Forms.CheckBox
    Friend WithEvents txtPath As System.Windows.Forms.TextBox
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents lblURL As System.Windows.Forms.Label
    Friend WithEvents btnAdvanced As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.chkSubFolders = New System.Windows.Forms.CheckBox
        Me.txtPath = New System.Windows.Forms.TextBox
        Me.txtName = New System.Windows.Forms.TextBox
        Me.label1 = New System.Windows.Forms.Label
        Me.lblURL = New System.Windows.Forms.Label
        Me.btnAdvanced = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'chkSubFolders
        '
        Me.chkSubFolders.Location = New System.Drawing.Point(16, 176)
        Me.chkSubFolders.Name = "chkSubFolders"
        Me.chkSubFolders.Size = New System.Drawing.Size(216, 24)
        Me.chkSubFolders.TabIndex = 4
        Me.chkSubFolders.Text = "Include files from subfolders?"
        '
        'txtPath
        '
        Me.txtPath.Location = New System.Drawing.Point(16, 32)
        Me.txtPath.Multiline = True
        Me.txtPath.Name = "txtPath"
        Me.txtPath.ReadOnly = True
        Me.txtPath.Size = New System.Drawing.Size(328, 80)
        Me.txtPath.TabIndex = 1
        Me.txtPath.Text = ""
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(16, 144)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(328, 20)
        Me.txtName.TabIndex = 3
        Me.txtName.Text = ""
        '
        'label1
        '
        Me.label1.BackColor = System.Drawing.Color.Transparent
        Me.label1.Location = New System.Drawing.Point(16, 128)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(145, 23)
        Me.label1.TabIndex = 2
        Me.label1.Text = "Description for this item"
        '
        'lblURL
        '
        Me.lblURL.BackColor = System.Drawing.Color.Transparent
        Me.lblURL.Location = New System.Drawing.Point(16, 16)
        Me.lblURL.Name = "lblURL"
        Me.lblURL.Size = New System.Drawing.Size(256, 23)
        Me.lblURL.TabIndex = 0
        Me.lblURL.Text = "Folder or File to copy to your iPod"
        '
        'btnAdvanced
        '
        Me.btnAdvanced.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnAdvanced.Location = New System.Drawing.Point(16, 216)
        Me.btnAdvanced.Name = "btnAdvanced"
        Me.btnAdvanced.Size = New System.Drawing.Size(80, 23)
        Me.btnAdvanced.TabIndex = 5
        Me.btnAdvanced.Text = "Advanced..."
        '
        'btnCancel
        '
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(176, 216)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 23)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(264, 216)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 23)
        Me.btnOK.TabIndex = 7
        Me.btnOK.Text = "OK"
        '
        'Edit
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(362, 256)
        Me.Controls.Add(Me.btnAdvanced)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.chkSubFolders)
        Me.Controls.Add(Me.txtPath)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.lblURL)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Edit"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Folder/File Edit"
        Me.ResumeLayout(False)

    End Sub

End Class
