''' <summary>
''' Loads the proxy settings into the form through Proxy.ReadProxyData, whose result sets the
''' use-proxy check box, and writes every field plus that box back through Proxy.SaveProxyData on
''' OK. Each edit handler and OK set the public changed flag for whatever code shows the form.
''' </summary>
Public Class frmProxy
    Public changed As Boolean = False

    Private Sub frmProxy_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        cbUseProxy.Checked = Proxy.ReadProxyData(tbServer.Text, tbPort.Text, tbUser.Text, tbPass.Text, tbDomain.Text)
        gbProxyDetails.Enabled = cbUseProxy.Checked
    End Sub

    Private Sub tbServer_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbServer.TextChanged
        lblProxyServer.Text = "http://" & tbServer.Text & ":" & tbPort.Text
        changed = True
    End Sub

    Private Sub tbPort_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbPort.TextChanged
        lblProxyServer.Text = "http://" & tbServer.Text & ":" & tbPort.Text
        changed = True
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Proxy.SaveProxyData(tbServer.Text, tbPort.Text, tbUser.Text, tbPass.Text, tbDomain.Text, cbUseProxy.Checked)
        changed = True
    End Sub

    Private Sub cbUseProxy_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbUseProxy.CheckedChanged
        gbProxyDetails.Enabled = cbUseProxy.Checked
        changed = True
    End Sub
End Class
