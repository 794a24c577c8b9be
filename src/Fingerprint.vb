' Reads hardware properties through WMI and turns some of them into identifier strings. The
' private identifier helper enumerates every instance of a WMI class and keeps the first readable
' value of one property. The nested CPU, Disk and MACAlt classes call it. Disk and MACAlt add a
' label to the value and pass it through hash, which returns String.GetHashCode as decimal text.
Imports Microsoft.Win32
Imports System.Management

Partial Public Class Fingerprint

    Private Shared Function identifier(ByVal wmiClass As String, ByVal wmiProperty As String) As String
        Dim result As String = ""
        Dim mc As ManagementClass = New ManagementClass(wmiClass)
        Dim moc As ManagementObjectCollection = mc.GetInstances
        Dim mo As ManagementObject
        ' A missing or Nothing property throws inside the Try and leaves result empty, so the next
        ' instance is tried. Every instance is disposed either way, and an empty string comes back
        ' when no instance yields a value.
        For Each mo In moc
            'only return the first one
            If result = "" Then
                Try
                    result = mo.Properties(wmiProperty).Value.ToString
                Catch
                End Try
            End If
            mo.Dispose()
        Next
        Return result
    End Function


    Public Shared Function hash(ByVal s As String) As String
        Dim result As String
        result = s.GetHashCode.ToString
        Return result
    End Function



    Partial Public Class CPU
        'Processor information
        Public Shared Function Architecture() As String
            Return identifier("Win32_Processor", "AddressWidth")
        End Function
    End Class




    Partial Public Class Disk
        'Disk information
        Public Shared Function VolumeSerial() As String
            ' Combines the first letter of the Documents folder path with the volume serial of the
            ' first logical disk enumerated, for example "DISK >> C:" plus the serial, and then
            ' hashes the whole string.
            Return hash("DISK >> " & Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments).Substring(0, 1) & ":" & identifier("Win32_LogicalDisk", "VolumeSerialNumber".ToString))
        End Function

    End Class



    Public Class MACAlt
        'Second check if more than 1 NIC
        Public Shared Function MACAdapter() As String
            Return hash("Adapter >> " & identifier("Win32_NetworkAdapter", "AdapterType".ToString))
        End Function
    End Class

End Class
