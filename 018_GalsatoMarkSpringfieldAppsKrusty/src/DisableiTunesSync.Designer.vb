<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DisableiTunesSync
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.chkDoNotDisplay = New System.Windows.Forms.CheckBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.label1 = New System.Windows.Forms.Label
        Me.label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.chkDisableDetection = New System.Windows.Forms.CheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'chkDoNotDisplay
        '
        Me.chkDoNotDisplay.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkDoNotDisplay.Location = New System.Drawing.Point(16, 336)
        Me.chkDoNotDisplay.Name = "chkDoNotDisplay"
        Me.chkDoNotDisplay.Size = New System.Drawing.Size(208, 24)
        Me.chkDoNotDisplay.TabIndex = 7
        Me.chkDoNotDisplay.Text = "Do not display this message again"
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(512, 336)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        '
        'label1
        '
        Me.label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label1.ForeColor = System.Drawing.Color.Red
        Me.label1.Location = New System.Drawing.Point(8, 8)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(584, 32)
        Me.label1.TabIndex = 1
        Me.label1.Text = "Warning! Prevent iTunes from Deleting Songs from iPod"
        Me.label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'label3
        '
        Me.label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label3.Location = New System.Drawing.Point(16, 48)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(576, 80)
        Me.label3.TabIndex = 2
        Me.label3.Text = "If you are going to use this program to recover songs from your iPod that are no " & _
            "longer in iTunes (due to getting a new computer, harddrive crash, etc.), please r" & _
            "ead this carefully."
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.Location = New System.Drawing.Point(16, 120)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(568, 80)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "If you have iTunes setup to auto-update your iPod, this causes iTunes to synchroni" & _
            "ze its library with your iPod every time you connect your iPod. If you connect y" & _
            "our iPod to your PC with nothing currently in iTunes (due to harddrive crash, ne" & _
            "w computer, etc), iTunes will then normally delete all the songs off your iPod (" & _
            "since there are no songs in iTunes).  This happens all too often when iPod users" & _
            " are trying to recover their songs from their iPod after some kind of mishap."
        '
        'Label4
        '
        Me.Label4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.Location = New System.Drawing.Point(16, 200)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(568, 64)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "To avoid having this happen, this program can temporarily disable iTunes ability " & _
            "to detect when your iPod is connected to your computer. This will prevent iTunes " & _
            "from auto-updating your iPod and thus deleting songs from it. Check the box belo" & _
            "w to temporarily disable iTunes ability to do this. To restore iTunes normally f" & _
            "unctionality, you will have to restart your computer after you have finished."
        '
        'chkDisableDetection
        '
        Me.chkDisableDetection.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkDisableDetection.Location = New System.Drawing.Point(16, 312)
        Me.chkDisableDetection.Name = "chkDisableDetection"
        Me.chkDisableDetection.Size = New System.Drawing.Size(312, 24)
        Me.chkDisableDetection.TabIndex = 6
        Me.chkDisableDetection.Text = "Temporarily disable iTunes ability to detect your iPod"
        '
        'Label5
        '
        Me.Label5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.Location = New System.Drawing.Point(16, 264)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(576, 48)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Note: If you check this box, iTunes will be opened if it is not already open. Plea" & _
            "se do not close iTunes until you are finished restoring the songs."
        '
        'DisableiTunesSync
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(602, 376)
        Me.Controls.Add(Me.chkDoNotDisplay)
        Me.Controls.Add(Me.chkDisableDetection)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.label3)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DisableiTunesSync"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Disable iTunes Sync"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents chkDoNotDisplay As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkDisableDetection As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
End Class
