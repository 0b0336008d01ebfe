Partial Class Advanced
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
    Friend WithEvents grpDestinationFolder As System.Windows.Forms.GroupBox
    Friend WithEvents label3 As System.Windows.Forms.Label
    Friend WithEvents btnDefault As System.Windows.Forms.Button
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtDestination As System.Windows.Forms.TextBox
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents label2 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents fbdBrowse As System.Windows.Forms.FolderBrowserDialog
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.grpDestinationFolder = New System.Windows.Forms.GroupBox
        Me.label2 = New System.Windows.Forms.Label
        Me.label3 = New System.Windows.Forms.Label
        Me.btnDefault = New System.Windows.Forms.Button
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.txtDestination = New System.Windows.Forms.TextBox
        Me.label1 = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.fbdBrowse = New System.Windows.Forms.FolderBrowserDialog
        Me.grpDestinationFolder.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpDestinationFolder
        '
        Me.grpDestinationFolder.Controls.Add(Me.label2)
        Me.grpDestinationFolder.Controls.Add(Me.label3)
        Me.grpDestinationFolder.Controls.Add(Me.btnDefault)
        Me.grpDestinationFolder.Controls.Add(Me.btnBrowse)
        Me.grpDestinationFolder.Controls.Add(Me.txtDestination)
        Me.grpDestinationFolder.Controls.Add(Me.label1)
        Me.grpDestinationFolder.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpDestinationFolder.Location = New System.Drawing.Point(16, 16)
        Me.grpDestinationFolder.Name = "grpDestinationFolder"
        Me.grpDestinationFolder.Size = New System.Drawing.Size(488, 240)
        Me.grpDestinationFolder.TabIndex = 0
        Me.grpDestinationFolder.TabStop = False
        Me.grpDestinationFolder.Text = "Destination Folder"
        '
        'label2
        '
        Me.label2.Location = New System.Drawing.Point(24, 64)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(448, 32)
        Me.label2.TabIndex = 2
        Me.label2.Text = "If this is set to other than the default setting, the ""Clear iPod"" command will n" & _
        "ot remove the items transferred to the iPod for this item. "
        '
        'label3
        '
        Me.label3.AutoSize = True
        Me.label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label3.Location = New System.Drawing.Point(24, 48)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(32, 16)
        Me.label3.TabIndex = 1
        Me.label3.Text = "Note:"
        '
        'btnDefault
        '
        Me.btnDefault.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDefault.Location = New System.Drawing.Point(24, 200)
        Me.btnDefault.Name = "btnDefault"
        Me.btnDefault.Size = New System.Drawing.Size(104, 23)
        Me.btnDefault.TabIndex = 4
        Me.btnDefault.Text = "Set to Default"
        '
        'btnBrowse
        '
        Me.btnBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBrowse.Location = New System.Drawing.Point(392, 200)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(72, 23)
        Me.btnBrowse.TabIndex = 5
        Me.btnBrowse.Text = "Browse..."
        '
        'txtDestination
        '
        Me.txtDestination.Location = New System.Drawing.Point(24, 104)
        Me.txtDestination.MaxLength = 248
        Me.txtDestination.Multiline = True
        Me.txtDestination.Name = "txtDestination"
        Me.txtDestination.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDestination.Size = New System.Drawing.Size(440, 80)
        Me.txtDestination.TabIndex = 3
        Me.txtDestination.Text = ""
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(24, 24)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(456, 24)
        Me.label1.TabIndex = 0
        Me.label1.Text = "This is the folder on the iPod where the folders and files will be copied to for " & _
        "this item."
        '
        'btnCancel
        '
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(336, 272)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(424, 272)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 23)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        '
        'fbdBrowse
        '
        Me.fbdBrowse.Description = "Select the folder on the iPod where you want to place the files for this item."
        '
        'Advanced
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(522, 312)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.grpDestinationFolder)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Advanced"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Advanced Folder/File Settings"
        Me.grpDestinationFolder.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
