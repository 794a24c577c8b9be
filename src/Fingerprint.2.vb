' Builds an eight-character hardware fingerprint from WMI queries and network interface data. The
' nested classes CPU, Bios, Disk, Base, Video and MAC wrap WMI properties through the shared
' private helpers, which query every instance of a WMI class and keep the first usable value. Id
' methods join several properties into one string, while Details methods build labeled
' "Key:value;" strings. HWFPValue concatenates the CPU, BIOS, primary disk and MAC values and
' passes the result to pack, which reduces the text to a position-weighted character sum padded or
' cut to eight digits. No state is kept between calls, so each call queries the hardware again.
#Region "Imports"
Imports System.Net.NetworkInformation
Imports System.Management
#End Region

Partial Public Class Fingerprint

    ''' <summary>
    ''' Returns the eight-digit fingerprint produced by pack, so its length is fixed however long
    ''' the gathered hardware text is.
    ''' </summary>
    Public Shared Function HWFPValue() As String
        ' When the CPU id and BIOS serial number both equal this one fixed pair, only those two
        ' values feed the hash, so disk and MAC changes on that machine do not alter the result.
        If (CPU.Id.Equals("BFEBFBFF00020652") And Bios.SerialNumber.Equals("BQ6P0M1")) Then
            Return pack(CPU.Id & Bios.SerialNumber)
        End If

        ' Bios.Id carries its own ";" separators, while the other parts are joined without
        ' separators; GetPrimaryDisk can return "" and the MAC part can be "Failed", and both
        ' still feed the hash.
        Return pack(CPU.Id & Bios.Id & Disk.GetPrimaryDisk & MAC.MACAddress)
    End Function

    ''' <summary>
    ''' Returns the trimmed wmiProperty of the first instance whose wmiMustBeTrue property reads as
    ''' "True"; returns "" when no instance qualifies.
    ''' </summary>
    Private Shared Function identifier(ByVal wmiClass As String, ByVal wmiProperty As String, ByVal wmiMustBeTrue As String) As String
        Dim result As String = ""
        Dim mc As New ManagementClass(wmiClass)
        Dim moc As ManagementObjectCollection = mc.GetInstances()
        For Each mo As ManagementObject In moc
            ' The flag is compared as text, so only a value whose ToString gives exactly "True"
            ' selects the instance.
            If (mo(wmiMustBeTrue).ToString() = "True") Then
                'Only get the first one
                If result = "" Then
                    Try
                        result = Trim(mo(wmiProperty).ToString())
                        ' The loop stops after the first successful read, even if the trimmed
                        ' value is empty; if the read throws, the loop goes on to the next
                        ' qualifying instance.
                        Exit For
                    Catch e As Exception
                        ' Failures are only logged, so the caller sees an empty string rather than
                        ' an exception.
                        SafeTracerEx(wmiClass & ": " & e.Message)

                    End Try
                End If
            End If
        Next
        Return result
    End Function
    ''' <summary>
    ''' Walks every instance but assigns only while result is still empty, so a later instance is
    ''' used only when earlier ones threw or gave a blank value; returns "" if none did.
    ''' </summary>
    Private Shared Function GetWMIProperty(ByVal wmiClass As String, ByVal wmiProperty As String) As String
        Dim result As String = ""
        Dim mc As New ManagementClass(wmiClass)
        Dim moc As ManagementObjectCollection = mc.GetInstances()
        For Each mo As ManagementObject In moc
            'This allows for multiple drives, cpu's etc.
            'Assume that the first one is the one we want (most likely C: or 1st CPU)
            If result = "" Then
                'Only get the first one
                Try
                    ' The value is trimmed, so a value made only of spaces counts as empty, and
                    ' the next instance is tried.
                    result = Trim(mo(wmiProperty).ToString())
                Catch e As Exception
                    SafeTracerEx(wmiClass & "::" & wmiProperty & " - " & e.Message)
                End Try
            End If
        Next
        Return result
    End Function
    ''' <summary>
    ''' Joins the trimmed property of every instance, each followed by a comma; for example, values
    ''' "a" and "b" give "a,b,". Instances that throw are logged and skipped, and no instances give
    ''' "".
    ''' </summary>
    Private Shared Function GetAllWMIProperties(ByVal wmiClass As String, ByVal wmiProperty As String) As String
        Dim result As String = ""
        Dim mc As New ManagementClass(wmiClass)
        Dim moc As ManagementObjectCollection = mc.GetInstances()
        For Each mo As ManagementObject In moc
            Try
                result = result & Trim(mo(wmiProperty).ToString) & ","
            Catch e As Exception
                SafeTracerEx(wmiClass & "::" & wmiProperty & " - " & e.Message)
            End Try
        Next
        Return result
    End Function
    ''' <summary>
    ''' Gives the same eight digits for the same text, which is what lets HWFPValue compare
    ''' machines.
    ''' </summary>
    Private Shared Function pack(ByVal text As String) As String
        '1. gather each letter in the text
        '2. get the ascii value for that letter
        '3. times it by its position in the text
        '4. Add it to a total
        'The finished total is then formatted to make it 8 characters long
        Dim ch As Char
        Dim number, count As Integer
        Dim str As String
        number = 0
        count = 0
        For Each ch In text
            count += 1
            ' Example: "AB" gives 65*1 + 66*2 = 197. AscW is never negative, so the sum only
            ' grows.
            number += AscW(ch) * count
        Next
        ' Appending eight zeros before cutting to eight characters pads short sums: 197 becomes
        ' "19700000000" and then "19700000", and empty text gives "00000000". Sums longer than
        ' eight digits keep only their first eight.
        str = number.ToString & "00000000"
        Return str.Substring(0, 8)
    End Function

    Partial Public Class CPU

        Public Shared Function Id() As String
            'Uses first CPU identifier available in order of preference
            '
            'Not all processors expose a uniqueid
            Dim retVal As String = GetWMIProperty("Win32_Processor", "UniqueId")
            If retVal = "" Then
                'If no UniqueID, use ProcessorID
                retVal = GetWMIProperty("Win32_Processor", "ProcessorId")
                ' MaxClockSpeed is appended only on this branch, that is, when both UniqueId and
                ' ProcessorId are empty.
                If retVal = "" Then
                    'If no ProcessorId, use Name
                    retVal = GetWMIProperty("Win32_Processor", "Name")
                    If retVal = "" Then
                        'If no Name, use Manufacturer
                        retVal = GetWMIProperty("Win32_Processor", "Manufacturer")
                    End If
                    'Add clock speed for extra security
                    retVal = retVal & GetWMIProperty("Win32_Processor", "MaxClockSpeed")
                End If
            End If
            Return retVal
        End Function

        ''' <summary>
        ''' Each part re-queries WMI, so a Details call runs five separate queries.
        ''' </summary>
        Public Shared Function Details() As String
            Dim result As String = "UID:" & UID() & ";"
            result = result & "ProcId:" & ProcId() & ";"
            result = result & "Name:" & Name() & ";"
            result = result & "Manufacturer:" & Manufacturer() & ";"
            result = result & "ClockSpeed:" & MaxClockSpeed() & ";"
            Return result
        End Function

        Public Shared Function UID() As String
            Return GetWMIProperty("Win32_Processor", "UniqueId")
        End Function
        Public Shared Function ProcId() As String
            Return GetWMIProperty("Win32_Processor", "ProcessorId")
        End Function
        Public Shared Function Name() As String
            Return GetWMIProperty("Win32_Processor", "Name")
        End Function
        Public Shared Function Manufacturer() As String
            Return GetWMIProperty("Win32_Processor", "Manufacturer")
        End Function
        Public Shared Function MaxClockSpeed() As String
            Return GetWMIProperty("Win32_Processor", "MaxClockSpeed")
        End Function

    End Class
    Public Class Bios
        ''' <summary>
        ''' Fields are joined by ";" in a fixed order, and empty fields still keep their separator,
        ''' so the position of each field stays stable.
        ''' </summary>
        Public Shared Function Id() As String
            'BIOS Identifier
            Return GetWMIProperty("Win32_BIOS", "Manufacturer") & ";" & GetWMIProperty("Win32_BIOS", "SMBIOSBIOSVersion") & ";" & GetWMIProperty("Win32_BIOS", "IdentificationCode") & ";" & GetWMIProperty("Win32_BIOS", "SerialNumber") & ";" & GetWMIProperty("Win32_BIOS", "ReleaseDate") & ";" & GetWMIProperty("Win32_BIOS", "Version")
        End Function

        Public Shared Function Details() As String

            Dim result As String = "Manufacturer:" & Manufacturer() & ";"
            result = result & "BIOSVersion:" & BIOSVersion() & ";"
            result = result & "IdCode:" & IdCode() & ";"
            result = result & "SerialNumber:" & SerialNumber() & ";"
            result = result & "ReleaseDate:" & ReleaseDate() & ";"
            result = result & "Version:" & Version() & ";"
            Return result
        End Function

        Public Shared Function Manufacturer() As String
            Return GetWMIProperty("Win32_BIOS", "Manufacturer")
        End Function
        Public Shared Function BIOSVersion() As String
            Return GetWMIProperty("Win32_BIOS", "SMBIOSBIOSVersion")
        End Function
        Public Shared Function IdCode() As String
            Return GetWMIProperty("Win32_BIOS", "IdentificationCode")
        End Function
        Public Shared Function SerialNumber() As String
            Return GetWMIProperty("Win32_BIOS", "SerialNumber")
        End Function
        Public Shared Function ReleaseDate() As String 'Must be called ReleaseDate due to same name as returned property.
            Return GetWMIProperty("Win32_BIOS", "ReleaseDate")
        End Function
        Public Shared Function Version() As String
            Return GetWMIProperty("Win32_BIOS", "Version")
        End Function

    End Class

    Partial Public Class Disk
        ''' <summary>
        ''' Reads the first drive instance WMI returns, which is not filtered by Index;
        ''' GetPrimaryDisk is the method that selects Index 0.
        ''' </summary>
        Public Shared Function Id() As String
            'Primary Disk Identifier, using Index enumeration property
            '0 is primary harddrive, etc.
            Return GetWMIProperty("Win32_DiskDrive", "Model") & ";" & GetWMIProperty("Win32_DiskDrive", "Manufacturer") & ";" & GetWMIProperty("Win32_DiskDrive", "Signature") & ";" & GetWMIProperty("Win32_DiskDrive", "TotalHeads")
        End Function

        Public Shared Function Details() As String
            Dim result As String = "Manufacturer:" & Manufacturer() & ";"
            result = result & "Model:" & Model() & ";"
            result = result & "Signature:" & Signature() & ";"
            result = result & "TotalHeads:" & TotalHeads() & ";"
            result = result & "SerialNumber:" & SerialNumber() & ";"
            Return result
        End Function
        ''' <summary>
        ''' Returns the Signature of the drive whose Index trims to "0", or "" when no drive has
        ''' that Index or the query fails.
        ''' </summary>
        Public Shared Function GetPrimaryDisk() As String
            Dim result As String = ""
            Try

                Dim mc As New ManagementClass("Win32_DiskDrive")
                Dim moc As ManagementObjectCollection = mc.GetInstances()

                For Each mo As ManagementObject In moc
                    Try

                        ' The loop does not exit on a match, so if more than one instance reported
                        ' Index 0, the last one would win.
                        If Trim(mo("Index").ToString()) = "0" Then
                            result = Trim(mo("Signature").ToString())
                        End If
                    Catch e As Exception
                        ' An instance missing Index or Signature is logged and skipped, so the
                        ' other drives are still examined.
                        SafeTracerEx(e.Message)
                    End Try
                Next
            Catch e As Exception

                SafeTracerEx(e.Message)
            End Try
            Return result
        End Function
        Public Shared Function Manufacturer() As String
            Return GetWMIProperty("Win32_DiskDrive", "Manufacturer")
        End Function
        Public Shared Function Model() As String
            Return GetWMIProperty("Win32_DiskDrive", "Model")
        End Function
        Public Shared Function Signature() As String
            Return GetWMIProperty("Win32_DiskDrive", "Signature")
        End Function
        Public Shared Function SerialNumber() As String
            Return GetWMIProperty("Win32_DiskDrive", "SerialNumber")
        End Function
        Public Shared Function TotalHeads() As String
            Return GetWMIProperty("Win32_DiskDrive", "TotalHeads")
        End Function

    End Class

    Public Class Base
        ''' <summary>
        ''' Motherboard fields are joined by ";" in a fixed order, so an empty field leaves two
        ''' adjacent separators.
        ''' </summary>
        Public Shared Function Id() As String
            'Motherboard Identifier
            Return GetWMIProperty("Win32_BaseBoard", "Model") & ";" & GetWMIProperty("Win32_BaseBoard", "Manufacturer") & ";" & GetWMIProperty("Win32_BaseBoard", "Name") & ";" & GetWMIProperty("Win32_BaseBoard", "SerialNumber")
        End Function

        Public Shared Function Details() As String
            Dim result As String = "Manufacturer:" & Manufacturer() & ";"
            result = result & "Model:" & Model() & ";"
            result = result & "Name:" & Name() & ";"
            result = result & "SerialNumber:" & SerialNumber() & ";"
            Return result
        End Function

        Public Shared Function Manufacturer() As String
            Return GetWMIProperty("Win32_BaseBoard", "Manufacturer")
        End Function
        Public Shared Function Model() As String
            Return GetWMIProperty("Win32_BaseBoard", "Model")
        End Function
        Public Shared Function Name() As String
            Return GetWMIProperty("Win32_BaseBoard", "Name")
        End Function
        Public Shared Function SerialNumber() As String
            'May not be enough to rely on. e.g. if Manufacturer does not populate these fields
            Return GetWMIProperty("Win32_BaseBoard", "SerialNumber")
        End Function

    End Class
    Public Class Video
        Public Shared Function Id() As String
            ' Returns the driver version and name of the first video controller, separated by ";".
            Return GetWMIProperty("Win32_VideoController", "DriverVersion") & ";" & GetWMIProperty("Win32_VideoController", "Name")

        End Function
        Public Shared Function Details() As String
            Dim result As String = "DeviceID: " & DeviceID() & ";"
            result = result & "Name:" & Name() & ";"
            result = result & "DriverVersion:" & DriverVersion() & ";"

            Return result
        End Function

        Public Shared Function DeviceID() As String
            Return GetWMIProperty("Win32_VideoController", "DeviceID")
        End Function
        Public Shared Function Name() As String
            Return GetWMIProperty("Win32_VideoController", "Name")
        End Function
        Public Shared Function DriverVersion() As String
            Return GetWMIProperty("Win32_VideoController", "DriverVersion")
        End Function

    End Class
    Public Class MAC
        ''' <summary>
        ''' Unlike MACAddress, this uses WMI and takes only adapters whose IPEnabled flag reads
        ''' "True".
        ''' </summary>
        Public Shared Function Id() As String
            'NIC MAC Address
            Return identifier("Win32_NetworkAdapterConfiguration", "MACAddress", "IPEnabled")
        End Function

        Public Shared Function Details() As String
            Dim result As String = "MACAddress:" & MACAddress() & ";"
            Return result

        End Function
        Public Shared Function MACAddress() As String
            'This returns the MAC address of the first NIC
            Return GetFirstMACAddress()

        End Function

        ''' <summary>
        ''' Returns the colon-separated address of the first interface that is not loopback, tunnel
        ''' or PPP, or "Failed" when none exists or formatting throws.
        ''' </summary>
        Private Shared Function GetFirstMACAddress() As String
            Dim mac As String = ""
            Try
                For Each adapter As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
                    If (adapter.NetworkInterfaceType <> NetworkInterfaceType.Loopback) And
                    (adapter.NetworkInterfaceType <> NetworkInterfaceType.Tunnel) And
                    (adapter.NetworkInterfaceType <> NetworkInterfaceType.Ppp) Then
                        ' PhysicalAddress.ToString gives hex digits with no separators, for
                        ' example "001122334455". The colons are inserted from the right so
                        ' earlier positions do not shift: 10, 8, 6, 4, 2 gives
                        ' "00:11:22:33:44:55".
                        mac = adapter.GetPhysicalAddress().ToString().Insert(10, ":")
                        mac = mac.Insert(8, ":")
                        mac = mac.Insert(6, ":")
                        mac = mac.Insert(4, ":")
                        mac = mac.Insert(2, ":")
                        ' An address shorter than ten hex digits makes Insert throw, which lands
                        ' in the Catch and returns "Failed".
                        Return mac
                    End If
                Next
                ' The first interface that passes the filter returns at once, so reaching this
                ' line means no interface qualified.
                Return "Failed"
            Catch ex As Exception
                SafeTracerEx(ex.Message)
                Return "Failed"
            End Try
        End Function

        ''' <summary>
        ''' Unlike GetFirstMACAddress, this lists every interface, including loopback and tunnel.
        ''' </summary>
        Public Shared Function MACAddress3() As String

            Dim computerProperties As IPGlobalProperties = IPGlobalProperties.GetIPGlobalProperties()
            Dim nics As NetworkInterface() = NetworkInterface.GetAllNetworkInterfaces()
            Dim sMacAddress As String = "", strMacAddress As String = ""

            If (nics Is Nothing) Then
                sMacAddress = sMacAddress & "No network interfaces found."
                ' A null or empty interface list returns "" rather than the message built on the
                ' line above.
                Return ""
            End If

            If (nics.Length < 1) Then
                sMacAddress = sMacAddress & "No network interfaces found."
                Return ""
            End If
            Dim adapter As NetworkInterface
            Dim i As Integer
            For Each adapter In nics
                Dim properties As PhysicalAddress = adapter.GetPhysicalAddress()
                Dim addressBytes() As Byte = properties.GetAddressBytes()
                strMacAddress = ""


                For i = 0 To addressBytes.Length - 1
                    ' Each byte becomes two uppercase hex digits, with a colon before every byte
                    ' but the first; for example, bytes 0 and 26 give "00:1A".
                    strMacAddress = strMacAddress + addressBytes(i).ToString("X2")
                    If i <> (addressBytes.Length - 1) Then
                        strMacAddress = strMacAddress + ":"
                    End If
                Next


                ' Interfaces with no physical address give an empty string and are left out of the
                ' list.
                If Not strMacAddress.Equals("") Then

                    sMacAddress = sMacAddress + strMacAddress + ";"
                End If
            Next


            ' Each address ends with ";", so two adapters give "AA:BB;CC:DD;".
            Return sMacAddress

        End Function

    End Class
End Class
