''' <summary>
''' The Options window saves byeshift.xml and the next start reads it back; the
''' Register tab checks a licence key.
''' </summary>
Public Class OptionsTests
    Inherits ProgramTest

    ''' <summary>
    ''' Saved settings are written to the program's startup folder, which is where a new clsSettings
    ''' reads them back.
    ''' </summary>
    Private ReadOnly m_strSettingsFile As String = Path.Combine(Application.StartupPath, "byeshift.xml")

    ''' <summary>
    ''' Deleting the file after each test keeps a saved file from being read by a later test's new
    ''' clsSettings.
    ''' </summary>
    Public Overrides Sub Dispose()
        File.Delete(m_strSettingsFile)
        MyBase.Dispose()
    End Sub

    <Fact>
    Public Sub OKSavesTheSettingsThatTheNextStartReads()
        ' Showing the form runs its Load, which fills the controls from the defaults that
        ' ProgramTest loaded, so untouched controls save their default values.
        Dim frmOptions As New frmMain
        frmOptions.Show()
        frmOptions.txtPhrase1.Text = "Phrase A"
        frmOptions.chkCompressionEnabled.Checked = False
        frmOptions.cboMailClient.SelectedIndex = clsSettings.c_MAIL_SMTP
        frmOptions.txtSMTPHost.Text = "127.0.0.1"
        frmOptions.txtSMTPPort.Text = "2525"
        frmOptions.txtSMTPFromAddress.Text = "me@example.com"
        ' OK closes a form that was shown modelessly, which also disposes it.
        frmOptions.cmdOK.PerformClick()
        Assert.True(frmOptions.IsDisposed)

        ' A new settings object reads the file itself, so these assertions check what reached the
        ' disk and not the shared object.
        Dim objNextStart As New clsSettings
        Assert.Equal("Phrase A", objNextStart.m_strEncryptionPhrase1)
        Assert.False(objNextStart.m_blnCompressionEnabled)
        ' This box was never touched, so it checks that an unchanged default survives the save and
        ' reload.
        Assert.True(objNextStart.m_blnEncryptionEnabled)
        Assert.Equal(clsSettings.c_MAIL_SMTP, objNextStart.m_intMailClient)
        Assert.Equal("127.0.0.1", objNextStart.m_strSMTPHost)
        Assert.Equal(2525L, objNextStart.m_lngSMTPPort)
        Assert.Equal("me@example.com", objNextStart.m_strSMTPFromAddress)
        ' An empty box is read back as Nothing, the value the start takes for a missing SMTP host
        Assert.Null(objNextStart.m_strSMTPReplyAddress)
        Assert.Empty(m_objBoxes.Titles)
    End Sub

    <Fact>
    Public Sub OKRefusesAPortThatIsNotNumeric()
        Dim frmOptions As New frmMain
        frmOptions.Show()
        frmOptions.txtSMTPHost.Text = "mail.example.com"
        frmOptions.txtSMTPPort.Text = "abc"
        frmOptions.cmdOK.PerformClick()

        ' Only the port box appears, and the form stays open with its entries.
        Assert.Equal({"SybeFen - Invalid SMTP Port"}, m_objBoxes.Titles)
        Assert.True(frmOptions.Visible)
        ' The host typed above never reaches the settings, because the port check returns before
        ' anything is copied.
        Assert.Equal("", m_objSettings.m_strSMTPHost)
        Assert.False(File.Exists(m_strSettingsFile))
        frmOptions.Dispose()
    End Sub

    <Fact>
    Public Sub RegisterRefusesAnUnknownKey()
        Dim frmOptions As New frmMain
        frmOptions.Show()
        frmOptions.tabMain.SelectedTab = frmOptions.tabRegister
        ' The text has the form of a key, but the check rejects it.
        frmOptions.txtLicenseKey.Text = "ABCD-EFGH-IJKL-MNOP"
        frmOptions.cmdRegister.PerformClick()

        Assert.Equal({"SybeFen - Invalid License Key"}, m_objBoxes.Titles)
        Assert.False(m_objSettings.m_blnRegistered)
        ' A rejected key leaves the stored key empty and the label without the registered text.
        Assert.Equal("", m_objSettings.m_strLicenseKey)
        Assert.DoesNotContain("is registered", frmOptions.lblRegistration.Text)
        frmOptions.Dispose()
    End Sub

    <Fact>
    Public Sub ABrokenSettingsFileGivesTheDefaults()
        ' The XML stops inside an element that is never closed, so it cannot be parsed.
        File.WriteAllText(m_strSettingsFile, "<Settings><m_intMailClient>0</m_intMailClient><m_lngSMTPPort>")

        Dim objNextStart As New clsSettings
        ' One box reports the failed load, and the defaults are kept: the Outlook client and port
        ' 25.
        Assert.Equal({"SybeFen - Load Settings Failed"}, m_objBoxes.Titles)
        Assert.Equal(clsSettings.c_MAIL_OUTLOOK2003, objNextStart.m_intMailClient)
        Assert.Equal(25L, objNextStart.m_lngSMTPPort)
    End Sub
End Class
