Partial Class Settings
    Inherits Galsato.Mark.Springfield.Libraries.PluginLibrary.PluginSettingsControl

    'UserControl1 overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents radBoth As System.Windows.Forms.RadioButton

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents radByMovie As System.Windows.Forms.RadioButton
    Friend WithEvents radByTheater As System.Windows.Forms.RadioButton
    Friend WithEvents label3 As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Friend WithEvents grpOrg As System.Windows.Forms.GroupBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.radBoth = New System.Windows.Forms.RadioButton
        Me.radByMovie = New System.Windows.Forms.RadioButton
        Me.radByTheater = New System.Windows.Forms.RadioButton
        Me.label3 = New System.Windows.Forms.Label
        Me.grpOrg = New System.Windows.Forms.GroupBox
        Me.grpOrg.SuspendLayout()
        Me.SuspendLayout()
        '
        'radBoth
        '
        Me.radBoth.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radBoth.Location = New System.Drawing.Point(32, 96)
        Me.radBoth.Name = "radBoth"
        Me.radBoth.TabIndex = 3
        Me.radBoth.Text = "Both"
        '
        'radByMovie
        '
        Me.radByMovie.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radByMovie.Location = New System.Drawing.Point(32, 72)
        Me.radByMovie.Name = "radByMovie"
        Me.radByMovie.Size = New System.Drawing.Size(232, 24)
        Me.radByMovie.TabIndex = 2
        Me.radByMovie.Text = "Organize showtimes by movie"
        '
        'radByTheater
        '
        Me.radByTheater.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radByTheater.Location = New System.Drawing.Point(32, 48)
        Me.radByTheater.Name = "radByTheater"
        Me.radByTheater.Size = New System.Drawing.Size(216, 24)
        Me.radByTheater.TabIndex = 1
        Me.radByTheater.Text = "Organize showtimes by theater"
        '
        'label3
        '
        Me.label3.Location = New System.Drawing.Point(16, 24)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(304, 32)
        Me.label3.TabIndex = 0
        Me.label3.Text = "How do you want the showtimes organized on your iPod?"
        '
        'grpOrg
        '
        Me.grpOrg.Controls.Add(Me.radBoth)
        Me.grpOrg.Controls.Add(Me.radByMovie)
        Me.grpOrg.Controls.Add(Me.radByTheater)
        Me.grpOrg.Controls.Add(Me.label3)
        Me.grpOrg.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpOrg.Location = New System.Drawing.Point(24, 24)
        Me.grpOrg.Name = "grpOrg"
        Me.grpOrg.Size = New System.Drawing.Size(360, 136)
        Me.grpOrg.TabIndex = 1
        Me.grpOrg.TabStop = False
        '
        'Settings
        '
        Me.Controls.Add(Me.grpOrg)
        Me.Name = "Settings"
        Me.Size = New System.Drawing.Size(400, 176)
        Me.grpOrg.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
