Partial Class SongBrowserControl
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents DataGridTextBoxColumn1 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents lblGenre As System.Windows.Forms.Label
    Friend WithEvents panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnUnselectHighlighted As System.Windows.Forms.Button
    Friend WithEvents btnSelectHighlighted As System.Windows.Forms.Button
    Friend WithEvents btnUnselectAll As System.Windows.Forms.Button
    Friend WithEvents btnSelectAll As System.Windows.Forms.Button
    Friend WithEvents lblAlbum As System.Windows.Forms.Label
    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents cboPlaylist As System.Windows.Forms.ComboBox
    Friend WithEvents lstAlbum As System.Windows.Forms.ListBox
    Friend WithEvents lstGenre As System.Windows.Forms.ListBox
    Friend WithEvents lstArtist As System.Windows.Forms.ListBox
    Friend WithEvents DataGridBoolColumn1 As System.Windows.Forms.DataGridBoolColumn
    Friend WithEvents DataGridTextBoxColumn2 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn9 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn3 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn4 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents grdSongs As Galsato.Mark.Springfield.CustomControls.DataGridEx
    Friend WithEvents lblArtist As System.Windows.Forms.Label
    Friend WithEvents DataGridTextBoxColumn8 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTextBoxColumn7 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn6 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn5 As System.Windows.Forms.DataGridTextBoxColumn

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(SongBrowserControl))
        Me.panel1 = New System.Windows.Forms.Panel()
        Me.btnUnselectHighlighted = New System.Windows.Forms.Button()
        Me.btnSelectHighlighted = New System.Windows.Forms.Button()
        Me.btnUnselectAll = New System.Windows.Forms.Button()
        Me.btnSelectAll = New System.Windows.Forms.Button()
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.cboPlaylist = New System.Windows.Forms.ComboBox()
        Me.lstAlbum = New System.Windows.Forms.ListBox()
        Me.lstGenre = New System.Windows.Forms.ListBox()
        Me.label1 = New System.Windows.Forms.Label()
        Me.lstArtist = New System.Windows.Forms.ListBox()
        Me.lblArtist = New System.Windows.Forms.Label()
        Me.lblGenre = New System.Windows.Forms.Label()
        Me.lblAlbum = New System.Windows.Forms.Label()
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle()
        Me.grdSongs = New Galsato.Mark.Springfield.CustomControls.DataGridEx()
        Me.DataGridTextBoxColumn1 = New System.Windows.Forms.DataGridTextBoxColumn()
        Me.DataGridBoolColumn1 = New System.Windows.Forms.DataGridBoolColumn()
        Me.DataGridTextBoxColumn2 = New System.Windows.Forms.DataGridTextBoxColumn()
        Me.DataGridTextBoxColumn3 = New System.Windows.Forms.DataGridTextBoxColumn()
        Me.DataGridTextBoxColumn4 = New System.Windows.Forms.DataGridTextBoxColumn()
        Me.DataGridTextBoxColumn5 = New System.Windows.Forms.DataGridTextBoxColumn()
        Me.DataGridTextBoxColumn6 = New System.Windows.Forms.DataGridTextBoxColumn()
        Me.DataGridTextBoxColumn7 = New System.Windows.Forms.DataGridTextBoxColumn()
        Me.DataGridTextBoxColumn9 = New System.Windows.Forms.DataGridTextBoxColumn()
        Me.DataGridTextBoxColumn8 = New System.Windows.Forms.DataGridTextBoxColumn()
        Me.panel1.SuspendLayout()
        Me.pnlTop.SuspendLayout()
        CType(Me.grdSongs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panel1
        '
        Me.panel1.BackColor = System.Drawing.SystemColors.Window
        Me.panel1.Controls.Add(Me.btnUnselectHighlighted)
        Me.panel1.Controls.Add(Me.btnSelectHighlighted)
        Me.panel1.Controls.Add(Me.btnUnselectAll)
        Me.panel1.Controls.Add(Me.btnSelectAll)
        Me.panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.panel1.Location = New System.Drawing.Point(0, 264)
        Me.panel1.Name = "panel1"
        Me.panel1.Size = New System.Drawing.Size(472, 32)
        Me.panel1.TabIndex = 6
        '
        'btnUnselectHighlighted
        '
        Me.btnUnselectHighlighted.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnUnselectHighlighted.Location = New System.Drawing.Point(304, 8)
        Me.btnUnselectHighlighted.Name = "btnUnselectHighlighted"
        Me.btnUnselectHighlighted.Size = New System.Drawing.Size(128, 23)
        Me.btnUnselectHighlighted.TabIndex = 3
        Me.btnUnselectHighlighted.Text = "Unselect Highlighted"
        '
        'btnSelectHighlighted
        '
        Me.btnSelectHighlighted.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSelectHighlighted.Location = New System.Drawing.Point(184, 8)
        Me.btnSelectHighlighted.Name = "btnSelectHighlighted"
        Me.btnSelectHighlighted.Size = New System.Drawing.Size(112, 23)
        Me.btnSelectHighlighted.TabIndex = 2
        Me.btnSelectHighlighted.Text = "Select Highlighted"
        '
        'btnUnselectAll
        '
        Me.btnUnselectAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnUnselectAll.Location = New System.Drawing.Point(96, 8)
        Me.btnUnselectAll.Name = "btnUnselectAll"
        Me.btnUnselectAll.Size = New System.Drawing.Size(80, 23)
        Me.btnUnselectAll.TabIndex = 1
        Me.btnUnselectAll.Text = "Unselect All"
        '
        'btnSelectAll
        '
        Me.btnSelectAll.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnSelectAll.Location = New System.Drawing.Point(8, 8)
        Me.btnSelectAll.Name = "btnSelectAll"
        Me.btnSelectAll.Size = New System.Drawing.Size(80, 23)
        Me.btnSelectAll.TabIndex = 0
        Me.btnSelectAll.Text = "Select All"
        '
        'pnlTop
        '
        Me.pnlTop.Controls.Add(Me.cboPlaylist)
        Me.pnlTop.Controls.Add(Me.lstAlbum)
        Me.pnlTop.Controls.Add(Me.lstGenre)
        Me.pnlTop.Controls.Add(Me.label1)
        Me.pnlTop.Controls.Add(Me.lstArtist)
        Me.pnlTop.Controls.Add(Me.lblArtist)
        Me.pnlTop.Controls.Add(Me.lblGenre)
        Me.pnlTop.Controls.Add(Me.lblAlbum)
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Size = New System.Drawing.Size(472, 160)
        Me.pnlTop.TabIndex = 5
        '
        'cboPlaylist
        '
        Me.cboPlaylist.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPlaylist.Location = New System.Drawing.Point(64, 8)
        Me.cboPlaylist.Name = "cboPlaylist"
        Me.cboPlaylist.Size = New System.Drawing.Size(184, 21)
        Me.cboPlaylist.TabIndex = 1
        '
        'lstAlbum
        '
        Me.lstAlbum.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstAlbum.IntegralHeight = False
        Me.lstAlbum.Location = New System.Drawing.Point(288, 56)
        Me.lstAlbum.Name = "lstAlbum"
        Me.lstAlbum.ScrollAlwaysVisible = True
        Me.lstAlbum.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstAlbum.Size = New System.Drawing.Size(144, 104)
        Me.lstAlbum.TabIndex = 8
        '
        'lstGenre
        '
        Me.lstGenre.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstGenre.IntegralHeight = False
        Me.lstGenre.Location = New System.Drawing.Point(0, 56)
        Me.lstGenre.Name = "lstGenre"
        Me.lstGenre.ScrollAlwaysVisible = True
        Me.lstGenre.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstGenre.Size = New System.Drawing.Size(144, 104)
        Me.lstGenre.TabIndex = 6
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(16, 8)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(43, 24)
        Me.label1.TabIndex = 0
        Me.label1.Text = "Playlist:"
        Me.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lstArtist
        '
        Me.lstArtist.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstArtist.IntegralHeight = False
        Me.lstArtist.Location = New System.Drawing.Point(144, 56)
        Me.lstArtist.Name = "lstArtist"
        Me.lstArtist.ScrollAlwaysVisible = True
        Me.lstArtist.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstArtist.Size = New System.Drawing.Size(144, 104)
        Me.lstArtist.TabIndex = 7
        '
        'lblArtist
        '
        Me.lblArtist.BackColor = System.Drawing.Color.Gainsboro
        Me.lblArtist.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblArtist.ForeColor = System.Drawing.Color.Black
        Me.lblArtist.Location = New System.Drawing.Point(144, 40)
        Me.lblArtist.Name = "lblArtist"
        Me.lblArtist.Size = New System.Drawing.Size(144, 16)
        Me.lblArtist.TabIndex = 4
        Me.lblArtist.Text = "Artist"
        Me.lblArtist.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblGenre
        '
        Me.lblGenre.BackColor = System.Drawing.Color.Gainsboro
        Me.lblGenre.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblGenre.ForeColor = System.Drawing.Color.Black
        Me.lblGenre.Location = New System.Drawing.Point(0, 40)
        Me.lblGenre.Name = "lblGenre"
        Me.lblGenre.Size = New System.Drawing.Size(144, 16)
        Me.lblGenre.TabIndex = 3
        Me.lblGenre.Text = "Genre"
        Me.lblGenre.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblAlbum
        '
        Me.lblAlbum.BackColor = System.Drawing.Color.Gainsboro
        Me.lblAlbum.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAlbum.ForeColor = System.Drawing.Color.Black
        Me.lblAlbum.Location = New System.Drawing.Point(288, 40)
        Me.lblAlbum.Name = "lblAlbum"
        Me.lblAlbum.Size = New System.Drawing.Size(144, 16)
        Me.lblAlbum.TabIndex = 5
        Me.lblAlbum.Text = "Album"
        Me.lblAlbum.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.AlternatingBackColor = System.Drawing.Color.White
        Me.DataGridTableStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridTableStyle1.DataGrid = Me.grdSongs
        Me.DataGridTableStyle1.ForeColor = System.Drawing.Color.Black
        Me.DataGridTableStyle1.GridColumnStyles.AddRange(New System.Windows.Forms.DataGridColumnStyle() {Me.DataGridTextBoxColumn1, Me.DataGridBoolColumn1, Me.DataGridTextBoxColumn2, Me.DataGridTextBoxColumn3, Me.DataGridTextBoxColumn4, Me.DataGridTextBoxColumn5, Me.DataGridTextBoxColumn6, Me.DataGridTextBoxColumn7, Me.DataGridTextBoxColumn9, Me.DataGridTextBoxColumn8})
        Me.DataGridTableStyle1.GridLineColor = System.Drawing.Color.WhiteSmoke
        Me.DataGridTableStyle1.HeaderBackColor = System.Drawing.Color.WhiteSmoke
        Me.DataGridTableStyle1.HeaderForeColor = System.Drawing.Color.Black
        Me.DataGridTableStyle1.MappingName = "song"
        Me.DataGridTableStyle1.RowHeadersVisible = False
        Me.DataGridTableStyle1.SelectionForeColor = System.Drawing.Color.White
        '
        'grdSongs
        '
        Me.grdSongs.AllowMutliSelect = True
        Me.grdSongs.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.grdSongs.CaptionVisible = False
        Me.grdSongs.DataMember = ""
        Me.grdSongs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdSongs.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.grdSongs.Location = New System.Drawing.Point(0, 160)
        Me.grdSongs.Name = "grdSongs"
        Me.grdSongs.ResizeLastColumn = True
        Me.grdSongs.RowHeadersVisible = False
        Me.grdSongs.Size = New System.Drawing.Size(472, 104)
        Me.grdSongs.TabIndex = 7
        Me.grdSongs.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.DataGridTableStyle1})
        '
        'DataGridTextBoxColumn1
        '
        Me.DataGridTextBoxColumn1.Format = ""
        Me.DataGridTextBoxColumn1.FormatInfo = Nothing
        Me.DataGridTextBoxColumn1.HeaderText = "Index"
        Me.DataGridTextBoxColumn1.MappingName = "index"
        Me.DataGridTextBoxColumn1.NullText = ""
        Me.DataGridTextBoxColumn1.Width = 0
        '
        'DataGridBoolColumn1
        '
        Me.DataGridBoolColumn1.AllowNull = False
        Me.DataGridBoolColumn1.FalseValue = False
        Me.DataGridBoolColumn1.HeaderText = "Select"
        Me.DataGridBoolColumn1.MappingName = "selected"
        Me.DataGridBoolColumn1.NullValue = resources.GetObject("DataGridBoolColumn1.NullValue")
        Me.DataGridBoolColumn1.TrueValue = True
        Me.DataGridBoolColumn1.Width = 75
        '
        'DataGridTextBoxColumn2
        '
        Me.DataGridTextBoxColumn2.Format = ""
        Me.DataGridTextBoxColumn2.FormatInfo = Nothing
        Me.DataGridTextBoxColumn2.HeaderText = "Song Name"
        Me.DataGridTextBoxColumn2.MappingName = "title"
        Me.DataGridTextBoxColumn2.NullText = ""
        Me.DataGridTextBoxColumn2.ReadOnly = True
        Me.DataGridTextBoxColumn2.Width = 200
        '
        'DataGridTextBoxColumn3
        '
        Me.DataGridTextBoxColumn3.Format = ""
        Me.DataGridTextBoxColumn3.FormatInfo = Nothing
        Me.DataGridTextBoxColumn3.HeaderText = "Artist"
        Me.DataGridTextBoxColumn3.MappingName = "artist"
        Me.DataGridTextBoxColumn3.NullText = ""
        Me.DataGridTextBoxColumn3.ReadOnly = True
        Me.DataGridTextBoxColumn3.Width = 75
        '
        'DataGridTextBoxColumn4
        '
        Me.DataGridTextBoxColumn4.Format = ""
        Me.DataGridTextBoxColumn4.FormatInfo = Nothing
        Me.DataGridTextBoxColumn4.HeaderText = "Album"
        Me.DataGridTextBoxColumn4.MappingName = "album"
        Me.DataGridTextBoxColumn4.NullText = ""
        Me.DataGridTextBoxColumn4.ReadOnly = True
        Me.DataGridTextBoxColumn4.Width = 75
        '
        'DataGridTextBoxColumn5
        '
        Me.DataGridTextBoxColumn5.Format = ""
        Me.DataGridTextBoxColumn5.FormatInfo = Nothing
        Me.DataGridTextBoxColumn5.HeaderText = "Genre"
        Me.DataGridTextBoxColumn5.MappingName = "genre"
        Me.DataGridTextBoxColumn5.NullText = ""
        Me.DataGridTextBoxColumn5.ReadOnly = True
        Me.DataGridTextBoxColumn5.Width = 75
        '
        'DataGridTextBoxColumn6
        '
        Me.DataGridTextBoxColumn6.Format = ""
        Me.DataGridTextBoxColumn6.FormatInfo = Nothing
        Me.DataGridTextBoxColumn6.HeaderText = "Rating"
        Me.DataGridTextBoxColumn6.MappingName = "ratingstars"
        Me.DataGridTextBoxColumn6.NullText = ""
        Me.DataGridTextBoxColumn6.ReadOnly = True
        Me.DataGridTextBoxColumn6.Width = 75
        '
        'DataGridTextBoxColumn7
        '
        Me.DataGridTextBoxColumn7.Format = ""
        Me.DataGridTextBoxColumn7.FormatInfo = Nothing
        Me.DataGridTextBoxColumn7.HeaderText = "Play Count"
        Me.DataGridTextBoxColumn7.MappingName = "playcount"
        Me.DataGridTextBoxColumn7.NullText = ""
        Me.DataGridTextBoxColumn7.ReadOnly = True
        Me.DataGridTextBoxColumn7.Width = 75
        '
        'DataGridTextBoxColumn9
        '
        Me.DataGridTextBoxColumn9.Format = ""
        Me.DataGridTextBoxColumn9.FormatInfo = Nothing
        Me.DataGridTextBoxColumn9.HeaderText = "Last Played"
        Me.DataGridTextBoxColumn9.MappingName = "lastplayed"
        Me.DataGridTextBoxColumn9.ReadOnly = True
        Me.DataGridTextBoxColumn9.Width = 150
        '
        'DataGridTextBoxColumn8
        '
        Me.DataGridTextBoxColumn8.Format = ""
        Me.DataGridTextBoxColumn8.FormatInfo = Nothing
        Me.DataGridTextBoxColumn8.MappingName = "emptyspace"
        Me.DataGridTextBoxColumn8.NullText = ""
        Me.DataGridTextBoxColumn8.ReadOnly = True
        Me.DataGridTextBoxColumn8.Width = 17
        '
        'SongBrowserControl
        '
        Me.Controls.Add(Me.grdSongs)
        Me.Controls.Add(Me.pnlTop)
        Me.Controls.Add(Me.panel1)
        Me.Name = "SongBrowserControl"
        Me.Size = New System.Drawing.Size(472, 296)
        Me.panel1.ResumeLayout(False)
        Me.pnlTop.ResumeLayout(False)
        CType(Me.grdSongs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
