' Sends a text payload to a server over TCP and returns or dispatches the reply.
' SocketClient.Sender reads the server address and port from IPconfig.dat, writing a default pair
' there when the file cannot be read, then does one write and one read. It passes the reply to
' CRegistration.ReceiveResponse. Streamer does the same exchange with a caller-given address and
' returns the reply text instead.
Imports System.Runtime.InteropServices
Imports System.Net
Imports System.Net.Sockets
Imports System.Net.Mail
Imports System.Text
Imports System.IO

Module modSockets

    Class SocketClient

        Public Function Sender(ByVal encryptedData As String) As Boolean
            Dim returndata As String = ""
            Dim ipAddress As String
            Dim port As String
            Dim file As StreamReader

            Try
                SafeTracer("")

                ' Line one holds the address and line two the port.
                file = New StreamReader(ConfigPath & "\IPconfig.dat")
                ipAddress = file.ReadLine()
                port = file.ReadLine()
                file.Close()
            Catch ex As Exception
                ipAddress = "203.0.113.10"
                port = "50029"
                ' The defaults are written back so that later calls read them from the file.
                Dim sw As New StreamWriter(ConfigPath & "\IPconfig.dat")
                sw.WriteLine(ipAddress)
                sw.WriteLine(port)
                sw.Close()
            End Try
            returndata = ""
            Try
                SafeTracer("Using ipAddress: " & ipAddress & " port: " & port)
                Dim tcpc As New TcpClient

                ' The port string is converted to an integer here, and a non-numeric port throws
                ' into the Catch, which returns False.
                tcpc.Connect(ipAddress, port)


                Dim networkStream As NetworkStream = tcpc.GetStream
                If networkStream.CanWrite And networkStream.CanRead Then

                    ' Do a simple write.


                    Dim sendBytes As [Byte]() = Encoding.ASCII.GetBytes(encryptedData)

                    networkStream.Write(sendBytes, 0, sendBytes.Length)
                    ' Read the NetworkStream into a byte buffer.


                    Dim bytes(tcpc.ReceiveBufferSize) As Byte
                    ' Reads only once, so the reply is whatever this single Read returns, at most
                    ' ReceiveBufferSize bytes.
                    Dim numread As Integer = networkStream.Read(bytes, 0, CInt(tcpc.ReceiveBufferSize))
                    returndata = Encoding.ASCII.GetString(bytes, 0, numread)


                ElseIf Not networkStream.CanRead Then
                    SafeTracer(Environment.NewLine & "networkStream.CanRead failed")

                    tcpc.Close()
                ElseIf Not networkStream.CanWrite Then
                    SafeTracer(Environment.NewLine & "networkStream.CanWrite failed")

                    tcpc.Close()

                End If
                ' Also runs with an empty reply when the stream could not read or write.
                CRegistration.ReceiveResponse(returndata)

            Catch ex As Exception
                SafeTracerEx(ex.Message)
                Return False
            End Try
            Return True
        End Function

        ''' <summary>
        ''' Returns the reply text, or "" on failure; strmRegistered is changed only when an
        ''' exception occurs.
        ''' </summary>
        Function Streamer(ByVal strData As String, ByVal strIPAddress As String, ByVal strPort As String, Optional ByRef strmRegistered As Boolean = False) As String

            Dim strRetVal As String = "" : Dim tcpc As TcpClient

            Try

                tcpc = New TcpClient
                tcpc.Connect(strIPAddress, strPort)
                Dim networkStream As NetworkStream = tcpc.GetStream()
                If networkStream.CanWrite And networkStream.CanRead Then
                    'In this function we can currently only read and write to the packets?!!!!
                    'whereas in FileFtpClient I can write to a file!

                    ' Do a simple write.


                    Dim sendBytes As [Byte]() = Encoding.ASCII.GetBytes(strData)

                    networkStream.Write(sendBytes, 0, sendBytes.Length)
                    ' Read the NetworkStream into a byte buffer.


                    Dim intBytes(tcpc.ReceiveBufferSize) As Byte
                    Dim numread As Integer = networkStream.Read(intBytes, 0, CInt(tcpc.ReceiveBufferSize))
                    strRetVal = Encoding.ASCII.GetString(intBytes, 0, numread)
                    Return strRetVal

                ElseIf Not networkStream.CanRead Then

                    tcpc.Close()
                ElseIf Not networkStream.CanWrite Then

                    tcpc.Close()
                End If


            Catch ex As Exception

                strmRegistered = False


            End Try
            Return strRetVal
        End Function

    End Class
End Module
