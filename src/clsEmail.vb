Option Explicit On

''' <summary>
''' Holds one message's fields and sends it by SMTP or through Outlook. SendSMTPMail takes the host,
''' port, credentials, sender and reply addresses from m_objSettings, not from m_strFrom.
''' </summary>
Public Class clsEmail
    Public m_strFrom As String = ""
    Public m_strTo As String = ""
    Public m_strCC As String = ""
    Public m_strSubject As String = ""
    Public m_strBody As String = ""
    Public m_strAttachmentPath As String = ""

    Public m_blnToValidationPassed As Boolean = False
    Public m_blnCCValidationPassed As Boolean = False
    Public m_blnSubjectValidationPassed As Boolean = False

    Private Const mc_lngRecipientTO As Integer = 1
    Private Const mc_lngRecipientCC As Integer = 2

    Public objAttachment As System.Net.Mail.Attachment

    ' ========================================================================
    ' = Send email using SMTP. The body is sent as plain text.
    ' ========================================================================
    Public Function SendSMTPMail() As Boolean
        Dim blnSuccess As Boolean = True
        Dim lngAnswer As Long
        Dim objAttachment As System.Net.Mail.Attachment

        'Create a new SmtpClient
        Dim objSmtp As System.Net.Mail.SmtpClient = New System.Net.Mail.SmtpClient

        'Create a new MailMessage
        Dim objMessage As System.Net.Mail.MailMessage = New System.Net.Mail.MailMessage()

        Try
            'Define SMTP server credentials
            objSmtp.Host = m_objSettings.m_strSMTPHost
            ' CInt throws for values beyond the Int32 range, and SmtpClient rejects ports outside
            ' 1 to 65535. Both land in the Catch and are reported as an SMTP failure.
            objSmtp.Port = CInt(m_objSettings.m_lngSMTPPort)
            Dim objCredentials As System.Net.NetworkCredential = New System.Net.NetworkCredential(m_objSettings.m_strSMTPUsername, m_objSettings.m_strSMTPPassword)
            objSmtp.Credentials = objCredentials

            'Add email recipients
            blnSuccess = AddRecipients(mc_lngRecipientTO, m_strTo, objMessage)
            ' An empty or malformed TO list stops here before anything is sent. The partly filled
            ' message is discarded in CleanUp.
            If blnSuccess = False Then
                clsErrorHandler.ReportHandledError(clsErrorHandler.mc_ERR_SMTPMailAddTOFailed)
                blnSuccess = False
                GoTo CleanUp
            End If
            ' CC is optional, so only a non-empty box is parsed. Splitting "" would give one empty
            ' address and fail the send.
            If m_strCC <> "" Then
                blnSuccess = AddRecipients(mc_lngRecipientCC, m_strCC, objMessage)
                If blnSuccess = False Then
                    clsErrorHandler.ReportHandledError(clsErrorHandler.mc_ERR_SMTPMailAddCCFailed)
                    blnSuccess = False
                    GoTo CleanUp
                End If
            End If

            'Define from and reply addresses - Not really needed,
            'because replay address=from.
            Dim objFrom As New System.Net.Mail.MailAddress(m_objSettings.m_strSMTPFromAddress)
            objMessage.From = objFrom
            Dim objReplyTo As New System.Net.Mail.MailAddress(m_objSettings.m_strSMTPReplyAddress)
            objMessage.ReplyTo = objReplyTo

            'Define the mail message
            objMessage.Subject = m_strSubject
            objMessage.Body = m_strBody

            'Add the attachment
            If clsFileAccess.FileExists(m_strAttachmentPath) = True Then
                ' The attachment keeps the file open until objMessage.Dispose in CleanUp releases
                ' it.
                objAttachment = New System.Net.Mail.Attachment(m_strAttachmentPath)
                objMessage.Attachments.Add(objAttachment)
            Else
                clsErrorHandler.ReportHandledError(clsErrorHandler.mc_ERR_MailAttachmentNotFound)

                'User can send email without attachment if they want
                lngAnswer = MsgBox("Send anyway?", vbQuestion + vbYesNo, "Confirm Send")
                If lngAnswer = vbNo Then
                    blnSuccess = False
                    GoTo CleanUp
                End If
            End If

            'Send the message
            objSmtp.Send(objMessage)

        Catch ex As Exception
            'Text mail failed
            clsErrorHandler.ReportHandledError(clsErrorHandler.mc_ERR_SMTPMailFailed)
            ' Any exception inside the Try lands here, including failures from Send and from bad
            ' sender or reply addresses in the settings.
            blnSuccess = False
            GoTo CleanUp
        End Try

