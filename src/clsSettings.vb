Imports System.Xml
Imports System.IO

Imports System.Text

Public Class clsSettings

    Public Sub New()
        MyBase.New()
        ' Holds the result of the file-existence check first, then the load result, so each branch
        ' below tests whichever step ran last.
        Dim blnReturnValue As Boolean = True

        Try

            '
            'Init All Temporary Values
            '
            m_strSettingsPath = System.Windows.Forms.Application.StartupPath & "\byeshift.xml"
            '
            ' Check whether the file exists.
            '
            blnReturnValue = clsFileAccess.FileExists(m_strSettingsPath)

            ' A missing file is not treated as an error: that branch loads defaults and reports
            ' nothing, while a file that exists but fails to load is reported through the shared
            ' default-setup label.
            If blnReturnValue Then

                '
                'File Exists Try Loading Settings
                '
                blnReturnValue = LoadXMLSettings()

                ' LoadXMLSettings returns False for any exception, such as malformed XML or a
                ' value CBool, CInt or CLng cannot convert. Fields it set before failing stay set
                ' except where LoadDefaultSettings overwrites them.
                If blnReturnValue = False Then
                    '
                    'Run Default Setup
                    '
                    GoTo __GO_DEFAULT_SETUP
                Else
                    '
                    'File Successfully Loaded
                    'Check LK
                    '
                    LoadLK()
                    ' CheckLK's return value is ignored here; it sets m_blnRegistered as a side
                    ' effect, and that field is tested next.
                    CheckLK(m_strLicenseKey)

                    ' Registered users skip the trial calculation, so m_lngTrialDaysRemaining
                    ' keeps the Long default of 0 for them.
                    If m_blnRegistered = False Then
                        CheckTrialPeriod()
                    End If
                End If
            Else
                '
                'File Not Found, Must Load default Settings
                '

                LoadDefaultSettings()

                '
                'Check Registration Status
                '
                CheckLK(m_strLicenseKey)
                ' Same rule as the loaded-file path: trial days are only computed when the stored
                ' key did not match.
                If m_blnRegistered = False Then
                    CheckTrialPeriod()
                End If
            End If
        Catch innerEx As Exception
            '
            'Settings Object Will Default If Any Unhandled Error
            'Occurs Here
            '
            GoTo __GO_DEFAULT_SETUP
        End Try

        ' Without this exit a successful run would fall through into the default-setup label and
        ' reset every loaded value.
        Exit Sub
' Reached by GoTo from a failed load or from any exception escaping the Try block; a Catch may
' branch out to a label in the same method.
__GO_DEFAULT_SETUP:
        LoadDefaultSettings()
        ' Reports the handled settings-load error code after the defaults are in place, so the
        ' object is usable whether or not the report succeeds.
        clsErrorHandler.ReportHandledError(clsErrorHandler.mc_ERR_SettingXMLLoadFailed)
    End Sub

    ''' <summary>
    ''' Appends the fixed key list that CheckLK compares against; CheckLK must run after this to see
    ''' any keys. Each call appends again, so repeated calls duplicate entries, which CheckLK
    ''' tolerates because a match only ever sets flags to True.
    ''' </summary>
    Private Sub LoadLK()
        '
        'This Function Purpose is to read all registered license keys
        '
        Try
            ma_strLKCHK.Add("XXXX-XXXX-XXXX-0001")
            ma_strLKCHK.Add("XXXX-XXXX-XXXX-0002")
            ma_strLKCHK.Add("XXXX-XXXX-XXXX-0003")
            ma_strLKCHK.Add("XXXX-XXXX-XXXX-0004")
            ma_strLKCHK.Add("XXXX-XXXX-XXXX-0005")
        Catch innerException As Exception
            clsErrorHandler.ReportUnhandledError(innerException.Source, innerException.Message, innerException.StackTrace)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Compares the given key against every entry in ma_strLKCHK after upper-casing both sides, so
    ''' a key typed in lower case matches the same key in upper case. The loop does not stop at the
    ''' first match; later entries cannot undo it.
    ''' </summary>
    Public Function CheckLK(ByVal strLK As String) As Boolean
        '
        'Loop Through the License KeysCheck List
        'If Match Found return True
        '
        Dim blnReturnValue As Boolean = False
        ' Declared Long, so the index is converted with CInt below because the ArrayList indexer
        ' takes an Integer.
        Dim i As Long

        Try
            ' Cleared first so a registration from an earlier call does not survive a key that no
            ' longer matches.
            m_blnRegistered = False

            ' A Nothing key would throw on ToUpper, so it goes straight to the False result
            ' instead.
            If IsNothing(strLK) Then GoTo __RETURN_FALSE

            For i = 0 To ma_strLKCHK.Count - 1
                If ma_strLKCHK(CInt(i)).ToString.ToUpper() = strLK.ToUpper() Then
                    m_blnRegistered = True
                    blnReturnValue = True
                End If
            Next i

        Catch innerException As Exception
            clsErrorHandler.ReportUnhandledError(innerException.Source, innerException.Message, innerException.StackTrace)
            GoTo __RETURN_FALSE
        End Try
