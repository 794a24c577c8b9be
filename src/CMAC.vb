Imports System.Collections.ObjectModel
Imports System.Net.NetworkInformation

''' <summary>
''' Each instance collects the non-loopback, non-tunnel network interfaces into macInfo and flattens
''' them into the inherited value field, which SetTags wraps in CM= and ;EOCM;.
''' </summary>
Public Class CMAC
    Inherits HWRegString
    Public macInfo As Collection(Of MACDetails) = New Collection(Of MACDetails)

    Public Sub New()
    End Sub

    Public Overrides Sub Initialise()
        PopulateMACDetails()
        value = GetAllMACDetails()
    End Sub

    Public Overrides Sub SetTags()
        beginTag = "CM="
        endTag = ";EOCM;"
    End Sub

    Public Class MACDetails
        Public mAddress As String
        Public mId As String
        Public mNIType As String

        Public Sub New(ByVal address As String, ByVal id As String, ByVal niType As String)
            mAddress = address
            mId = id
            mNIType = niType
        End Sub

        Public Function GetDetails() As String
            Return mAddress + ":" + mId + ":" + mNIType
        End Function
    End Class

    Private Sub PopulateMACDetails()
        Dim mac As MACDetails
        ' Clearing first means repeated Initialise calls rebuild the list instead of appending to
        ' it.
        macInfo.Clear()
        Try
            For Each currentNetworkInterface As NetworkInterface In System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
                ' And does not short-circuit, so both comparisons always run; an interface is kept
                ' only when its type is neither Loopback nor Tunnel.
                If currentNetworkInterface.NetworkInterfaceType <> NetworkInterfaceType.Loopback And currentNetworkInterface.NetworkInterfaceType <> NetworkInterfaceType.Tunnel Then
                    ' PhysicalAddress.ToString gives hex digits with no separators, for example
                    ' "001122334455:id:Ethernet" once GetDetails joins the parts.
                    mac = New MACDetails(currentNetworkInterface.GetPhysicalAddress.ToString, currentNetworkInterface.Id, currentNetworkInterface.NetworkInterfaceType.ToString)
                    macInfo.Add(mac)
                End If
            Next
        Catch ex As Exception
            ' If enumeration fails part-way, the interfaces already added stay in macInfo.
            SafeTracerEx(ex.Message)
        End Try
    End Sub

    Private Function GetAllMACDetails() As String
        Dim retStr As String = ""
        Dim item As MACDetails
        Try
            For Each item In macInfo
                ' Each entry gets a trailing comma, so an empty list gives an empty string.
                retStr += item.GetDetails() + ","
            Next
            Return retStr
        Catch ex As Exception
            SafeTracerEx(ex.Message)
            Return "Failed"
        End Try
    End Function
End Class
