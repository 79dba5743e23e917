<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tabMain = New System.Windows.Forms.TabControl
        Me.tabSecurity = New System.Windows.Forms.TabPage
        Me.tabEmail = New System.Windows.Forms.TabPage
        Me.tabRegister = New System.Windows.Forms.TabPage
        Me.chkAlwaysOverwrite = New System.Windows.Forms.CheckBox
        Me.chkEncryptionEnabled = New System.Windows.Forms.CheckBox
        Me.lblPhrase1 = New System.Windows.Forms.Label
        Me.txtPhrase1 = New System.Windows.Forms.TextBox
        Me.lblPhrase2 = New System.Windows.Forms.Label
        Me.txtPhrase2 = New System.Windows.Forms.TextBox
        Me.lblPhrase3 = New System.Windows.Forms.Label
        Me.txtPhrase3 = New System.Windows.Forms.TextBox
        Me.chkCompressionEnabled = New System.Windows.Forms.CheckBox
        Me.lblMailClient = New System.Windows.Forms.Label
        Me.cboMailClient = New System.Windows.Forms.ComboBox
        Me.lblSMTPHost = New System.Windows.Forms.Label
        Me.txtSMTPHost = New System.Windows.Forms.TextBox
        Me.lblSMTPPort = New System.Windows.Forms.Label
        Me.txtSMTPPort = New System.Windows.Forms.TextBox
        Me.lblSMTPUsername = New System.Windows.Forms.Label
        Me.txtSMTPUsername = New System.Windows.Forms.TextBox
        Me.lblSMTPPassword = New System.Windows.Forms.Label
        Me.txtSMTPPassword = New System.Windows.Forms.TextBox
        Me.lblSMTPFromAddress = New System.Windows.Forms.Label
        Me.txtSMTPFromAddress = New System.Windows.Forms.TextBox
        Me.lblSMTPReplyAddress = New System.Windows.Forms.Label
        Me.txtSMTPReplyAddress = New System.Windows.Forms.TextBox
        Me.lblOutlookProfile = New System.Windows.Forms.Label
        Me.txtOutlookProfile = New System.Windows.Forms.TextBox
        Me.lblOutlookPassword = New System.Windows.Forms.Label
        Me.txtOutlookPassword = New System.Windows.Forms.TextBox
        Me.lblRegistration = New System.Windows.Forms.Label
        Me.lblLicenseKey = New System.Windows.Forms.Label
        Me.txtLicenseKey = New System.Windows.Forms.TextBox
        Me.cmdRegister = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.tabMain.SuspendLayout()
        Me.tabSecurity.SuspendLayout()
        Me.tabEmail.SuspendLayout()
        Me.tabRegister.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.tabSecurity)
        Me.tabMain.Controls.Add(Me.tabEmail)
        Me.tabMain.Controls.Add(Me.tabRegister)
        Me.tabMain.Location = New System.Drawing.Point(8, 8)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(396, 308)
        Me.tabMain.TabIndex = 0
        '
        'tabSecurity
        '
        Me.tabSecurity.Controls.Add(Me.chkCompressionEnabled)
        Me.tabSecurity.Controls.Add(Me.txtPhrase3)
        Me.tabSecurity.Controls.Add(Me.lblPhrase3)
        Me.tabSecurity.Controls.Add(Me.txtPhrase2)
        Me.tabSecurity.Controls.Add(Me.lblPhrase2)
        Me.tabSecurity.Controls.Add(Me.txtPhrase1)
        Me.tabSecurity.Controls.Add(Me.lblPhrase1)
        Me.tabSecurity.Controls.Add(Me.chkEncryptionEnabled)
        Me.tabSecurity.Controls.Add(Me.chkAlwaysOverwrite)
        Me.tabSecurity.Location = New System.Drawing.Point(4, 22)
        Me.tabSecurity.Name = "tabSecurity"
        Me.tabSecurity.Padding = New System.Windows.Forms.Padding(3)
        Me.tabSecurity.Size = New System.Drawing.Size(388, 282)
        Me.tabSecurity.TabIndex = 0
        Me.tabSecurity.Text = "Security"
        Me.tabSecurity.UseVisualStyleBackColor = True
        '
        'chkAlwaysOverwrite
        '
        Me.chkAlwaysOverwrite.Location = New System.Drawing.Point(10, 12)
        Me.chkAlwaysOverwrite.Name = "chkAlwaysOverwrite"
        Me.chkAlwaysOverwrite.Size = New System.Drawing.Size(364, 20)
        Me.chkAlwaysOverwrite.TabIndex = 0
        Me.chkAlwaysOverwrite.Text = "Always &overwrite existing files"
        Me.chkAlwaysOverwrite.UseVisualStyleBackColor = True
        '
        'chkEncryptionEnabled
        '
        Me.chkEncryptionEnabled.Location = New System.Drawing.Point(10, 38)
        Me.chkEncryptionEnabled.Name = "chkEncryptionEnabled"
        Me.chkEncryptionEnabled.Size = New System.Drawing.Size(364, 20)
        Me.chkEncryptionEnabled.TabIndex = 1
        Me.chkEncryptionEnabled.Text = "&Encrypt files"
        Me.chkEncryptionEnabled.UseVisualStyleBackColor = True
        '
        'lblPhrase1
        '
        Me.lblPhrase1.Location = New System.Drawing.Point(10, 67)
        Me.lblPhrase1.Name = "lblPhrase1"
        Me.lblPhrase1.Size = New System.Drawing.Size(110, 18)
        Me.lblPhrase1.TabIndex = 2
        Me.lblPhrase1.Text = "Phrase &1 (encrypts):"
        Me.lblPhrase1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPhrase1
        '
        Me.txtPhrase1.Location = New System.Drawing.Point(124, 64)
        Me.txtPhrase1.Name = "txtPhrase1"
        Me.txtPhrase1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPhrase1.Size = New System.Drawing.Size(250, 20)
        Me.txtPhrase1.TabIndex = 3
        '
        'lblPhrase2
        '
        Me.lblPhrase2.Location = New System.Drawing.Point(10, 93)
        Me.lblPhrase2.Name = "lblPhrase2"
        Me.lblPhrase2.Size = New System.Drawing.Size(110, 18)
        Me.lblPhrase2.TabIndex = 4
        Me.lblPhrase2.Text = "Phrase &2:"
        Me.lblPhrase2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPhrase2
        '
        Me.txtPhrase2.Location = New System.Drawing.Point(124, 90)
        Me.txtPhrase2.Name = "txtPhrase2"
        Me.txtPhrase2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPhrase2.Size = New System.Drawing.Size(250, 20)
        Me.txtPhrase2.TabIndex = 5
        '
        'lblPhrase3
        '
        Me.lblPhrase3.Location = New System.Drawing.Point(10, 119)
        Me.lblPhrase3.Name = "lblPhrase3"
        Me.lblPhrase3.Size = New System.Drawing.Size(110, 18)
        Me.lblPhrase3.TabIndex = 6
        Me.lblPhrase3.Text = "Phrase &3:"
        Me.lblPhrase3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPhrase3
        '
        Me.txtPhrase3.Location = New System.Drawing.Point(124, 116)
        Me.txtPhrase3.Name = "txtPhrase3"
        Me.txtPhrase3.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPhrase3.Size = New System.Drawing.Size(250, 20)
        Me.txtPhrase3.TabIndex = 7
        '
        'chkCompressionEnabled
        '
        Me.chkCompressionEnabled.Location = New System.Drawing.Point(10, 144)
        Me.chkCompressionEnabled.Name = "chkCompressionEnabled"
        Me.chkCompressionEnabled.Size = New System.Drawing.Size(364, 20)
        Me.chkCompressionEnabled.TabIndex = 8
        Me.chkCompressionEnabled.Text = "&Compress files"
        Me.chkCompressionEnabled.UseVisualStyleBackColor = True
        '
        'tabEmail
        '
        Me.tabEmail.Controls.Add(Me.txtOutlookPassword)
        Me.tabEmail.Controls.Add(Me.lblOutlookPassword)
        Me.tabEmail.Controls.Add(Me.txtOutlookProfile)
        Me.tabEmail.Controls.Add(Me.lblOutlookProfile)
        Me.tabEmail.Controls.Add(Me.txtSMTPReplyAddress)
        Me.tabEmail.Controls.Add(Me.lblSMTPReplyAddress)
        Me.tabEmail.Controls.Add(Me.txtSMTPFromAddress)
        Me.tabEmail.Controls.Add(Me.lblSMTPFromAddress)
        Me.tabEmail.Controls.Add(Me.txtSMTPPassword)
        Me.tabEmail.Controls.Add(Me.lblSMTPPassword)
        Me.tabEmail.Controls.Add(Me.txtSMTPUsername)
        Me.tabEmail.Controls.Add(Me.lblSMTPUsername)
        Me.tabEmail.Controls.Add(Me.txtSMTPPort)
        Me.tabEmail.Controls.Add(Me.lblSMTPPort)
        Me.tabEmail.Controls.Add(Me.txtSMTPHost)
        Me.tabEmail.Controls.Add(Me.lblSMTPHost)
        Me.tabEmail.Controls.Add(Me.cboMailClient)
        Me.tabEmail.Controls.Add(Me.lblMailClient)
        Me.tabEmail.Location = New System.Drawing.Point(4, 22)
        Me.tabEmail.Name = "tabEmail"
        Me.tabEmail.Padding = New System.Windows.Forms.Padding(3)
        Me.tabEmail.Size = New System.Drawing.Size(388, 282)
        Me.tabEmail.TabIndex = 1
        Me.tabEmail.Text = "Email"
        Me.tabEmail.UseVisualStyleBackColor = True
        '
        'lblMailClient
        '
        Me.lblMailClient.Location = New System.Drawing.Point(10, 15)
        Me.lblMailClient.Name = "lblMailClient"
        Me.lblMailClient.Size = New System.Drawing.Size(110, 18)
        Me.lblMailClient.TabIndex = 0
        Me.lblMailClient.Text = "Mail &client:"
        Me.lblMailClient.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboMailClient
        '
        Me.cboMailClient.FormattingEnabled = True
        Me.cboMailClient.Items.AddRange(New Object() {"SMTP", "Outlook 2003"})
        Me.cboMailClient.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMailClient.Location = New System.Drawing.Point(124, 12)
        Me.cboMailClient.Name = "cboMailClient"
        Me.cboMailClient.Size = New System.Drawing.Size(250, 21)
        Me.cboMailClient.TabIndex = 1
        '
        'lblSMTPHost
        '
        Me.lblSMTPHost.Location = New System.Drawing.Point(10, 41)
        Me.lblSMTPHost.Name = "lblSMTPHost"
        Me.lblSMTPHost.Size = New System.Drawing.Size(110, 18)
        Me.lblSMTPHost.TabIndex = 2
        Me.lblSMTPHost.Text = "SMTP &host:"
        Me.lblSMTPHost.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSMTPHost
        '
        Me.txtSMTPHost.Location = New System.Drawing.Point(124, 38)
        Me.txtSMTPHost.Name = "txtSMTPHost"
        Me.txtSMTPHost.Size = New System.Drawing.Size(250, 20)
        Me.txtSMTPHost.TabIndex = 3
        '
        'lblSMTPPort
        '
        Me.lblSMTPPort.Location = New System.Drawing.Point(10, 67)
        Me.lblSMTPPort.Name = "lblSMTPPort"
        Me.lblSMTPPort.Size = New System.Drawing.Size(110, 18)
        Me.lblSMTPPort.TabIndex = 4
        Me.lblSMTPPort.Text = "SMTP &port:"
        Me.lblSMTPPort.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSMTPPort
        '
        Me.txtSMTPPort.Location = New System.Drawing.Point(124, 64)
        Me.txtSMTPPort.Name = "txtSMTPPort"
        Me.txtSMTPPort.Size = New System.Drawing.Size(250, 20)
        Me.txtSMTPPort.TabIndex = 5
        '
        'lblSMTPUsername
        '
        Me.lblSMTPUsername.Location = New System.Drawing.Point(10, 93)
        Me.lblSMTPUsername.Name = "lblSMTPUsername"
        Me.lblSMTPUsername.Size = New System.Drawing.Size(110, 18)
        Me.lblSMTPUsername.TabIndex = 6
        Me.lblSMTPUsername.Text = "&User name:"
        Me.lblSMTPUsername.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSMTPUsername
        '
        Me.txtSMTPUsername.Location = New System.Drawing.Point(124, 90)
        Me.txtSMTPUsername.Name = "txtSMTPUsername"
        Me.txtSMTPUsername.Size = New System.Drawing.Size(250, 20)
        Me.txtSMTPUsername.TabIndex = 7
        '
        'lblSMTPPassword
        '
        Me.lblSMTPPassword.Location = New System.Drawing.Point(10, 119)
        Me.lblSMTPPassword.Name = "lblSMTPPassword"
        Me.lblSMTPPassword.Size = New System.Drawing.Size(110, 18)
        Me.lblSMTPPassword.TabIndex = 8
        Me.lblSMTPPassword.Text = "Pass&word:"
        Me.lblSMTPPassword.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSMTPPassword
        '
        Me.txtSMTPPassword.Location = New System.Drawing.Point(124, 116)
        Me.txtSMTPPassword.Name = "txtSMTPPassword"
        Me.txtSMTPPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSMTPPassword.Size = New System.Drawing.Size(250, 20)
        Me.txtSMTPPassword.TabIndex = 9
        '
        'lblSMTPFromAddress
        '
        Me.lblSMTPFromAddress.Location = New System.Drawing.Point(10, 145)
        Me.lblSMTPFromAddress.Name = "lblSMTPFromAddress"
        Me.lblSMTPFromAddress.Size = New System.Drawing.Size(110, 18)
        Me.lblSMTPFromAddress.TabIndex = 10
        Me.lblSMTPFromAddress.Text = "&From address:"
        Me.lblSMTPFromAddress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSMTPFromAddress
        '
        Me.txtSMTPFromAddress.Location = New System.Drawing.Point(124, 142)
        Me.txtSMTPFromAddress.Name = "txtSMTPFromAddress"
        Me.txtSMTPFromAddress.Size = New System.Drawing.Size(250, 20)
        Me.txtSMTPFromAddress.TabIndex = 11
        '
        'lblSMTPReplyAddress
        '
        Me.lblSMTPReplyAddress.Location = New System.Drawing.Point(10, 171)
        Me.lblSMTPReplyAddress.Name = "lblSMTPReplyAddress"
        Me.lblSMTPReplyAddress.Size = New System.Drawing.Size(110, 18)
        Me.lblSMTPReplyAddress.TabIndex = 12
        Me.lblSMTPReplyAddress.Text = "&Reply address:"
        Me.lblSMTPReplyAddress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSMTPReplyAddress
        '
        Me.txtSMTPReplyAddress.Location = New System.Drawing.Point(124, 168)
        Me.txtSMTPReplyAddress.Name = "txtSMTPReplyAddress"
        Me.txtSMTPReplyAddress.Size = New System.Drawing.Size(250, 20)
        Me.txtSMTPReplyAddress.TabIndex = 13
        '
        'lblOutlookProfile
        '
        Me.lblOutlookProfile.Location = New System.Drawing.Point(10, 197)
        Me.lblOutlookProfile.Name = "lblOutlookProfile"
        Me.lblOutlookProfile.Size = New System.Drawing.Size(110, 18)
        Me.lblOutlookProfile.TabIndex = 14
        Me.lblOutlookProfile.Text = "Outlook pro&file:"
        Me.lblOutlookProfile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtOutlookProfile
        '
        Me.txtOutlookProfile.Location = New System.Drawing.Point(124, 194)
        Me.txtOutlookProfile.Name = "txtOutlookProfile"
        Me.txtOutlookProfile.Size = New System.Drawing.Size(250, 20)
        Me.txtOutlookProfile.TabIndex = 15
        '
        'lblOutlookPassword
        '
        Me.lblOutlookPassword.Location = New System.Drawing.Point(10, 223)
        Me.lblOutlookPassword.Name = "lblOutlookPassword"
        Me.lblOutlookPassword.Size = New System.Drawing.Size(110, 18)
        Me.lblOutlookPassword.TabIndex = 16
        Me.lblOutlookPassword.Text = "Outlook p&assword:"
        Me.lblOutlookPassword.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtOutlookPassword
        '
        Me.txtOutlookPassword.Location = New System.Drawing.Point(124, 220)
        Me.txtOutlookPassword.Name = "txtOutlookPassword"
        Me.txtOutlookPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtOutlookPassword.Size = New System.Drawing.Size(250, 20)
        Me.txtOutlookPassword.TabIndex = 17
        '
        'tabRegister
        '
        Me.tabRegister.Controls.Add(Me.cmdRegister)
        Me.tabRegister.Controls.Add(Me.txtLicenseKey)
        Me.tabRegister.Controls.Add(Me.lblLicenseKey)
        Me.tabRegister.Controls.Add(Me.lblRegistration)
        Me.tabRegister.Location = New System.Drawing.Point(4, 22)
        Me.tabRegister.Name = "tabRegister"
        Me.tabRegister.Padding = New System.Windows.Forms.Padding(3)
        Me.tabRegister.Size = New System.Drawing.Size(388, 282)
        Me.tabRegister.TabIndex = 2
        Me.tabRegister.Text = "Register"
        Me.tabRegister.UseVisualStyleBackColor = True
        '
        'lblRegistration
        '
        Me.lblRegistration.Location = New System.Drawing.Point(10, 12)
        Me.lblRegistration.Name = "lblRegistration"
        Me.lblRegistration.Size = New System.Drawing.Size(364, 36)
        Me.lblRegistration.TabIndex = 0
        '
        'lblLicenseKey
        '
        Me.lblLicenseKey.Location = New System.Drawing.Point(10, 59)
        Me.lblLicenseKey.Name = "lblLicenseKey"
        Me.lblLicenseKey.Size = New System.Drawing.Size(110, 18)
        Me.lblLicenseKey.TabIndex = 1
        Me.lblLicenseKey.Text = "&License key:"
        Me.lblLicenseKey.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtLicenseKey
        '
        Me.txtLicenseKey.Location = New System.Drawing.Point(124, 56)
        Me.txtLicenseKey.Name = "txtLicenseKey"
        Me.txtLicenseKey.Size = New System.Drawing.Size(250, 20)
        Me.txtLicenseKey.TabIndex = 2
        '
        'cmdRegister
        '
        Me.cmdRegister.Location = New System.Drawing.Point(299, 84)
        Me.cmdRegister.Name = "cmdRegister"
        Me.cmdRegister.Size = New System.Drawing.Size(75, 23)
        Me.cmdRegister.TabIndex = 3
        Me.cmdRegister.Text = "&Register"
        Me.cmdRegister.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(248, 322)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(329, 322)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(412, 353)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.tabMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SybeFen Options"
        Me.tabMain.ResumeLayout(False)
        Me.tabSecurity.ResumeLayout(False)
        Me.tabSecurity.PerformLayout()
        Me.tabEmail.ResumeLayout(False)
        Me.tabEmail.PerformLayout()
        Me.tabRegister.ResumeLayout(False)
        Me.tabRegister.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents tabSecurity As System.Windows.Forms.TabPage
    Friend WithEvents tabEmail As System.Windows.Forms.TabPage
    Friend WithEvents tabRegister As System.Windows.Forms.TabPage
    Friend WithEvents chkAlwaysOverwrite As System.Windows.Forms.CheckBox
    Friend WithEvents chkEncryptionEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents lblPhrase1 As System.Windows.Forms.Label
    Friend WithEvents txtPhrase1 As System.Windows.Forms.TextBox
    Friend WithEvents lblPhrase2 As System.Windows.Forms.Label
    Friend WithEvents txtPhrase2 As System.Windows.Forms.TextBox
    Friend WithEvents lblPhrase3 As System.Windows.Forms.Label
    Friend WithEvents txtPhrase3 As System.Windows.Forms.TextBox
    Friend WithEvents chkCompressionEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents lblMailClient As System.Windows.Forms.Label
    Friend WithEvents cboMailClient As System.Windows.Forms.ComboBox
    Friend WithEvents lblSMTPHost As System.Windows.Forms.Label
    Friend WithEvents txtSMTPHost As System.Windows.Forms.TextBox
    Friend WithEvents lblSMTPPort As System.Windows.Forms.Label
    Friend WithEvents txtSMTPPort As System.Windows.Forms.TextBox
    Friend WithEvents lblSMTPUsername As System.Windows.Forms.Label
    Friend WithEvents txtSMTPUsername As System.Windows.Forms.TextBox
    Friend WithEvents lblSMTPPassword As System.Windows.Forms.Label
    Friend WithEvents txtSMTPPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblSMTPFromAddress As System.Windows.Forms.Label
    Friend WithEvents txtSMTPFromAddress As System.Windows.Forms.TextBox
    Friend WithEvents lblSMTPReplyAddress As System.Windows.Forms.Label
    Friend WithEvents txtSMTPReplyAddress As System.Windows.Forms.TextBox
    Friend WithEvents lblOutlookProfile As System.Windows.Forms.Label
    Friend WithEvents txtOutlookProfile As System.Windows.Forms.TextBox
    Friend WithEvents lblOutlookPassword As System.Windows.Forms.Label
    Friend WithEvents txtOutlookPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblRegistration As System.Windows.Forms.Label
    Friend WithEvents lblLicenseKey As System.Windows.Forms.Label
    Friend WithEvents txtLicenseKey As System.Windows.Forms.TextBox
    Friend WithEvents cmdRegister As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
