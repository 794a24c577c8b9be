Imports System.Collections.ObjectModel
Imports System.Management

''' <summary>
''' Each instance gathers disk drive details through WMI into mDiskInfo and flattens them into the
''' inherited value field, which SetTags wraps in CD= and ;EOCD;.
''' </summary>
Public Class CDisk
    Inherits HWRegString
    ''' <summary>
    ''' PopulateDiskDetails never clears this collection, so a second Initialise call adds every
    ''' drive again and repeats it in value.
    ''' </summary>
    Public mDiskInfo As Collection(Of DiskDetails) = New Collection(Of DiskDetails)

    Public Sub New()
    End Sub

    Public Overrides Sub Initialise()
        ' Population must run first, because GetAllDiskDetails only reads the collection.
        PopulateDiskDetails()
        value = GetAllDiskDetails()
    End Sub

    Public Overrides Sub SetTags()
        beginTag = "CD="
        endTag = ";EOCD;"
    End Sub

    Public Class DiskDetails
        Public mSignature As String
        Public mIndex As String
        Public mIType As String

        Public Sub New(ByVal signature As String, ByVal index As String, ByVal iType As String)
            mSignature = signature
            mIndex = index
            mIType = iType
        End Sub

        Public Function GetDetails() As String
            ' For example, signature "123", index "0" and interface "SCSI" give "123:0:SCSI".
            Return mSignature + ":" + mIndex + ":" + mIType
        End Function
    End Class

    Private Sub PopulateDiskDetails()
        Try
            Dim didet As DiskDetails
            Dim deviceCollection As ManagementClass = New ManagementClass("Win32_DiskDrive")
            Dim diskAttributes As ManagementObjectCollection = deviceCollection.GetInstances()
            For Each disk As ManagementObject In diskAttributes
                Try
                    ' If Signature, Index or InterfaceType is Nothing, ToString throws; the inner
                    ' catch skips just that drive so the others are still collected.
                    didet = New DiskDetails(Trim(disk.Item("Signature").ToString), Trim(disk.Item("Index").ToString), Trim(disk.Item("InterfaceType").ToString))
                    mDiskInfo.Add(didet)
                Catch ex As Exception
                    SafeTracerEx(ex.Message)
                End Try
            Next
        Catch ex As Exception
            ' This catch covers failure of the WMI query itself and leaves the collection as it
            ' was.
            SafeTracerEx(ex.Message)
        End Try
    End Sub

    Private Function GetAllDiskDetails() As String
        Dim retStr As String = ""
        Dim item As DiskDetails
        Try
            For Each item In mDiskInfo
                ' Every entry gets a trailing comma, so two drives give "a:b:c,d:e:f," and no
                ' drives give an empty string.
                retStr += item.GetDetails() + ","
            Next
            Return retStr
        Catch ex As Exception
            SafeTracerEx(ex.Message)
            Return "Failed"
        End Try
    End Function
End Class
