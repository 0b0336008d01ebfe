<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Settings
    Inherits Galsato.Mark.Springfield.Libraries.PluginLibrary.PluginSettingsControl

    'Control overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents label5 As System.Windows.Forms.Label
    Friend WithEvents label4 As System.Windows.Forms.Label
    Friend WithEvents chkRemoveMissing As System.Windows.Forms.CheckBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.chkRemoveMissing = New System.Windows.Forms.CheckBox
        Me.label4 = New System.Windows.Forms.Label
        Me.label5 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'chkRemoveMissing
        '
        Me.chkRemoveMissing.Location = New System.Drawing.Point(8, 8)
        Me.chkRemoveMissing.Name = "chkRemoveMissing"
        Me.chkRemoveMissing.Size = New System.Drawing.Size(312, 24)
        Me.chkRemoveMissing.TabIndex = 5
        Me.chkRemoveMissing.Text = "Remove files from iPod that have been removed from PC"
        '
        'label4
        '
        Me.label4.AutoSize = True
        Me.label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label4.Location = New System.Drawing.Point(24, 48)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(32, 16)
        Me.label4.TabIndex = 6
        Me.label4.Text = "Note:"
        '
        'label5
        '
        Me.label5.Location = New System.Drawing.Point(24, 64)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(304, 64)
        Me.label5.TabIndex = 7
        Me.label5.Text = "This setting has no effect on files that are backed up to other then the default d" & _
            "estination directory on the iPod. The files backed up to other directories will " & _
            "never be automatically deleted."
        '
        'Settings
        '
        Me.Controls.Add(Me.chkRemoveMissing)
        Me.Controls.Add(Me.label4)
        Me.Controls.Add(Me.label5)
        Me.Name = "Settings"
        Me.Size = New System.Drawing.Size(328, 136)
        Me.ResumeLayout(False)

    End Sub

End Class
