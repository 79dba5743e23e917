Option Explicit On 
Option Strict On

Namespace My
Partial Class MyApplication

    ''' <summary>
    ''' Runs once when the application exits and empties the temp directory that startup creates for
    ''' save jobs, so output from command-line runs does not pile up between sessions.
    ''' </summary>
    Private Sub MyApplication_Shutdown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shutdown

        clsFileAccess.PurgeTempDirectory()

    End Sub

    ''' <summary>
    ''' Handles command-line use: a first pass sets the mode flags, then a second pass handles each
    ''' path argument in that mode. The main form loads only when there are no arguments or when a
    ''' branch clears the cancel flag.
    ''' </summary>
    Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup

        Dim m_objSecure As New clsSecure
        Dim m_strFile As String
        Dim m_strResult As String
        Dim m_blnDecrypt As Boolean = False
        Dim m_blnEncrypt As Boolean = False
        Dim m_lngResult As Long
        Dim m_blnEmail As Boolean = False
        Dim m_blnCancel As Boolean = False

        ' Jobs that save into the temp folder need it to exist
        System.IO.Directory.CreateDirectory(m_objSettings.m_strSaveTempPath)

        ' Any argument, even one that is not recognised, suppresses the main form unless a later
        ' branch resets this flag.
        If My.Application.CommandLineArgs.Count > 0 Then
            m_blnCancel = True
        End If

        ' Flags are collected before any file is handled, so "R C:\a.txt" and "C:\a.txt R" behave
        ' the same; matching ignores case.
        For Each strArg As String In My.Application.CommandLineArgs
            ' Decrypt
            If strArg.ToUpper = "R" Then
                m_blnDecrypt = True
            End If

            ' Encrypt
            If strArg.ToUpper = "A" Then
                m_blnEncrypt = True
            End If

            ' Encrypt & email
            If strArg.ToUpper = "AE" Then
                m_blnEmail = True
            End If
        Next

        For Each strArg As String In My.Application.CommandLineArgs

            ' Only arguments containing a backslash count as file paths, so a bare file name with
            ' no folder is ignored.
            If strArg.ToLower.Contains("\") Then
                m_strFile = strArg.Trim
                ' With several flags, decrypt wins over encrypt and encrypt over email. For
                ' example, "A R C:\a.txt" decrypts the file.
                If m_blnDecrypt Then
                    ' The licence check repeats for every file, and a failure jumps out of the
                    ' loop, so no later files are handled.
                    If m_objSettings.m_blnRegistered Or m_objSettings.m_lngTrialDaysRemaining > 0 Then
                        'Unsecure a single file
                        m_strResult = m_objSecure.UnsecureFile(m_strFile, True, False, False, False)
                    Else
                        GoTo TrialExpired
                    End If
                ElseIf m_blnEncrypt Then
                    If m_objSettings.m_blnRegistered Or m_objSettings.m_lngTrialDaysRemaining > 0 Then
                        'Secure a single file
                        m_strResult = m_objSecure.SecureFile(m_strFile, True, False, False, False)
                    Else
                        GoTo TrialExpired
                    End If
                ElseIf m_blnEmail Then
                    If m_objSettings.m_blnRegistered Or m_objSettings.m_lngTrialDaysRemaining > 0 Then
                        ' The prompt appears only when SMTP is selected and no host is set at all.
                        If m_objSettings.m_intMailClient = clsSettings.c_MAIL_SMTP And IsNothing(m_objSettings.m_strSMTPHost) Then
                            m_lngResult = MsgBox("Before you can send files via email you must configure you email settings." & vbNewLine &
                                "Would you like to do this now?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo,
                                "No Mail Server Specified")
                            ' Yes opens the email tab and skips this file. No still secures it,
                            ' using the same arguments as plain encrypt.
                            If m_lngResult = vbYes Then
                                m_blnCancel = False
                                frmMain.Show()
                                Try
                                    frmMain.tabMain.SelectedTab = frmMain.tabEmail
                                Catch ex As Exception
                                    ' Tab Not available
                                End Try
                                ' Later files are still handled, and each one can raise this
                                ' prompt again.
                                Continue For
                            Else
                                m_strResult = m_objSecure.SecureFile(m_strFile, True, False, False, False)
                            End If
                        Else
                            m_strResult = m_objSecure.SecureFile(m_strFile, False, True, True, False)
                        End If
                    Else
                        GoTo TrialExpired
                    End If
                Else
                    If m_objSettings.m_blnRegistered Or m_objSettings.m_lngTrialDaysRemaining > 0 Then
                        m_strResult = m_objSecure.UnsecureFile(m_strFile, False, True, False, True)
                    Else
                        GoTo TrialExpired
                    End If
                End If

            End If

        Next strArg

        ' Stop form load
        If m_blnCancel Then
            e.Cancel = True
        End If
        Exit Sub

' Reached only by GoTo. Cancel is cleared and e.Cancel stays unset, so startup carries on and the
' main form opens on its register tab.
TrialExpired:
        MsgBox("Sorry but your SybeFen evaluation period has expired." & vbNewLine & "Please register at www.securefiles.example to obtain a license key.", MsgBoxStyle.Information, "Trial Period Expired")
        m_blnCancel = False
        frmMain.Show()
        Try
            frmMain.tabMain.SelectedTab = frmMain.tabRegister
        Catch ex As Exception
            'Tab not available
        End Try

    End Sub

End Class
End Namespace
