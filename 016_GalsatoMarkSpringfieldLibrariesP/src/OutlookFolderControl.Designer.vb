Partial Public Class OutlookFolderControl

    Friend WithEvents imgOutlook As System.Windows.Forms.ImageList

    Friend WithEvents trvFolders As System.Windows.Forms.TreeView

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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(OutlookFolderControl))
        Me.trvFolders = New System.Windows.Forms.TreeView
        Me.imgOutlook = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'trvFolders
        '
        Me.trvFolders.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.trvFolders.CheckBoxes = True
        Me.trvFolders.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trvFolders.ImageList = Me.imgOutlook
        Me.trvFolders.Location = New System.Drawing.Point(0, 0)
        Me.trvFolders.Name = "trvFolders"
        Me.trvFolders.Size = New System.Drawing.Size(312, 216)
        Me.trvFolders.TabIndex = 2
        '
        'imgOutlook
        '
        Me.imgOutlook.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imgOutlook.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgOutlook.ImageStream = CType(resources.GetObject("imgOutlook.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgOutlook.TransparentColor = System.Drawing.Color.Transparent
        '
        'OutlookFolderControl
        '
        Me.Controls.Add(Me.trvFolders)
        Me.Name = "OutlookFolderControl"
        Me.Size = New System.Drawing.Size(312, 216)
        Me.ResumeLayout(False)

    End Sub

End Class
