Imports Galsato.Mark.Springfield.Libraries.PluginLibrary

Partial Class Settings
    Inherits PluginSettingsControl

    Friend WithEvents chkFailMessage As System.Windows.Forms.CheckBox
    Friend WithEvents chkAppendDate As System.Windows.Forms.CheckBox
    Friend WithEvents nudPastDays As System.Windows.Forms.NumericUpDown
    Friend WithEvents label3 As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.chkFailMessage = New System.Windows.Forms.CheckBox()
        Me.chkAppendDate = New System.Windows.Forms.CheckBox()
        Me.nudPastDays = New System.Windows.Forms.NumericUpDown()
        Me.label3 = New System.Windows.Forms.Label()
        CType(Me.nudPastDays, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkFailMessage
        '
        Me.chkFailMessage.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkFailMessage.Location = New System.Drawing.Point(8, 96)
        Me.chkFailMessage.Name = "chkFailMessage"
        Me.chkFailMessage.Size = New System.Drawing.Size(352, 24)
        Me.chkFailMessage.TabIndex = 11
        Me.chkFailMessage.Text = "Display message if unable to export mail"
        '
        'chkAppendDate
        '
        Me.chkAppendDate.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.chkAppendDate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkAppendDate.Location = New System.Drawing.Point(8, 56)
        Me.chkAppendDate.Name = "chkAppendDate"
        Me.chkAppendDate.Size = New System.Drawing.Size(368, 32)
        Me.chkAppendDate.TabIndex = 10
        Me.chkAppendDate.Text = "Append date to beginning of mail title - this will cause your mail items to be so" & _
            "rted by date on the iPod"
        Me.chkAppendDate.TextAlign = System.Drawing.ContentAlignment.TopLeft
        '
        'nudPastDays
        '
        Me.nudPastDays.Location = New System.Drawing.Point(304, 8)
        Me.nudPastDays.Maximum = New Decimal(New Integer() {365, 0, 0, 0})
        Me.nudPastDays.Name = "nudPastDays"
        Me.nudPastDays.Size = New System.Drawing.Size(72, 20)
        Me.nudPastDays.TabIndex = 9
        '
        'label3
        '
        Me.label3.BackColor = System.Drawing.Color.Transparent
        Me.label3.ForeColor = System.Drawing.Color.Black
        Me.label3.Location = New System.Drawing.Point(8, 8)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(288, 32)
        Me.label3.TabIndex = 8
        Me.label3.Text = "Indicate how many days in the past to include mail from (0 indicates all)"
        '
        'Settings
        '
        Me.Controls.Add(Me.chkFailMessage)
        Me.Controls.Add(Me.chkAppendDate)
        Me.Controls.Add(Me.nudPastDays)
        Me.Controls.Add(Me.label3)
        Me.Name = "Settings"
        Me.Size = New System.Drawing.Size(384, 128)
        CType(Me.nudPastDays, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    'Settings overrides dispose to clean up the component list.
    Protected Overrides Overloads Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

End Class
