Imports System.Net
Imports System.IO
Imports WelsaLio.Utility
Imports WelsaLio.MsgGlobals


Public Class Proxy
    Public Shared useProxy As Boolean = False
    ''' <summary>
    ''' Returns WebRequest.DefaultWebProxy. The other lookups here only fill the local trace text.
    ''' </summary>
    Private Function GetDefaultProxy() As IWebProxy


        'Create a Uri to be used by the  
        'GetDefaultProxy method. 
        'This uri would normally be the uri 
        'of the request that is being 
        'proxied. 
        Dim testUri As System.Uri = Nothing
        'Use the WebProxy object to show the default  
        'proxy set at the machine.config or web.config files. 
        Dim proxy1 As System.Net.WebProxy
        proxy1 = System.Net.WebProxy.GetDefaultProxy()
        System.Uri.TryCreate("http://webservice.example/WelsaLioWebService/WelsaLioWebService.asmx", System.UriKind.Absolute, testUri)
        'Now use the GetProxy method to show the 
        'actual proxy to be used to request the  
        'testUri web resource. 
        Dim proxyUri As System.Uri = proxy1.GetProxy(testUri)
        Dim str As String
        If (proxyUri = testUri) Then 'Traces.
            str = "No proxy for " + testUri.ToString()
        Else
            str = "Proxy for " + testUri.ToString() + " is: " + proxyUri.ToString()
        End If
        Dim baseProxy As System.Net.IWebProxy
        baseProxy = WebRequest.DefaultWebProxy

        Dim bypassUri As Uri = baseProxy.GetProxy(testUri)

        'Test to see if this web request object bypasses 
        'the default proxy when requesting the local server. 
        If proxy1.IsBypassed(New System.Uri("http://webservice.example/WelsaLioWebService/WelsaLioWebService.asmx")) Then
            str = "webproxy is by passed" 'Traces. 
        Else
            str = "webproxy is not bypassed" 'Traces. 
        End If

        'Return the value of the  proxy object.  
        Return baseProxy

    End Function
    ''' <summary>
    ''' Builds a fixed proxy object and checks bypass. The result is kept only in a local string.
    ''' </summary>
    Public Shared Sub Example()


        Dim wpi As New WebProxy_Interface(New Uri("http://webservice.example/WelsaLioWebService/WelsaLioWebService.asmx"))

        wpi.Credentials = New Net.NetworkCredential("microsoft", ".Net")
        Dim str As String

        If (wpi.IsBypassed(New Uri("http://webservice.example/WelsaLioWebService/WelsaLioWebService.asmx"))) Then
            str = "webproxy is by passed"
        Else
            str = "webproxy is not bypassed"
        End If

    End Sub

    ''' <summary>
    ''' Reads the first line of Proxy.dat and decrypts it as
    ''' "server;port;user;password;domain;useProxy;". Each field must end with ";". On any failure
    ''' the error is logged and the current shared useProxy is returned, and the ByRef arguments may
    ''' be only partly set.
    ''' </summary>
    Shared Function ReadProxyData(ByRef server As String, ByRef port As String, ByRef user As String, ByRef password As String, ByRef domain As String) As Boolean
        Dim crypto As New Crypto
        Dim m_Start, m_Length As Integer

        Dim sr As StreamReader
        Dim ProxyDataLine As String = "", ProxyDataStr As String = ""
        Try

            sr = New StreamReader(ConfigPath & "\Proxy.dat")
            ProxyDataLine = sr.ReadLine()
            sr.Close()


            ProxyDataStr = crypto.Decrypt(ProxyDataLine)

            ' IndexOf returns -1 when a ";" is missing, and Substring then throws into the Catch.
            m_Length = ProxyDataStr.IndexOf(";")
            server = ProxyDataStr.Substring(0, m_Length)

            ' // Next string.
            m_Start = m_Length + 1
            m_Length = ProxyDataStr.IndexOf(";", m_Start)
            port = ProxyDataStr.Substring(m_Start, m_Length - m_Start)

            ' // Next string.
            m_Start = m_Length + 1
            m_Length = ProxyDataStr.IndexOf(";", m_Start)
            user = ProxyDataStr.Substring(m_Start, m_Length - m_Start)

            ' // Next string.
            m_Start = m_Length + 1
            m_Length = ProxyDataStr.IndexOf(";", m_Start)
            password = ProxyDataStr.Substring(m_Start, m_Length - m_Start)

            ' // Next string.
            m_Start = m_Length + 1
            m_Length = ProxyDataStr.IndexOf(";", m_Start)
            domain = ProxyDataStr.Substring(m_Start, m_Length - m_Start)

            ' // Next string.
            m_Start = m_Length + 1
            m_Length = ProxyDataStr.IndexOf(";", m_Start)
            ' SaveProxyData writes "; " before this field. Convert.ToBoolean ignores the
            ' surrounding whitespace, so "True"/"False" still parse.
            useProxy = Convert.ToBoolean(ProxyDataStr.Substring(m_Start, m_Length - m_Start))
            Return useProxy
        Catch ex As Exception
            SafeTracerEx(ex.Message)
            Return useProxy
        End Try
    End Function

    ''' <summary>
    ''' Overwrites Proxy.dat with one encrypted line and returns False on failure. The useProxy
    ''' parameter hides the shared field, so saving leaves Proxy.useProxy unchanged.
    ''' </summary>
    Shared Function SaveProxyData(ByVal server As String, ByVal port As String, ByVal user As String, ByVal password As String, ByVal domain As String, ByVal useProxy As Boolean) As Boolean

        Dim sw As StreamWriter
        Dim ProxyDetails As String = ""
        Dim ProxyDetailsEncr As String = ""
        Try
            sw = New StreamWriter(ConfigPath & "\Proxy.dat")
            Dim cr As New Crypto
            ProxyDetailsEncr = ""
            ProxyDetails = ""


            ' Fields are split on ";" when read, so no value may contain ";" or later fields will
            ' shift.
            ProxyDetails = server & ";" & port & ";" & user & ";" & password & ";" & domain & "; " & useProxy.ToString & ";"
            ProxyDetailsEncr = cr.Encrypt(ProxyDetails)

            sw.Write(ProxyDetailsEncr)
            sw.Close()
            Return True
        Catch ex As Exception
            SafeTracerEx(ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' True only when the dialog closes with OK and reports a change. Any exception returns False.
    ''' </summary>
    Public Shared Function GetProxyDetails() As Boolean
        Dim proxyDialog As New frmProxy
        Dim returnValue As System.Windows.Forms.DialogResult
        Dim changed As Boolean = False

        Try
            returnValue = proxyDialog.ShowDialog()
            If ((returnValue = Windows.Forms.DialogResult.OK) And (proxyDialog.changed)) Then
                'success_msessage dislayed in dialog
                changed = True
            End If

        Catch ex As Exception
            Return False
        Finally
            proxyDialog.Dispose()
        End Try
        Return changed
    End Function
End Class


''' <summary>
''' Sends every destination through the one URI given to the constructor. GetProxy ignores destUri.
''' </summary>
Public Class WebProxy_Interface
    Implements System.Net.IWebProxy

    Private iCredentials As System.Net.ICredentials
    Private webProxyUri As Uri

    Public Sub New(ByVal proxyUri As System.Uri)
        webProxyUri = proxyUri
    End Sub

    ' sets or returns the credentials of the proxy server
    Public Property Credentials() As System.Net.ICredentials _
        Implements System.Net.IWebProxy.Credentials

        Get
            ' returns the credentials assigned to the proxy 
            Return iCredentials
        End Get

        Set(ByVal Value As System.Net.ICredentials)

            ' if value is the credentials currently 
            ' being used by the system don't bother setting it 
            If iCredentials IsNot Value Then iCredentials = Value

        End Set

    End Property

    ' returns the proxy information for the designated destination
    Public Function GetProxy(ByVal destUri As System.Uri) As System.Uri _
        Implements System.Net.IWebProxy.GetProxy

        Return webProxyUri

    End Function

    ' filters requests, returning whether or not to bypass proxy 
    Public Function IsBypassed(ByVal hostUri As System.Uri) As Boolean _
        Implements System.Net.IWebProxy.IsBypassed

        ' No host is ever bypassed.
        Return False

    End Function

End Class
