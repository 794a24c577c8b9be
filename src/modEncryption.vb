Imports System.Security.Cryptography
Imports System.IO
Imports System.Text

Module modEncryption
    ''' <summary>
    ''' DES with a key taken from the first eight characters of ENCODE_STRING and a fixed IV;
    ''' Encrypt returns Base64 text and Decrypt reverses it, with both signalling failure by
    ''' returning "Failed".
    ''' </summary>
    Public Class Crypto
        Public Const ENCODE_STRING As String = "CHANGEME"
        Private key As Byte() = New Byte(-1) {}
        Private IV As Byte() = New Byte(7) {18, 52, 86, 120, 144, 171, 205, 239}
        Private des As New DESCryptoServiceProvider

        Public Sub New()
            ' Setting Key throws unless the bytes form a valid 8-byte DES key.
            des.Key = Encoding.UTF8.GetBytes(Left(ENCODE_STRING, 8))
            des.IV = IV

            IV(0) = &H12
            IV(1) = &H34
            IV(2) = &H56
            IV(3) = &H78
            IV(4) = &H90
            IV(5) = &HAB
            IV(6) = &HCD
            IV(7) = &HEF
        End Sub

        Public Function Decrypt(ByVal strValue As String) As String
            ' FromBase64String replaces this buffer, so its initial size never matters.
            Dim buffer As Byte() = New Byte(strValue.Length) {}
            Try
                ' Input that is not Base64, such as text whose length is not a multiple of four,
                ' throws here and yields "Failed".
                buffer = Convert.FromBase64String(strValue)
                Dim stream As New MemoryStream
                Dim stream2 As New CryptoStream(stream, des.CreateDecryptor, CryptoStreamMode.Write)
                stream2.Write(buffer, 0, buffer.Length)
                ' Closing flushes the final padded block, so a wrong key or corrupt data fails
                ' here and returns "Failed".
                stream2.Close()
                Return Encoding.UTF8.GetString(stream.ToArray)
            Catch ex As Exception
                Return "Failed"
            End Try
        End Function

        ''' <summary>
        ''' Failure becomes an empty string; a plaintext that is literally "Failed" is also turned
        ''' into an empty string.
        ''' </summary>
        Public Function DecryptNoFail(ByVal strValue As String) As String
            Dim str As String = Decrypt(strValue)
            If str.Equals("Failed") Then
                str = ""
            End If
            Return str
        End Function

        Public Function Encrypt(ByVal strValue As String) As String
            Try
                Dim bytes As Byte() = Encoding.UTF8.GetBytes(strValue)
                Dim stream As New MemoryStream()
                Dim stream2 As New CryptoStream(stream, des.CreateEncryptor, CryptoStreamMode.Write)
                stream2.Write(bytes, 0, bytes.Length)
                ' Close writes the final padded block before ToArray reads the stream; calling
                ' ToArray earlier would lose it.
                stream2.Close()
                Return Convert.ToBase64String(stream.ToArray)
            Catch ex As Exception
                SafeTracerEx(ex.Message)
                Return "Failed"
            End Try
        End Function
    End Class

End Module
