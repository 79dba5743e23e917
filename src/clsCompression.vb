Option Explicit On
Option Strict On

Imports System.IO.Compression
Imports System.IO

Public Class clsCompression

    Public m_intCompressionPct As Integer
    Public m_intDecompressionPct As Integer

    ''':<Summary>
    ''':  Compresses a byte array (in this case aimed at attachments to be encrypted before sending)
    ''':  If the data is already compressed then there is no gain in compressing so just return the original byte array
    ''':</Summary>
    Public Function Compress(ByVal bytData() As Byte) As Byte()

        Dim m_objMemoryStream As New MemoryStream()
        Dim bytNewData() As Byte
        Dim bytTemp() As Byte
        Dim lngPos As Integer = 0

        Try
            Dim m_objZipStream As New GZipStream(m_objMemoryStream, CompressionMode.Compress, True)
            m_objZipStream.Write(bytData, 0, bytData.Length)
            m_objZipStream.Close()
            m_objMemoryStream.Position = 0
            ReDim bytTemp(CInt(m_objMemoryStream.Length + 100))
            lngPos = ReadAllBytesFromStream(m_objMemoryStream, bytTemp)
            ReDim Preserve bytTemp(lngPos - 1)

            If bytTemp.Length < bytData.Length Then
                bytNewData = bytTemp
                m_intCompressionPct = CInt(((bytData.Length - bytTemp.Length) / bytData.Length) * 100)
            Else
                ' Compression has made the data bigger !!!
                bytNewData = bytData
                m_intCompressionPct = 0
            End If
        Catch ex As Exception
            'An error has occured get original data
            bytNewData = bytData
            m_intCompressionPct = 0
        End Try
        Return bytNewData
    End Function

    ''':<Summary>
    ''':  Decompresses a byte array
    ''':  If the data is not compressed then it cannot be decompressed so return the original byte array
    ''':</Summary>
    Public Function Decompress(ByVal bytData() As Byte) As Byte()

        Dim m_objMemoryStream As New MemoryStream()
        Dim bytRaw() As Byte
        Dim bytNewData() As Byte

        Try
            'Write bytes to a memory stream
            m_objMemoryStream.Position = 0
            m_objMemoryStream.Write(bytData, 0, bytData.Length)
            m_objMemoryStream.Position = 0

            'Decompress
            Dim m_objZipStream As New GZipStream(m_objMemoryStream, CompressionMode.Decompress)
            bytRaw = ReadAllBytesFromStream2(m_objZipStream)
            m_objZipStream.Close()
            m_intDecompressionPct = CInt(((bytRaw.Length - bytData.Length) / bytRaw.Length) * 100)
            bytNewData = bytRaw
        Catch ex As Exception
            'An error has occured get original data
            bytNewData = bytData
            m_intDecompressionPct = 0
        End Try
        Return bytNewData
    End Function

    Public Shared Function ReadAllBytesFromStream(ByVal objStream As Stream, ByVal objBuffer As Byte()) As Integer

        Dim intBytesRead As Integer
        Dim lngTotalBytesRead As Long

        Try
            Do
                intBytesRead = objStream.Read(objBuffer, CInt(lngTotalBytesRead), 100)
                lngTotalBytesRead += intBytesRead
            Loop While intBytesRead > 0
        Catch ex As Exception
            clsErrorHandler.ReportUnhandledError(ex.Source, ex.Message, ex.StackTrace)
            Return 0
        End Try

        Return CInt(lngTotalBytesRead)
    End Function

    Public Shared Function ReadAllBytesFromStream2(ByVal objStream As Stream) As Byte()
        Dim objBuffer(262144) As Byte
        Dim intBytesRead As Integer
        Dim lngTotalBytesRead As Long

        Try
            Do
                If objBuffer.Length < (lngTotalBytesRead + 1024) Then
                    ReDim Preserve objBuffer((CInt(lngTotalBytesRead) + 262144) - 1)
                End If

                intBytesRead = objStream.Read(objBuffer, CInt(lngTotalBytesRead), 1024)
                lngTotalBytesRead += intBytesRead
            Loop While intBytesRead > 0
            ReDim Preserve objBuffer(CInt(lngTotalBytesRead) - 1)
            Return objBuffer

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

End Class
