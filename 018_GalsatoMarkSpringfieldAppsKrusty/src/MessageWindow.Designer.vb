<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MessageWindow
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
	Friend WithEvents lblMessage As System.Windows.Forms.Label
	Friend WithEvents prgOverall As System.Windows.Forms.ProgressBar
	Friend WithEvents prgCurrent As System.Windows.Forms.ProgressBar
	Friend WithEvents btnCancel As System.Windows.Forms.Button

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.lblMessage = New System.Windows.Forms.Label
		Me.prgOverall = New System.Windows.Forms.ProgressBar
		Me.prgCurrent = New System.Windows.Forms.ProgressBar
		Me.btnCancel = New System.Windows.Forms.Button
		Me.SuspendLayout()
		'
		'lblMessage
		'
		Me.lblMessage.Location = New System.Drawing.Point(16, 16)
		Me.lblMessage.Name = "lblMessage"
		Me.lblMessage.Size = New System.Drawing.Size(344, 40)
		Me.lblMessage.TabIndex = 0
		'
		'prgOverall
		'
		Me.prgOverall.Location = New System.Drawing.Point(16, 64)
		Me.prgOverall.Name = "prgOverall"
		Me.prgOverall.Size = New System.Drawing.Size(344, 16)
		Me.prgOverall.TabIndex = 1
		'
		'prgCurrent
		'
		Me.prgCurrent.Location = New System.Drawing.Point(16, 88)
		Me.prgCurrent.Name = "prgCurrent"
		Me.prgCurrent.Size = New System.Drawing.Size(344, 16)
		Me.prgCurrent.TabIndex = 2
		Me.prgCurrent.Visible = False
		'
		'btnCancel
		'
		Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnCancel.Location = New System.Drawing.Point(280, 112)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.Size = New System.Drawing.Size(80, 23)
		Me.btnCancel.TabIndex = 3
		Me.btnCancel.Text = "Cancel"
		'
		'MessageWindow
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(376, 144)
		Me.ControlBox = False
		Me.Controls.Add(Me.btnCancel)
		Me.Controls.Add(Me.prgCurrent)
		Me.Controls.Add(Me.prgOverall)
		Me.Controls.Add(Me.lblMessage)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "MessageWindow"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Message"
		Me.ResumeLayout(False)

	End Sub

End Class
