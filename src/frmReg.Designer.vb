<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmReg
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReg))
        Me.tbUsername = New System.Windows.Forms.TextBox()
        Me.tbLicense = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnRegister = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.tbExpiry = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.tbCurrentUser = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btnUnregister = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.tbVersion = New System.Windows.Forms.TextBox()
        Me.chkLicenseSuppressWarning = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'tbUsername
        '
        Me.tbUsername.Location = New System.Drawing.Point(73, 41)
        Me.tbUsername.Name = "tbUsername"
        Me.tbUsername.Size = New System.Drawing.Size(309, 20)
        Me.tbUsername.TabIndex = 0
        '
        'tbLicense
        '
        Me.tbLicense.Location = New System.Drawing.Point(74, 73)
        Me.tbLicense.Multiline = True
        Me.tbLicense.Name = "tbLicense"
        Me.tbLicense.Size = New System.Drawing.Size(309, 115)
        Me.tbLicense.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 41)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Username:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 73)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(47, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "License:"
        '
        'btnRegister
        '
        Me.btnRegister.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRegister.Location = New System.Drawing.Point(309, 246)
        Me.btnRegister.Name = "btnRegister"
        Me.btnRegister.Size = New System.Drawing.Size(75, 23)
        Me.btnRegister.TabIndex = 4
        Me.btnRegister.Text = "Activate"
        Me.btnRegister.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(24, 248)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(44, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Expires:"
        '
        'tbExpiry
        '
        Me.tbExpiry.Enabled = False
        Me.tbExpiry.Location = New System.Drawing.Point(74, 246)
        Me.tbExpiry.Name = "tbExpiry"
        Me.tbExpiry.ReadOnly = True
        Me.tbExpiry.Size = New System.Drawing.Size(110, 20)
        Me.tbExpiry.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 222)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(69, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Current User:"
        '
        'tbCurrentUser
        '
        Me.tbCurrentUser.Enabled = False
        Me.tbCurrentUser.Location = New System.Drawing.Point(74, 220)
        Me.tbCurrentUser.Name = "tbCurrentUser"
        Me.tbCurrentUser.ReadOnly = True
        Me.tbCurrentUser.Size = New System.Drawing.Size(185, 20)
        Me.tbCurrentUser.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(12, 9)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(370, 18)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Enter your username and license key below"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'btnUnregister
        '
        Me.btnUnregister.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUnregister.Location = New System.Drawing.Point(314, 200)
        Me.btnUnregister.Name = "btnUnregister"
        Me.btnUnregister.Size = New System.Drawing.Size(69, 23)
        Me.btnUnregister.TabIndex = 11
        Me.btnUnregister.Text = "Deactivate"
        Me.btnUnregister.UseVisualStyleBackColor = True
        Me.btnUnregister.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(27, 200)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(45, 13)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "Version:"
        '
        'tbVersion
        '
        Me.tbVersion.Enabled = False
        Me.tbVersion.Location = New System.Drawing.Point(74, 194)
        Me.tbVersion.Name = "tbVersion"
        Me.tbVersion.ReadOnly = True
        Me.tbVersion.Size = New System.Drawing.Size(120, 20)
        Me.tbVersion.TabIndex = 13
        '
        'chkLicenseSuppressWarning
        '
        Me.chkLicenseSuppressWarning.AutoSize = True
        Me.chkLicenseSuppressWarning.Location = New System.Drawing.Point(191, 248)
        Me.chkLicenseSuppressWarning.Name = "chkLicenseSuppressWarning"
        Me.chkLicenseSuppressWarning.Size = New System.Drawing.Size(113, 17)
        Me.chkLicenseSuppressWarning.TabIndex = 14
        Me.chkLicenseSuppressWarning.Text = "Suppress Warning"
        Me.chkLicenseSuppressWarning.UseVisualStyleBackColor = True
        '
        'frmReg
        '
        Me.AcceptButton = Me.btnRegister
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(401, 281)
        Me.Controls.Add(Me.chkLicenseSuppressWarning)
        Me.Controls.Add(Me.tbVersion)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.btnUnregister)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.tbCurrentUser)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.tbExpiry)
        Me.Controls.Add(Me.btnRegister)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.tbLicense)
        Me.Controls.Add(Me.tbUsername)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmReg"
        Me.Text = "Activation"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents tbUsername As Windows.Forms.TextBox
    Friend WithEvents tbLicense As Windows.Forms.TextBox
    Friend WithEvents Label1 As Windows.Forms.Label
    Friend WithEvents Label2 As Windows.Forms.Label
    Friend WithEvents btnRegister As Windows.Forms.Button
    Friend WithEvents Label3 As Windows.Forms.Label
    Friend WithEvents tbExpiry As Windows.Forms.TextBox
    Friend WithEvents Label4 As Windows.Forms.Label
    Friend WithEvents tbCurrentUser As Windows.Forms.TextBox
    Friend WithEvents Label5 As Windows.Forms.Label
    Friend WithEvents btnUnregister As Windows.Forms.Button
    Friend WithEvents Label6 As Windows.Forms.Label
    Friend WithEvents tbVersion As Windows.Forms.TextBox
    Friend WithEvents chkLicenseSuppressWarning As Windows.Forms.CheckBox
End Class