' Every exit, including the early GoTo jumps from inside the Try, passes through here so the
' message and its attachment are disposed.
CleanUp:
        'Clean up
        objMessage.Dispose()
        objSmtp = Nothing
        objMessage = Nothing

        'Return success status
        Return blnSuccess
    End Function

    ' ========================================================================
    ' = Send email using MAPI via Outlook 2003.
    ' ========================================================================
    Public Function SendOutlook2003Mail(ByVal blnUseProfile As Boolean) As Boolean
        Dim blnSuccess As Boolean = True

        Try
            Dim objOL As Microsoft.Office.Interop.Outlook.Application
            Dim objMessage As Microsoft.Office.Interop.Outlook.MailItem
            Dim objNS As Microsoft.Office.Interop.Outlook.NameSpace

            ' Create new instance of Outlook
            objOL = New Microsoft.Office.Interop.Outlook.Application()

            ' Create MAPI namespace object
            objNS = objOL.GetNamespace("mapi")

            ' The False argument hides the logon dialog, and the True argument starts a new
            ' session.
            If blnUseProfile = True Then
                'Try to log in with profile and password
                objNS.Logon(m_objSettings.m_strOutlookProfile, _
                            m_objSettings.m_strOutlookPassword, False, True)
            Else
                'Try to log in to default profile without password
                objNS.Logon("Outlook", , False, True)
            End If

            ' Create a new message in Outlook
            objMessage = CType(objOL.CreateItem(Microsoft.Office.Interop.Outlook.OlItemType.olMailItem), Microsoft.Office.Interop.Outlook.MailItem)

            ' The subject is set here rather than from m_strSubject. Recipients and body are left
            ' for the user to fill in on the displayed form.
            If clsFileAccess.FileExists(m_strAttachmentPath) Then
                ' Add attachment
                objMessage.Subject = "Secure Attachment: " & clsFileAccess.GetFilenameFromPath(m_strAttachmentPath)
                objMessage.Attachments.Add(m_strAttachmentPath, , , )
            Else
                objMessage.Subject = "SybeFen Test Message: (Test attachment not found)"
            End If

            ' Show the form
            objMessage.Display()

            'Clean up
            objNS.Logoff()
            ' Success means the form was shown, not that mail was sent. Display with no argument
            ' returns while the user is still editing.
            objOL = Nothing
            objNS = Nothing

        Catch ex As Exception
            'Outlook failed
            blnSuccess = False
        End Try

        ' Errors are not reported here and show only as a False result, so the caller must tell
        ' the user.
        Return blnSuccess
    End Function

    ' ========================================================================
    ' = Add addresses to the mail object. Recipients can be semicolon separated.
    ' ========================================================================
    Private Function AddRecipients(ByVal lngRecipientType As Long, _
                                   ByVal strAddresses As String, _
                                   ByVal objMessage As System.Net.Mail.MailMessage) As Boolean
        Dim blnSuccess As Boolean = True
        Dim strRecipient() As String
        Dim lngRecipientCount As Long

        Try
            'Split based on ; separation
            strRecipient = Split(strAddresses, ";")

            'Add recipients based on recipient type
            For lngRecipientCount = 0 To strRecipient.Length - 1
                ' An empty entry beside others, as a trailing or doubled ";" leaves, is skipped
                If strRecipient.Length > 1 And strRecipient(CInt(lngRecipientCount)).Trim() = "" Then Continue For
                'Create email address object
                Dim objEmailAddress As System.Net.Mail.MailAddress = New System.Net.Mail.MailAddress(strRecipient(CInt(lngRecipientCount)).Trim())
                ' Recipient types other than the two constants add nothing.
                Select Case lngRecipientType
                    Case mc_lngRecipientTO
                        objMessage.To.Add(objEmailAddress)
                    Case mc_lngRecipientCC
                        objMessage.CC.Add(objEmailAddress)
                End Select
            Next

        Catch ex As Exception
            blnSuccess = False
        End Try

        Return blnSuccess
    End Function

End Class