' The normal path falls through to this return; the block after it is only reached by GoTo and
' jumps back here after forcing both values to False.
__RETURN_RETURN_VALUE:
        Return blnReturnValue
__RETURN_FALSE:
        m_blnRegistered = False
        blnReturnValue = False
        GoTo __RETURN_RETURN_VALUE
    End Function

    ''' <summary>
    ''' Computes the days left as the installation folder date plus 31 days, minus the current time.
    ''' The result is stored in m_lngTrialDaysRemaining rather than in the return value.
    ''' </summary>
    Public Function CheckTrialPeriod() As Boolean
        '
        'This Function Will Compute the number of days Left in trial
        '
        Dim blnReturnValue As Boolean = False
        Dim objTimespan As TimeSpan

        Try

            '
            'Pickup AppStartup Folder Date With 31 Days Trial
            ' and Compute Trial Days Remaining
            '
            Dim dtExpiration As Date = CDate(clsFileAccess.GetInstallationFolderDate()).AddDays(31)

            objTimespan = dtExpiration.Subtract(Now())
            ' TimeSpan.Days keeps only whole days and truncates toward zero. A folder date 10.5
            ' days ago leaves 20.5 days, stored as 20; a folder date 35 days ago gives -4, so the
            ' field goes negative once the period has passed.
            m_lngTrialDaysRemaining = objTimespan.Days

        Catch innerException As Exception
            clsErrorHandler.ReportUnhandledError(innerException.Source, innerException.Message, innerException.StackTrace)
            GoTo __RETURN_FALSE
        End Try
__RETURN_RETURN_VALUE:
        Return blnReturnValue
