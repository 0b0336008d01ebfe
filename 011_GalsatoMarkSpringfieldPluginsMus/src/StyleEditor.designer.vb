Partial Class StyleEditor
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents btnPreview As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents grpStyles As System.Windows.Forms.GroupBox
    Friend WithEvents lblSample As System.Windows.Forms.Label
    Friend WithEvents btnStyle As System.Windows.Forms.Button
    Friend WithEvents cboItems As System.Windows.Forms.ComboBox
    Friend WithEvents txtListTitle As System.Windows.Forms.TextBox
    Friend WithEvents label2 As System.Windows.Forms.Label
    Friend WithEvents fntDialog As System.Windows.Forms.FontDialog
    Friend WithEvents colDialog As System.Windows.Forms.ColorDialog

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnPreview = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.grpStyles = New System.Windows.Forms.GroupBox
        Me.lblSample = New System.Windows.Forms.Label
        Me.btnStyle = New System.Windows.Forms.Button
        Me.cboItems = New System.Windows.Forms.ComboBox
        Me.txtListTitle = New System.Windows.Forms.TextBox
        Me.label2 = New System.Windows.Forms.Label
        Me.fntDialog = New System.Windows.Forms.FontDialog
        Me.colDialog = New System.Windows.Forms.ColorDialog
        Me.grpStyles.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnPreview
        '
        Me.btnPreview.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnPreview.Location = New System.Drawing.Point(16, 272)
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Size = New System.Drawing.Size(80, 23)
        Me.btnPreview.TabIndex = 3
        Me.btnPreview.Text = "Preview..."
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(232, 272)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 23)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(320, 272)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        '
        'grpStyles
        '
        Me.grpStyles.Controls.Add(Me.lblSample)
        Me.grpStyles.Controls.Add(Me.btnStyle)
        Me.grpStyles.Controls.Add(Me.cboItems)
        Me.grpStyles.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpStyles.Location = New System.Drawing.Point(16, 72)
        Me.grpStyles.Name = "grpStyles"
        Me.grpStyles.Size = New System.Drawing.Size(384, 184)
        Me.grpStyles.TabIndex = 2
        Me.grpStyles.TabStop = False
        Me.grpStyles.Text = "Item Styles"
        '
        'lblSample
        '
        Me.lblSample.BackColor = System.Drawing.Color.White
        Me.lblSample.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSample.ForeColor = System.Drawing.Color.Black
        Me.lblSample.Location = New System.Drawing.Point(16, 72)
        Me.lblSample.Name = "lblSample"
        Me.lblSample.Size = New System.Drawing.Size(352, 88)
        Me.lblSample.TabIndex = 2
        Me.lblSample.Text = "Sample Text"
        Me.lblSample.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnStyle
        '
        Me.btnStyle.Location = New System.Drawing.Point(264, 32)
        Me.btnStyle.Name = "btnStyle"
        Me.btnStyle.Size = New System.Drawing.Size(104, 20)
        Me.btnStyle.TabIndex = 1
        Me.btnStyle.Text = "Change Style..."
        '
        'cboItems
        '
        Me.cboItems.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboItems.Location = New System.Drawing.Point(16, 32)
        Me.cboItems.Name = "cboItems"
        Me.cboItems.Size = New System.Drawing.Size(232, 21)
        Me.cboItems.TabIndex = 0
        '
        'txtListTitle
        '
        Me.txtListTitle.BackColor = System.Drawing.Color.White
        Me.txtListTitle.ForeColor = System.Drawing.Color.Black
        Me.txtListTitle.Location = New System.Drawing.Point(16, 32)
        Me.txtListTitle.Name = "txtListTitle"
        Me.txtListTitle.Size = New System.Drawing.Size(304, 20)
        Me.txtListTitle.TabIndex = 1
        Me.txtListTitle.Text = ""
        '
        'label2
        '
        Me.label2.BackColor = System.Drawing.Color.Transparent
        Me.label2.ForeColor = System.Drawing.Color.Black
        Me.label2.Location = New System.Drawing.Point(16, 16)
        Me.label2.Name = "label2"
        Me.label2.TabIndex = 0
        Me.label2.Text = "List Title"
        '
        'fntDialog
        '
        Me.fntDialog.ShowColor = True
        '
        'colDialog
        '
        Me.colDialog.AnyColor = True
        Me.colDialog.FullOpen = True
        '
        'StyleEditor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(418, 312)
        Me.Controls.Add(Me.btnPreview)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.grpStyles)
        Me.Controls.Add(Me.txtListTitle)
        Me.Controls.Add(Me.label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "StyleEditor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "HTML Style Editor"
        Me.grpStyles.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
