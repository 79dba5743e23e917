' Turns numbered error codes into friendly message boxes and formats unexpected exceptions into a
' copyable text report. The email and file classes call ReportHandledError with one of the
' constants below after a step fails, then go on to return their own failure value. If building or
' showing that box throws, ReportHandledError passes the exception's details to
' ReportUnhandledError instead. ReportUnhandledError builds a plain-text report, puts it on the
' clipboard and shows it. IsValidEmail is separate from both and only tests an address string
' against a regular expression.
Option Explicit On

Imports System.Text.RegularExpressions

Public Class clsErrorHandler
    ''' <summary>
    ''' Codes are grouped by tens: 1001 to 1005 for file reads, writes and encryption, 1010 to 1018
    ''' for mail, 1020 and 1021 for settings, and 1030 for the file size limit.
    ''' </summary>
    Friend Const mc_ERR_ReadFromDiskFailed As Integer = 1001
    Friend Const mc_ERR_FileNotFound As Integer = 1002
    Friend Const mc_ERR_DecryptionFailed As Integer = 1003
    Friend Const mc_ERR_EncryptionFailed As Integer = 1004
    Friend Const mc_ERR_WriteToDiskFailed As Integer = 1005
    Friend Const mc_ERR_SMTPMailFailed As Integer = 1010
    ''' <summary>
    ''' There is no Case for this code or for mc_ERR_OutlookXPMailFailed, so reporting either one
    ''' shows the Case Else box.
    ''' </summary>
    Friend Const mc_ERR_Outlook2000MailFailed As Integer = 1011
    Friend Const mc_ERR_Outlook2003MailFailed As Integer = 1012
    Friend Const mc_ERR_OutlookXPMailFailed As Integer = 1013
    Friend Const mc_ERR_MailAttachmentNotFound As Integer = 1014
    Friend Const mc_ERR_MailFormInvalid As Integer = 1015
    Friend Const mc_ERR_SMTPMailAddTOFailed As Integer = 1016
    Friend Const mc_ERR_SMTPMailAddCCFailed As Integer = 1017
    Friend Const mc_ERR_SMTPPortInvalid As Integer = 1018
    Friend Const mc_ERR_SettingXMLLoadFailed As Integer = 1020
    Friend Const mc_ERR_SettingXMLSaveFailed As Integer = 1021
    Friend Const mc_ERR_MaxFileSizeExceeded As Integer = 1030

    ' ========================================================================
    ' = Display a friendly message box explaining the handled error and a
    ' = a suggested corrective action for the user
    ' ========================================================================
    Public Shared Sub ReportHandledError(ByVal lngErrorCode As Long)
        ' Every title starts with "SybeFen - ", and every style is Exclamation. To add a code,
        ' declare a constant above and add a matching Case below. Otherwise the code falls to Case
        ' Else.
        Dim strTitle As String = "SybeFen - "
        ' Every Case, including Case Else, assigns both the message and the style, so these
        ' starting values are never what gets shown.
        Dim strMessage As String = ""
        Dim lngStyle As Integer = 0

        ' Any exception while building or showing the box is caught here, so callers such as
        ' SendSMTPMail always get control back and can return their own failure value.
        Try
            ' The parameter is a Long and the constants are Integers; the comparison widens them,
            ' so a value of 1016 still matches mc_ERR_SMTPMailAddTOFailed.
            Select Case lngErrorCode
                ' Raised by the read functions in clsFileAccess when opening or reading the stream
                ' throws, after which they return Nothing.
                Case mc_ERR_ReadFromDiskFailed
                    strTitle = strTitle & "Unable To Read File"
                    strMessage = "The selected file could not be read. Check the source file is not already open and try again."
                    lngStyle = MsgBoxStyle.Exclamation

                ' Raised by the write functions when creating or writing the stream throws; they
                ' then return an empty file name.
                Case mc_ERR_WriteToDiskFailed
                    strTitle = strTitle & "Unable To Save File"
                    strMessage = "The selected file could not be saved to disk. Check the target file is not already open and try again."
                    lngStyle = MsgBoxStyle.Exclamation

                ' Raised by the read functions when FileExists is False, before any stream is
                ' opened.
                Case mc_ERR_FileNotFound
                    strTitle = strTitle & "File Not Found"
                    strMessage = "The selected file could not be found." & vbCrLf & _
                                    "Check it has not been moved or deleted and try again."
                    lngStyle = MsgBoxStyle.Exclamation

                Case mc_ERR_DecryptionFailed
                    strTitle = strTitle & "Decryption Failed"
                    strMessage = "The selected file could not be decrypted." & vbCrLf & _
                                    "Please ensure you are using the correct decryption phrase."
                    lngStyle = MsgBoxStyle.Exclamation

                Case mc_ERR_EncryptionFailed
                    strTitle = strTitle & "Encryption Failed"
                    strMessage = "The selected file could not be encrypted." & vbCrLf & _
                                    "Please ensure the file is not already open."
                    lngStyle = MsgBoxStyle.Exclamation

                ' SendSMTPMail raises this for any exception inside its Try. For example, a From
                ' address in settings that MailAddress cannot parse ends up here, not under a
                ' recipient code.
                Case mc_ERR_SMTPMailFailed
                    strTitle = strTitle & "SMTP Email Failed"
                    strMessage = "Unable to send email via your SMTP email account." & vbCrLf & _
                                    "Please check that your SMTP (outgoing) server address, username and password are correct and try again." & vbCrLf & vbCrLf & _
                                    "If you are unsure of your settings, please contact your ISP or network administrator for details."
                    lngStyle = MsgBoxStyle.Exclamation

                Case mc_ERR_Outlook2003MailFailed
                    strTitle = strTitle & "Outlook 2003 Email Failed"
                    strMessage = "Unable to send email via your Outlook 2003 account." & vbCrLf & _
                                    "Please check you can log in to Outlook and send email normally then try again."
                    lngStyle = MsgBoxStyle.Exclamation

                Case mc_ERR_SettingXMLLoadFailed
                    strTitle = strTitle & "Load Settings Failed"
                    strMessage = "SybeFen settings could not be loaded." & vbCrLf & _
                                   "The default settings have been used instead." & vbCrLf & _
                                   "To correct, modify the settings in the Options window and click OK to recreate the settings file."
                    lngStyle = MsgBoxStyle.Exclamation

                Case mc_ERR_SettingXMLSaveFailed
                    strTitle = strTitle & "Save Settings Failed"
                    strMessage = "SybeFen settings could not be saved." & vbCrLf & _
                                    "Check the disk is not full or write protected and try again."
                    lngStyle = MsgBoxStyle.Exclamation

                ' In SendSMTPMail this box comes first, and the "Send anyway?" Yes/No question
                ' follows it, so the user sees two dialogs in a row.
                Case mc_ERR_MailAttachmentNotFound
                    strTitle = strTitle & "Attachment Not Found"
                    strMessage = "The email attachment could not be found." & vbCrLf & _
                                    "Please check the file exists and try again."
                    lngStyle = MsgBoxStyle.Exclamation

                Case mc_ERR_MailFormInvalid
                    strTitle = strTitle & "Correct Mail Errors"
                    strMessage = "Please correct the errors indicated before sending the message."
                    lngStyle = MsgBoxStyle.Exclamation

                Case mc_ERR_MaxFileSizeExceeded
                    strTitle = strTitle & "Unregistered File Size Limit"
                    strMessage = "The unregistered version of SybeFen only supports files smaller than 256KB" & vbCrLf & _
                                    "Please register at www.product-registration.example to remove this limit."
                    lngStyle = MsgBoxStyle.Exclamation

                ' This title is shared with the CC case; only the message text says which box held
                ' the address that AddRecipients could not parse.
                Case mc_ERR_SMTPMailAddTOFailed
                    strTitle = strTitle & "Error Adding Recipients"
                    strMessage = "One of the recipients in the TO box could not be added." & vbCrLf & _
                                    "Please check the format of the email addresses and try again."
                    lngStyle = MsgBoxStyle.Exclamation

                Case mc_ERR_SMTPMailAddCCFailed
                    strTitle = strTitle & "Error Adding Recipients"
                    strMessage = "One of the recipients in the CC box could not be added." & vbCrLf & _
                                    "Please check the format of the email addresses and try again."
                    lngStyle = MsgBoxStyle.Exclamation

                Case mc_ERR_SMTPPortInvalid
                    strTitle = strTitle & "Invalid SMTP Port"
                    strMessage = "The SMTP port must be numeric. The default port for most SMTP servers is 25." & vbCrLf & _
                                 "If port 25 does not work, please contact your ISP or network administrator to obtain your correct outbound mail settings (SMTP)."
                    lngStyle = MsgBoxStyle.Exclamation

                Case Else
                    ' Adding an empty string leaves the title as just the prefix. For example,
                    ' code 1011 shows a box titled "SybeFen - " with an empty body.
                    strTitle = strTitle & ""
                    strMessage = ""
                    lngStyle = MsgBoxStyle.Exclamation
            End Select

            ' The style has no button flags, so the box has only an OK button, and the caller
            ' resumes once the user closes it.
            MsgBox(strMessage, lngStyle, strTitle)
        Catch ex As Exception
            ' Only the exception's source, message and stack trace are passed on, not the
            ' exception itself or the error code being reported.
            ReportUnhandledError(ex.Source, ex.Message, ex.StackTrace)
        End Try
    End Sub

    ' ========================================================================
    ' = Handles unexpected errors. Just present as much info as possible to
    ' = the user for reporting back to the developer.
    ' ========================================================================
    Public Shared Sub ReportUnhandledError(ByVal strSource As String, _
                                           ByVal strMessage As String, _
                                           ByVal strStackTrace As String)
        ' This method has no Try, so an exception from the clipboard or the message box goes up to
        ' whoever called it, including out of ReportHandledError's Catch.
        Dim strReport As String

        'Build error report
        strReport = "### Exception in " & strSource & " on " & Now & vbCrLf
        ' The source shows up twice in the report: once in the header line with the time from Now,
        ' and again on its own SOURCE line.
        strReport = strReport & "MESSAGE: " & strMessage & vbCrLf
        strReport = strReport & "SOURCE: " & strSource & vbCrLf
        ' The report ends with two line breaks, so several reports pasted one after another stay
        ' separated by a blank line.
        strReport = strReport & "STACK:" & strStackTrace & vbCrLf & vbCrLf

        'Place in clipboard for user to e-mail to me if they want
        System.Windows.Forms.Clipboard.SetText(strReport)

        'Present to the user
        MsgBox(strReport)
    End Sub

    ' ========================================================================
    ' = Confirm the correct format of the input email address using a regular
    ' = expression pattern matching test.
    ' ========================================================================
    Public Shared Function IsValidEmail(ByVal strIn As String) As Boolean
        'Return true if strIn is in valid e-mail format. 
        Return Regex.IsMatch(strIn, _
               "^([\w-\.]+)@((\[[0-9]{1,3}" & _
               "\.[0-9]{1,3}\.[0-9]{1,3}\.)" & _
               "|(([\w-]+\.)+))([a-zA-Z]{2,4}" & _
               "|[0-9]{1,3})(\]?)$")
    End Function
End Class
