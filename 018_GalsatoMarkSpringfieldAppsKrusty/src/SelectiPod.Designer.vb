<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectiPod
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
	Friend WithEvents lblInstructions As System.Windows.Forms.Label
	Friend WithEvents lstiPods As System.Windows.Forms.ListBox
	Friend WithEvents btnOK As System.Windows.Forms.Button

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.lblInstructions = New System.Windows.Forms.Label
		Me.lstiPods = New System.Windows.Forms.ListBox
		Me.btnOK = New System.Windows.Forms.Button
		Me.SuspendLayout()
		'
		'lblInstructions
		'
		Me.lblInstructions.Location = New System.Drawing.Point(8, 8)
		Me.lblInstructions.Name = "lblInstructions"
		Me.lblInstructions.Size = New System.Drawing.Size(288, 24)
		Me.lblInstructions.TabIndex = 0
		Me.lblInstructions.Text = "More than one iPod is connected. Select the one to use."
		'
		'lstiPods
		'
		Me.lstiPods.Location = New System.Drawing.Point(8, 32)
		Me.lstiPods.Name = "lstiPods"
		Me.lstiPods.Size = New System.Drawing.Size(288, 95)
		Me.lstiPods.TabIndex = 1
		'
		'btnOK
		'
		Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
		Me.btnOK.Location = New System.Drawing.Point(216, 136)
		Me.btnOK.Name = "btnOK"
		Me.btnOK.Size = New System.Drawing.Size(80, 23)
		Me.btnOK.TabIndex = 2
		Me.btnOK.Text = "OK"
		'
		'SelectiPod
		'
		Me.AcceptButton = Me.btnOK
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(304, 168)
		Me.Controls.Add(Me.btnOK)
		Me.Controls.Add(Me.lstiPods)
		Me.Controls.Add(Me.lblInstructions)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "SelectiPod"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Select iPod"
		Me.ResumeLayout(False)

	End Sub

End Class
