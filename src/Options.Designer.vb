<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Options
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.rdoFTP = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtServerName = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtPortNumber = New System.Windows.Forms.TextBox
        Me.rdoAnonymous = New System.Windows.Forms.RadioButton
        Me.rdoAuthenticate = New System.Windows.Forms.RadioButton
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtLogin = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtRootFolder = New System.Windows.Forms.TextBox
        Me.rdoLocal = New System.Windows.Forms.RadioButton
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtLocalFolder = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.cboResizeOption = New System.Windows.Forms.ComboBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.pnlAuth = New System.Windows.Forms.Panel
        Me.pnlAuth.SuspendLayout()
        Me.SuspendLayout()
        '
        'rdoFTP
        '
        Me.rdoFTP.AutoSize = True
        Me.rdoFTP.Location = New System.Drawing.Point(14, 12)
        Me.rdoFTP.Name = "rdoFTP"
        Me.rdoFTP.Text = "Publish by FTP"
        Me.rdoFTP.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(30, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Server"
        Me.Label1.TabIndex = 1
        '
        'txtServerName
        '
        Me.txtServerName.Location = New System.Drawing.Point(120, 37)
        Me.txtServerName.Name = "txtServerName"
        Me.txtServerName.Size = New System.Drawing.Size(220, 20)
        Me.txtServerName.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(30, 66)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Port"
        Me.Label2.TabIndex = 3
        '
        'txtPortNumber
        '
        Me.txtPortNumber.Location = New System.Drawing.Point(120, 63)
        Me.txtPortNumber.Name = "txtPortNumber"
        Me.txtPortNumber.Size = New System.Drawing.Size(60, 20)
        Me.txtPortNumber.TabIndex = 4
        '
        'rdoAnonymous
        '
        Me.rdoAnonymous.AutoSize = True
        Me.rdoAnonymous.Location = New System.Drawing.Point(0, 0)
        Me.rdoAnonymous.Name = "rdoAnonymous"
        Me.rdoAnonymous.Text = "Anonymous"
        Me.rdoAnonymous.TabIndex = 5
        '
        'rdoAuthenticate
        '
        Me.rdoAuthenticate.AutoSize = True
        Me.rdoAuthenticate.Location = New System.Drawing.Point(100, 0)
        Me.rdoAuthenticate.Name = "rdoAuthenticate"
        Me.rdoAuthenticate.Text = "Login"
        Me.rdoAuthenticate.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(30, 118)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Login"
        Me.Label3.TabIndex = 7
        '
        'txtLogin
        '
        Me.txtLogin.Location = New System.Drawing.Point(120, 115)
        Me.txtLogin.Name = "txtLogin"
        Me.txtLogin.Size = New System.Drawing.Size(220, 20)
        Me.txtLogin.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(30, 144)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "Password"
        Me.Label4.TabIndex = 9
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(120, 141)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.Size = New System.Drawing.Size(220, 20)
        Me.txtPassword.TabIndex = 10
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(30, 170)
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "Root Folder"
        Me.Label5.TabIndex = 11
        '
        'txtRootFolder
        '
        Me.txtRootFolder.Location = New System.Drawing.Point(120, 167)
        Me.txtRootFolder.Name = "txtRootFolder"
        Me.txtRootFolder.Size = New System.Drawing.Size(220, 20)
        Me.txtRootFolder.TabIndex = 12
        '
        'rdoLocal
        '
        Me.rdoLocal.AutoSize = True
        Me.rdoLocal.Location = New System.Drawing.Point(14, 198)
        Me.rdoLocal.Name = "rdoLocal"
        Me.rdoLocal.Text = "Copy to a local folder"
        Me.rdoLocal.TabIndex = 13
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(30, 226)
        Me.Label6.Name = "Label6"
        Me.Label6.Text = "Local Folder"
        Me.Label6.TabIndex = 14
        '
        'txtLocalFolder
        '
        Me.txtLocalFolder.Location = New System.Drawing.Point(120, 223)
        Me.txtLocalFolder.Name = "txtLocalFolder"
        Me.txtLocalFolder.Size = New System.Drawing.Size(220, 20)
        Me.txtLocalFolder.TabIndex = 15
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(11, 260)
        Me.Label7.Name = "Label7"
        Me.Label7.Text = "Image Size"
        Me.Label7.TabIndex = 16
        '
        'cboResizeOption
        '
        Me.cboResizeOption.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboResizeOption.FormattingEnabled = True
        Me.cboResizeOption.Items.AddRange(New Object() {"Original", "Smaller", "Small", "Medium", "Large"})
        Me.cboResizeOption.Location = New System.Drawing.Point(120, 257)
        Me.cboResizeOption.Name = "cboResizeOption"
        Me.cboResizeOption.Size = New System.Drawing.Size(220, 21)
        Me.cboResizeOption.TabIndex = 17
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(184, 294)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.TabIndex = 18
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(265, 294)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        Me.btnCancel.TabIndex = 19
        '
        'pnlAuth
        '
        Me.pnlAuth.Controls.Add(Me.rdoAnonymous)
        Me.pnlAuth.Controls.Add(Me.rdoAuthenticate)
        Me.pnlAuth.Location = New System.Drawing.Point(120, 89)
        Me.pnlAuth.Name = "pnlAuth"
        Me.pnlAuth.Size = New System.Drawing.Size(220, 20)
        Me.pnlAuth.TabIndex = 20
        '
        'Options
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(354, 329)
        Me.Controls.Add(Me.rdoFTP)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtServerName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtPortNumber)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtLogin)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.txtRootFolder)
        Me.Controls.Add(Me.rdoLocal)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtLocalFolder)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.cboResizeOption)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.pnlAuth)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Options"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Options"
        Me.pnlAuth.ResumeLayout(False)
        Me.pnlAuth.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rdoFTP As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtServerName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtPortNumber As System.Windows.Forms.TextBox
    Friend WithEvents rdoAnonymous As System.Windows.Forms.RadioButton
    Friend WithEvents rdoAuthenticate As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtLogin As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtRootFolder As System.Windows.Forms.TextBox
    Friend WithEvents rdoLocal As System.Windows.Forms.RadioButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtLocalFolder As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cboResizeOption As System.Windows.Forms.ComboBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents pnlAuth As System.Windows.Forms.Panel

End Class
