Imports Galsato.Mark.Springfield.Libraries.PluginLibrary

Partial Class MusicListing

	'MusicListing overrides dispose to clean up the component list.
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

	Friend WithEvents sbcBrowser As SongBrowserControl

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(MusicListing))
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
		Me.sbcBrowser.Size = New System.Drawing.Size(568, 376)
		Me.sbcBrowser.TabIndex = 1
		'
		'MusicListing
		'
		Me.ApplicationVersionRequired = "1.1.0.0"
		Me.Caption = "Music Listing (HTML, CSV, etc.)"
		Me.Category = "iPod Information"
		Me.Controls.Add(Me.sbcBrowser)
		Me.CustomButton1Icon = CType(resources.GetObject("$this.CustomButton1Icon"), System.Drawing.Icon)
		Me.CustomButton1Text = "Create Listing"
		Me.Information = "Select songs to include on the listing from the song browser below. Then, click the" & _
			" ""Create Listing"" button in the toolbar to create a listing of the selected song" & _
			"s."
		Me.LoadByDefault = True
		Me.Name = "MusicListing"
		Me.PluginIcon = CType(resources.GetObject("$this.PluginIcon"), System.Drawing.Icon)
		Me.RequiresCustomButton1 = True
		Me.RequiresiPod = True
		Me.ShortDescription = "Creating a listing of the currently selected songs in various formats."
		Me.Size = New System.Drawing.Size(568, 376)
		Me.WorksWithShuffle = True
		Me.ResumeLayout(False)

	End Sub

End Class
