Partial Class Parameters
    Inherits System.Windows.Forms.Form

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
    Friend WithEvents grpValuesToUpdate As System.Windows.Forms.GroupBox
    Friend WithEvents chkLastPlayed As System.Windows.Forms.CheckBox
    Friend WithEvents chkRating As System.Windows.Forms.CheckBox
    Friend WithEvents chkPlaycount As System.Windows.Forms.CheckBox
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents grpPlaylist As System.Windows.Forms.GroupBox
    Friend WithEvents label3 As System.Windows.Forms.Label
    Friend WithEvents cboPlaylist As System.Windows.Forms.ComboBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents label2 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.grpValuesToUpdate = New System.Windows.Forms.GroupBox
        Me.chkLastPlayed = New System.Windows.Forms.CheckBox
        Me.chkRating = New System.Windows.Forms.CheckBox
        Me.chkPlaycount = New System.Windows.Forms.CheckBox
        Me.label1 = New System.Windows.Forms.Label
        Me.grpPlaylist = New System.Windows.Forms.GroupBox
        Me.label3 = New System.Windows.Forms.Label
        Me.cboPlaylist = New System.Windows.Forms.ComboBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.label2 = New System.Windows.Forms.Label
        Me.grpValuesToUpdate.SuspendLayout()
        Me.grpPlaylist.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpValuesToUpdate
        '
        Me.grpValuesToUpdate.Controls.Add(Me.chkLastPlayed)
        Me.grpValuesToUpdate.Controls.Add(Me.chkRating)
        Me.grpValuesToUpdate.Controls.Add(Me.chkPlaycount)
        Me.grpValuesToUpdate.Controls.Add(Me.label1)
        Me.grpValuesToUpdate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpValuesToUpdate.Location = New System.Drawing.Point(16, 200)
        Me.grpValuesToUpdate.Name = "grpValuesToUpdate"
        Me.grpValuesToUpdate.Size = New System.Drawing.Size(384, 152)
        Me.grpValuesToUpdate.TabIndex = 2
        Me.grpValuesToUpdate.TabStop = False
        Me.grpValuesToUpdate.Text = "Values to Update"
        '
        'chkLastPlayed
        '
        Me.chkLastPlayed.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkLastPlayed.Location = New System.Drawing.Point(16, 112)
        Me.chkLastPlayed.Name = "chkLastPlayed"
        Me.chkLastPlayed.TabIndex = 3
        Me.chkLastPlayed.Text = "Last Played Date"
        '
        'chkRating
        '
        Me.chkRating.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkRating.Location = New System.Drawing.Point(16, 88)
        Me.chkRating.Name = "chkRating"
        Me.chkRating.TabIndex = 2
        Me.chkRating.Text = "User Rating"
        '
        'chkPlaycount
        '
        Me.chkPlaycount.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.chkPlaycount.Location = New System.Drawing.Point(16, 64)
        Me.chkPlaycount.Name = "chkPlaycount"
        Me.chkPlaycount.TabIndex = 1
        Me.chkPlaycount.Text = "Play Count"
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(16, 24)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(360, 40)
        Me.label1.TabIndex = 0
        Me.label1.Text = "The items checked here will be updated with the current values from the songs on " & _
            "the iPod."
        '
        'grpPlaylist
        '
        Me.grpPlaylist.Controls.Add(Me.label3)
        Me.grpPlaylist.Controls.Add(Me.cboPlaylist)
        Me.grpPlaylist.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.grpPlaylist.Location = New System.Drawing.Point(16, 56)
        Me.grpPlaylist.Name = "grpPlaylist"
        Me.grpPlaylist.Size = New System.Drawing.Size(384, 128)
        Me.grpPlaylist.TabIndex = 1
        Me.grpPlaylist.TabStop = False
        Me.grpPlaylist.Text = "iTunes items to Update"
        '
        'label3
        '
        Me.label3.Location = New System.Drawing.Point(16, 24)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(352, 64)
        Me.label3.TabIndex = 0
        Me.label3.Text = "You can choose to either update all songs in the iTunes library or just songs in " & _
            "a particular playlist. To update all songs in the library, select ""Library"". T" & _
            "o update a particular playlist, select the playlist you want to update."
        '
        'cboPlaylist
        '
        Me.cboPlaylist.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPlaylist.Location = New System.Drawing.Point(16, 88)
        Me.cboPlaylist.Name = "cboPlaylist"
        Me.cboPlaylist.Size = New System.Drawing.Size(256, 21)
        Me.cboPlaylist.TabIndex = 1
        '
        'btnCancel
        '
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(328, 368)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 23)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Close"
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(216, 368)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(104, 23)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "Update iTunes"
        '
        'label2
        '
        Me.label2.BackColor = System.Drawing.Color.Transparent
        Me.label2.ForeColor = System.Drawing.Color.Black
        Me.label2.Location = New System.Drawing.Point(16, 16)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(384, 40)
        Me.label2.TabIndex = 0
        Me.label2.Text = "This action allows you to update the iTunes library on this PC with values from t" & _
            "he currently connected iPod. "
        '
        'Parameters
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(418, 408)
        Me.Controls.Add(Me.grpValuesToUpdate)
        Me.Controls.Add(Me.grpPlaylist)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.label2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Parameters"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ITunes Information Update Parameters"
        Me.grpValuesToUpdate.ResumeLayout(False)
        Me.grpPlaylist.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
