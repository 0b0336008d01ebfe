Partial Class License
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
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(License))
		Me.groupBox1 = New System.Windows.Forms.GroupBox
		Me.label6 = New System.Windows.Forms.Label
		Me.label5 = New System.Windows.Forms.Label
		Me.label3 = New System.Windows.Forms.Label
		Me.lnkWebsite = New System.Windows.Forms.LinkLabel
		Me.btnBuy = New System.Windows.Forms.Button
		Me.btnClose = New System.Windows.Forms.Button
		Me.txtCode = New System.Windows.Forms.TextBox
		Me.txtName = New System.Windows.Forms.TextBox
		Me.label2 = New System.Windows.Forms.Label
		Me.label1 = New System.Windows.Forms.Label
		Me.lblMessage = New System.Windows.Forms.Label
		Me.lblThankYou = New System.Windows.Forms.Label
		Me.pictureBox1 = New System.Windows.Forms.PictureBox
		Me.btnRegister = New System.Windows.Forms.Button
		Me.Button1 = New System.Windows.Forms.Button
		Me.Button2 = New System.Windows.Forms.Button
		Me.groupBox1.SuspendLayout()
		Me.SuspendLayout()
		'
		'groupBox1
		'
		Me.groupBox1.Controls.Add(Me.label6)
		Me.groupBox1.Controls.Add(Me.label5)
		Me.groupBox1.Controls.Add(Me.label3)
		Me.groupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.groupBox1.Location = New System.Drawing.Point(96, 144)
		Me.groupBox1.Name = "groupBox1"
		Me.groupBox1.Size = New System.Drawing.Size(568, 104)
		Me.groupBox1.TabIndex = 10
		Me.groupBox1.TabStop = False
		Me.groupBox1.Text = "Advantages of Registration"
		'
		'label6
		'
		Me.label6.Location = New System.Drawing.Point(24, 72)
		Me.label6.Name = "label6"
		Me.label6.Size = New System.Drawing.Size(328, 23)
		Me.label6.TabIndex = 3
		Me.label6.Text = "3. Use the full functionality of the program without restriction"
		'
		'label5
		'
		Me.label5.Location = New System.Drawing.Point(24, 48)
		Me.label5.Name = "label5"
		Me.label5.Size = New System.Drawing.Size(384, 23)
		Me.label5.TabIndex = 2
		Me.label5.Text = "2. Motivates us to add more and more features!"
		'
		'label3
		'
		Me.label3.Location = New System.Drawing.Point(24, 24)
		Me.label3.Name = "label3"
		Me.label3.Size = New System.Drawing.Size(360, 23)
		Me.label3.TabIndex = 0
		Me.label3.Text = "1. Free minor upgrades and discounted major upgrades"
		'
		'lnkWebsite
		'
		Me.lnkWebsite.Location = New System.Drawing.Point(16, 96)
		Me.lnkWebsite.Name = "lnkWebsite"
		Me.lnkWebsite.Size = New System.Drawing.Size(80, 23)
		Me.lnkWebsite.TabIndex = 7
		Me.lnkWebsite.TabStop = True
		Me.lnkWebsite.Text = "Visit Website"
		Me.lnkWebsite.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'btnBuy
		'
		Me.btnBuy.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnBuy.Location = New System.Drawing.Point(576, 264)
		Me.btnBuy.Name = "btnBuy"
		Me.btnBuy.Size = New System.Drawing.Size(88, 24)
		Me.btnBuy.TabIndex = 4
		Me.btnBuy.Text = "Buy Now!"
		'
		'btnClose
		'
		Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnClose.Location = New System.Drawing.Point(576, 328)
		Me.btnClose.Name = "btnClose"
		Me.btnClose.Size = New System.Drawing.Size(88, 24)
		Me.btnClose.TabIndex = 6
		Me.btnClose.Text = "Close"
		'
		'txtCode
		'
		Me.txtCode.Location = New System.Drawing.Point(96, 328)
		Me.txtCode.Name = "txtCode"
		Me.txtCode.Size = New System.Drawing.Size(296, 20)
		Me.txtCode.TabIndex = 3
		Me.txtCode.Text = ""
		'
		'txtName
		'
		Me.txtName.Location = New System.Drawing.Point(96, 280)
		Me.txtName.Name = "txtName"
		Me.txtName.Size = New System.Drawing.Size(296, 20)
		Me.txtName.TabIndex = 1
		Me.txtName.Text = ""
		'
		'label2
		'
		Me.label2.Location = New System.Drawing.Point(96, 312)
		Me.label2.Name = "label2"
		Me.label2.Size = New System.Drawing.Size(118, 23)
		Me.label2.TabIndex = 2
		Me.label2.Text = "Serial Number:"
		'
		'label1
		'
		Me.label1.Location = New System.Drawing.Point(96, 264)
		Me.label1.Name = "label1"
		Me.label1.Size = New System.Drawing.Size(120, 23)
		Me.label1.TabIndex = 0
		Me.label1.Text = "Serial Number Name:"
		'
		'lblMessage
		'
		Me.lblMessage.Location = New System.Drawing.Point(96, 48)
		Me.lblMessage.Name = "lblMessage"
		Me.lblMessage.Size = New System.Drawing.Size(568, 88)
		Me.lblMessage.TabIndex = 9
		Me.lblMessage.Text = "lblMessage"
		'
		'lblThankYou
		'
		Me.lblThankYou.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblThankYou.Location = New System.Drawing.Point(96, 16)
		Me.lblThankYou.Name = "lblThankYou"
		Me.lblThankYou.Size = New System.Drawing.Size(352, 23)
		Me.lblThankYou.TabIndex = 8
		Me.lblThankYou.Text = "lblThankYou"
		'
		'pictureBox1
		'
		Me.pictureBox1.Image = CType(resources.GetObject("pictureBox1.Image"), System.Drawing.Image)
		Me.pictureBox1.Location = New System.Drawing.Point(16, 16)
		Me.pictureBox1.Name = "pictureBox1"
		Me.pictureBox1.Size = New System.Drawing.Size(72, 72)
		Me.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
		Me.pictureBox1.TabIndex = 29
		Me.pictureBox1.TabStop = False
		'
		'btnRegister
		'
		Me.btnRegister.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnRegister.Location = New System.Drawing.Point(576, 296)
		Me.btnRegister.Name = "btnRegister"
		Me.btnRegister.Size = New System.Drawing.Size(88, 24)
		Me.btnRegister.TabIndex = 5
		Me.btnRegister.Text = "Register"
		'
		'Button1
		'
		Me.Button1.Location = New System.Drawing.Point(432, 272)
		Me.Button1.Name = "Button1"
		Me.Button1.TabIndex = 30
		Me.Button1.Text = "Gen Keys"
		Me.Button1.Visible = False
		'
		'Button2
		'
		Me.Button2.Location = New System.Drawing.Point(440, 320)
		Me.Button2.Name = "Button2"
		Me.Button2.TabIndex = 31
		Me.Button2.Text = "Button2"
		Me.Button2.Visible = False
		'
		'License
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(682, 368)
		Me.Controls.Add(Me.Button2)
		Me.Controls.Add(Me.Button1)
		Me.Controls.Add(Me.groupBox1)
		Me.Controls.Add(Me.lnkWebsite)
		Me.Controls.Add(Me.btnBuy)
		Me.Controls.Add(Me.btnClose)
		Me.Controls.Add(Me.txtCode)
		Me.Controls.Add(Me.txtName)
		Me.Controls.Add(Me.label2)
		Me.Controls.Add(Me.label1)
		Me.Controls.Add(Me.lblMessage)
		Me.Controls.Add(Me.lblThankYou)
		Me.Controls.Add(Me.pictureBox1)
		Me.Controls.Add(Me.btnRegister)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "License"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "License"
		Me.groupBox1.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
	Friend WithEvents groupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents label6 As System.Windows.Forms.Label
	Friend WithEvents label5 As System.Windows.Forms.Label
	Friend WithEvents label3 As System.Windows.Forms.Label
	Friend WithEvents lnkWebsite As System.Windows.Forms.LinkLabel
	Friend WithEvents btnBuy As System.Windows.Forms.Button
	Friend WithEvents btnClose As System.Windows.Forms.Button
	Friend WithEvents txtCode As System.Windows.Forms.TextBox
	Friend WithEvents txtName As System.Windows.Forms.TextBox
	Friend WithEvents label2 As System.Windows.Forms.Label
	Friend WithEvents label1 As System.Windows.Forms.Label
	Friend WithEvents lblMessage As System.Windows.Forms.Label
	Friend WithEvents lblThankYou As System.Windows.Forms.Label
	Friend WithEvents pictureBox1 As System.Windows.Forms.PictureBox
	Friend WithEvents btnRegister As System.Windows.Forms.Button
	Friend WithEvents Button1 As System.Windows.Forms.Button
	Friend WithEvents Button2 As System.Windows.Forms.Button
End Class
