Option Explicit On 
Option Strict On

Imports System.Text
Imports System.IO
Imports System.Security.Cryptography

''':<Summary>
''':  Wrapper for encryption functions
''':</Summary>
Public Class clsCrypto

    ' Placeholder values: supply the real 24 byte default key and 8 byte IV
    Private m_bytDefaultKey() As Byte = {1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20, 21, 22, 23, 24}
    Private m_bytDefaultIV() As Byte = {1, 2, 3, 4, 5, 6, 7, 8}

    ''':<Summary>
    ''':  Encrypts some input string with the default pass phrase if no key has been supplied
    ''':  Returns the encrypted data as an array of bytes.
    ''':</Summary>
    Public Function Encrypt3DES(ByVal inputInBytes() As Byte, ByVal strKey As String) As Byte()

        Dim objTripleDES As New System.Security.Cryptography.TripleDESCryptoServiceProvider
        Dim objMemoryStream As MemoryStream
        Dim objByteStream As CryptoStream
        Dim encryptedBytes() As Byte = Nothing
        Dim bytCryptoKey() As Byte

        Try

            If IsNothing(strKey) Then
                bytCryptoKey = m_bytDefaultKey
            Else
                If strKey.Length > 0 Then
                    ' Format key to required length
                    bytCryptoKey = FormatKey(strKey)
                Else
                    bytCryptoKey = m_bytDefaultKey
                End If
            End If

            ' Setup crypto copnfiguration
            Dim cryptoTransform As ICryptoTransform = objTripleDES.CreateEncryptor _
                (bytCryptoKey, m_bytDefaultIV)

            objMemoryStream = New MemoryStream
            objByteStream = New CryptoStream(objMemoryStream, cryptoTransform, CryptoStreamMode.Write)
            objByteStream.Write(inputInBytes, 0, inputInBytes.Length)
            objByteStream.FlushFinalBlock()
            objMemoryStream.Position = 0
            ReDim encryptedBytes(CInt(objMemoryStream.Length) - 1)
            objMemoryStream.Read(encryptedBytes, 0, CInt(objMemoryStream.Length))
            objByteStream.Close()

        Catch ex As Exception
            encryptedBytes = Nothing
        End Try
        Return encryptedBytes
    End Function

    ''':<Summary>
    ''':  Decrypts some input string with the default pass phrase if no key has been supplied
    ''':  Returns the decrypted data as an array of bytes
    ''':</Summary>
    Public Function Decrypt3DES(ByVal inputInBytes() As Byte, ByVal strKey As String) As Byte()

        Dim objTripleDES As New System.Security.Cryptography.TripleDESCryptoServiceProvider
        Dim objMemoryStream As MemoryStream
        Dim objByteStream As CryptoStream
        Dim decryptedBytes() As Byte = Nothing
        Dim bytCryptoKey() As Byte

        Try

            If IsNothing(strKey) Then
                bytCryptoKey = m_bytDefaultKey
            Else
                If strKey.Length > 0 Then
                    'Format key to required length
                    bytCryptoKey = FormatKey(strKey)
                Else
                    bytCryptoKey = m_bytDefaultKey
                End If
            End If

            ' Setup crypto copnfiguration
            Dim cryptoTransform As ICryptoTransform = objTripleDES.CreateDecryptor _
                (bytCryptoKey, m_bytDefaultIV)

            objMemoryStream = New MemoryStream
            objByteStream = New CryptoStream(objMemoryStream, cryptoTransform, CryptoStreamMode.Write)
            objByteStream.Write(inputInBytes, 0, inputInBytes.Length)
            objByteStream.FlushFinalBlock()
            objMemoryStream.Position = 0
            ReDim decryptedBytes(CInt(objMemoryStream.Length) - 1)
            objMemoryStream.Read(decryptedBytes, 0, CInt(objMemoryStream.Length))
            objByteStream.Close()

        Catch ex As Exception
            decryptedBytes = Nothing
        End Try
        Return decryptedBytes
    End Function

    Private Function FormatKey(ByVal strKey As String) As Byte()
        'Key can be between 0 and 24 characters, characters beyond the 24th are not used
        'Triple DES works with bye arrays so convert the string to a byte stream and 
        'pad with default key if the supplied key is less than 24 characters long
        Dim bytKey() As Byte
        Dim bytTempKey() As Byte
        Dim objEncoding As New System.Text.ASCIIEncoding

        Try
            bytTempKey = CType(m_bytDefaultKey.Clone, Byte())
            bytKey = objEncoding.GetBytes(strKey)
            Array.Copy(bytKey, bytTempKey, Math.Min(bytKey.Length, bytTempKey.Length))
        Catch ex As Exception
            clsErrorHandler.ReportUnhandledError(ex.Source, ex.Message, ex.StackTrace)
            Return Nothing
        End Try

        Return bytTempKey
    End Function

End Class
