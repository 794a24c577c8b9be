Imports System.IO
Imports System.Threading
Imports System.Security.Cryptography
''' <summary>
''' Shared helpers encrypt and write, read, and delete one data file under MsgGlobals.ConfigPath.
''' </summary>
Public Class DataFile

    ''' <summary>
    ''' Only Save takes this lock; Read and Delete run without it.
    ''' </summary>
    Private Shared fileLock As Object = New Object()

    Public Shared Sub Save(ByVal strDecryptedRet As String)
        Try
            SafeTracer("")

            ' Waits up to 5000 ms, and on timeout nothing is written.
            Dim lockWasTaken As Boolean = Monitor.TryEnter(fileLock, 5000)

            If lockWasTaken Then
                Try
                    Dim crypt As New Crypto
                    Dim encryptedString As String = ""

                    ' Opening a StreamWriter on a path replaces any existing file content.
                    Dim writer As New StreamWriter(MsgGlobals.ConfigPath + "\WelsaLio.dat")

                    encryptedString = crypt.Encrypt(strDecryptedRet)
                    writer.Write(encryptedString)
                    writer.Close()
                Finally
                    ' The lock is released even when encryption or writing throws; the outer catch
                    ' then handles the exception.
                    Monitor.Exit(fileLock)
                End Try
            Else
                SafeTracer("Could not acquire tracer lock")
            End If
        Catch ex As Exception
            SafeTracerEx("Failed to write data file" + ex.Message)
        End Try
    End Sub

    Public Shared Function Read() As String
        Try
            SafeTracer("")

            Dim crypt As New Crypto

            Dim strRes As String = ""

            Dim reader As New StreamReader(MsgGlobals.ConfigPath + "\WelsaLio.dat")
            ' Only the first line is returned; Base64 output from Encrypt has no line breaks, and
            ' an empty file gives Nothing.
            strRes = reader.ReadLine
            reader.Close()
            Return strRes
        Catch ex As Exception
            SafeTracerEx("Failed to read from data file" + ex.Message)
            ' Callers get "Failed" instead of an exception when the file is missing or unreadable.
            Return "Failed"
        End Try
    End Function

    Public Shared Sub Delete()
        Try
            SafeTracer("")
            ' File.Delete does not throw when the file is absent.
            System.IO.File.Delete(MsgGlobals.ConfigPath + "\WelsaLio.dat")
        Catch ex As Exception
            SafeTracerEx("Failed to delete data file")
        End Try
    End Sub
End Class
