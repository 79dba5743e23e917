Option Explicit On

Imports System.IO
Imports System.Text

''' <summary>
''' Reads and writes whole files as byte arrays. ReadFileFromDisk1 adds a 256-byte header holding
''' the file name, and WriteFileToDisk2 reads that name back and skips the header. ReadFileFromDisk2
''' and WriteFileToDisk1 move raw bytes with no header.
''' </summary>
Public Class clsFileAccess

    'Length of the byte header storing the files original filename and extension for decryption
    Private Const mc_intByteHeaderLength As Integer = 256

    ' ========================================================================
    ' = Load the selected file as bytes into memory ready for processing
    ' =
    ' = This version writes file information into the byte array
    ' ========================================================================
    Public Function ReadFileFromDisk1(ByVal strFilePath As String) As Byte()
        Dim a_bytFileData() As Byte, a_bytFileHeader() As Byte
        Dim lngBytesRead As Long = 0
        ' The buffer starts at exactly the header size and grows once the header has been copied
        ' in.
        ReDim a_bytFileData(mc_intByteHeaderLength - 1)
        Dim fileStream As FileStream = Nothing
        Dim strFilename As String = ""

        Try
            ' A missing file or a read failure returns Nothing.
            If Not FileExists(strFilePath) Then
                clsErrorHandler.ReportHandledError(clsErrorHandler.mc_ERR_FileNotFound)
                a_bytFileData = Nothing
                GoTo CleanUp
            End If

            ' Create Byte Array with right size
            strFilename = GetFilenameFromPath(strFilePath)

            ' Allocate space for the file header used to store the original filename and extension
            a_bytFileHeader = WriteFileHeader(strFilename)
            ' The ASCII name sits at offset 0, with zero bytes after it as padding. A name longer
            ' than 256 bytes makes CopyTo throw, which is reported as a read failure.
            a_bytFileHeader.CopyTo(a_bytFileData, 0)

            ' Load the file into the byte array
            fileStream = New FileStream(strFilePath, FileMode.Open, FileAccess.Read)
            ' The length is header plus content, so a 1000-byte file gives 1256 bytes. CInt throws
            ' for files beyond the Int32 range, and that is reported as a read failure.
            ReDim Preserve a_bytFileData(CInt(mc_intByteHeaderLength + fileStream.Length - 1))
            ' Content is read starting at index mc_intByteHeaderLength - 1 (255), so a 1000-byte
            ' file fills indexes 255 to 1254. WriteFileToDisk2 writes from the same index, so the
            ' two must change together.
            lngBytesRead = fileStream.Read(a_bytFileData, mc_intByteHeaderLength - 1, CInt(fileStream.Length))
            fileStream.Close()

        Catch ex As Exception
            If Not IsNothing(fileStream) Then fileStream.Close()
            clsErrorHandler.ReportHandledError(clsErrorHandler.mc_ERR_ReadFromDiskFailed)
            a_bytFileData = Nothing
        End Try

CleanUp:
        'Return the byte array
        Return a_bytFileData
    End Function

    ' ========================================================================
    ' = Write the contents of the given byte array to disk
    ' =
    ' = This version reads file information from the byte array
    ' ========================================================================
    Public Function WriteFileToDisk1(ByVal strFilePath As String, ByVal strFileName As String, ByVal a_bytFileData() As Byte, ByVal blnConfirmOverwrite As Boolean) As String
        Dim strNewFilename As String = ""
        Dim strFullPath As String
        Dim lngAnswer As Integer
        Dim fileStream As FileStream = Nothing

        ' strFilePath must end with a backslash, as GetDirectoryFromPath returns it, because the
        ' parts are joined without a separator.
        strFullPath = strFilePath & strFileName

        Try
            'Check if the file exists, if so, ask if we should continue and overwrite it
            If m_objSettings.m_blnFileAlwaysOverwrite = False And blnConfirmOverwrite = True Then
                If FileExists(strFilePath & strFileName) Then
                    lngAnswer = MsgBox("File " & strFullPath & " already exists." & vbCrLf & "Do you want to replace it?", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "Save As")
                    If lngAnswer = vbNo Then
                        'Ask for a differnt file name using the save as dialog
                        Dim objSave As SaveFileDialog = New SaveFileDialog
                        objSave.InitialDirectory = strFilePath
                        objSave.FileName = strFileName
                        objSave.DefaultExt = ".secure"
                        objSave.AddExtension = True
                        objSave.OverwritePrompt = True
                        objSave.ValidateNames = True
                        objSave.Filter = "SybeFen Secured File|*.secure"
                        ' Cancelling the dialog returns "" and skips the write.
                        If objSave.ShowDialog() = DialogResult.OK Then
                            strFullPath = objSave.FileName
                        Else
                            strNewFilename = ""
                            GoTo CleanUp
                        End If
                    End If
                End If
            End If

            ' Store the filename in the return message
            strNewFilename = strFullPath

            ' Open new stream for write operation
            fileStream = New FileStream(strFullPath, FileMode.Create, FileAccess.Write)

            'Dump byte array to file
            fileStream.Write(a_bytFileData, 0, a_bytFileData.Length())

            'Close file
            fileStream.Close()

        Catch ex As Exception
            If Not IsNothing(fileStream) Then fileStream.Close()
            ' An empty return is the only failure signal, so callers must treat "" as failed or
            ' cancelled.
            clsErrorHandler.ReportHandledError(clsErrorHandler.mc_ERR_WriteToDiskFailed)
            strNewFilename = ""
            GoTo CleanUp
        End Try

CleanUp:
        'Return the name of the file written
        Return strNewFilename
    End Function

    ' ========================================================================
    ' = Load the selected file as bytes into memory ready for processing
    ' =
    ' = This version does not store the files information in the byte array
    ' = so the original filename and extension are not retained.
    ' ========================================================================
    Public Function ReadFileFromDisk2(ByVal strFilePath As String) As Byte()
        Dim a_bytFileData() As Byte = Nothing
        Dim lngBytesRead As Long = 0
        Dim fileStream As FileStream = Nothing

        Try
            If Not FileExists(strFilePath) Then
                clsErrorHandler.ReportHandledError(clsErrorHandler.mc_ERR_FileNotFound)
                a_bytFileData = Nothing
                GoTo CleanUp
            End If

            ' Load the file into the byte array
            fileStream = New FileStream(strFilePath, FileMode.Open, FileAccess.Read)
            ReDim Preserve a_bytFileData(CInt(fileStream.Length - 1))
            lngBytesRead = fileStream.Read(a_bytFileData, 0, CInt(fileStream.Length))
            fileStream.Close()

        Catch ex As Exception
            If Not IsNothing(fileStream) Then fileStream.Close()
            clsErrorHandler.ReportHandledError(clsErrorHandler.mc_ERR_ReadFromDiskFailed)
            a_bytFileData = Nothing
        End Try

CleanUp:
        'Return the byte array
        Return a_bytFileData
    End Function

    ' ========================================================================
    ' = Write the contents of the given byte array to disk
    ' =
    ' = This version reads file information from the byte array and restores
    ' = the original filename and extension.
    ' ========================================================================
    Public Function WriteFileToDisk2(ByVal strFilePath As String, ByVal a_bytFileData() As Byte, ByVal blnConfirmOverwrite As Boolean) As String
        ' Expects a buffer from ReadFileFromDisk1, with the name in bytes 0 to 255. It writes
        ' Length - 256 bytes starting at index 255, so a 1256-byte buffer gives a 1000-byte file.
        Dim strNewFilename As String = ""
        Dim strOriginalFilename As String = "", strFullPath As String
        Dim fileStream As FileStream = Nothing
        Dim lngAnswer As Integer

        Try
            ' Read the original filename and extension from the byte array
            strOriginalFilename = Path.GetFileName(ReadFileHeader(a_bytFileData))
            ' Path.GetFileName keeps only the last part of the header text. The restored file is
            ' therefore placed in strFilePath whatever folders the header names.
            strFullPath = strFilePath & strOriginalFilename

            'Check if the file exists, if so, ask if we should continue and overwrite it
            If m_objSettings.m_blnFileAlwaysOverwrite = False And blnConfirmOverwrite = True Then
                If FileExists(strFullPath) Then
                    lngAnswer = MsgBox("File " & strFullPath & " already exists." & vbCrLf & "Do you want to replace it?", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "Save As")
                    If lngAnswer = vbNo Then
                        'Ask for a differnt file name using the save as dialog
                        Dim objSave As SaveFileDialog = New SaveFileDialog
                        objSave.InitialDirectory = strFilePath
                        objSave.FileName = strOriginalFilename
                        objSave.OverwritePrompt = True
                        objSave.ValidateNames = True
                        ' No extension is forced here, unlike the .secure filter in
                        ' WriteFileToDisk1, because the restored file keeps its own extension.
                        objSave.Filter = "All Files|*.*"
                        If objSave.ShowDialog() = DialogResult.OK Then
                            strFullPath = objSave.FileName
                        Else
                            strNewFilename = ""
                            GoTo CleanUp
                        End If
                    End If
                End If
            End If

            ' Store the filename in the return message
            strNewFilename = strFullPath

            ' Open new stream for write operation
            fileStream = New FileStream(strFullPath, FileMode.Create, FileAccess.Write)

            'Skip the bytes of the file header and dump byte array to file
            fileStream.Write(a_bytFileData, mc_intByteHeaderLength - 1, a_bytFileData.Length() - mc_intByteHeaderLength)

            'Close file
            fileStream.Close()

        Catch ex As Exception
            If Not IsNothing(fileStream) Then fileStream.Close()
            clsErrorHandler.ReportHandledError(clsErrorHandler.mc_ERR_WriteToDiskFailed)
            strNewFilename = ""
            GoTo CleanUp
        End Try

CleanUp:
        'Return the name of the file written
        Return strNewFilename
    End Function

    ' ========================================================================
    ' = Store the original filename and extension in the encrypted file header
    ' = for decryption
    ' ========================================================================
    Private Function WriteFileHeader(ByVal strOriginalFilename As String) As Byte()
        ' GetBytes replaces this array, so the result is only as long as the name. The caller's
        ' zeroed 256-byte buffer supplies the padding. Non-ASCII characters encode as "?". If
        ' encoding throws, the 256 zero bytes are returned.
        Dim bytFileHeader(mc_intByteHeaderLength - 1) As Byte
        Dim asciiEncoding As ASCIIEncoding = New ASCIIEncoding

        ' Add the original filename and extension into the file header
        Try
            bytFileHeader = asciiEncoding.GetBytes(strOriginalFilename)
        Catch ex As Exception
        End Try

        Return bytFileHeader
    End Function

    ' ========================================================================
    ' = Read the original filename and extension from the encrypted file header
    ' ========================================================================
    Private Function ReadFileHeader(ByVal a_bytFileHeader() As Byte) As String
        Dim asciiEncoding As ASCIIEncoding = New ASCIIEncoding
        Dim strOriginalFilename As String = ""

        ' Read the original filename and extension from the byte array
        Try
            ' Always decodes the first 256 bytes, and a shorter array throws and yields "". The
            ' zero padding decodes to NUL characters, which CleanByteString cuts off.
            strOriginalFilename = asciiEncoding.GetString(a_bytFileHeader, 0, mc_intByteHeaderLength)

            'Remove empty characters from the string
            strOriginalFilename = CleanByteString(strOriginalFilename)
        Catch ex As Exception
        End Try

        Return strOriginalFilename
    End Function

    ' ========================================================================
    ' = Check that the file exists at path specified before attempting access
    ' ========================================================================
    Public Shared Function FileExists(ByVal strFilePath As String) As Boolean
        Dim blnFileExists As Boolean = False

        Try
            ' Exists returns False, rather than throwing, for a missing file or a directory. Only
            ' an invalid path string reaches the Catch.
            Dim objPath As FileInfo = New FileInfo(strFilePath)
            blnFileExists = objPath.Exists
        Catch ex As Exception
            clsErrorHandler.ReportUnhandledError(ex.Source, ex.Message, ex.StackTrace)
            blnFileExists = False
        End Try

        Return blnFileExists
    End Function

    ' ========================================================================
    ' = Return the filename for the given file path
    ' ========================================================================
    Public Shared Function GetFilenameFromPath(ByVal strPath As String) As String
        Dim strDirectory() As String
        Dim strFilename As String = ""

        Try
            'Extract the filename from the selected path
            strDirectory = strPath.Split("\")
            strFilename = strDirectory(strDirectory.Length - 1)
        Catch ex As Exception
            strFilename = ""
        End Try

        Return strFilename
    End Function

    ' ========================================================================
    ' = Return the folder path for the given file path
    ' ========================================================================
    Public Shared Function GetDirectoryFromPath(ByVal strPath As String) As String
        Dim strDirectory() As String
        Dim strFolder As String = ""
        Dim lngNameCount As Integer = 0

        Try
            'Extract the folder path from the selected path
            strDirectory = strPath.Split("\")
            ' Keeps every part but the last, each followed by a backslash, so "C:\a\b.txt" gives
            ' "C:\a\". With no backslash the loop never runs and the result is "".
            For lngNameCount = 0 To strDirectory.Length - 2
                strFolder = strFolder & strDirectory(lngNameCount) & "\"
            Next
        Catch ex As Exception
            clsErrorHandler.ReportUnhandledError(ex.Source, ex.Message, ex.StackTrace)
            strFolder = ""
        End Try

        Return strFolder
    End Function

    ' ========================================================================
    ' = Given a file with an extension, change it to have a .secure extension
    ' ========================================================================
    Public Shared Function ChangeFileExtension(ByVal strOldFilename As String) As String
        Dim strNewFilename() As String, lngNameCount As Integer
        Dim strCompleteFilename As String = ""

        Try
            'Read in components of file name before the last . (period) separation
            strNewFilename = strOldFilename.Split(".")
            ' A name with no period keeps the whole name
            If strNewFilename.Length = 1 Then strCompleteFilename = strOldFilename & "."
            For lngNameCount = 0 To strNewFilename.Length - 2
                strCompleteFilename = strCompleteFilename & strNewFilename(lngNameCount) & "."
            Next

            'Add new extension
            strCompleteFilename = strCompleteFilename & "secure"
        Catch ex As Exception
            clsErrorHandler.ReportUnhandledError(ex.Source, ex.Message, ex.StackTrace)
            strCompleteFilename = ""
        End Try

        Return strCompleteFilename
    End Function

    ' ========================================================================
    ' = Characters added to the end of the file name in the byte header seem
    ' = to be empty 0 elements. And so do not display.
    ' = Replicate this to remove unwanted characters from the end of the string.
    ' ========================================================================
    Public Function CleanByteString(ByVal strDirtyString As String) As String
        Dim lngCount As Long, chrSingle As Char
        Dim strCleanString As String = ""

        Try
            'Step through characters in the unclean string
            For lngCount = 0 To strDirtyString.Length - 1

                chrSingle = strDirtyString.Chars(CInt(lngCount))

                'Unclean characters are empty elements
                If chrSingle.Equals(Nothing) Then
                    Exit For
                End If

                strCleanString += chrSingle.ToString()
            Next
        Catch ex As Exception
            ' On an error the input is returned unchanged.
            strCleanString = strDirtyString
        End Try

        Return strCleanString
    End Function

    ' ========================================================================
    ' = Purge the secure temporary working directory on shutdown
    ' ========================================================================
    Public Shared Sub PurgeTempDirectory()
        Dim objDirectory As System.IO.DirectoryInfo
        objDirectory = New System.IO.DirectoryInfo(m_objSettings.m_strSaveTempPath)

        Try
            'Delete all the temp files
            Dim objFile As System.IO.FileInfo
            ' Deletes files only, not subfolders. A file that cannot be deleted is left in place
            ' and the loop goes on with the remaining files.
            For Each objFile In objDirectory.GetFiles
                Try
                    objFile.Delete()
                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception
        End Try

    End Sub

    ' ========================================================================
    ' = Get the system date and time for the date of installation of SybeFen
    ' =
    ' = If exact installation date cannot be retrieved
    ' = return a default of 31 days before today.
    ' ========================================================================
    Public Shared Function GetInstallationDate()
        Dim dteInstalled As DateTime
        ' The function has no declared return type, so callers receive a boxed DateTime. The
        ' creation time of the executable is used. If reading it throws, the result is 31 days
        ' before now.
        Dim dteDefault As DateTime = Now.AddDays(-31)

        Try
            'Read the file information of the executable
            Dim objFileInfo As IO.FileInfo
            objFileInfo = New IO.FileInfo(Application.ExecutablePath)

            'Store the system date and time of installation of SybeFen.exe
            dteInstalled = objFileInfo.CreationTime
        Catch ex As Exception
            'Failed, so assume a default beyond an installed registration key
            dteInstalled = dteDefault
        End Try

        Return dteInstalled
    End Function

    ' ========================================================================
    ' = Get the system date and time for the date of creation the SybeFen
    ' = directory. This date may be more reliable as it is not so easy to
    ' = delete, but it is easier to manipulate.
    ' = If exact installation folder creation date cannot be retrieved
    ' = return a default of 31 days before today to effectively disable the folder
    ' ========================================================================
    Public Shared Function GetInstallationFolderDate()
        Dim dteInstalled As DateTime
        Dim dteDefault As DateTime = Now.AddDays(-31)

        Try
            'Read the information of the installation directory
            Dim objDirectoryInfo As IO.DirectoryInfo
            ' StartupPath is the folder holding the executable, and its creation time is returned.
            ' If reading it throws, the result is 31 days before now.
            objDirectoryInfo = New IO.DirectoryInfo(Application.StartupPath)

            'Store the system date and time of creation of the directory
            dteInstalled = objDirectoryInfo.CreationTime
        Catch ex As Exception
            'Failed, so assume a default beyond an installed registration key
            dteInstalled = dteDefault
        End Try

        Return dteInstalled
    End Function

End Class
