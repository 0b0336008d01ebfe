Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Horoscope
    Inherits Galsato.Mark.Springfield.Libraries.PluginLibrary.InternetPlugin

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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

    Friend WithEvents lstDates As System.Windows.Forms.ListBox
    Friend WithEvents txtForecast As System.Windows.Forms.TextBox
    Friend WithEvents lvwSigns As System.Windows.Forms.ListView
    Friend WithEvents splSplitter As System.Windows.Forms.Splitter

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Horoscope))
        Me.lstDates = New System.Windows.Forms.ListBox
        Me.txtForecast = New System.Windows.Forms.TextBox
        Me.lvwSigns = New System.Windows.Forms.ListView
        Me.splSplitter = New System.Windows.Forms.Splitter
        Me.SuspendLayout()
        '
        'lstDates
        '
        Me.lstDates.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstDates.Dock = System.Windows.Forms.DockStyle.Left
        Me.lstDates.Location = New System.Drawing.Point(0, 155)
        Me.lstDates.Name = "lstDates"
        Me.lstDates.Size = New System.Drawing.Size(192, 156)
        Me.lstDates.TabIndex = 2
        '
        'txtForecast
        '
        Me.txtForecast.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtForecast.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtForecast.Location = New System.Drawing.Point(192, 155)
        Me.txtForecast.Multiline = True
        Me.txtForecast.Name = "txtForecast"
        Me.txtForecast.ReadOnly = True
        Me.txtForecast.Size = New System.Drawing.Size(344, 157)
        Me.txtForecast.TabIndex = 3
        Me.txtForecast.Text = ""
        '
        'lvwSigns
        '
        Me.lvwSigns.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvwSigns.CheckBoxes = True
        Me.lvwSigns.Dock = System.Windows.Forms.DockStyle.Top
        Me.lvwSigns.Location = New System.Drawing.Point(0, 0)
        Me.lvwSigns.Name = "lvwSigns"
        Me.lvwSigns.Size = New System.Drawing.Size(536, 152)
        Me.lvwSigns.TabIndex = 0
        Me.lvwSigns.View = System.Windows.Forms.View.List
        '
        'splSplitter
        '
        Me.splSplitter.BackColor = System.Drawing.SystemColors.Control
        Me.splSplitter.Dock = System.Windows.Forms.DockStyle.Top
        Me.splSplitter.Location = New System.Drawing.Point(0, 152)
        Me.splSplitter.Name = "splSplitter"
        Me.splSplitter.Size = New System.Drawing.Size(536, 3)
        Me.splSplitter.TabIndex = 5
        Me.splSplitter.TabStop = False
        '
        'Horoscope
        '
        Me.ApplicationVersionRequired = "1.2.0.0"
        Me.CanSync = True
        Me.Caption = "Daily Horoscopes"
        Me.Category = "Internet Information"
        Me.Controls.Add(Me.txtForecast)
        Me.Controls.Add(Me.lstDates)
        Me.Controls.Add(Me.splSplitter)
        Me.Controls.Add(Me.lvwSigns)
        Me.HasSettingsControl = True
        Me.Information = "Check each sun sign for which you want to download daily horoscopes."
        Me.LoadByDefault = True
        Me.Name = "Horoscope"
        Me.PluginIcon = CType(resources.GetObject("$this.PluginIcon"), System.Drawing.Icon)
        Me.ShortDescription = "Get daily horoscopes"
        Me.Size = New System.Drawing.Size(536, 312)
        Me.ResumeLayout(False)

    End Sub

End Class
