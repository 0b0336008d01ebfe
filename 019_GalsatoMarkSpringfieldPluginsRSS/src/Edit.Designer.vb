Partial Class Edit
	Inherits System.Windows.Forms.Form

	Friend WithEvents txtURL As System.Windows.Forms.TextBox
	Friend WithEvents btnOK As System.Windows.Forms.Button
	Friend WithEvents txtDescription As System.Windows.Forms.TextBox
	Friend WithEvents lblURL As System.Windows.Forms.Label
	Friend WithEvents chkFullStory As System.Windows.Forms.CheckBox
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents label1 As System.Windows.Forms.Label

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

	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
     Me.chkFullStory = New System.Windows.Forms.CheckBox()
     Me.txtURL = New System.Windows.Forms.TextBox()
     Me.txtDescription = New System.Windows.Forms.TextBox()
     Me.label1 = New System.Windows.Forms.Label()
     Me.lblURL = New System.Windows.Forms.Label()
     Me.btnOK = New System.Windows.Forms.Button()
     Me.btnCancel = New System.Windows.Forms.Button()
     Me.SuspendLayout()
     '
     'chkFullStory
     '
     Me.chkFullStory.CheckAlign = System.Drawing.ContentAlignment.TopLeft
     Me.chkFullStory.FlatStyle = System.Windows.Forms.FlatStyle.System
     Me.chkFullStory.Location = New System.Drawing.Point(16, 112)
     Me.chkFullStory.Name = "chkFullStory"
     Me.chkFullStory.Size = New System.Drawing.Size(284, 57)
     Me.chkFullStory.TabIndex = 13
     Me.chkFullStory.Text = "Download the full story for each news item.  Turning this on will drastically incr" & _
     "ease the amount of time it takes to download the news feed."
     Me.chkFullStory.TextAlign = System.Drawing.ContentAlignment.TopLeft
     '
     'txtURL
     '
     Me.txtURL.Location = New System.Drawing.Point(16, 80)
     Me.txtURL.Name = "txtURL"
     Me.txtURL.Size = New System.Drawing.Size(328, 20)
     Me.txtURL.TabIndex = 12
     Me.txtURL.Text = ""
     '
     'txtDescription
     '
     Me.txtDescription.Location = New System.Drawing.Point(16, 32)
     Me.txtDescription.Name = "txtDescription"
     Me.txtDescription.Size = New System.Drawing.Size(328, 20)
     Me.txtDescription.TabIndex = 10
     Me.txtDescription.Text = ""
     '
     'label1
     '
     Me.label1.BackColor = System.Drawing.Color.Transparent
     Me.label1.Location = New System.Drawing.Point(16, 16)
     Me.label1.Name = "label1"
     Me.label1.Size = New System.Drawing.Size(145, 23)
     Me.label1.TabIndex = 9
     Me.label1.Text = "Name for RSS News Feed"
     '
     'lblURL
     '
     Me.lblURL.BackColor = System.Drawing.Color.Transparent
     Me.lblURL.Location = New System.Drawing.Point(16, 64)
     Me.lblURL.Name = "lblURL"
     Me.lblURL.Size = New System.Drawing.Size(145, 23)
     Me.lblURL.TabIndex = 11
     Me.lblURL.Text = "RSS News Feed URL"
     '
     'btnOK
     '
     Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
     Me.btnOK.Location = New System.Drawing.Point(264, 192)
     Me.btnOK.Name = "btnOK"
     Me.btnOK.Size = New System.Drawing.Size(72, 23)
     Me.btnOK.TabIndex = 15
     Me.btnOK.Text = "OK"
     '
     'btnCancel
     '
     Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
     Me.btnCancel.Location = New System.Drawing.Point(184, 192)
     Me.btnCancel.Name = "btnCancel"
     Me.btnCancel.Size = New System.Drawing.Size(72, 23)
     Me.btnCancel.TabIndex = 16
     Me.btnCancel.Text = "Cancel"
     '
     'Edit
     '
     Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
     Me.ClientSize = New System.Drawing.Size(360, 230)
     Me.Controls.Add(Me.txtURL)
     Me.Controls.Add(Me.txtDescription)
     Me.Controls.Add(Me.btnCancel)
     Me.Controls.Add(Me.btnOK)
     Me.Controls.Add(Me.lblURL)
     Me.Controls.Add(Me.label1)
     Me.Controls.Add(Me.chkFullStory)
     Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
     Me.MaximizeBox = False
     Me.MinimizeBox = False
     Me.Name = "Edit"
     Me.ShowInTaskbar = False
     Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
     Me.Text = "RSS News Edit"
     Me.ResumeLayout(False)

   End Sub

End Class
