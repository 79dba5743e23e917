''' <summary>
''' A secured copy in the temp folder, mailed through Outlook's stand-in or by SMTP to the
''' aiosmtpd stand-in.
''' </summary>
Public Class EmailTests
    Inherits ProgramTest

    ''' <summary>
    ''' Display on the mail item writes its subject and attachment paths to Console, so standard
    ''' output is captured here; Finally puts the old writer back even when an assertion fails.
    ''' </summary>
    <Fact>
    Public Sub SecureAndEmailHandsTheTempCopyToOutlook()
        Dim objOut As New StringWriter
        Dim objConsole As TextWriter = Console.Out
        Console.SetOut(objOut)
        Try
            ' With these flags the secured copy is written to the temp folder instead of beside
            ' the original, as the first assertion checks.
            Dim strSecured As String = New clsSecure().SecureFile(MakeFile("budget.xls", TextBytes()), False, True, True, False)

            Assert.Equal(Path.Combine(m_objSettings.m_strSaveTempPath, "budget.secure"), strSecured)
            ' Display prints the subject after "Outlook message: ", so this finds the subject the
            ' secure step gave the mail.
            Assert.Contains("Secure Attachment: budget.secure", objOut.ToString())
            Assert.Contains("Attachment: " & strSecured, objOut.ToString())
        Finally
            Console.SetOut(objConsole)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the shared settings so that clsEmail sends by SMTP to the local server on the given
    ''' port.
    ''' </summary>
    Private Sub PointAtServer(ByVal intPort As Integer)
        m_objSettings.m_intMailClient = clsSettings.c_MAIL_SMTP
        m_objSettings.m_strSMTPHost = "127.0.0.1"
        m_objSettings.m_lngSMTPPort = intPort
        m_objSettings.m_strSMTPFromAddress = "me@example.com"
        m_objSettings.m_strSMTPReplyAddress = "reply@example.com"
    End Sub

    ''' <summary>
    ''' The form is shown before its boxes are filled and Send is clicked, so it has handles and can
    ''' close itself after a successful send.
    ''' </summary>
    Private Function SendForm(ByVal strTo As String, ByVal strCC As String) As frmEmail
        Dim frmSend As New frmEmail(New clsEmail With {.m_strAttachmentPath = MakeFile("budget.secure", TextBytes())})
        frmSend.Show()
        frmSend.txtTo.Text = strTo
        frmSend.txtCC.Text = strCC
        frmSend.txtSubject.Text = "Secured"
        frmSend.txtBody.Text = "Here it is."
        frmSend.mnuSend.PerformClick()
        Return frmSend
    End Function

    <Fact>
    Public Sub SendFormMailsTheAttachmentToEveryRecipient()
        ' The Using block kills the server process even when an assertion fails.
        Using objServer As New SmtpServer
            PointAtServer(objServer.Port)
            Dim frmSend As frmEmail = SendForm("ann@example.com; bob@example.com", "cat@example.com")

            Dim strMessage As String = objServer.Received()
            ' Recipients typed with semicolons reach the header separated by commas.
            Assert.Contains("To: ann@example.com, bob@example.com", strMessage)
            Assert.Contains("Cc: cat@example.com", strMessage)
            Assert.Contains("Subject: Secured", strMessage)
            Assert.Contains("Here it is.", strMessage)
            Assert.Contains("filename=budget.secure", strMessage)
            ' A 60-character prefix fits within one MIME base64 line, which holds at most 76
            ' characters, so no line break can split it.
            Assert.Contains(Convert.ToBase64String(TextBytes()).Substring(0, 60), strMessage)
            Assert.True(frmSend.IsDisposed)
        End Using
        ' Checked after the server stops: a successful send shows no box at all.
        Assert.Empty(m_objBoxes.Titles)
    End Sub

    <Fact>
    Public Sub SendFormRefusesAnAddressWithoutAtAndStaysOpenWhenTheServerIsDown()
        ' The server is stopped: a send that went ahead would give the SMTP Email Failed box
        Dim objServer As New SmtpServer
        ' Disposing at once kills the process, leaving a port with nothing listening on it.
        objServer.Dispose()
        PointAtServer(objServer.Port)
        Dim frmSend As frmEmail = SendForm("ann.example.com", "")
        ' The address check's box is the only one, so the send never started.
        Assert.Equal({"SybeFen - Correct Mail Errors"}, m_objBoxes.Titles)
        Assert.NotEqual("", frmSend.errEmail.GetError(frmSend.txtTo))

        frmSend.txtTo.Text = "ann@example.com"
        frmSend.mnuSend.PerformClick()
        ' With a valid address the check passes and the send reaches the dead port, which gives
        ' the failure box while the form stays open.
        Assert.Equal({"SybeFen - Correct Mail Errors", "SybeFen - SMTP Email Failed"}, m_objBoxes.Titles)
        Assert.True(frmSend.Visible)
        frmSend.Dispose()
    End Sub

    <Fact>
    Public Sub SmtpMailNeedsAToAddressButNoCC()
        Using objServer As New SmtpServer
            PointAtServer(objServer.Port)
            Dim objEmail As New clsEmail With {.m_strAttachmentPath = MakeFile("budget.secure", TextBytes())}
            ' With no To address the send fails before connecting and shows a single box.
            Assert.False(objEmail.SendSMTPMail())
            Assert.Equal({"SybeFen - Error Adding Recipients"}, m_objBoxes.Titles)

            objEmail.m_strTo = "ann@example.com"
            Assert.True(objEmail.SendSMTPMail())
            Dim strMessage As String = objServer.Received()
            ' Splitting on the marker gives one more part than there are markers, e.g. 2 parts for
            ' 1 message, so the refused attempt sent nothing.
            Assert.Equal(1, Split(strMessage, "END MESSAGE").Length - 1)
            ' An empty CC adds no Cc header.
            Assert.DoesNotContain("Cc:", strMessage)
        End Using
    End Sub
End Class
