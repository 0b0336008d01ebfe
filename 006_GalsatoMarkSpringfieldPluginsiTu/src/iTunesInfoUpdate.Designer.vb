Partial Class iTunesInfoUpdate
    Inherits Galsato.Mark.Springfield.Libraries.PluginLibrary.BasePlugin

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
    Friend WithEvents sbcBrowser As Galsato.Mark.Springfield.Libraries.PluginLibrary.SongBrowserControl
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(iTunesInfoUpdate))
        Me.sbcBrowser = New Galsato.Mark.Springfield.Libraries.PluginLibrary.SongBrowserControl
        Me.SuspendLayout()
        '
        'sbcBrowser
        '
        Me.sbcBrowser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sbcBrowser.iPodDrive = Nothing
        Me.sbcBrowser.iPodMounted = False
        Me.sbcBrowser.Location = New System.Drawing.Point(0, 0)
        Me.sbcBrowser.Name = "sbcBrowser"
        Me.sbcBrowser.Size = New System.Drawing.Size(560, 384)
        Me.sbcBrowser.TabIndex = 2
        '
        'iTunesInfoUpdate
        '
        Me.ApplicationVersionRequired = "1.2.0.0"
        Me.Caption = "Update iTunes Information"
        Me.Category = "iPod Information"
        Me.Controls.Add(Me.sbcBrowser)
        Me.CustomButton1Icon = CType(resources.GetObject("$this.CustomButton1Icon"), System.Drawing.Icon)
        Me.CustomButton1Text = "Update iTunes"
        Me.Information = "Select the songs below for which you want to update their song information (user rat" & _
            "ing, play count and/or last played date)  in iTunes. Once the songs are selected," & _
            " click the ""Update iTunes"" button in the toolbar."
        Me.LoadByDefault = True
        Me.Name = "iTunesInfoUpdate"
        Me.PluginIcon = CType(resources.GetObject("$this.PluginIcon"), System.Drawing.Icon)
        Me.RequiresCustomButton1 = True
        Me.RequiresiPod = True
        Me.ShortDescription = "Update iTunes information (user rating, play count and last played date) with inf" & _
            "ormation from songs on iPod."
        Me.Size = New System.Drawing.Size(560, 384)
        Me.ResumeLayout(False)

    End Sub

End Class
