Public Class frmEmail
    Private m_objEmail As clsEmail

    Private Sub mnuSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSend.Click
        Dim blnSuccess As Boolean = True

        Try
            ' Each Focus call moves focus off the previous box, which fires its Validating
            ' handler. Moving to txtCC validates txtTo, and moving to txtSubject validates txtCC,
            ' so both flags are current before the check below. Keep this order.
            txtTo.Focus()
            txtCC.Focus()
            txtSubject.Focus()
            txtBody.Focus()

            ' Sending goes ahead only when both flags are True.
            If m_objEmail.m_blnToValidationPassed AndAlso m_objEmail.m_blnCCValidationPassed Then

                m_objEmail.m_strTo = txtTo.Text
                m_objEmail.m_strCC = txtCC.Text
                m_objEmail.m_strSubject = txtSubject.Text
                m_objEmail.m_strBody = txtBody.Text

                If blnSuccess Then
                    ' On failure the dialog stays open, so the user can correct the fields and
                    ' send again.
                    blnSuccess = m_objEmail.SendSMTPMail()
                    If blnSuccess Then
                        Me.Close()
                    End If
                End If
            Else
                ' We should NOT get here, due to isValidEmail running during the onValidating event
                ' Means that we have a problem with the isValidEmail function
                clsErrorHandler.ReportHandledError(clsErrorHandler.mc_ERR_MailFormInvalid)
            End If

        Catch exUnhandled As Exception
            clsErrorHandler.ReportUnhandledError(exUnhandled.Source, exUnhandled.Message, exUnhandled.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Every handler reads m_objEmail. If it is Nothing, each handler fails into its catch and
    ''' reports the error.
    ''' </summary>
    Public Sub New(ByVal objEmail As clsEmail)

        Try
            ' This call is required by the Windows Form Designer.
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.
            m_objEmail = objEmail

        Catch exUnhandled As Exception
            clsErrorHandler.ReportUnhandledError(exUnhandled.Source, exUnhandled.Message, exUnhandled.StackTrace)
        End Try

    End Sub

    Private Sub frmEmail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            Dim strFilename As String = clsFileAccess.GetFilenameFromPath(m_objEmail.m_strAttachmentPath)

            ' If no file name can be taken from the path, the full attachment path is shown
            ' instead.
            If strFilename = "" Then
                strFilename = m_objEmail.m_strAttachmentPath
            End If

            lblAttachmentFile.Text = strFilename

        Catch exUnhandled As Exception
            clsErrorHandler.ReportUnhandledError(exUnhandled.Source, exUnhandled.Message, exUnhandled.StackTrace)
        End Try

    End Sub

    Private Sub lblAttachmentFile_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblAttachmentFile.LinkClicked
        Dim blnSuccess As Boolean = False

        Try
            ' The file is checked at click time, so one removed since the form loaded reports
            ' mc_ERR_MailAttachmentNotFound instead of being started.
            blnSuccess = clsFileAccess.FileExists(m_objEmail.m_strAttachmentPath)

            If blnSuccess Then
                System.Diagnostics.Process.Start(m_objEmail.m_strAttachmentPath)
            Else
                clsErrorHandler.ReportHandledError(clsErrorHandler.mc_ERR_MailAttachmentNotFound)
            End If

        Catch exUnhandled As Exception
            clsErrorHandler.ReportUnhandledError(exUnhandled.Source, exUnhandled.Message, exUnhandled.StackTrace)
        End Try

    End Sub

    Private Sub txtTo_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtTo.Validating
        Dim astrEmails() As String
        Dim blnValidationResult As Boolean = True
        Dim lngIndex As Long

        Try
            ' Validating never sets e.Cancel, so focus can leave an invalid box. The flag and the
            ' error icon are what stop the send.
            m_objEmail.m_blnToValidationPassed = True
            errEmail.SetError(txtTo, "")

            ' work with different emails
            astrEmails = Split(txtTo.Text, ";")

            If astrEmails.Length > 0 Then
                For lngIndex = 0 To astrEmails.Length - 1
                    ' An empty entry beside others, as a trailing or doubled ";" leaves, is skipped
                    If astrEmails.Length > 1 And astrEmails(lngIndex).Trim = "" Then Continue For
                    blnValidationResult = clsErrorHandler.IsValidEmail(astrEmails(lngIndex).Trim)

                    ' exit the loop as soon as one mail is invalid
                    If Not (blnValidationResult) Then
                        errEmail.SetError(txtTo, "Invalid email address: " & astrEmails(lngIndex))
                        Exit For
                    End If
                Next
            End If

        Catch exUnhandled As Exception
            clsErrorHandler.ReportUnhandledError(exUnhandled.Source, exUnhandled.Message, exUnhandled.StackTrace)
            ' An exception counts as failed validation.
            blnValidationResult = False
        End Try

        m_objEmail.m_blnToValidationPassed = blnValidationResult

    End Sub

    Private Sub txtCC_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtCC.Validating
        Dim astrEmails() As String
        Dim blnValidationResult As Boolean = True
        Dim lngIndex As Long

        Try
            m_objEmail.m_blnCCValidationPassed = True
            errEmail.SetError(txtCC, "")

            ' work with different emails
            astrEmails = Split(txtCC.Text, ";")

            ' some special behaviour, since cc is not compulsary - allow the user to pass an empty field
            If (astrEmails.Length = 1) And (astrEmails(0) = "") Then
                ' do nothing, simply accept the input
            Else
                If astrEmails.Length > 0 Then
                    For lngIndex = 0 To astrEmails.Length - 1
                        ' An empty entry beside others, as a trailing or doubled ";" leaves, is skipped
                        If astrEmails.Length > 1 And astrEmails(lngIndex).Trim = "" Then Continue For
                        blnValidationResult = clsErrorHandler.IsValidEmail(astrEmails(lngIndex).Trim)

                        ' exit the loop as soon as one mail is invalid
                        If Not (blnValidationResult) Then
                            errEmail.SetError(txtCC, "Invalid email address: " & astrEmails(lngIndex))
                            Exit For
                        End If
                    Next
                End If
            End If

        Catch exUnhandled As Exception
            clsErrorHandler.ReportUnhandledError(exUnhandled.Source, exUnhandled.Message, exUnhandled.StackTrace)
            blnValidationResult = False
        End Try

        m_objEmail.m_blnCCValidationPassed = blnValidationResult

    End Sub

End Class
