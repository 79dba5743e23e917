Public Class clsSecure

    '
    'Class To Secure/Unsecure A File
    '
    Dim m_clsFileAccess As clsFileAccess
    Dim m_clsCompression As clsCompression
    Dim m_clsCrypto As clsCrypto

    Public Sub New()
        '
        'Default Constructor
        '
        MyBase.New()
        m_clsFileAccess = New clsFileAccess()
        m_clsCompression = New clsCompression()
        m_clsCrypto = New clsCrypto()
    End Sub

    Public Function SecureFile(ByVal strOriginalPath As String, ByVal blnConfirmOverwrite As Boolean, _
                               ByVal blnUseTempPath As Boolean, ByVal blnSendEmail As Boolean, _
                               ByVal blnOpenFile As Boolean) As String
        '
        'Secure A File, It will be Compressed and then Encrypted
        'before Saving it in the Same Directory . BlnUseTempPath Specifies
        'if the File will be Saved in the TempPath Defined in Settings
        'If blnSendEmail Was True then the Mail Is Sent
        '
        Dim bytData() As Byte
        Dim strSecuredPath As String = ""
        Dim frmSend As frmEmail
        Dim objEmail As clsEmail
        Dim blnMailSent As Boolean = True
        Dim strNewFilename As String = ""

        Try
            '
            '1)Read Original File From Provided Path
            '
            bytData = m_clsFileAccess.ReadFileFromDisk1(strOriginalPath)

            '
            '2)Check if File Data Was Read
            '
            If IsNothing(bytData) Then GoTo __NOTHING_ERROR
            '
            '3)If Enabled Then Compress Byte[]
            '
            If m_objSettings.m_blnCompressionEnabled = True Then
                '
                'Compess Data
                '

                bytData = m_clsCompression.Compress(bytData)

                '
                '4)Make Sure the Compression Didn't return A NULL Byte Array
                '
                If IsNothing(bytData) Then GoTo __NOTHING_ERROR
            End If

            '
            '5)If Enabled Then Encrypt Byte[]
            '
            If m_objSettings.m_blnEncryptionEnabled = True Then
                '
                'Encrypt Data
                '
                bytData = m_clsCrypto.Encrypt3DES(bytData, m_objSettings.m_strEncryptionPhrase1)

                '
                '4)Make Sure the Encryption Didn't return A NULL Byte Array
                '
                If IsNothing(bytData) Then GoTo __ENCRYPTION_ERROR
            End If

            '
            '6)Prepare The New Filename
            '
            strNewFilename = clsFileAccess.ChangeFileExtension(clsFileAccess.GetFilenameFromPath(strOriginalPath))

            '
            '7)Write The File Too Disk
            '
            If blnUseTempPath = True Then
                strSecuredPath = m_clsFileAccess.WriteFileToDisk1(m_objSettings.m_strSaveTempPath, strNewFilename, bytData, blnConfirmOverwrite)
            Else
                strSecuredPath = m_clsFileAccess.WriteFileToDisk1(clsFileAccess.GetDirectoryFromPath(strOriginalPath), strNewFilename, bytData, blnConfirmOverwrite)
            End If
            '
            '8)Make Sure We got An Absolute Path From The File-writing Function
            '
            If strSecuredPath = "" Then GoTo __NOTHING_ERROR

            If blnSendEmail = True Then
                objEmail = New clsEmail
                objEmail.m_strAttachmentPath = strSecuredPath

                '
                'Verify Mail Client Option
                '
                Select Case m_objSettings.m_intMailClient

                    Case clsSettings.c_MAIL_SMTP
                        '
                        'Make A New Instance Of The Send Form
                        '
                        frmSend = New frmEmail(objEmail)

                        '
                        'Show The Send Form
                        '
                        frmSend.ShowDialog()
                        frmSend.Dispose()
                    Case clsSettings.c_MAIL_OUTLOOK2003
                        '
                        'Used The SecureFileOptions Outlook Function
                        '
                        blnMailSent = objEmail.SendOutlook2003Mail(False)
                        '
                        'This Happens on Access Denied Bug (workaround)
                        '
                        If blnMailSent = False Then
                            blnMailSent = objEmail.SendOutlook2003Mail(True)
                        End If
                        If blnMailSent = False Then
                            GoTo __MAIL_ERROR
                        End If
                End Select
            End If


            '
            'Run The Secured File if Specified
            '
            If blnOpenFile = True Then
                System.Diagnostics.Process.Start(strSecuredPath)
            End If
        Catch innerException As Exception
            clsErrorHandler.ReportUnhandledError(innerException.Source, innerException.Message, innerException.StackTrace)
            GoTo __NOTHING_ERROR
        End Try
__RETURN_SECURED_PATH:
        Return strSecuredPath
__NOTHING_ERROR:
        strSecuredPath = ""
        GoTo __RETURN_SECURED_PATH
__ENCRYPTION_ERROR:
        clsErrorHandler.ReportHandledError(clsErrorHandler.mc_ERR_EncryptionFailed)
        strSecuredPath = ""
        GoTo __RETURN_SECURED_PATH
