Partial Public Class Edit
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
	Friend WithEvents txtDescription As System.Windows.Forms.TextBox
	Friend WithEvents label3 As System.Windows.Forms.Label
	Friend WithEvents groupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents radImperial As System.Windows.Forms.RadioButton
	Friend WithEvents radMetric As System.Windows.Forms.RadioButton
	Friend WithEvents nudDays As System.Windows.Forms.NumericUpDown
	Friend WithEvents label1 As System.Windows.Forms.Label
	Friend WithEvents label15 As System.Windows.Forms.Label
	Friend WithEvents label16 As System.Windows.Forms.Label
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents btnOK As System.Windows.Forms.Button
	Friend WithEvents txtCode As System.Windows.Forms.TextBox
	Friend WithEvents label14 As System.Windows.Forms.Label
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.txtDescription = New System.Windows.Forms.TextBox
    Me.label3 = New System.Windows.Forms.Label
    Me.groupBox1 = New System.Windows.Forms.GroupBox
    Me.radImperial = New System.Windows.Forms.RadioButton
    Me.radMetric = New System.Windows.Forms.RadioButton
    Me.nudDays = New System.Windows.Forms.NumericUpDown
    Me.label1 = New System.Windows.Forms.Label
    Me.label15 = New System.Windows.Forms.Label
    Me.label16 = New System.Windows.Forms.Label
    Me.btnCancel = New System.Windows.Forms.Button
    Me.btnOK = New System.Windows.Forms.Button
    Me.txtCode = New System.Windows.Forms.TextBox
    Me.label14 = New System.Windows.Forms.Label
    Me.groupBox1.SuspendLayout()
    CType(Me.nudDays, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'txtDescription
    '
    Me.txtDescription.Location = New System.Drawing.Point(16, 80)
    Me.txtDescription.MaxLength = 50
    Me.txtDescription.Name = "txtDescription"
    Me.txtDescription.Size = New System.Drawing.Size(200, 20)
    Me.txtDescription.TabIndex = 3
    Me.txtDescription.Text = ""
    '
    'label3
    '
    Me.label3.Location = New System.Drawing.Point(16, 64)
    Me.label3.Name = "label3"
    Me.label3.Size = New System.Drawing.Size(200, 24)
    Me.label3.TabIndex = 2
    Me.label3.Text = "Description"
    '
    'groupBox1
    '
    Me.groupBox1.Controls.Add(Me.radImperial)
    Me.groupBox1.Controls.Add(Me.radMetric)
    Me.groupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.groupBox1.Location = New System.Drawing.Point(16, 144)
    Me.groupBox1.Name = "groupBox1"
    Me.groupBox1.Size = New System.Drawing.Size(408, 88)
    Me.groupBox1.TabIndex = 6
    Me.groupBox1.TabStop = False
    Me.groupBox1.Text = "Scale"
    '
    'radImperial
    '
    Me.radImperial.Checked = True
    Me.radImperial.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.radImperial.Location = New System.Drawing.Point(24, 48)
    Me.radImperial.Name = "radImperial"
    Me.radImperial.Size = New System.Drawing.Size(224, 24)
    Me.radImperial.TabIndex = 1
    Me.radImperial.TabStop = True
    Me.radImperial.Text = "Imperial ( fahrenheit, miles, mph, etc. )"
    '
    'radMetric
    '
    Me.radMetric.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.radMetric.Location = New System.Drawing.Point(24, 24)
    Me.radMetric.Name = "radMetric"
    Me.radMetric.Size = New System.Drawing.Size(200, 24)
    Me.radMetric.TabIndex = 0
    Me.radMetric.Text = "Metric ( celcius, meters, kph, etc. )"
    '
    'nudDays
    '
    Me.nudDays.Location = New System.Drawing.Point(104, 112)
    Me.nudDays.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
    Me.nudDays.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
    Me.nudDays.Name = "nudDays"
    Me.nudDays.Size = New System.Drawing.Size(56, 20)
    Me.nudDays.TabIndex = 5
    Me.nudDays.Value = New Decimal(New Integer() {3, 0, 0, 0})
    '
    'label1
    '
    Me.label1.Location = New System.Drawing.Point(16, 112)
    Me.label1.Name = "label1"
    Me.label1.Size = New System.Drawing.Size(100, 20)
    Me.label1.TabIndex = 4
    Me.label1.Text = "Forecast Days:"
    Me.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'label15
    '
    Me.label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.label15.Location = New System.Drawing.Point(248, 16)
    Me.label15.Name = "label15"
    Me.label15.Size = New System.Drawing.Size(168, 18)
    Me.label15.TabIndex = 20
    Me.label15.Text = "What is a Location Id?"
    Me.label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'label16
    '
    Me.label16.Location = New System.Drawing.Point(248, 32)
    Me.label16.Name = "label16"
    Me.label16.Size = New System.Drawing.Size(176, 104)
    Me.label16.TabIndex = 21
    Me.label16.Text = "Go to weather.com and get your local forecast. Then, look in the address line of " & _
        "your browser and note the value after the ""/local/"" text and before the question" & _
        " mark. That is your location id. This should look something like: GMXX0007"
    '
    'btnCancel
    '
    Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.btnCancel.Location = New System.Drawing.Point(272, 248)
    Me.btnCancel.Name = "btnCancel"
    Me.btnCancel.Size = New System.Drawing.Size(72, 23)
    Me.btnCancel.TabIndex = 7
    Me.btnCancel.Text = "Cancel"
    '
    'btnOK
    '
    Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
    Me.btnOK.Location = New System.Drawing.Point(352, 248)
    Me.btnOK.Name = "btnOK"
    Me.btnOK.Size = New System.Drawing.Size(72, 23)
    Me.btnOK.TabIndex = 8
    Me.btnOK.Text = "OK"
    '
    'txtCode
    '
    Me.txtCode.Location = New System.Drawing.Point(16, 32)
    Me.txtCode.MaxLength = 50
    Me.txtCode.Name = "txtCode"
    Me.txtCode.Size = New System.Drawing.Size(200, 20)
    Me.txtCode.TabIndex = 1
    Me.txtCode.Text = ""
    '
    'label14
    '
    Me.label14.Location = New System.Drawing.Point(16, 16)
    Me.label14.Name = "label14"
    Me.label14.Size = New System.Drawing.Size(176, 24)
    Me.label14.TabIndex = 0
    Me.label14.Text = "Zip code (US only) or location id"
    '
    'Edit
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.ClientSize = New System.Drawing.Size(442, 288)
    Me.Controls.Add(Me.txtDescription)
    Me.Controls.Add(Me.label3)
    Me.Controls.Add(Me.groupBox1)
    Me.Controls.Add(Me.nudDays)
    Me.Controls.Add(Me.label1)
    Me.Controls.Add(Me.label15)
    Me.Controls.Add(Me.label16)
    Me.Controls.Add(Me.btnCancel)
    Me.Controls.Add(Me.btnOK)
    Me.Controls.Add(Me.txtCode)
    Me.Controls.Add(Me.label14)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "Edit"
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "Weather Edit"
    Me.groupBox1.ResumeLayout(False)
    CType(Me.nudDays, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub

#End Region

End Class
