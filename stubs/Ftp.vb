' Stand-in for the FTP component EnterpriseDT.Net.Ftp.FTPConnection (a commercial library that
' can't be had here). It only holds the settings the add-in and its designers set; the add-in
' uploads its backups through FtpWebRequest itself.
Imports System.ComponentModel

Namespace EnterpriseDT.Net.Ftp
    Public Class FTPConnection
        Inherits Component

        Public Sub New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            container.Add(Me)
        End Sub

        Public Property ServerAddress As String
        Public Property ServerPort As Integer = 21
        Public Property UserName As String
        Public Property Password As String
        Public Property EventsEnabled As Boolean
        Public Property ParentControl As System.Windows.Forms.Control
        Public Property TransferNotifyInterval As Long
        Public Property UseGuiThreadIfAvailable As Boolean
    End Class
End Namespace
