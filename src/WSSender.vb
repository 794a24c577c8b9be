' Sends a registration string to a web service and reports a ServerResult, either at once as
' Pending or after waiting up to about 30 seconds. SendToWebServiceViaProxy stores the data in the
' shared WSparam field and starts ProxyThreadFunc on a new thread, which picks a proxy and calls
' MSWSRegisterAsync. The service's completion event lands in RegistrationCompleted, which hands
' the result to CRegistration.ReceiveResponse and, in sync mode, signals m_arsEvent to wake the
' waiting loop. All state is shared, so overlapping calls would overwrite each other's parameter,
' flag and result.
Imports System.Threading

Public Class WSSender
    ''' <summary>
    ''' Declared WithEvents so the Handles clause on RegistrationCompleted receives this shared
    ''' instance's completion event.
    ''' </summary>
    Private Shared WithEvents WelsaLioWSService As New WelsaLioWS.WelsaLioWebService()
    'Async
    Public Shared [async] As Boolean
    'Async

    'Sync
    Public Shared m_arsEvent As New AutoResetEvent(False)
    ''' <summary>
    ''' Set True on a good reply; set False only on a sync failure that has an inner exception. The
    ''' waiting loop reads it just after m_arsEvent fires.
    ''' </summary>
    Public Shared m_responseReceived As Boolean
    ''' <summary>
    ''' Carries the payload to ProxyThreadFunc, which takes no arguments.
    ''' </summary>
    Public Shared WSparam As String
    'Sync

    Public Shared Function SendToWebServiceViaProxy(ByVal strData As String, ByVal isTrial As Boolean, ByVal bAsync As Boolean) As ServerResult
        Try
            [async] = bAsync
            Dim fr As New FrmProgress
            ' Matches the 30 one-second waits below, so the bar fills as time runs out.
            fr.barProgress.Maximum = 30
            fr.Text = "WelsaLio Registration"
            fr.lblOutlookFolder.Text = "Trying to connect..."
            If useProxy Then
                fr.grpProgressDetails.Text = "Using User Defined Proxy settings"
            Else
                fr.grpProgressDetails.Text = "Using Default Proxy settings"
            End If

            ' The form is built in every case but shown only for trial sync calls; it is closed at
            ' the end either way.
            If isTrial And (Not ([async])) Then
                fr.Show()
            End If
            Dim re As ServerResult = ServerResult.Failed
            WSparam = strData

            Dim TH_SENDER As New System.Threading.Thread(AddressOf ProxyThreadFunc)
            TH_SENDER.Start()

            ' In async mode the real outcome arrives later through RegistrationCompleted.
            If [async] Then
                re = ServerResult.Pending
            Else
                ' sync waiting
                Dim thread_OK As Boolean
                For i As Integer = 1 To 30
                    SafeTracer("Status: trying " & i)
                    fr.barProgress.Value = i
                    ' DoEvents keeps the form responsive so the user can set fr.stopped between
                    ' waits.
                    Application.DoEvents()
                    If fr.stopped Then
                        thread_OK = False
                        SafeTracer("stopped")
                        Exit For
                    End If
                    thread_OK = m_arsEvent.WaitOne(1000, True)
                    If (thread_OK) Then
                        If (m_responseReceived) Then
                            SafeTracer("Received reply")
                            re = ServerResult.Success
                        Else
                            SafeTracer("Receive reply failed")
                            re = ServerResult.Failed
                        End If
                        Exit For
                    End If
                Next
                ' Reached after 30 timeouts with no signal, or after the user stopped.
                If Not thread_OK Then
                    SafeTracer("SendToWebServiceViaProxy: failed ")
                    re = ServerResult.Failed
                End If
            End If

            fr.Close()
            Return re
        Catch ex As Exception
            SafeTracerEx("Connection to service failed: " & ex.Message)
            Return ServerResult.Failed
        End Try
    End Function

    Public Shared Sub ProxyThreadFunc()
        Dim strProxyHost As String = ""
        Dim strProxyPort As String = ""
        Dim strProxyLogin As String = ""
        Dim strProxyPassword As String = ""
        Dim strProxyDomain As String = ""
        Dim bReadProxy As Boolean
        Try

            bReadProxy = ReadProxyData(strProxyHost, strProxyPort, strProxyLogin, strProxyPassword, strProxyDomain)
            If bReadProxy Then
                ' The True argument makes local addresses bypass the proxy.
                Dim wp As New System.Net.WebProxy("http://" + strProxyHost + ":" + strProxyPort, True)
                ' Credentials are attached only when login, password and domain are all non-empty.
                If strProxyLogin <> "" And strProxyPassword <> "" And strProxyDomain <> "" Then
                    wp.Credentials = New System.Net.NetworkCredential(strProxyLogin, strProxyPassword, strProxyDomain)
                End If
                WelsaLioWSService.Proxy = wp
            Else
                WelsaLioWSService.Proxy = System.Net.WebRequest.DefaultWebProxy
            End If
            ' Returns at once; each call gets a fresh Guid as its user state.
            WelsaLioWSService.MSWSRegisterAsync(WSparam, Guid.NewGuid())

        Catch ex As Exception
            SafeTracerEx("Connection to service failed: " & ex.Message)
        End Try
    End Sub

    Sub SenderThreadFunc()
        WelsaLioWSService.MSWSRegisterAsync(WSparam, Guid.NewGuid())
    End Sub

    Private Shared Sub RegistrationCompleted(ByVal sender As Object, ByVal e As WelsaLio.WelsaLioWS.MSWSRegisterCompletedEventArgs) Handles WelsaLioWSService.MSWSRegisterCompleted
        Dim res As String = "failed"
        Try
            ' On a faulted call, reading e.Result throws with the real error as the inner
            ' exception, so res stays "failed". If there is no inner exception, nothing is
            ' reported or signalled and a sync caller times out.
            res = e.Result.ToString()
            CRegistration.ReceiveResponse(res)
            m_responseReceived = True
            If Not [async] Then
                m_arsEvent.Set()
            End If
            SafeTracer("Success")
        Catch ex As Exception
            SafeTracerEx("Connection to webservice failed: " & ex.Message)
            If ex.InnerException IsNot Nothing Then
                SafeTracer("Inner Exception: " & ex.InnerException.ToString)
                If ex.InnerException.Message IsNot Nothing Then
                    SafeTracer("Inner Exception: " & ex.InnerException.Message)
                End If
                CRegistration.ReceiveResponse(res)
                If Not [async] Then
                    m_responseReceived = False
                    m_arsEvent.Set()
                End If
            End If

        End Try
    End Sub

End Class