__RETURN_FALSE:
        ' On failure this also clears m_blnRegistered, and m_lngTrialDaysRemaining keeps whatever
        ' value it held before.
        m_blnRegistered = False
        blnReturnValue = False
        GoTo __RETURN_RETURN_VALUE
    End Function

    ''' <summary>
    ''' Resets the fields saved to the XML file, except m_strEncryptionPhrase2 and
    ''' m_strEncryptionPhrase3. It does not touch m_strSaveTempPath, m_blnRegistered or
    ''' m_lngTrialDaysRemaining.
    ''' </summary>
    Public Sub LoadDefaultSettings()
        Try
            m_blnFileAlwaysOverwrite = False

            '
            'Encryption
            '
            m_blnEncryptionEnabled = True
            m_strEncryptionPhrase1 = ""

            '
            'Compression
            '
            m_blnCompressionEnabled = True

            '
            'Mail Client Default To Outlook 2003 MAPI
            '
            m_intMailClient = clsSettings.c_MAIL_OUTLOOK2003
            '
            'SMTP
            '
            m_strSMTPHost = ""
            ' Port 25 is the standard SMTP port, used until a saved value replaces it.
            m_lngSMTPPort = 25
            m_strSMTPUsername = ""
            m_strSMTPPassword = ""
            m_strSMTPFromAddress = ""
            m_strSMTPReplyAddress = ""
            '
            'Outlook
            '
            m_strOutlookProfile = ""
            m_strOutlookPassword = ""
            '
            'License Key
            '
            m_strLicenseKey = ""

        Catch innerException As Exception
            clsErrorHandler.ReportUnhandledError(innerException.Source, innerException.Message, innerException.StackTrace)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Writes each persisted field as a child element of a single Settings root. The element names
    ''' match the ones LoadXMLSettings looks for, so renaming one here needs the same change there.
    ''' Returns False on any exception.
    ''' </summary>
    Public Function SaveXMLSettings() As Boolean
        Dim blnReturnValue As Boolean = True

        ' Specify null to write out text by default
        Dim enc As System.Text.Encoding = Nothing
        ' Declared outside the Try so the Catch can still close a writer that was opened before
        ' the failure.
        Dim out As XmlTextWriter = Nothing
        Try

            '
            ' Control Settings To Write
            '
            out = New XmlTextWriter(m_strSettingsPath, enc)
            ' With the encoding left as Nothing, XmlTextWriter writes UTF-8 and omits the encoding
            ' attribute from the declaration.
            out.WriteStartDocument()
            '
            ' Write Settings Element
            '
            out.WriteStartElement("Settings")

            '
            'File Always Overwrite
            '
            out.WriteStartElement("m_blnFileAlwaysOverwrite")
            ' CStr on a Boolean gives True or False, which CBool in LoadXMLSettings converts back.
            out.WriteString(CStr(m_blnFileAlwaysOverwrite))
            out.WriteEndElement()

            '
            'Enable Encryption
            '
            out.WriteStartElement("m_blnEncryptionEnabled")
            out.WriteString(CStr(m_blnEncryptionEnabled))
            out.WriteEndElement()
            '
            'Encryption Phrase
            '
            out.WriteStartElement("m_strEncryptionPhrase1")
            out.WriteString(m_strEncryptionPhrase1)
            out.WriteEndElement()
            '
            'Encryption Phrase
            '
            out.WriteStartElement("m_strEncryptionPhrase2")
            ' A field still set to Nothing writes no text, so its element closes as an empty
            ' element. LoadXMLSettings skips empty elements, leaving that field unchanged on the
            ' next load.
            out.WriteString(m_strEncryptionPhrase2)
            out.WriteEndElement()
            '
            'Encryption Phrase
            '
            out.WriteStartElement("m_strEncryptionPhrase3")
            out.WriteString(m_strEncryptionPhrase3)
            out.WriteEndElement()
            '
            'Enable Compression
            '
            out.WriteStartElement("m_blnCompressionEnabled")
            out.WriteString(CStr(m_blnCompressionEnabled))
            out.WriteEndElement()
            '
            'Save Client Type
            '
            out.WriteStartElement("m_intMailClient")
            ' The mail client is stored as its integer code and read back with CInt, so the
            ' constants' values are part of the file format.
            out.WriteString(CStr(m_intMailClient))
            out.WriteEndElement()
            '
            'SMTP Host
            '
            out.WriteStartElement("m_strSMTPHost")
            out.WriteString(m_strSMTPHost)
            out.WriteEndElement()
            '
            'SMTP Port
            '
            out.WriteStartElement("m_lngSMTPPort")
            ' Written as text from a Long and read back with CLng; a non-numeric value in the file
            ' makes the whole load fail.
            out.WriteString(CStr(m_lngSMTPPort))
            out.WriteEndElement()
            '
            'SMTP Username
            '
            out.WriteStartElement("m_strSMTPUsername")
            out.WriteString(m_strSMTPUsername)
            out.WriteEndElement()
            '
            'SMTP Password
            '
            out.WriteStartElement("m_strSMTPPassword")
            out.WriteString(m_strSMTPPassword)
            out.WriteEndElement()
            '
            'SMTP From Address
            '
            out.WriteStartElement("m_strSMTPFromAddress")
            out.WriteString(m_strSMTPFromAddress)
            out.WriteEndElement()
            '
            'SMTP Reply Address
            '
            out.WriteStartElement("m_strSMTPReplyAddress")
            out.WriteString(m_strSMTPReplyAddress)
            out.WriteEndElement()
            '
            'Outlook Profile
            '
            out.WriteStartElement("m_strOutlookProfile")
            out.WriteString(m_strOutlookProfile)
            out.WriteEndElement()
            '
            'Outlook Password
            '
            out.WriteStartElement("m_strOutlookPassword")
            out.WriteString(m_strOutlookPassword)
            out.WriteEndElement()
            '
            'License Key
            '
            out.WriteStartElement("m_strLicenseKey")
            out.WriteString(m_strLicenseKey)
            out.WriteEndElement()
            '
            'Done Setting Values
            '
            out.WriteEndElement()
            '
            'Done Writing the File
            '
            out.WriteEndDocument()
            ' Flush before Close pushes any buffered output to the file while the writer is still
            ' open.
            out.Flush()
            out.Close()

        Catch innerException As Exception
            ' Closing flushes again and can fail for the same reason, the handle is freed anyway
            Try
                If Not IsNothing(out) Then out.Close()
            Catch closeException As Exception
            End Try
            ' Whatever partial file was written stays on disk; only the return value reports the
            ' failure.
            GoTo __FILE_SAVE_SETTINGS_ERROR
        End Try
