Partial Class OutlookMail
    Inherits Galsato.Mark.Springfield.Libraries.PluginLibrary.OutlookPlugin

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
    Friend WithEvents ofcFolders As Galsato.Mark.Springfield.Libraries.PluginLibrary.OutlookFolderControl
    Friend WithEvents splSplitter As System.Windows.Forms.Splitter
    Friend WithEvents xdgMail As Galsato.Mark.Springfield.CustomControls.DataGridEx
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents colDummy As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents colSubject As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents colReceived As System.Windows.Forms.DataGridTextBoxColumn
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(OutlookMail))
        Me.ofcFolders = New Galsato.Mark.Springfield.Libraries.PluginLibrary.OutlookFolderControl
        Me.splSplitter = New System.Windows.Forms.Splitter
        Me.xdgMail = New Galsato.Mark.Springfield.CustomControls.DataGridEx
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle
        Me.colDummy = New System.Windows.Forms.DataGridTextBoxColumn
        Me.colSubject = New System.Windows.Forms.DataGridTextBoxColumn
        Me.colReceived = New System.Windows.Forms.DataGridTextBoxColumn
        CType(Me.xdgMail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ofcFolders
        '
        Me.ofcFolders.BackColor = System.Drawing.SystemColors.Window
        Me.ofcFolders.Dock = System.Windows.Forms.DockStyle.Top
        Me.ofcFolders.Location = New System.Drawing.Point(0, 0)
        Me.ofcFolders.Name = "ofcFolders"
        Me.ofcFolders.OutlookApp = Nothing
        Me.ofcFolders.OutlookItemType = Outlook.OlItemType.olMailItem
        Me.ofcFolders.OutlookNS = Nothing
        Me.ofcFolders.Size = New System.Drawing.Size(496, 136)
        Me.ofcFolders.TabIndex = 3
        '
        'splSplitter
        '
        Me.splSplitter.BackColor = System.Drawing.SystemColors.Control
        Me.splSplitter.Dock = System.Windows.Forms.DockStyle.Top
        Me.splSplitter.Location = New System.Drawing.Point(0, 136)
        Me.splSplitter.Name = "splSplitter"
        Me.splSplitter.Size = New System.Drawing.Size(496, 3)
        Me.splSplitter.TabIndex = 4
        Me.splSplitter.TabStop = False
        '
        'xdgMail
        '
        Me.xdgMail.AllowMutliSelect = True
        Me.xdgMail.BackgroundColor = System.Drawing.SystemColors.Window
        Me.xdgMail.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.xdgMail.CaptionVisible = False
        Me.xdgMail.DataMember = ""
        Me.xdgMail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.xdgMail.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.xdgMail.Location = New System.Drawing.Point(0, 139)
        Me.xdgMail.Name = "xdgMail"
        Me.xdgMail.ResizeLastColumn = True
        Me.xdgMail.Size = New System.Drawing.Size(496, 189)
        Me.xdgMail.TabIndex = 6
        Me.xdgMail.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.DataGridTableStyle1})
        '
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.AlternatingBackColor = System.Drawing.Color.FromArgb(CType(237, Byte), CType(243, Byte), CType(254, Byte))
        Me.DataGridTableStyle1.DataGrid = Me.xdgMail
        Me.DataGridTableStyle1.GridColumnStyles.AddRange(New System.Windows.Forms.DataGridColumnStyle() {Me.colDummy, Me.colSubject, Me.colReceived})
        Me.DataGridTableStyle1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle1.MappingName = "mail"
        Me.DataGridTableStyle1.RowHeadersVisible = False
        '
        'colDummy
        '
        Me.colDummy.Format = ""
        Me.colDummy.FormatInfo = Nothing
        Me.colDummy.MappingName = "dummy"
        Me.colDummy.NullText = ""
        Me.colDummy.ReadOnly = True
        Me.colDummy.Width = 0
        '
        'colSubject
        '
        Me.colSubject.Format = ""
        Me.colSubject.FormatInfo = Nothing
        Me.colSubject.HeaderText = "Subject"
        Me.colSubject.MappingName = "subject"
        Me.colSubject.NullText = ""
        Me.colSubject.ReadOnly = True
        Me.colSubject.Width = 200
        '
        'colReceived
        '
        Me.colReceived.Format = "g"
        Me.colReceived.FormatInfo = Nothing
        Me.colReceived.HeaderText = "Received"
        Me.colReceived.MappingName = "receiveddate"
        Me.colReceived.NullText = ""
        Me.colReceived.ReadOnly = True
        Me.colReceived.Width = 125
        '
        'OutlookMail
        '
        Me.ApplicationVersionRequired = "1.2.0.0"
        Me.CanSync = True
        Me.Caption = "Outlook Mail"
        Me.Category = "My Information"
        Me.Controls.Add(Me.xdgMail)
        Me.Controls.Add(Me.splSplitter)
        Me.Controls.Add(Me.ofcFolders)
        Me.HasSettingsControl = True
        Me.Information = "Select the Outlook mail folders below that you want to sync with your iPod."
        Me.LoadByDefault = True
        Me.Name = "OutlookMail"
        Me.PluginIcon = CType(resources.GetObject("$this.PluginIcon"), System.Drawing.Icon)
        Me.ShortDescription = "Sync your Outlook mail"
        Me.Size = New System.Drawing.Size(496, 328)
        CType(Me.xdgMail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
