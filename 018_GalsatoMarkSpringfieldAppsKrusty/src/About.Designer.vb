Option Explicit On

Partial Class About
	Inherits System.Windows.Forms.Form
	Friend WithEvents lblRegistration As System.Windows.Forms.Label
	Friend WithEvents btnClose As System.Windows.Forms.Button
	Friend WithEvents lnkWeb As System.Windows.Forms.LinkLabel
	Friend WithEvents lblCopyright As System.Windows.Forms.Label
	Friend WithEvents lblVersion As System.Windows.Forms.Label
   Friend WithEvents lblProductName As System.Windows.Forms.Label
	Friend WithEvents pictureBox1 As System.Windows.Forms.PictureBox
	Friend WithEvents lblDescription As System.Windows.Forms.Label
	Private components As System.ComponentModel.IContainer

	''' <summary>
	''' Clean up any resources being used.
	''' </summary>
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	#Region "Windows Form Designer generated code"
	'/ <summary>
	'/ Required method for Designer support - do not modify
	'/ the contents of this method with the code editor.
	'/ </summary>
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(About))
		Me.lblRegistration = New System.Windows.Forms.Label
		Me.btnClose = New System.Windows.Forms.Button
		Me.lnkWeb = New System.Windows.Forms.LinkLabel
		Me.lblCopyright = New System.Windows.Forms.Label
		Me.lblVersion = New System.Windows.Forms.Label
		Me.lblProductName = New System.Windows.Forms.Label
		Me.pictureBox1 = New System.Windows.Forms.PictureBox
		Me.lblDescription = New System.Windows.Forms.Label
		Me.SuspendLayout()
		'
		'lblRegistration
		'
		Me.lblRegistration.BackColor = System.Drawing.Color.Transparent
		Me.lblRegistration.ForeColor = System.Drawing.Color.Black
		Me.lblRegistration.Location = New System.Drawing.Point(96, 104)
		Me.lblRegistration.Name = "lblRegistration"
		Me.lblRegistration.Size = New System.Drawing.Size(416, 23)
		Me.lblRegistration.TabIndex = 4
		Me.lblRegistration.Text = "lblRegistration"
		'
		'btnClose
		'
		Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnClose.Location = New System.Drawing.Point(424, 248)
		Me.btnClose.Name = "btnClose"
		Me.btnClose.Size = New System.Drawing.Size(88, 23)
		Me.btnClose.TabIndex = 0
		Me.btnClose.Text = "Close"
		'
		'lnkWeb
		'
		Me.lnkWeb.BackColor = System.Drawing.Color.Transparent
		Me.lnkWeb.ForeColor = System.Drawing.Color.Black
		Me.lnkWeb.Location = New System.Drawing.Point(96, 248)
		Me.lnkWeb.Name = "lnkWeb"
		Me.lnkWeb.Size = New System.Drawing.Size(128, 24)
		Me.lnkWeb.TabIndex = 6
		Me.lnkWeb.TabStop = True
		Me.lnkWeb.Text = "{0} Website"
		'
		'lblCopyright
		'
		Me.lblCopyright.BackColor = System.Drawing.Color.Transparent
		Me.lblCopyright.ForeColor = System.Drawing.Color.Black
		Me.lblCopyright.Location = New System.Drawing.Point(96, 80)
		Me.lblCopyright.Name = "lblCopyright"
		Me.lblCopyright.Size = New System.Drawing.Size(424, 24)
		Me.lblCopyright.TabIndex = 3
		Me.lblCopyright.Text = "lblCopyright"
		'
		'lblVersion
		'
		Me.lblVersion.BackColor = System.Drawing.Color.Transparent
		Me.lblVersion.ForeColor = System.Drawing.Color.Black
		Me.lblVersion.Location = New System.Drawing.Point(96, 56)
		Me.lblVersion.Name = "lblVersion"
		Me.lblVersion.Size = New System.Drawing.Size(275, 23)
		Me.lblVersion.TabIndex = 2
		Me.lblVersion.Text = "lblVersion"
		'
		'lblProductName
		'
		Me.lblProductName.BackColor = System.Drawing.Color.Transparent
		Me.lblProductName.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblProductName.ForeColor = System.Drawing.Color.Black
		Me.lblProductName.Location = New System.Drawing.Point(96, 16)
		Me.lblProductName.Name = "lblProductName"
		Me.lblProductName.Size = New System.Drawing.Size(416, 32)
		Me.lblProductName.TabIndex = 1
		Me.lblProductName.Text = "lblProductName"
		'
		'pictureBox1
		'
		Me.pictureBox1.BackColor = System.Drawing.Color.Transparent
		Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
		Me.pictureBox1.Location = New System.Drawing.Point(16, 16)
		Me.pictureBox1.Name = "pictureBox1"
		Me.pictureBox1.Size = New System.Drawing.Size(72, 72)
		Me.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
		Me.pictureBox1.TabIndex = 56
		Me.pictureBox1.TabStop = False
		'
		'lblDescription
		'
		Me.lblDescription.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.lblDescription.Location = New System.Drawing.Point(96, 128)
		Me.lblDescription.Name = "lblDescription"
		Me.lblDescription.Size = New System.Drawing.Size(416, 112)
		Me.lblDescription.TabIndex = 5
		Me.lblDescription.Text = "lblDescription"
		'
		'About
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.BackColor = System.Drawing.SystemColors.Window
		Me.ClientSize = New System.Drawing.Size(530, 288)
		Me.Controls.Add(Me.lblDescription)
		Me.Controls.Add(Me.lblRegistration)
		Me.Controls.Add(Me.btnClose)
		Me.Controls.Add(Me.lnkWeb)
		Me.Controls.Add(Me.lblCopyright)
		Me.Controls.Add(Me.lblVersion)
		Me.Controls.Add(Me.lblProductName)
		Me.Controls.Add(Me.pictureBox1)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "About"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "About"
		Me.ResumeLayout(False)

	End Sub
	#End Region

End Class
