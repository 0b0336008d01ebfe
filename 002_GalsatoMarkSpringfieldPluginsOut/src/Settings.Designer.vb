Partial Class Settings
    Inherits Galsato.Mark.Springfield.Libraries.PluginLibrary.PluginSettingsControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents label3 As System.Windows.Forms.Label
    Friend WithEvents nudFutureDays As System.Windows.Forms.NumericUpDown
    Friend WithEvents grpFuture As System.Windows.Forms.GroupBox
    Friend WithEvents chkIncludePastAppointments As System.Windows.Forms.CheckBox
    Friend WithEvents label2 As System.Windows.Forms.Label
    Friend WithEvents nudPastDays As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkSingleFiles As System.Windows.Forms.CheckBox
    Friend WithEvents chkIncludeRecurringAppointments As System.Windows.Forms.CheckBox
    Friend WithEvents chkFailMessage As System.Windows.Forms.CheckBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.label3 = New System.Windows.Forms.Label()
        Me.nudFutureDays = New System.Windows.Forms.NumericUpDown()
        Me.grpFuture = New System.Windows.Forms.GroupBox()
        Me.label2 = New System.Windows.Forms.Label()
        Me.chkIncludePastAppointments = New System.Windows.Forms.CheckBox()
        Me.nudPastDays = New System.Windows.Forms.NumericUpDown()
        Me.chkIncludeRecurringAppointments = New System.Windows.Forms.CheckBox()
        Me.chkSingleFiles = New System.Windows.Forms.CheckBox()
        Me.chkFailMessage = New System.Windows.Forms.CheckBox()
        CType(Me.nudFutureDays, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpFuture.SuspendLayout()
        CType(Me.nudPastDays, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'label3
        '
        Me.label3.BackColor = System.Drawing.Color.Transparent
        Me.label3.ForeColor = System.Drawing.Color.Black
        Me.label3.Location = New System.Drawing.Point(24, 24)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(256, 32)
        Me.label3.TabIndex = 2
        Me.label3.Text = "Indicate how many days in the future to include appointments from (0 indicates al" & _
            "l)"
        '
        'nudFutureDays
        '
        Me.nudFutureDays.Location = New System.Drawing.Point(296, 24)
        Me.nudFutureDays.Maximum = New Decimal(New Integer() {365, 0, 0, 0})
        Me.nudFutureDays.Name = "nudFutureDays"
        Me.nudFutureDays.Size = New System.Drawing.Size(64, 20)
        Me.nudFutureDays.TabIndex = 3
        '
        'grpFuture
        '
        Me.grpFuture.Controls.Add(Me.label3)
        Me.grpFuture.Controls.Add(Me.nudFutureDays)
        Me.grpFuture.Controls.Add(Me.label2)
        Me.grpFuture.Controls.Add(Me.chkIncludePastAppointments)
        Me.grpFuture.Controls.Add(Me.nudPastDays)
        Me.grpFuture.Controls.Add(Me.chkIncludeRecurringAppointments)
        Me.grpFuture.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpFuture.Location = New System.Drawing.Point(8, 8)
        Me.grpFuture.Name = "grpFuture"
        Me.grpFuture.Size = New System.Drawing.Size(376, 168)
        Me.grpFuture.TabIndex = 0
        Me.grpFuture.TabStop = False
        Me.grpFuture.Text = "Appointments to Include"
        '
        'label2
        '
        Me.label2.BackColor = System.Drawing.Color.Transparent
        Me.label2.ForeColor = System.Drawing.Color.Black
        Me.label2.Location = New System.Drawing.Point(48, 88)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(232, 32)
        Me.label2.TabIndex = 7
        Me.label2.Text = "Indicate how many days in the past to include appointments from (0 indicates all)" & _
            ""
        '
        'chkIncludePastAppointments
        '
        Me.chkIncludePastAppointments.Checked = True
        Me.chkIncludePastAppointments.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIncludePastAppointments.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkIncludePastAppointments.Location = New System.Drawing.Point(24, 64)
        Me.chkIncludePastAppointments.Name = "chkIncludePastAppointments"
        Me.chkIncludePastAppointments.Size = New System.Drawing.Size(152, 24)
        Me.chkIncludePastAppointments.TabIndex = 6
        Me.chkIncludePastAppointments.Text = "Include past appointments"
        '
        'nudPastDays
        '
        Me.nudPastDays.Location = New System.Drawing.Point(296, 88)
        Me.nudPastDays.Maximum = New Decimal(New Integer() {365, 0, 0, 0})
        Me.nudPastDays.Name = "nudPastDays"
        Me.nudPastDays.Size = New System.Drawing.Size(64, 20)
        Me.nudPastDays.TabIndex = 8
        Me.nudPastDays.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'chkIncludeRecurringAppointments
        '
        Me.chkIncludeRecurringAppointments.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkIncludeRecurringAppointments.Location = New System.Drawing.Point(24, 128)
        Me.chkIncludeRecurringAppointments.Name = "chkIncludeRecurringAppointments"
        Me.chkIncludeRecurringAppointments.Size = New System.Drawing.Size(224, 24)
        Me.chkIncludeRecurringAppointments.TabIndex = 9
        Me.chkIncludeRecurringAppointments.Text = "Include recurring appointments"
        '
        'chkSingleFiles
        '
        Me.chkSingleFiles.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkSingleFiles.Location = New System.Drawing.Point(32, 192)
        Me.chkSingleFiles.Name = "chkSingleFiles"
        Me.chkSingleFiles.Size = New System.Drawing.Size(288, 24)
        Me.chkSingleFiles.TabIndex = 10
        Me.chkSingleFiles.Text = "Save each appointment as an individual file"
        '
        'chkFailMessage
        '
        Me.chkFailMessage.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkFailMessage.Location = New System.Drawing.Point(32, 224)
        Me.chkFailMessage.Name = "chkFailMessage"
        Me.chkFailMessage.Size = New System.Drawing.Size(288, 24)
        Me.chkFailMessage.TabIndex = 11
        Me.chkFailMessage.Text = "Display message if unable to export appointment"
        '
        'Settings
        '
        Me.Controls.Add(Me.chkSingleFiles)
        Me.Controls.Add(Me.chkFailMessage)
        Me.Controls.Add(Me.grpFuture)
        Me.Name = "Settings"
        Me.Size = New System.Drawing.Size(392, 256)
        CType(Me.nudFutureDays, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpFuture.ResumeLayout(False)
        CType(Me.nudPastDays, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
