Partial Class iTunesSettings
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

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

    Friend WithEvents tabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tpgPlaylist As System.Windows.Forms.TabPage
    Friend WithEvents txtPlaylist As System.Windows.Forms.TextBox
    Friend WithEvents label3 As System.Windows.Forms.Label
    Friend WithEvents label2 As System.Windows.Forms.Label
    Friend WithEvents tpgRetention As System.Windows.Forms.TabPage
    Friend WithEvents label5 As System.Windows.Forms.Label
    Friend WithEvents nudRetention As System.Windows.Forms.NumericUpDown
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents tpgBookmarks As System.Windows.Forms.TabPage
    Friend WithEvents chkConvertToBookmarkable As System.Windows.Forms.CheckBox
    Friend WithEvents label4 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.tabControl1 = New System.Windows.Forms.TabControl
        Me.tpgPlaylist = New System.Windows.Forms.TabPage
        Me.txtPlaylist = New System.Windows.Forms.TextBox
        Me.label3 = New System.Windows.Forms.Label
        Me.label2 = New System.Windows.Forms.Label
        Me.tpgRetention = New System.Windows.Forms.TabPage
        Me.label5 = New System.Windows.Forms.Label
        Me.nudRetention = New System.Windows.Forms.NumericUpDown
        Me.label1 = New System.Windows.Forms.Label
        Me.tpgBookmarks = New System.Windows.Forms.TabPage
        Me.chkConvertToBookmarkable = New System.Windows.Forms.CheckBox
        Me.label4 = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.tabControl1.SuspendLayout()
        Me.tpgPlaylist.SuspendLayout()
        Me.tpgRetention.SuspendLayout()
        CType(Me.nudRetention, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpgBookmarks.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabControl1
        '
        Me.tabControl1.Controls.Add(Me.tpgPlaylist)
        Me.tabControl1.Controls.Add(Me.tpgRetention)
        Me.tabControl1.Controls.Add(Me.tpgBookmarks)
        Me.tabControl1.Location = New System.Drawing.Point(16, 16)
        Me.tabControl1.Name = "tabControl1"
        Me.tabControl1.SelectedIndex = 0
        Me.tabControl1.Size = New System.Drawing.Size(312, 176)
        Me.tabControl1.TabIndex = 0
        '
        'tpgPlaylist
        '
        Me.tpgPlaylist.BackColor = System.Drawing.SystemColors.Window
        Me.tpgPlaylist.Controls.Add(Me.txtPlaylist)
        Me.tpgPlaylist.Controls.Add(Me.label3)
        Me.tpgPlaylist.Controls.Add(Me.label2)
        Me.tpgPlaylist.Location = New System.Drawing.Point(4, 22)
        Me.tpgPlaylist.Name = "tpgPlaylist"
        Me.tpgPlaylist.Size = New System.Drawing.Size(304, 150)
        Me.tpgPlaylist.TabIndex = 0
        Me.tpgPlaylist.Text = "Playlist"
        '
        'txtPlaylist
        '
        Me.txtPlaylist.Location = New System.Drawing.Point(16, 112)
        Me.txtPlaylist.Name = "txtPlaylist"
        Me.txtPlaylist.Size = New System.Drawing.Size(192, 20)
        Me.txtPlaylist.TabIndex = 2
        Me.txtPlaylist.Text = ""
        '
        'label3
        '
        Me.label3.Location = New System.Drawing.Point(16, 88)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(144, 23)
        Me.label3.TabIndex = 1
        Me.label3.Text = "Podcast Playlist Name"
        Me.label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'label2
        '
        Me.label2.Location = New System.Drawing.Point(16, 16)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(272, 64)
        Me.label2.TabIndex = 0
        Me.label2.Text = "When audio files get transferred for podcasts, they are automatically added to iT" & _
            "unes and added to a playlist. This allows you to easily locate the podcasts that" & _
            " have been downloaded on your iPod."
        '
        'tpgRetention
        '
        Me.tpgRetention.BackColor = System.Drawing.SystemColors.Window
        Me.tpgRetention.Controls.Add(Me.label5)
        Me.tpgRetention.Controls.Add(Me.nudRetention)
        Me.tpgRetention.Controls.Add(Me.label1)
        Me.tpgRetention.Location = New System.Drawing.Point(4, 22)
        Me.tpgRetention.Name = "tpgRetention"
        Me.tpgRetention.Size = New System.Drawing.Size(304, 150)
        Me.tpgRetention.TabIndex = 1
        Me.tpgRetention.Text = "Retention"
        Me.tpgRetention.Visible = False
        '
        'label5
        '
        Me.label5.Location = New System.Drawing.Point(104, 96)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(108, 16)
        Me.label5.TabIndex = 4
        Me.label5.Text = " (0 = indefinitely)"
        Me.label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'nudRetention
        '
        Me.nudRetention.Location = New System.Drawing.Point(24, 96)
        Me.nudRetention.Name = "nudRetention"
        Me.nudRetention.Size = New System.Drawing.Size(72, 20)
        Me.nudRetention.TabIndex = 3
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(16, 16)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(280, 72)
        Me.label1.TabIndex = 2
        Me.label1.Text = "You can select how many days you want to retain podcasts on your iPod.  After this" & _
            ", the next time you sync, the podcasts older than this will be removed from iTune" & _
            "s. This wil cause iTunes to remove the podcasts from your iPod when you next sync" & _
            " your iPod with iTunes."
        Me.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tpgBookmarks
        '
        Me.tpgBookmarks.BackColor = System.Drawing.SystemColors.Window
        Me.tpgBookmarks.Controls.Add(Me.chkConvertToBookmarkable)
        Me.tpgBookmarks.Controls.Add(Me.label4)
        Me.tpgBookmarks.Location = New System.Drawing.Point(4, 22)
        Me.tpgBookmarks.Name = "tpgBookmarks"
        Me.tpgBookmarks.Size = New System.Drawing.Size(304, 150)
        Me.tpgBookmarks.TabIndex = 2
        Me.tpgBookmarks.Text = "Bookmarks"
        Me.tpgBookmarks.Visible = False
        '
        'chkConvertToBookmarkable
        '
        Me.chkConvertToBookmarkable.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkConvertToBookmarkable.Location = New System.Drawing.Point(24, 96)
        Me.chkConvertToBookmarkable.Name = "chkConvertToBookmarkable"
        Me.chkConvertToBookmarkable.Size = New System.Drawing.Size(264, 24)
        Me.chkConvertToBookmarkable.TabIndex = 3
        Me.chkConvertToBookmarkable.Text = "Convert podcast audio files to support bookmarks"
        '
        'label4
        '
        Me.label4.Location = New System.Drawing.Point(16, 16)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(272, 72)
        Me.label4.TabIndex = 2
        Me.label4.Text = "Turning this on causes the iPod to set a bookmark when you stop ""reading,"" letti" & _
            "ng you pick up right where you left off. Note: Using this option will lengthen t" & _
            "he sync process as each podcast has to be converted to AAC format."
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(176, 208)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 23)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(256, 208)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 23)
        Me.btnOK.TabIndex = 7
        Me.btnOK.Text = "OK"
        '
        'iTunesSettings
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(346, 248)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.tabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "iTunesSettings"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "iTunes Settings"
        Me.tabControl1.ResumeLayout(False)
        Me.tpgPlaylist.ResumeLayout(False)
        Me.tpgRetention.ResumeLayout(False)
        CType(Me.nudRetention, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpgBookmarks.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