__MAIL_ERROR:
        clsErrorHandler.ReportHandledError(clsErrorHandler.mc_ERR_Outlook2003MailFailed)
        strSecuredPath = ""
        GoTo __RETURN_SECURED_PATH
    End Function

    Public Function UnsecureFile(ByVal strOriginalPath As String, ByVal blnConfirmOverwrite As Boolean, _
                                 ByVal blnUseTempPath As Boolean, ByVal blnSendEmail As Boolean, _
                               ByVal blnOpenFile As Boolean) As String
        '
        'Unsecure A File. It Will First Be Decrypted
        'and then Decompressed before Saving it in the
        'Same Directory As The Original File
        '
        Dim bytData As Byte()
        Dim bytTempData As Byte()
        Dim strUnsecuredPath As String = ""
        Dim frmSend As frmEmail
        Dim objEmail As clsEmail
        Dim blnMailSent As Boolean = True

        Try

            '
            '1)Read Original File From Provided Path
            '
            bytData = m_clsFileAccess.ReadFileFromDisk2(strOriginalPath)

            '
            '2)Check if File Data Was Read
            '
            If IsNothing(bytData) Then GoTo __NOTHING_ERROR

            '
            '3)If Enabled Then Decrypt Byte[]
            '
            If m_objSettings.m_blnEncryptionEnabled = True Then
                '
                'Decrypt Data
                '

                bytTempData = m_clsCrypto.Decrypt3DES(bytData, m_objSettings.m_strEncryptionPhrase1)
                '
                '4)Make Sure the Dencryption Didn't return A NULL Byte Array
                '
                If IsNothing(bytTempData) Then bytTempData = m_clsCrypto.Decrypt3DES(bytData, m_objSettings.m_strEncryptionPhrase2)
                If IsNothing(bytTempData) Then bytTempData = m_clsCrypto.Decrypt3DES(bytData, m_objSettings.m_strEncryptionPhrase3)

                If IsNothing(bytTempData) Then GoTo __DECRYPTION_ERROR
                bytData = bytTempData
            End If

            '
            '3)If Enabled Then Decompress Byte[]
            '
            If m_objSettings.m_blnCompressionEnabled = True Then
                '
                'Decompress Data
                '
                bytData = m_clsCompression.Decompress(bytData)

                '
                '4)Make Sure Decompression Didn't Fail
                '
                If IsNothing(bytData) Then GoTo __NOTHING_ERROR

            End If

            '
            '5)Write The File With Right Extension
            '
            If blnUseTempPath = True Then
                strUnsecuredPath = m_clsFileAccess.WriteFileToDisk2(m_objSettings.m_strSaveTempPath, bytData, blnConfirmOverwrite)
            Else
                strUnsecuredPath = m_clsFileAccess.WriteFileToDisk2(clsFileAccess.GetDirectoryFromPath(strOriginalPath), bytData, blnConfirmOverwrite)
            End If
            '
            '6)Make Sure We got An Absolute Path From The File-writing Function
            '
            If strUnsecuredPath = "" Then GoTo __NOTHING_ERROR

            If blnSendEmail = True Then
                objEmail = New clsEmail
                objEmail.m_strAttachmentPath = strUnsecuredPath

                Select Case m_objSettings.m_intMailClient

                    Case clsSettings.c_MAIL_SMTP
                        '
                        'Make A New Instance Of The Send Form
                        '
                        frmSend = New frmEmail(objEmail)

                        '
                        'Show The Send Form
                        '
                        frmSend.ShowDialog()
                        frmSend.Dispose()
                    Case clsSettings.c_MAIL_OUTLOOK2003
                        '
                        'Send Through Outlook
                        '
                        blnMailSent = objEmail.SendOutlook2003Mail(False)

                        '
                        'This Happens on Access Denied Bug (workaround)
                        '
                        If blnMailSent = False Then
                            blnMailSent = objEmail.SendOutlook2003Mail(True)
                        End If

                        If blnMailSent = False Then
                            GoTo __MAIL_ERROR
                        End If
                End Select

            End If


            '
            'Run The Unsecured File if Specified
            '
            If blnOpenFile = True Then
                System.Diagnostics.Process.Start(strUnsecuredPath)
            End If
        Catch innerException As Exception
            clsErrorHandler.ReportUnhandledError(innerException.Source, innerException.Message, innerException.StackTrace)
            GoTo __NOTHING_ERROR
        End Try
__RETURN_UNSECURED_PATH:
        Return strUnsecuredPath
__NOTHING_ERROR:
        strUnsecuredPath = ""
        GoTo __RETURN_UNSECURED_PATH
__DECRYPTION_ERROR:
        clsErrorHandler.ReportHandledError(clsErrorHandler.mc_ERR_DecryptionFailed)
        strUnsecuredPath = ""
        GoTo __RETURN_UNSECURED_PATH
__MAIL_ERROR:
        clsErrorHandler.ReportHandledError(clsErrorHandler.mc_ERR_Outlook2003MailFailed)
        strUnsecuredPath = ""
        GoTo __RETURN_UNSECURED_PATH
    End Function
End Class
