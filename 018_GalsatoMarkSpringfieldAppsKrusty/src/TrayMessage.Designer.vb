<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TrayMessage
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
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents chkDoNotDisplay As System.Windows.Forms.CheckBox
    Friend WithEvents label2 As System.Windows.Forms.Label
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents picIcon As System.Windows.Forms.PictureBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(TrayMessage))
        Me.btnOK = New System.Windows.Forms.Button
        Me.chkDoNotDisplay = New System.Windows.Forms.CheckBox
        Me.label2 = New System.Windows.Forms.Label
        Me.picIcon = New System.Windows.Forms.PictureBox
        Me.label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(264, 128)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 9
        Me.btnOK.Text = "OK"
        '
        'chkDoNotDisplay
        '
        Me.chkDoNotDisplay.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkDoNotDisplay.Location = New System.Drawing.Point(32, 128)
        Me.chkDoNotDisplay.Name = "chkDoNotDisplay"
        Me.chkDoNotDisplay.Size = New System.Drawing.Size(200, 24)
        Me.chkDoNotDisplay.TabIndex = 8
        Me.chkDoNotDisplay.Text = "Do not display this message again"
        '
        'label2
        '
        Me.label2.Location = New System.Drawing.Point(64, 72)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(280, 40)
        Me.label2.TabIndex = 7
        Me.label2.Text = "To completely close PodPlus, right-click on the tray icon (by the system clock) a" & _
            "nd select Exit."
        '
        'picIcon
        '
        Me.picIcon.Image = CType(resources.GetObject("picIcon.Image"), System.Drawing.Image)
        Me.picIcon.Location = New System.Drawing.Point(16, 16)
        Me.picIcon.Name = "picIcon"
        Me.picIcon.Size = New System.Drawing.Size(32, 32)
        Me.picIcon.TabIndex = 6
        Me.picIcon.TabStop = False
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(64, 16)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(280, 48)
        Me.label1.TabIndex = 5
        Me.label1.Text = "The main PodPlus will close, but PodPlus will continue to run in the system tray " & _
            "in order to process your scheduled syncs. "
        '
        'TrayMessage
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(354, 168)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.chkDoNotDisplay)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.picIcon)
        Me.Controls.Add(Me.label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TrayMessage"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Tray Message"
        Me.ResumeLayout(False)

    End Sub

End Class
