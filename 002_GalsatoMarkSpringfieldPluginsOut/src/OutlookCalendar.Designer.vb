Partial Class OutlookCalendar
    Inherits Galsato.Mark.Springfield.Libraries.PluginLibrary.OutlookPlugin

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        'Do not remove, put cleanup code in RemoveDataFromIPod sub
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
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(OutlookCalendar))
        Me.ofcFolders = New Galsato.Mark.Springfield.Libraries.PluginLibrary.OutlookFolderControl
        Me.splSplitter = New System.Windows.Forms.Splitter
        Me.xdgAppointments = New Galsato.Mark.Springfield.CustomControls.DataGridEx
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle
        Me.cDummy = New System.Windows.Forms.DataGridTextBoxColumn
        Me.cSubject = New System.Windows.Forms.DataGridTextBoxColumn
        Me.cStartTime = New System.Windows.Forms.DataGridTextBoxColumn
        Me.cEndTime = New System.Windows.Forms.DataGridTextBoxColumn
        CType(Me.xdgAppointments, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ofcFolders
        '
        Me.ofcFolders.BackColor = System.Drawing.SystemColors.Window
        Me.ofcFolders.Dock = System.Windows.Forms.DockStyle.Top
        Me.ofcFolders.Location = New System.Drawing.Point(0, 0)
        Me.ofcFolders.Name = "ofcFolders"
        Me.ofcFolders.OutlookApp = Nothing
        Me.ofcFolders.OutlookItemType = Outlook.OlItemType.olAppointmentItem
        Me.ofcFolders.OutlookNS = Nothing
        Me.ofcFolders.Size = New System.Drawing.Size(552, 136)
        Me.ofcFolders.TabIndex = 0
        '
        'splSplitter
        '
        Me.splSplitter.BackColor = System.Drawing.SystemColors.Control
        Me.splSplitter.Dock = System.Windows.Forms.DockStyle.Top
        Me.splSplitter.Location = New System.Drawing.Point(0, 136)
        Me.splSplitter.Name = "splSplitter"
        Me.splSplitter.Size = New System.Drawing.Size(552, 3)
        Me.splSplitter.TabIndex = 1
        Me.splSplitter.TabStop = False
        '
        'xdgAppointments
        '
        Me.xdgAppointments.AllowMutliSelect = True
        Me.xdgAppointments.BackgroundColor = System.Drawing.SystemColors.Window
        Me.xdgAppointments.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.xdgAppointments.CaptionVisible = False
        Me.xdgAppointments.DataMember = ""
        Me.xdgAppointments.Dock = System.Windows.Forms.DockStyle.Fill
        Me.xdgAppointments.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.xdgAppointments.Location = New System.Drawing.Point(0, 139)
        Me.xdgAppointments.Name = "xdgAppointments"
        Me.xdgAppointments.ResizeLastColumn = True
        Me.xdgAppointments.Size = New System.Drawing.Size(552, 189)
        Me.xdgAppointments.TabIndex = 5
        Me.xdgAppointments.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.DataGridTableStyle1})
        '
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.AlternatingBackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(243, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DataGridTableStyle1.DataGrid = Me.xdgAppointments
        Me.DataGridTableStyle1.GridColumnStyles.AddRange(New System.Windows.Forms.DataGridColumnStyle() {Me.cDummy, Me.cSubject, Me.cStartTime, Me.cEndTime})
        Me.DataGridTableStyle1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle1.MappingName = "appointment"
        Me.DataGridTableStyle1.RowHeadersVisible = False
        '
        'cDummy
        '
        Me.cDummy.Format = ""
        Me.cDummy.FormatInfo = Nothing
        Me.cDummy.MappingName = "dummy"
        Me.cDummy.ReadOnly = True
        Me.cDummy.Width = 0
        '
        'cSubject
        '
        Me.cSubject.Format = ""
        Me.cSubject.FormatInfo = Nothing
        Me.cSubject.HeaderText = "Appointment"
        Me.cSubject.MappingName = "subject"
        Me.cSubject.NullText = ""
        Me.cSubject.ReadOnly = True
        Me.cSubject.Width = 250
        '
        'cStartTime
        '
        Me.cStartTime.Format = "g"
        Me.cStartTime.FormatInfo = Nothing
        Me.cStartTime.HeaderText = "Start"
        Me.cStartTime.MappingName = "starttime"
        Me.cStartTime.NullText = ""
        Me.cStartTime.ReadOnly = True
        Me.cStartTime.Width = 125
        '
        'cEndTime
        '
        Me.cEndTime.Format = "g"
        Me.cEndTime.FormatInfo = Nothing
        Me.cEndTime.HeaderText = "End"
        Me.cEndTime.MappingName = "endtime"
        Me.cEndTime.NullText = ""
        Me.cEndTime.ReadOnly = True
        Me.cEndTime.Width = 125
        '
        'OutlookCalendar
        '
        Me.ApplicationVersionRequired = "1.2.0.0"
        Me.CanSync = True
        Me.Caption = "Outlook Calendar"
        Me.Category = "My Information"
        Me.Controls.Add(Me.xdgAppointments)
        Me.Controls.Add(Me.splSplitter)
        Me.Controls.Add(Me.ofcFolders)
        Me.HasSettingsControl = True
        Me.Information = "Select the Outlook calendar folders below that you want to sync with your iPod."
        Me.LoadByDefault = True
        Me.Name = "OutlookCalendar"
        Me.PluginIcon = CType(resources.GetObject("$this.PluginIcon"), System.Drawing.Icon)
        Me.ShortDescription = "Transfer Outlook calendar appointments to your iPod"
        Me.Size = New System.Drawing.Size(552, 328)
        CType(Me.xdgAppointments, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ofcFolders As Galsato.Mark.Springfield.Libraries.PluginLibrary.OutlookFolderControl
    Friend WithEvents splSplitter As System.Windows.Forms.Splitter
    Friend WithEvents xdgAppointments As Galsato.Mark.Springfield.CustomControls.DataGridEx
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents cSubject As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents cStartTime As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents cEndTime As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents cDummy As System.Windows.Forms.DataGridTextBoxColumn

End Class
