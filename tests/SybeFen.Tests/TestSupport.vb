Imports System.Net.Sockets
Imports System.Text

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Closes every modal box the code under test shows and keeps their titles, so a test can
''' tell which box was reached. The box's own loop runs the timer.
''' </summary>
Friend Class MessageBoxWatcher
    Implements IDisposable

    Private WithEvents m_objTimer As New Timer With {.Interval = 100}
    Public ReadOnly Titles As New List(Of String)

    Public Sub New()
        m_objTimer.Start()
    End Sub

    Private Sub m_objTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles m_objTimer.Tick
        For Each objForm As Form In Application.OpenForms.Cast(Of Form).ToList()
            If objForm.Modal Then
                Titles.Add(objForm.Text)
                objForm.Close()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_objTimer.Dispose()
    End Sub
End Class

''' <summary>
''' Each test starts from the settings a new install loads, in a folder of its own, and closes
''' the boxes it reaches. Paths are given with backslashes, as the file manager passes them.
''' </summary>
Public MustInherit Class ProgramTest
    Implements IDisposable

    Friend ReadOnly m_objBoxes As New MessageBoxWatcher
    Protected ReadOnly m_strFolder As String

    Protected Sub New()
        m_objSettings.LoadDefaultSettings()
        m_objSettings.m_strEncryptionPhrase2 = Nothing
        m_objSettings.m_strEncryptionPhrase3 = Nothing
        m_strFolder = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(m_strFolder)
        ' The start creates the temp folder before any job
        Directory.CreateDirectory(m_objSettings.m_strSaveTempPath)
    End Sub

    Protected Function WinPath(ByVal strName As String) As String
        Return Path.Combine(m_strFolder, strName).Replace("/"c, "\"c)
    End Function

    Protected Function MakeFile(ByVal strName As String, ByVal bytData As Byte()) As String
        File.WriteAllBytes(Path.Combine(m_strFolder, strName), bytData)
        Return WinPath(strName)
    End Function

    Protected Shared Function TextBytes() As Byte()
        Return Encoding.ASCII.GetBytes(String.Join(vbCrLf, Enumerable.Range(1, 200).Select(Function(i) "line " & i & " of the report")))
    End Function

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        m_objBoxes.Dispose()
        Directory.Delete(m_strFolder, True)
    End Sub
End Class

''' <summary>
''' The SMTP server stand-in, Debian's aiosmtpd, on a free port of 127.0.0.1. It prints each
''' message it receives.
''' </summary>
Friend Class SmtpServer
    Implements IDisposable

    Public ReadOnly Port As Integer
    Private ReadOnly m_objProcess As Process
    Private ReadOnly m_objOutput As New StringBuilder

    Public Sub New()
        Dim objListener As New TcpListener(Net.IPAddress.Loopback, 0)
        objListener.Start()
        Port = CType(objListener.LocalEndpoint, Net.IPEndPoint).Port
        objListener.Stop()
        Dim objInfo As New ProcessStartInfo("/usr/bin/python3", "-u -m aiosmtpd -n -l 127.0.0.1:" & Port) With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        m_objProcess = Process.Start(objInfo)
        AddHandler m_objProcess.OutputDataReceived, Sub(s, e)
                                                        SyncLock m_objOutput
                                                            m_objOutput.AppendLine(e.Data)
                                                        End SyncLock
                                                    End Sub
        m_objProcess.BeginOutputReadLine()
        For intTry As Integer = 1 To 100
            Try
                Using objClient As New TcpClient("127.0.0.1", Port)
                End Using
                Exit For
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
    End Sub

    ''' <summary>What the server printed, once it has printed a whole message or after 10 s.</summary>
    Public Function Received() As String
        For intTry As Integer = 1 To 100
            SyncLock m_objOutput
                If m_objOutput.ToString().Contains("END MESSAGE") Then Exit For
            End SyncLock
            Threading.Thread.Sleep(100)
        Next
        SyncLock m_objOutput
            Return m_objOutput.ToString()
        End SyncLock
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_objProcess.HasExited Then m_objProcess.Kill()
        m_objProcess.WaitForExit()
    End Sub
End Class
