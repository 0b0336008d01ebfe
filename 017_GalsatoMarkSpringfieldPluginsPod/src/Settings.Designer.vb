Partial Public Class Settings
    Inherits Galsato.Mark.Springfield.Libraries.PluginLibrary.PluginSettingsControl

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents chkImportIntoiTunes As System.Windows.Forms.CheckBox
    Friend WithEvents grpiTunes As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Private WithEvents label3 As System.Windows.Forms.Label
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtPodcastDir As System.Windows.Forms.TextBox
    Friend WithEvents btniTunes As System.Windows.Forms.Button
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents fbdBrowse As System.Windows.Forms.FolderBrowserDialog
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.chkImportIntoiTunes = New System.Windows.Forms.CheckBox
        Me.grpiTunes = New System.Windows.Forms.GroupBox
        Me.btniTunes = New System.Windows.Forms.Button
        Me.label1 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.txtPodcastDir = New System.Windows.Forms.TextBox
        Me.label3 = New System.Windows.Forms.Label
        Me.fbdBrowse = New System.Windows.Forms.FolderBrowserDialog
        Me.grpiTunes.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkImportIntoiTunes
        '
        Me.chkImportIntoiTunes.Checked = True
        Me.chkImportIntoiTunes.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkImportIntoiTunes.Location = New System.Drawing.Point(16, 88)
        Me.chkImportIntoiTunes.Name = "chkImportIntoiTunes"
        Me.chkImportIntoiTunes.Size = New System.Drawing.Size(184, 24)
        Me.chkImportIntoiTunes.TabIndex = 1
        Me.chkImportIntoiTunes.Text = "Import Podcasts into iTunes"
        '
        'grpiTunes
        '
        Me.grpiTunes.Controls.Add(Me.btniTunes)
        Me.grpiTunes.Controls.Add(Me.chkImportIntoiTunes)
        Me.grpiTunes.Controls.Add(Me.label1)
        Me.grpiTunes.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpiTunes.Location = New System.Drawing.Point(8, 8)
        Me.grpiTunes.Name = "grpiTunes"
        Me.grpiTunes.Size = New System.Drawing.Size(376, 128)
        Me.grpiTunes.TabIndex = 0
        Me.grpiTunes.TabStop = False
        '
        'btniTunes
        '
        Me.btniTunes.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btniTunes.Location = New System.Drawing.Point(232, 88)
        Me.btniTunes.Name = "btniTunes"
        Me.btniTunes.Size = New System.Drawing.Size(120, 23)
        Me.btniTunes.TabIndex = 2
        Me.btniTunes.Text = "iTunes Settings..."
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(16, 24)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(336, 64)
        Me.label1.TabIndex = 0
        Me.label1.Text = "If you are not using iTunes to manage your music on your iPod, you will be unabl" & _
        "e to use many of the features offered by this program. Podcasts will only be dow" & _
        "nloaded to your PC. You will have to figure out how to get them onto your iPod " & _
        "from there."
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.btnBrowse)
        Me.GroupBox1.Controls.Add(Me.txtPodcastDir)
        Me.GroupBox1.Controls.Add(Me.label3)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(8, 144)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(376, 104)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'btnBrowse
        '
        Me.btnBrowse.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnBrowse.Location = New System.Drawing.Point(280, 64)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(72, 20)
        Me.btnBrowse.TabIndex = 2
        Me.btnBrowse.Text = "Browse..."
        '
        'txtPodcastDir
        '
        Me.txtPodcastDir.Location = New System.Drawing.Point(16, 64)
        Me.txtPodcastDir.Name = "txtPodcastDir"
        Me.txtPodcastDir.Size = New System.Drawing.Size(264, 20)
        Me.txtPodcastDir.TabIndex = 1
        Me.txtPodcastDir.Text = ""
        '
        'label3
        '
        Me.label3.Location = New System.Drawing.Point(16, 24)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(336, 40)
        Me.label3.TabIndex = 0
        Me.label3.Text = "Specify the folder on your PC where you want the downloaded podcasts to be stored" & _
        "."
        '
        'Settings
        '
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.grpiTunes)
        Me.Name = "Settings"
        Me.Size = New System.Drawing.Size(392, 256)
        Me.grpiTunes.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
