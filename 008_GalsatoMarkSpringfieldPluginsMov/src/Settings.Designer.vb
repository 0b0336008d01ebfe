Imports Galsato.Mark.Springfield.Libraries.PluginLibrary

Partial Class Settings
    Inherits PluginSettingsControl

    'Component overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents radBoth As System.Windows.Forms.RadioButton
    Friend WithEvents radByMovie As System.Windows.Forms.RadioButton
    Friend WithEvents radByTheater As System.Windows.Forms.RadioButton
    Friend WithEvents label3 As System.Windows.Forms.Label
    Friend WithEvents nudDays As System.Windows.Forms.NumericUpDown
    Friend WithEvents label2 As System.Windows.Forms.Label
    Friend WithEvents grpOrg As System.Windows.Forms.GroupBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.radBoth = New System.Windows.Forms.RadioButton()
        Me.radByMovie = New System.Windows.Forms.RadioButton()
        Me.radByTheater = New System.Windows.Forms.RadioButton()
        Me.label3 = New System.Windows.Forms.Label()
        Me.nudDays = New System.Windows.Forms.NumericUpDown()
        Me.label2 = New System.Windows.Forms.Label()
        Me.grpOrg = New System.Windows.Forms.GroupBox()
        CType(Me.nudDays, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpOrg.SuspendLayout()
        Me.SuspendLayout()
        ' 
        ' radBoth
        ' 
        Me.radBoth.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radBoth.Location = New System.Drawing.Point(48, 96)
        Me.radBoth.Name = "radBoth"
        Me.radBoth.TabIndex = 15
        Me.radBoth.Text = "Both"
        ' 
        ' radByMovie
        ' 
        Me.radByMovie.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radByMovie.Location = New System.Drawing.Point(48, 72)
        Me.radByMovie.Name = "radByMovie"
        Me.radByMovie.Size = New System.Drawing.Size(232, 24)
        Me.radByMovie.TabIndex = 14
        Me.radByMovie.Text = "Organize showtimes by movie"
        ' 
        ' radByTheater
        ' 
        Me.radByTheater.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radByTheater.Location = New System.Drawing.Point(48, 48)
        Me.radByTheater.Name = "radByTheater"
        Me.radByTheater.Size = New System.Drawing.Size(216, 24)
        Me.radByTheater.TabIndex = 13
        Me.radByTheater.Text = "Organize showtimes by theater"
        ' 
        ' label3
        ' 
        Me.label3.Location = New System.Drawing.Point(24, 24)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(304, 32)
        Me.label3.TabIndex = 12
        Me.label3.Text = "How do you want the showtimes organized on your iPod?"
        ' 
        ' nudDays
        ' 
        Me.nudDays.Location = New System.Drawing.Point(288, 24)
        Me.nudDays.Maximum = New Decimal(New Integer() {14, 0, 0, 0})
        Me.nudDays.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudDays.Name = "nudDays"
        Me.nudDays.Size = New System.Drawing.Size(56, 20)
        Me.nudDays.TabIndex = 1
        Me.nudDays.Value = New Decimal(New Integer() {1, 0, 0, 0})
        ' 
        ' label2
        ' 
        Me.label2.Location = New System.Drawing.Point(16, 24)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(272, 24)
        Me.label2.TabIndex = 0
        Me.label2.Text = "Number of days for which to download showtimes:"
        ' 
        ' grpOrg
        ' 
        Me.grpOrg.Controls.Add(Me.radByMovie)
        Me.grpOrg.Controls.Add(Me.radByTheater)
        Me.grpOrg.Controls.Add(Me.radBoth)
        Me.grpOrg.Controls.Add(Me.label3)
        Me.grpOrg.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpOrg.Location = New System.Drawing.Point(16, 64)
        Me.grpOrg.Name = "grpOrg"
        Me.grpOrg.Size = New System.Drawing.Size(344, 136)
        Me.grpOrg.TabIndex = 2
        Me.grpOrg.TabStop = False
        ' 
        ' Settings
        ' 
        Me.Controls.Add(Me.grpOrg)
        Me.Controls.Add(Me.nudDays)
        Me.Controls.Add(Me.label2)
        Me.Name = "Settings"
        Me.Size = New System.Drawing.Size(376, 216)
        CType(Me.nudDays, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpOrg.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
