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
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents radFromUSA As System.Windows.Forms.RadioButton
    Friend WithEvents radFromCAN As System.Windows.Forms.RadioButton
    Friend WithEvents txtFromAddress As System.Windows.Forms.TextBox
    Friend WithEvents txtFromCSZ As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents txtToCSZ As System.Windows.Forms.TextBox
    Friend WithEvents txtToAddress As System.Windows.Forms.TextBox
    Friend WithEvents radToUSA As System.Windows.Forms.RadioButton
    Friend WithEvents radToCanada As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.txtFromCSZ = New System.Windows.Forms.TextBox
        Me.txtFromAddress = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.radFromUSA = New System.Windows.Forms.RadioButton
        Me.radFromCAN = New System.Windows.Forms.RadioButton
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.txtToCSZ = New System.Windows.Forms.TextBox
        Me.txtToAddress = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.radToUSA = New System.Windows.Forms.RadioButton
        Me.radToCanada = New System.Windows.Forms.RadioButton
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Address"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtFromCSZ)
        Me.GroupBox1.Controls.Add(Me.txtFromAddress)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.radFromUSA)
        Me.GroupBox1.Controls.Add(Me.radFromCAN)
        Me.GroupBox1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox1.Location = New System.Drawing.Point(16, 72)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(200, 184)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Starting Location"
        '
        'txtFromCSZ
        '
        Me.txtFromCSZ.Location = New System.Drawing.Point(16, 88)
        Me.txtFromCSZ.Name = "txtFromCSZ"
        Me.txtFromCSZ.Size = New System.Drawing.Size(160, 20)
        Me.txtFromCSZ.TabIndex = 3
        Me.txtFromCSZ.Text = ""
        '
        'txtFromAddress
        '
        Me.txtFromAddress.Location = New System.Drawing.Point(16, 40)
        Me.txtFromAddress.Name = "txtFromAddress"
        Me.txtFromAddress.Size = New System.Drawing.Size(160, 20)
        Me.txtFromAddress.TabIndex = 1
        Me.txtFromAddress.Text = ""
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 72)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(160, 23)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "City, State or Zip/Postal Code"
        '
        'radFromUSA
        '
        Me.radFromUSA.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radFromUSA.Location = New System.Drawing.Point(16, 120)
        Me.radFromUSA.Name = "radFromUSA"
        Me.radFromUSA.TabIndex = 4
        Me.radFromUSA.Text = "United States"
        '
        'radFromCAN
        '
        Me.radFromCAN.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radFromCAN.Location = New System.Drawing.Point(16, 144)
        Me.radFromCAN.Name = "radFromCAN"
        Me.radFromCAN.TabIndex = 5
        Me.radFromCAN.Text = "Canada"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtToCSZ)
        Me.GroupBox3.Controls.Add(Me.txtToAddress)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.radToUSA)
        Me.GroupBox3.Controls.Add(Me.radToCanada)
        Me.GroupBox3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.GroupBox3.Location = New System.Drawing.Point(232, 72)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(200, 184)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Destination Location"
        '
        'txtToCSZ
        '
        Me.txtToCSZ.Location = New System.Drawing.Point(16, 88)
        Me.txtToCSZ.Name = "txtToCSZ"
        Me.txtToCSZ.Size = New System.Drawing.Size(160, 20)
        Me.txtToCSZ.TabIndex = 3
        Me.txtToCSZ.Text = ""
        '
        'txtToAddress
        '
        Me.txtToAddress.Location = New System.Drawing.Point(16, 40)
        Me.txtToAddress.Name = "txtToAddress"
        Me.txtToAddress.Size = New System.Drawing.Size(160, 20)
        Me.txtToAddress.TabIndex = 1
        Me.txtToAddress.Text = ""
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(160, 23)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "City, State or Zip/Postal Code"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Address"
        '
        'radToUSA
        '
        Me.radToUSA.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radToUSA.Location = New System.Drawing.Point(16, 120)
        Me.radToUSA.Name = "radToUSA"
        Me.radToUSA.TabIndex = 4
        Me.radToUSA.Text = "United States"
        '
        'radToCanada
        '
        Me.radToCanada.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.radToCanada.Location = New System.Drawing.Point(16, 144)
        Me.radToCanada.Name = "radToCanada"
        Me.radToCanada.TabIndex = 5
        Me.radToCanada.Text = "Canada"
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(360, 272)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(72, 23)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(280, 272)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(72, 23)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "Cancel"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(280, 23)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Enter a description for these directions"
        '
        'txtDescription
        '
        Me.txtDescription.Location = New System.Drawing.Point(16, 32)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(200, 20)
        Me.txtDescription.TabIndex = 1
        Me.txtDescription.Text = ""
        '
        'Parameters
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(450, 312)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Parameters"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Driving Direction Parameters"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
