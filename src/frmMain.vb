''' <summary>
''' The Options window: edits every public setting of m_objSettings. OK saves them to the settings
''' file, Cancel closes without saving.
''' </summary>
Public Class frmMain

    ' ========================================================================
    ' = Fill the controls from the settings
    ' ========================================================================
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Each control is filled from the shared settings object in turn, so an exception stops
        ' the filling at that control; the Catch reports it and the window still opens, with the
        ' later controls left as the designer set them.
        Try
            'File Security
            chkAlwaysOverwrite.Checked = m_objSettings.m_blnFileAlwaysOverwrite
            chkEncryptionEnabled.Checked = m_objSettings.m_blnEncryptionEnabled
            txtPhrase1.Text = m_objSettings.m_strEncryptionPhrase1
            txtPhrase2.Text = m_objSettings.m_strEncryptionPhrase2
            txtPhrase3.Text = m_objSettings.m_strEncryptionPhrase3
            chkCompressionEnabled.Checked = m_objSettings.m_blnCompressionEnabled

            'Email, the list holds the clients in the order of their constants
            cboMailClient.SelectedIndex = m_objSettings.m_intMailClient
            txtSMTPHost.Text = m_objSettings.m_strSMTPHost
            ' The Long port is shown as text, e.g. 25 becomes "25"; cmdOK turns it back with CLng
            ' after checking it with IsNumeric.
            txtSMTPPort.Text = CStr(m_objSettings.m_lngSMTPPort)
            txtSMTPUsername.Text = m_objSettings.m_strSMTPUsername
            txtSMTPPassword.Text = m_objSettings.m_strSMTPPassword
            txtSMTPFromAddress.Text = m_objSettings.m_strSMTPFromAddress
            txtSMTPReplyAddress.Text = m_objSettings.m_strSMTPReplyAddress
            txtOutlookProfile.Text = m_objSettings.m_strOutlookProfile
            txtOutlookPassword.Text = m_objSettings.m_strOutlookPassword

            'Registration
            txtLicenseKey.Text = m_objSettings.m_strLicenseKey
            ' Called last, after the key box is filled, so the label matches the registration
            ' state the settings already hold when the window opens.
            ShowRegistration()

        Catch exUnhandled As Exception
            clsErrorHandler.ReportUnhandledError(exUnhandled.Source, exUnhandled.Message, exUnhandled.StackTrace)
        End Try

    End Sub

    ' ========================================================================
    ' = Copy the controls into the settings and save them to the settings file
    ' ========================================================================
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        ' The port is checked before any control is copied, so a refused port leaves every setting
        ' in memory unchanged and nothing is saved.
        Try
            ' A port that is not numeric keeps the window open
            If Not IsNumeric(txtSMTPPort.Text) Then
                clsErrorHandler.ReportHandledError(clsErrorHandler.mc_ERR_SMTPPortInvalid)
                ' Leaving here inside the Try skips Me.Close, so the window stays open with
                ' everything the user typed.
                Exit Sub
            End If

            'File Security
            m_objSettings.m_blnFileAlwaysOverwrite = chkAlwaysOverwrite.Checked
            m_objSettings.m_blnEncryptionEnabled = chkEncryptionEnabled.Checked
            m_objSettings.m_strEncryptionPhrase1 = txtPhrase1.Text
            m_objSettings.m_strEncryptionPhrase2 = txtPhrase2.Text
            m_objSettings.m_strEncryptionPhrase3 = txtPhrase3.Text
            m_objSettings.m_blnCompressionEnabled = chkCompressionEnabled.Checked

            'Email
            m_objSettings.m_intMailClient = cboMailClient.SelectedIndex
            m_objSettings.m_strSMTPHost = txtSMTPHost.Text
            m_objSettings.m_lngSMTPPort = CLng(txtSMTPPort.Text)
            m_objSettings.m_strSMTPUsername = txtSMTPUsername.Text
            m_objSettings.m_strSMTPPassword = txtSMTPPassword.Text
            m_objSettings.m_strSMTPFromAddress = txtSMTPFromAddress.Text
            m_objSettings.m_strSMTPReplyAddress = txtSMTPReplyAddress.Text
            m_objSettings.m_strOutlookProfile = txtOutlookProfile.Text
            m_objSettings.m_strOutlookPassword = txtOutlookPassword.Text

            ' The save runs only after every field is copied; if it fails, the new values stay in
            ' memory for the rest of the run and the window still closes.
            If m_objSettings.SaveXMLSettings() = False Then
                clsErrorHandler.ReportHandledError(clsErrorHandler.mc_ERR_SettingXMLSaveFailed)
            End If

            Me.Close()

        Catch exUnhandled As Exception
            clsErrorHandler.ReportUnhandledError(exUnhandled.Source, exUnhandled.Message, exUnhandled.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Closing without copying anything discards the edits in the controls, but a key already
    ''' accepted by cmdRegister stays in the settings in memory.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ' ========================================================================
    ' = Check the license key, keep it when it is accepted
    ' ========================================================================
    Private Sub cmdRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRegister.Click

        Try
            ' The trimmed text is checked and then stored, so surrounding spaces never reach the
            ' settings; a rejected key leaves the stored key as it was.
            If m_objSettings.CheckLK(txtLicenseKey.Text.Trim) Then
                ' The key only reaches the settings file when OK saves the settings later.
                m_objSettings.m_strLicenseKey = txtLicenseKey.Text.Trim
            Else
                MsgBox("The license key you entered is not valid." & vbNewLine & "Please check the key and try again.", MsgBoxStyle.Exclamation, "SybeFen - Invalid License Key")
            End If
            ' Runs after either branch, so the label shows whatever registration state the check
            ' left in the settings.
            ShowRegistration()

        Catch exUnhandled As Exception
            clsErrorHandler.ReportUnhandledError(exUnhandled.Source, exUnhandled.Message, exUnhandled.StackTrace)
        End Try

    End Sub

    ' ========================================================================
    ' = Show registered, or the trial days left
    ' ========================================================================
    Private Sub ShowRegistration()
        ' Registration takes precedence over the trial count; a count of 0 or below, e.g. -3,
        ' gives the expired message.
        If m_objSettings.m_blnRegistered Then
            lblRegistration.Text = "SybeFen is registered."
        ElseIf m_objSettings.m_lngTrialDaysRemaining > 0 Then
            ' The Long is joined into the text, e.g. 12 gives "SybeFen is unregistered: 12 trial
            ' days remaining."
            lblRegistration.Text = "SybeFen is unregistered: " & m_objSettings.m_lngTrialDaysRemaining & " trial days remaining."
        Else
            lblRegistration.Text = "Your SybeFen evaluation period has expired. Please enter a license key."
        End If
    End Sub

End Class