__RETURN_BLN_RETURN_VALUE:
        Return blnReturnValue
__FILE_SAVE_SETTINGS_ERROR:
        blnReturnValue = False
        GoTo __RETURN_BLN_RETURN_VALUE
    End Function

    ''' <summary>
    ''' Walks the file node by node and handles any non-empty element other than the Settings root
    ''' by advancing one node and reading that node's Value into the matching field. Names are
    ''' compared case-insensitively, element order does not matter, and unknown elements are
    ''' ignored. Fields whose elements are missing keep their current values.
    ''' </summary>
    Public Function LoadXMLSettings() As Boolean
        Dim blnReturnValue As Boolean = True
        Dim strNodeName As String
        Dim objReader As XmlTextReader = Nothing

        Try
            '
            'Open Settings File For Reading
            '
            objReader = New XmlTextReader(m_strSettingsPath)
            ' With no resolver, external resources such as DTDs or entities named in the file are
            ' not fetched while reading.
            objReader.XmlResolver = Nothing

            Do While (objReader.Read())
                '
                ' Find Elements of Settings
                '
                If objReader.NodeType = XmlNodeType.Element Then

                    '
                    'Store NodeElementName in UpperCase for Case-insensitive search
                    '
                    strNodeName = UCase(objReader.Name)

                    '
                    'Read Next if Value is not Empty and Node is not the Root
                    '
                    If Not objReader.IsEmptyElement And UCase(objReader.Name) <> UCase("Settings") Then

                        ' This moves the reader from the start tag onto its content. For an
                        ' element holding only mail as text, the reader lands on a text node whose
                        ' Value is mail. The loop's next Read then continues from there.
                        objReader.Read()

                        If strNodeName = UCase("m_blnFileAlwaysOverwrite") Then
                            ' CBool throws on text that is not a Boolean, which sends the whole
                            ' load to the error path and returns False.
                            m_blnFileAlwaysOverwrite = CBool(objReader.Value)
                        End If

                        If strNodeName = UCase("m_blnEncryptionEnabled") Then
                            m_blnEncryptionEnabled = CBool(objReader.Value)
                        End If

                        If strNodeName = UCase("m_strEncryptionPhrase1") Then
                            m_strEncryptionPhrase1 = objReader.Value
                        End If

                        If strNodeName = UCase("m_strEncryptionPhrase2") Then
                            m_strEncryptionPhrase2 = objReader.Value
                        End If

                        If strNodeName = UCase("m_strEncryptionPhrase3") Then
                            m_strEncryptionPhrase3 = objReader.Value
                        End If

                        If strNodeName = UCase("m_blnCompressionEnabled") Then
                            m_blnCompressionEnabled = CBool(objReader.Value)
                        End If

                        If strNodeName = UCase("m_intMailClient") Then
                            ' Any integer CInt can parse is accepted, including values that match
                            ' neither mail client constant.
                            m_intMailClient = CInt(objReader.Value)
                        End If

                        If strNodeName = UCase("m_strSMTPHost") Then
                            m_strSMTPHost = objReader.Value
                        End If

                        If strNodeName = UCase("m_lngSMTPPort") Then
                            ' Like the port write, the value must be numeric text or the load
                            ' fails.
                            m_lngSMTPPort = CLng(objReader.Value)
                        End If

                        If strNodeName = UCase("m_strSMTPUsername") Then
                            m_strSMTPUsername = objReader.Value
                        End If

                        If strNodeName = UCase("m_strSMTPPassword") Then
                            m_strSMTPPassword = objReader.Value
                        End If


                        If strNodeName = UCase("m_strSMTPFromAddress") Then
                            m_strSMTPFromAddress = objReader.Value
                        End If

                        If strNodeName = UCase("m_strSMTPReplyAddress") Then
                            m_strSMTPReplyAddress = objReader.Value
                        End If

                        If strNodeName = UCase("m_strOutlookProfile") Then
                            m_strOutlookProfile = objReader.Value
                        End If

                        If strNodeName = UCase("m_strOutlookPassword") Then
                            m_strOutlookPassword = objReader.Value
                        End If

                        If strNodeName = UCase("m_strLicenseKey") Then
                            m_strLicenseKey = objReader.Value
                        End If

                    End If
                End If
            Loop
            ' Closing here releases the file handle so SaveXMLSettings can later rewrite the same
            ' path.
            objReader.Close()
            '
            'Everything Went Well
            '
        Catch innerException As Exception
            ' The reader may still be Nothing if its constructor threw, hence the check before
            ' closing.
            If Not IsNothing(objReader) Then objReader.Close()
            GoTo __ERROR_LOADING_XML
        End Try
