''' <summary>
''' Securing and restoring files through clsSecure, as the start calls it.
''' </summary>
Public Class SecureTests
    Inherits ProgramTest

    <Fact>
    Public Sub SecureThenRestoreGivesBackTheNameAndBytes()
        ' A text file compresses, random bytes do not and are stored as they are
        Dim objRandom As New Random(7)
        ' An upper bound of 3000 gives 3001 bytes, and seed 7 gives the same bytes on every run.
        Dim bytRandom(3000) As Byte
        objRandom.NextBytes(bytRandom)
        Dim objSecure As New clsSecure

        ' One input that compresses and one that does not, so both ways of storing are restored.
        For Each objCase In {("report.txt", TextBytes()), ("photo.raw", bytRandom)}
            Dim strOriginal As String = MakeFile(objCase.Item1, objCase.Item2)
            ' The secured copy sits beside the original under the same base name with the .secure
            ' extension, and its path is returned with backslashes.
            Dim strSecured As String = objSecure.SecureFile(strOriginal, True, False, False, False)
            Assert.Equal(WinPath(Path.GetFileNameWithoutExtension(objCase.Item1) & ".secure"), strSecured)
            Assert.NotEqual(objCase.Item2, File.ReadAllBytes(strSecured))
            ' The original is deleted so that the restore has to write it again.
            File.Delete(strOriginal)

            ' The restored name carries the original extension even though the secured name
            ' dropped it.
            Assert.Equal(strOriginal, objSecure.UnsecureFile(strSecured, True, False, False, False))
            Assert.Equal(objCase.Item2, File.ReadAllBytes(strOriginal))
        Next
        Assert.Empty(m_objBoxes.Titles)
    End Sub

    <Fact>
    Public Sub RestoreTriesPhrasesOneToThreeAndRefusesAWrongOne()
        Dim objSecure As New clsSecure
        m_objSettings.m_strEncryptionPhrase1 = "first phrase"
        ' Phrases 2 and 3 are Nothing here, as ProgramTest leaves them, so only phrase 1 secures
        ' this file.
        Dim strSecured As String = objSecure.SecureFile(MakeFile("plan.txt", TextBytes()), True, False, False, False)
        File.Delete(WinPath("plan.txt"))

        ' Phrase 3 still opens a file secured with an earlier phrase 1
        m_objSettings.m_strEncryptionPhrase1 = "new phrase"
        m_objSettings.m_strEncryptionPhrase2 = "other phrase"
        m_objSettings.m_strEncryptionPhrase3 = "first phrase"
        ' Phrases 1 and 2 no longer match, so the restore only succeeds through phrase 3.
        Assert.Equal(WinPath("plan.txt"), objSecure.UnsecureFile(strSecured, True, False, False, False))
        Assert.Equal(TextBytes(), File.ReadAllBytes(WinPath("plan.txt")))
        File.Delete(WinPath("plan.txt"))

        m_objSettings.m_strEncryptionPhrase3 = "wrong phrase"
        ' With all three phrases wrong the restore returns an empty string, shows one box and
        ' writes no file.
        Assert.Equal("", objSecure.UnsecureFile(strSecured, True, False, False, False))
        Assert.Equal({"SybeFen - Decryption Failed"}, m_objBoxes.Titles)
        Assert.False(File.Exists(WinPath("plan.txt")))

        ' A phrase longer than 24 characters secures and restores as well
        m_objSettings.m_strEncryptionPhrase1 = "a pass phrase longer than twenty-four characters"
        strSecured = objSecure.SecureFile(MakeFile("long.txt", TextBytes()), True, False, False, False)
        File.Delete(WinPath("long.txt"))
        Assert.Equal(WinPath("long.txt"), objSecure.UnsecureFile(strSecured, True, False, False, False))
        Assert.Equal(TextBytes(), File.ReadAllBytes(WinPath("long.txt")))
        ' The only box is still the decryption failure from above; the long phrase round trip
        ' added none.
        Assert.Single(m_objBoxes.Titles)
    End Sub

    <Fact>
    Public Sub SecureWritesNothingWhenTheFileCannotBeRead()
        Dim strOriginal As String = MakeFile("open.txt", TextBytes())
        ' Another program holds the file open and shares it with no one
        Using objOpen As New FileStream(strOriginal, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            Assert.Equal("", New clsSecure().SecureFile(strOriginal, True, False, False, False))
        End Using
        Assert.Equal({"SybeFen - Unable To Read File"}, m_objBoxes.Titles)
        ' A failed read leaves no partial secured file behind.
        Assert.False(File.Exists(WinPath("open.secure")))
    End Sub

    <Fact>
    Public Sub CompressedDataEndsWithTheGzipTrailer()
        Dim bytCompressed As Byte() = New clsCompression().Compress(TextBytes())
        ' A gzip stream ends with the length of the data it holds, nothing follows it
        Assert.Equal(TextBytes().Length, BitConverter.ToInt32(bytCompressed, bytCompressed.Length - 4))
    End Sub

    <Fact>
    Public Sub SecureAsksBeforeReplacingUnlessAlwaysOverwrite()
        Dim objSecure As New clsSecure
        Dim strOriginal As String = MakeFile("notes.txt", TextBytes())
        ' A secured file with the same name already exists before the job.
        File.WriteAllText(Path.Combine(m_strFolder, "notes.secure"), "old")

        m_objSettings.m_blnFileAlwaysOverwrite = True
        ' With always-overwrite set, the old file is replaced without asking and the same path is
        ' returned.
        Assert.Equal(WinPath("notes.secure"), objSecure.SecureFile(strOriginal, True, False, False, False))
        Assert.Empty(m_objBoxes.Titles)

        m_objSettings.m_blnFileAlwaysOverwrite = False
        objSecure.SecureFile(strOriginal, True, False, False, False)
        ' Without it a Save As dialog asks first; the watcher closes it, so the returned path is
        ' not checked.
        Assert.Equal({"Save As"}, m_objBoxes.Titles)
    End Sub

    <Fact>
    Public Sub OpeningASecureFileRestoresItIntoTheTempFolder()
        Dim objSecure As New clsSecure
        Dim strSecured As String = objSecure.SecureFile(MakeFile("letter.txt", TextBytes()), True, False, False, False)

        ' The desktop's opener refuses under Mono and the program reports that in its own box
        objSecure.UnsecureFile(strSecured, False, True, False, True)
        Dim strRestored As String = Path.Combine(m_objSettings.m_strSaveTempPath, "letter.txt")
        Assert.Equal(TextBytes(), File.ReadAllBytes(strRestored))
    End Sub

    <Fact>
    Public Sub ShutdownPurgesTheTempFolder()
        ' One leftover of each kind, secured and restored, goes into the temp folder.
        File.WriteAllText(Path.Combine(m_objSettings.m_strSaveTempPath, "left.secure"), "x")
        File.WriteAllText(Path.Combine(m_objSettings.m_strSaveTempPath, "left.txt"), "x")

        clsFileAccess.PurgeTempDirectory()
        ' Every file is removed, whatever its extension.
        Assert.Empty(Directory.GetFiles(m_objSettings.m_strSaveTempPath))
    End Sub
End Class
