Partial Class Settings
    Inherits Galsato.Mark.Springfield.Libraries.PluginLibrary.PluginSettingsControl

    'UserControl overrides dispose to clean up the component list.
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
    Friend WithEvents radUSA As System.Windows.Forms.RadioButton
    Friend WithEvents radCanada As System.Windows.Forms.RadioButton
    Friend WithEvents lblCountry As System.Windows.Forms.Label
    Friend WithEvents grpCountry As System.Windows.Forms.GroupBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.radUSA = New System.Windows.Forms.RadioButton
        Me.radCanada = New System.Windows.Forms.RadioButton
        Me.lblCountry = New System.Windows.Forms.Label
        Me.grpCountry = New System.Windows.Forms.GroupBox
        Me.grpCountry.SuspendLayout()
        Me.SuspendLayout()
        '
        'radUSA
        '
        Me.radUSA.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radUSA.Location = New System.Drawing.Point(32, 48)
        Me.radUSA.Name = "radUSA"
        Me.radUSA.Size = New System.Drawing.Size(216, 24)
        Me.radUSA.TabIndex = 1
        Me.radUSA.Text = "United States"
        '
        'radCanada
        '
        Me.radCanada.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radCanada.Location = New System.Drawing.Point(32, 72)
        Me.radCanada.Name = "radCanada"
        Me.radCanada.Size = New System.Drawing.Size(216, 24)
        Me.radCanada.TabIndex = 2
        Me.radCanada.Text = "Canada"
        '
        'lblCountry
        '
        Me.lblCountry.Location = New System.Drawing.Point(16, 24)
        Me.lblCountry.Name = "lblCountry"
        Me.lblCountry.Size = New System.Drawing.Size(304, 24)
        Me.lblCountry.TabIndex = 0
        Me.lblCountry.Text = "Which country should new addresses be in?"
        '
        'grpCountry
        '
        Me.grpCountry.Controls.Add(Me.radUSA)
        Me.grpCountry.Controls.Add(Me.radCanada)
        Me.grpCountry.Controls.Add(Me.lblCountry)
        Me.grpCountry.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpCountry.Location = New System.Drawing.Point(24, 24)
        Me.grpCountry.Name = "grpCountry"
        Me.grpCountry.Size = New System.Drawing.Size(360, 112)
        Me.grpCountry.TabIndex = 1
        Me.grpCountry.TabStop = False
        Me.grpCountry.Text = "Default Country"
        '
        'Settings
        '
        Me.Controls.Add(Me.grpCountry)
        Me.Name = "Settings"
        Me.Size = New System.Drawing.Size(408, 160)
        Me.grpCountry.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