' Same label layout as the other methods: success falls through to the return, and the error block
' jumps back up after setting False.
__RETURN_BLN_RETURN_VALUE:
        Return blnReturnValue
__ERROR_LOADING_XML:
        blnReturnValue = False
        GoTo __RETURN_BLN_RETURN_VALUE
    End Function

    '
    'Local Private Settings Path
    '
    Private m_strSettingsPath As String


    '
    'Class members available to public
    ' In any event Misc Settings will reset (invalid/corrupt xml file)
    '
    Public m_strSaveTempPath As String = Application.StartupPath + "\temp\"
    ''' <summary>
    ''' Only defaulted, saved and loaded in this class.
    ''' </summary>
    Public m_blnFileAlwaysOverwrite As Boolean

    '
    'Encryption Settings
    '
    Public m_blnEncryptionEnabled As Boolean
    ''' <summary>
    ''' Reset to an empty string by LoadDefaultSettings, unlike the second and third phrases, which
    ''' only LoadXMLSettings assigns.
    ''' </summary>
    Public m_strEncryptionPhrase1 As String
    Public m_strEncryptionPhrase2 As String
    Public m_strEncryptionPhrase3 As String

    '
    'Compression Settings
    '
    Public m_blnCompressionEnabled As Boolean

    '
    'Mail Client Preferences
    '
    Public Const c_MAIL_SMTP As Integer = 0
    ''' <summary>
    ''' m_intMailClient is meant to hold one of these two codes; the default is c_MAIL_OUTLOOK2003.
    ''' </summary>
    Public Const c_MAIL_OUTLOOK2003 As Integer = 1
    Public m_intMailClient As Integer

    '
    'SMTP Sending Settings
    '
    Public m_strSMTPHost As String
    ''' <summary>
    ''' Declared Long, although SMTP ports only span 0 to 65535; nothing in this class checks the
    ''' range.
    ''' </summary>
    Public m_lngSMTPPort As Long

    Public m_strSMTPUsername As String
    Public m_strSMTPPassword As String

    Public m_strSMTPFromAddress As String
    Public m_strSMTPReplyAddress As String

    '
    'Outlook Profile
    '
    Public m_strOutlookProfile As String
    Public m_strOutlookPassword As String

    '
    'Registration Info
    '
    Public m_blnRegistered As Boolean = False
    ''' <summary>
    ''' Zero for registered users or when the trial check has not run, negative once the trial has
    ''' passed, and unchanged when CheckTrialPeriod fails.
    ''' </summary>
    Public m_lngTrialDaysRemaining As Long
    ''' <summary>
    ''' Saved and loaded with the other settings, then checked by CheckLK during construction.
    ''' </summary>
    Public m_strLicenseKey As String

    '
    'Program LK
    '
    Public ma_strLKCHK As New ArrayList

End Class
