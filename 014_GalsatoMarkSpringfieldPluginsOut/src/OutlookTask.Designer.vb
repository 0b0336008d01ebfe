Partial Class OutlookTask

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(OutlookTask))
        Me.ofcFolders = New Galsato.Mark.Springfield.Libraries.PluginLibrary.OutlookFolderControl
        Me.splSplitter = New System.Windows.Forms.Splitter
        Me.xdgTasks = New Galsato.Mark.Springfield.CustomControls.DataGridEx
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle
        Me.colDummy = New System.Windows.Forms.DataGridTextBoxColumn
        Me.colCreated = New System.Windows.Forms.DataGridTextBoxColumn
        Me.colDue = New System.Windows.Forms.DataGridTextBoxColumn
        Me.colImportance = New System.Windows.Forms.DataGridTextBoxColumn
        Me.colSubject = New System.Windows.Forms.DataGridTextBoxColumn
        CType(Me.xdgTasks, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.ofcFolders.Size = New System.Drawing.Size(640, 136)
        Me.ofcFolders.TabIndex = 4
        '
        'splSplitter
        '
        Me.splSplitter.BackColor = System.Drawing.SystemColors.Control
        Me.splSplitter.Dock = System.Windows.Forms.DockStyle.Top
        Me.splSplitter.Location = New System.Drawing.Point(0, 136)
        Me.splSplitter.Name = "splSplitter"
        Me.splSplitter.Size = New System.Drawing.Size(640, 3)
        Me.splSplitter.TabIndex = 5
        Me.splSplitter.TabStop = False
        '
        'xdgTasks
        '
        Me.xdgTasks.AllowMutliSelect = True
        Me.xdgTasks.BackgroundColor = System.Drawing.SystemColors.Window
        Me.xdgTasks.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.xdgTasks.CaptionVisible = False
        Me.xdgTasks.DataMember = ""
        Me.xdgTasks.Dock = System.Windows.Forms.DockStyle.Fill
        Me.xdgTasks.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.xdgTasks.Location = New System.Drawing.Point(0, 139)
        Me.xdgTasks.Name = "xdgTasks"
        Me.xdgTasks.ResizeLastColumn = True
        Me.xdgTasks.Size = New System.Drawing.Size(640, 221)
        Me.xdgTasks.TabIndex = 7
        Me.xdgTasks.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.DataGridTableStyle1})
        '
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.AlternatingBackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridTableStyle1.DataGrid = Me.xdgTasks
        Me.DataGridTableStyle1.GridColumnStyles.AddRange(New System.Windows.Forms.DataGridColumnStyle() {Me.colDummy, Me.colCreated, Me.colDue, Me.colImportance, Me.colSubject})
        Me.DataGridTableStyle1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle1.MappingName = "task"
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
        'colCreated
        '
        Me.colCreated.Format = "g"
        Me.colCreated.FormatInfo = Nothing
        Me.colCreated.HeaderText = "Created"
        Me.colCreated.MappingName = "createddate"
        Me.colCreated.NullText = ""
        Me.colCreated.ReadOnly = True
        Me.colCreated.Width = 125
        '
        'colDue
        '
        Me.colDue.Format = "d"
        Me.colDue.FormatInfo = Nothing
        Me.colDue.HeaderText = "Due"
        Me.colDue.MappingName = "duedate"
        Me.colDue.NullText = ""
        Me.colDue.ReadOnly = True
        Me.colDue.Width = 125
        '
        'colImportance
        '
        Me.colImportance.Format = ""
        Me.colImportance.FormatInfo = Nothing
        Me.colImportance.HeaderText = "Importance"
        Me.colImportance.MappingName = "importance"
        Me.colImportance.NullText = ""
        Me.colImportance.ReadOnly = True
        Me.colImportance.Width = 125
        '
        'colSubject
        '
        Me.colSubject.Format = ""
        Me.colSubject.FormatInfo = Nothing
        Me.colSubject.HeaderText = "Subject"
        Me.colSubject.MappingName = "subject"
        Me.colSubject.NullText = ""
        Me.colSubject.ReadOnly = True
        Me.colSubject.Width = 250
        '
        'OutlookTask
        '
        Me.ApplicationVersionRequired = "1.2.0.0"
        Me.CanSync = True
        Me.Caption = "Outlook Tasks"
        Me.Category = "My Information"
        Me.Controls.Add(Me.xdgTasks)
        Me.Controls.Add(Me.splSplitter)
        Me.Controls.Add(Me.ofcFolders)
        Me.HasSettingsControl = True
        Me.Information = "Select the Outlook task folders below that you want to sync with your iPod."
        Me.LoadByDefault = True
        Me.Name = "OutlookTask"
        Me.PluginIcon = CType(resources.GetObject("$this.PluginIcon"), System.Drawing.Icon)
        Me.ShortDescription = "Sync your Outlook tasks"
        Me.Size = New System.Drawing.Size(640, 360)
        CType(Me.xdgTasks, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ofcFolders As Galsato.Mark.Springfield.Libraries.PluginLibrary.OutlookFolderControl
    Friend WithEvents colDummy As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents xdgTasks As Galsato.Mark.Springfield.CustomControls.DataGridEx
    Friend WithEvents colImportance As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents colDue As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents splSplitter As System.Windows.Forms.Splitter
    Friend WithEvents colCreated As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents colSubject As System.Windows.Forms.DataGridTextBoxColumn

End Class
