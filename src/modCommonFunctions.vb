''' <summary>
''' Holds the registration record that is exchanged with a server and stored in a file, as one
''' string of label=value;END; segments. Each nested C* class owns one segment: Parse extracts it
''' with ParseData, a Get… method falls back to Initialise when the result is NotFound, and Format
''' writes it back. RegData groups the segments, fills them from server or file text and joins them
''' in a fixed order, and the shared pubRegData instance is read by CExpiryDate.Reset and written by
''' SendToServer. The module also grants file access for all-user installs, sends encrypted data,
''' lists adapter addresses, converts numeric IPv4 values to dotted text and lists accepted date
''' patterns.
''' </summary>
Module modCommonFunctions
    Public InstalledForAllUsers As Boolean

    ''' <summary>
    ''' RegData never reads the version from incoming text. Both Read methods call Initialise, so
    ''' the value always reflects the running assembly's file version, or an empty string when that
    ''' lookup throws.
    ''' </summary>
    Class CVersion
        Public value As String
        Public Sub Initialise()
            Try
                Me.value = System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion
            Catch ex As Exception
                Me.value = ""
                modTrace.SafeTracer(ex.Message)
            End Try
        End Sub

        Public Sub Parse(ByVal strData As String)
            Me.value = ParseData(strData, "Version=", ";EOV;")
        End Sub

        Public Function Format(ByVal strData As String) As String
            Return "Version=" & strData & ";EOV;"
        End Function

        Public Function Format() As String
            Return "Version=" & Me.value & ";EOV;"
        End Function

    End Class
    ''' <summary>
    ''' GetHWFP keeps a stored HWFP value and computes a fresh one from Fingerprint.HWFPValue only
    ''' when the tags are missing or enclose nothing. CBIOS, CCPU, CDiskSignature and CMACAddress
    ''' below follow the same parse-then-fallback pattern, each with its own tags.
    ''' </summary>
    Class CHWFP
        Public value As String
        Public Sub Initialise()
            Me.value = Fingerprint.HWFPValue()
        End Sub

        Public Sub GetHWFP(ByVal strData As String)
            Me.Parse(strData)
            If Me.value.Equals("NotFound") Then
                Me.Initialise()
            End If
        End Sub

        Public Sub Parse(ByVal strData As String)
            Me.value = ParseData(strData, "HWFP=", ";EOH;")
        End Sub

        Public Function Format(ByVal strData As String) As String
            Return "HWFP=" & strData & ";EOH;"
        End Function

        Public Function Format() As String
            Return "HWFP=" & Me.value & ";EOH;"
        End Function

    End Class
    ''' <summary>
    ''' This segment is stored as BIOS=…;EOB;. When it is absent, the value falls back to the BIOS
    ''' serial number from Fingerprint.
    ''' </summary>
    Class CBIOS
        Public value As String
        Public Sub Initialise()
            Me.value = Fingerprint.Bios.SerialNumber()
        End Sub

        Public Sub GetBios(ByVal strData As String)
            Me.Parse(strData)
            If Me.value.Equals("NotFound") Then
                Me.Initialise()
            End If
        End Sub

        Public Sub Parse(ByVal strData As String)
            Me.value = ParseData(strData, "BIOS=", ";EOB;")
        End Sub

        Public Function Format(ByVal strData As String) As String
            Return "BIOS=" & strData & ";EOB;"
        End Function

        Public Function Format() As String
            Return "BIOS=" & Me.value & ";EOB;"
        End Function

    End Class
    ''' <summary>
    ''' This segment is stored as CPU=…;EOC;. When it is absent, the value falls back to
    ''' Fingerprint.CPU.Id.
    ''' </summary>
    Class CCPU
        Public value As String
        Public Sub Initialise()
            Me.value = Fingerprint.CPU.Id()
        End Sub

        Public Sub GetCPU(ByVal strData As String)
            Me.Parse(strData)
            If Me.value.Equals("NotFound") Then
                Me.Initialise()
            End If
        End Sub

        Public Sub Parse(ByVal strData As String)
            Me.value = ParseData(strData, "CPU=", ";EOC;")
        End Sub

        Public Function Format(ByVal strData As String) As String
            Return "CPU=" & strData & ";EOC;"
        End Function

        Public Function Format() As String
            Return "CPU=" & Me.value & ";EOC;"
        End Function

    End Class
    ''' <summary>
    ''' This segment is stored as DISK=…;EOD;. When it is absent, the value falls back to
    ''' Fingerprint.Disk.Signature.
    ''' </summary>
    Class CDiskSignature
        Public value As String
        Public Sub Initialise()
            Me.value = Fingerprint.Disk.Signature()
        End Sub

        Public Sub GetDiskSignature(ByVal strData As String)
            Me.Parse(strData)
            If Me.value.Equals("NotFound") Then
                Me.Initialise()
            End If
        End Sub

        Public Sub Parse(ByVal strData As String)
            Me.value = ParseData(strData, "DISK=", ";EOD;")
        End Sub

        Public Function Format(ByVal strData As String) As String
            Return "DISK=" & strData & ";EOD;"
        End Function

        Public Function Format() As String
            Return "DISK=" & Me.value & ";EOD;"
        End Function

    End Class

    ''' <summary>
    ''' This segment is stored as MAC=…;EOM;. When it is absent, the value falls back to
    ''' Fingerprint.MAC.MACAddress.
    ''' </summary>
    Class CMACAddress
        Public value As String
        Public Sub Initialise()
            Me.value = Fingerprint.MAC.MACAddress()
        End Sub

        Public Sub GetMAC(ByVal strData As String)
            Me.Parse(strData)
            If Me.value.Equals("NotFound") Then
                Me.Initialise()
            End If
        End Sub

        Public Sub Parse(ByVal strData As String)
            Me.value = ParseData(strData, "MAC=", ";EOM;")
        End Sub

        Public Function Format(ByVal strData As String) As String
            Return "MAC=" & strData & ";EOM;"
        End Function

        Public Function Format() As String
            Return "MAC=" & Me.value & ";EOM;"
        End Function

    End Class

    ''' <summary>
    ''' Holds the first-use time in UTC. Format writes it with dateFormat, and Parse accepts any
    ''' pattern in formats.
    ''' </summary>
    Class CFirstUseDate
        Public value As Date
        Private Const bTag As String = "FirstUseDate="
        Private Const eTag As String = ";EOFUD;"

        Public Sub Initialise()
            Me.value = Date.UtcNow
        End Sub

        Public Sub Parse(ByVal strData As String)

            Dim dateData As String = ParseData(strData, bTag, eTag)
            Dim bValidDate As Boolean
            ' When parsing fails, TryParseExact sets value to DateTime.MinValue, so a previous
            ' value is not kept. A missing segment makes ParseData return NotFound, which matches
            ' no pattern and ends up the same way. The failure is only traced.
            bValidDate = DateTime.TryParseExact(dateData, modCommonFunctions.formats, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, Me.value)
            If Not bValidDate Then
                modTrace.SafeTracer("******* MISSING DATE FORMAT: " & dateData & " *******")
            End If

        End Sub

        Public Function Format(ByVal dateData As Date) As String
            Return bTag & dateData.ToString(dateFormat) & eTag
        End Function

        Public Function Format() As String
            Return bTag & Me.value.ToString(dateFormat) & eTag
        End Function

        ''' <summary>
        ''' Wraps text that is already formatted, without parsing or checking it.
        ''' </summary>
        Public Function Format(ByVal strData As String) As String
            Return bTag & strData & eTag
        End Function

    End Class
    ''' <summary>
    ''' Initialise places expiry 30 days after the current UTC time. Reset instead counts 30 days
    ''' from the stored first-use date, so pubRegData and its mFirstUseDate must be loaded first. A
    ''' first use at day D and time T gives an expiry at day D+30 and time T.
    ''' </summary>
    Class CExpiryDate
        Public value As Date

        Public Sub Initialise()
            Me.value = DateAdd(DateInterval.Day, 30, Date.UtcNow)
        End Sub

        Public Sub Reset()
            Me.value = DateAdd(DateInterval.Day, 30, pubRegData.mFirstUseDate.value)
        End Sub

        Public Sub Parse(ByVal strData As String)
            Dim dateData As String = ParseData(strData, "ExpiryDate=", ";EOED;")
            Dim bValidDate As Boolean
            ' Failure follows the same rule as CFirstUseDate.Parse: value becomes
            ' DateTime.MinValue.
            bValidDate = DateTime.TryParseExact(dateData, modCommonFunctions.formats, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, Me.value)
            If Not bValidDate Then
                modTrace.SafeTracer("******* MISSING DATE FORMAT: " & dateData & " *******")
            End If
        End Sub

        Public Function Format(ByVal dateData As Date) As String
            Return "ExpiryDate=" & dateData.ToString(dateFormat) & ";EOED;"
        End Function

        Public Function Format() As String
            Return "ExpiryDate=" & Me.value.ToString(dateFormat) & ";EOED;"
        End Function

        Public Function Format(ByVal strData As String) As String
            Return "ExpiryDate=" & strData & ";EOED;"
        End Function

    End Class

    ''' <summary>
    ''' value holds the enum, which is converted to and from text through
    ''' CRegistration.GetLicenseTypeEnum and GetLicenseTypeString. The constructor sets Invalid, so
    ''' an instance holds Invalid before anything is parsed.
    ''' </summary>
    Class CLicenseType
        Public value As CRegistration.LicenseTypeEnum

        Public Sub New()
            Me.Initialise()
        End Sub

        Public Sub Initialise()
            Me.value = CRegistration.LicenseTypeEnum.Invalid
        End Sub

        Public Sub GetLicenseType(ByVal strData As String)
            Me.Parse(strData)

            If Me.value.Equals("NotFound") Then
                Me.Initialise()
            End If
        End Sub

        Public Function StringValue() As String
            Return CRegistration.GetLicenseTypeString(Me.value)
        End Function

        Public Sub SetValue(ByVal strData As String)
            Me.value = CRegistration.GetLicenseTypeEnum(strData)
        End Sub


        Public Sub Parse(ByVal strData As String)
            ' The text between LicenseType= and ;EOLT;, or NotFound when the tags are absent, goes
            ' to GetLicenseTypeEnum. That method decides what unrecognised text maps to.
            Me.value = CRegistration.GetLicenseTypeEnum(ParseData(strData, "LicenseType=", ";EOLT;"))
        End Sub

        Public Function Format(ByVal strData As String) As String
            Return "LicenseType=" & strData & ";EOLT;"
        End Function

        Public Function Format() As String
            Return "LicenseType=" & CRegistration.GetLicenseTypeString(Me.value) & ";EOLT;"
        End Function

    End Class

    ''' <summary>
    ''' Initialize, spelled with a z here, sets the last connection to 14 days before the current
    ''' UTC time. RegData.Initialise does not call it. This date is parsed only by ReadDataFromFile
    ''' and is not part of RegData.Format.
    ''' </summary>
    Class CLastConnectDate
        Public value As Date

        Public Sub Initialize()
            Me.value = DateAdd(DateInterval.Day, -14, Date.UtcNow)
        End Sub

        Public Sub Parse(ByVal strData As String)
            ' The Try catches any exception raised while extracting or parsing and traces it as a
            ' server read error. The caller therefore continues with value set by TryParseExact or
            ' left as it was.
            Try
                Dim dateData As String = ParseData(strData, "LastConnectDate=", ";EOLCD;")
                Dim bValidDate As Boolean
                bValidDate = DateTime.TryParseExact(dateData, modCommonFunctions.formats, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, Me.value)
                If Not bValidDate Then
                    modTrace.SafeTracer("******* MISSING DATE FORMAT: " & dateData & " *******")
                End If
            Catch ex As Exception
                modTrace.SafeTracerEx("reading from server: " & ex.Message)
            End Try

        End Sub

        Public Function Format(ByVal dateData As Date) As String
            ' Unlike the Format overloads of the other date classes, this one also stores the date
            ' it formats. Writing a new connection time therefore updates value as well.
            Me.value = dateData
            Return "LastConnectDate=" & dateData.ToString(dateFormat) & ";EOLCD;"
        End Function

        Public Function Format() As String
            Return "LastConnectDate=" & Me.value.ToString(dateFormat) & ";EOLCD;"
        End Function

    End Class

    ''' <summary>
    ''' Initialise reads the purchase id from a label on the main dialog, so that dialog must exist
    ''' whenever no stored id is found. Parsed ids are trimmed of surrounding white space, and a
    ''' NotFound result is not trimmed away.
    ''' </summary>
    Class CPurchaseId
        Public value As String

        Public Sub Initialise()
            Me.value = Connect.dlgMain.lblPurchaseId.Text
        End Sub

        Public Sub GetPurchaseId(ByVal strData As String)
            Me.Parse(strData)
            If Me.value.Equals("NotFound") Then
                Me.Initialise()
            End If
        End Sub

        Public Sub Parse(ByVal strData As String)
            Me.value = ParseData(strData, "PurchaseId=", ";EOPID;").Trim()
        End Sub

        Public Function Format(ByVal strData As String) As String
            Return "PurchaseId=" & strData & ";EOPID;"
        End Function

        Public Function Format() As String
            Return "PurchaseId=" & Me.value & ";EOPID;"
        End Function
    End Class

    ''' <summary>
    ''' Runs only when the install is shared by all users. Each listed file under the configuration
    ''' folder gets Modify rights for the built-in Users group. AddFileSecurity traces its own
    ''' failures, so one missing file does not stop the others.
    ''' </summary>
    Public Sub SetFilePermissions()
        Try
            modTrace.SafeTracer("")
            If InstalledForAllUsers Then
                AddFileSecurity(MsgGlobals.ConfigPath & "\WelsaLio.dat")
                AddFileSecurity(MsgGlobals.ConfigPath & "\WelsaLioConfiguredFolders.xml")
                AddFileSecurity(MsgGlobals.ConfigPath & "\WelsaLioFavourites.xml")
                AddFileSecurity(MsgGlobals.ConfigPath & "\WelsaLioFields.xml")
                AddFileSecurity(MsgGlobals.ConfigPath & "\WelsaLioFTPFolders.xml")
                AddFileSecurity(MsgGlobals.ConfigPath & "\WelsaLioSettings.xml")
            End If
        Catch ex As Exception
            modTrace.SafeTracerEx(ex.Message)
        End Try
    End Sub

    Public Sub AddFileSecurity(ByVal fileName As String)
        Try
            Dim fInfo As New IO.FileInfo(fileName)
            Dim fsecurity As Security.AccessControl.FileSecurity = fInfo.GetAccessControl()
            ' Modify grants read, write and delete. SetAccessRule replaces any existing allow rule
            ' for the same account rather than adding a second one. The built-in Users group is
            ' named by its SID, which holds whatever the group is called on this system.
            Dim rule As New Security.AccessControl.FileSystemAccessRule(New Security.Principal.SecurityIdentifier(Security.Principal.WellKnownSidType.BuiltinUsersSid, Nothing), System.Security.AccessControl.FileSystemRights.Modify, System.Security.AccessControl.AccessControlType.Allow) 'modify to add read & write access
            fsecurity.SetAccessRule(rule)
            fInfo.SetAccessControl(fsecurity)
        Catch ex As Exception
            modTrace.SafeTracerEx(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Groups one object per segment. Initialise fills the record from this machine and defaults,
    ''' the two Read methods load it from received text, and Format serialises it.
    ''' </summary>
    Public Class RegData

        Public mHWFP As New CHWFP
        Public mCPU As New CCPU
        Public mBIOS As New CBIOS
        Public mDiskSignature As New CDiskSignature
        Public mDisk As CDisk
        Public mMACAddress As New CMACAddress
        Public mMAC As New CMAC
        Public mFirstUseDate As New CFirstUseDate
        Public mLastConnectDate As New CLastConnectDate
        Public mExpiryDate As New CExpiryDate
        Public mLicenceType As New CLicenseType
        Public mPurchaseId As New CPurchaseId
        Public mVersion As New CVersion
        Public mRetryDays As New CRetry
        Public mOSVersion As New COSVersion
        Public mOfficeVersion As New COfficeVersion
        Public mSecondaryMailboxes As New CSecondaryMailboxes

        ''' <summary>
        ''' Builds a fresh record: hardware values are read now, first use is set to now with expiry
        ''' 30 days later, the licence type is set to Invalid, and the purchase id is read from the
        ''' dialog.
        ''' </summary>
        Public Sub Initialise()
            mHWFP.Initialise()
            mCPU.Initialise()
            mBIOS.Initialise()
            mDiskSignature.Initialise()
            mMACAddress.Initialise()
            mMAC.Initialise()
            mFirstUseDate.Initialise()
            mExpiryDate.Initialise()
            mLicenceType.Initialise()
            mVersion.Initialise()
            mPurchaseId.Initialise()
            mRetryDays.Initialise()
            mOSVersion.Initialise()
            mOfficeVersion.Initialise()
            mSecondaryMailboxes.Initialise()
        End Sub


        ''' <summary>
        ''' For server text, each hardware field keeps the server's value when present and is read
        ''' locally otherwise. The version always comes from the running assembly. The OS version,
        ''' Office version and last connection date are left as they were.
        ''' </summary>
        Public Sub ReadDataFromServer(ByVal strData As String)
            mHWFP.GetHWFP(strData)
            mCPU.GetCPU(strData)
            mBIOS.GetBios(strData)
            mDiskSignature.GetDiskSignature(strData)
            mMACAddress.GetMAC(strData)
            mMAC.GetOrInitialise(strData)
            mFirstUseDate.Parse(strData)
            mExpiryDate.Parse(strData)
            mLicenceType.GetLicenseType(strData)
            mVersion.Initialise()
            mPurchaseId.GetPurchaseId(strData)
            mRetryDays.GetOrInitialise(strData)
            mSecondaryMailboxes.GetOrInitialise(strData)
        End Sub

        ''' <summary>
        ''' For file text, hardware fields and retry days use stored values when present, and the
        ''' last connection date is read as well. MAC, version, OS version and Office version are
        ''' always recomputed, and secondary mailboxes are reset to the default of 2.
        ''' </summary>
        Public Sub ReadDataFromFile(ByVal strData As String)
            mHWFP.GetHWFP(strData)
            mCPU.GetCPU(strData)
            mBIOS.GetBios(strData)
            mDiskSignature.GetDiskSignature(strData)
            mMACAddress.GetMAC(strData)
            mFirstUseDate.Parse(strData)
            mExpiryDate.Parse(strData)
            mLastConnectDate.Parse(strData)
            mLicenceType.GetLicenseType(strData)
            mPurchaseId.GetPurchaseId(strData)
            mRetryDays.GetOrInitialise(strData)
            mVersion.Initialise()
            mMAC.Initialise()
            mOSVersion.Initialise()
            mOfficeVersion.Initialise()
            mSecondaryMailboxes.Initialise()
        End Sub

        ''' <summary>
        ''' Segments are appended in this order with nothing between them except their own end tags.
        ''' The output starts, for example, HWFP=&lt;value&gt;;EOH;CPU=&lt;value&gt;;EOC;.
        ''' </summary>
        Public Function Format() As String
            Dim strData As String
            strData = mHWFP.Format()
            strData = strData & mCPU.Format()
            strData = strData & mBIOS.Format()
            strData = strData & mDiskSignature.Format()
            strData = strData & mMACAddress.Format()
            strData = strData & mMAC.SetValue()
            strData = strData & mFirstUseDate.Format()
            strData = strData & mExpiryDate.Format()
            strData = strData & mLicenceType.Format()
            strData = strData & mVersion.Format()
            strData = strData & mPurchaseId.Format()
            strData = strData & mRetryDays.SetValue()
            strData = strData & mOSVersion.SetValue()
            strData = strData & mOfficeVersion.SetValue()
            strData = strData & mSecondaryMailboxes.SetValue()
            Return strData
        End Function
    End Class

    ''' <summary>
    ''' Declared without New, so it must be assigned before Reset or SendToServer use it.
    ''' </summary>
    Public pubRegData As RegData

    ''' <summary>
    ''' Returns the text between strLabel and the first endtag in strData. For example, CPU=abc;EOC;
    ''' with CPU= and ;EOC; gives i = 0 + 4 = 4, j = 7 and k = 3, so the result is abc. An empty
    ''' value (k = 0) or a missing end tag (j = -1) gives NotFound. Any exception is traced and
    ''' gives Error.
    ''' </summary>
    Public Function ParseData(ByVal strData As String, ByVal strLabel As String, ByVal endtag As String) As String
        Try
            Dim i, j, k As Integer
            i = strData.IndexOf(strLabel) + strLabel.Length
            j = strData.IndexOf(endtag)
            k = j - i
            If k > 0 And j > 0 Then
                ParseData = strData.Substring(i, k)
            Else
                ParseData = "NotFound"
            End If
        Catch ex As Exception
            modTrace.SafeTracerEx(ex.Message)
            ParseData = "Error"
        End Try
    End Function

    ''' <summary>
    ''' Each Get helper below returns NotFound or Error exactly as ParseData does, and each Set
    ''' helper builds the matching segment. The Messsage label is spelled the same way on both
    ''' sides, which is why the segments match.
    ''' </summary>
    Public Function GetReturn(ByVal strData As String) As String
        Return ParseData(strData, "Return=", ";EOR;")
    End Function

    Public Function SetReturn(ByVal strData As String) As String
        Return "Return=" & strData & ";EOR;"
    End Function

    Public Function GetMesssage(ByVal strData As String) As String
        Return ParseData(strData, "Messsage=", ";EOMSG;")
    End Function

    Public Function SetMesssage(ByVal strData As String) As String
        Return "Messsage=" & strData & ";EOMSG;"
    End Function

    Public Function GetIP(ByVal strData As String) As String
        Return ParseData(strData, "IP=", ";EOIP;")
    End Function

    Public Function SetIP(ByVal strData As String) As String
        Return "IP=" & strData & ";EOIP;"
    End Function

    Public Function GetPort(ByVal strData As String) As String
        Return ParseData(strData, "Port=", ";EOP;")
    End Function
    Public Function SetPort(ByVal strData As String) As String
        Return "Port=" & strData & ";EOP;"
    End Function

    Dim proxyVer As Integer

    ''' <summary>
    ''' Encrypts strData once and tries the web service first, and any result other than Failed
    ''' counts as success. Only on Failed is the same encrypted text sent through the socket client.
    ''' A synchronous send that fails on both paths sets the shared licence type to Invalid, so
    ''' pubRegData must exist. An asynchronous failure leaves it unchanged.
    ''' </summary>
    Public Function SendToServer(ByVal strData As String, ByVal isTrial As Boolean, ByVal async As Boolean) As Boolean

        Dim cryptor As New modEncryption.Crypto
        Dim strEncrypted As String = ""
        Dim client As modSockets.SocketClient = New modSockets.SocketClient
        Dim bResult As Boolean
        Dim serverResult As MsgGlobals.ServerResult = MsgGlobals.ServerResult.Failed
        bResult = False
        strEncrypted = cryptor.Encrypt(strData)
        modTrace.SafeTracer("Sending: " & strEncrypted)

        serverResult = WSSender.SendToWebServiceViaProxy(strEncrypted, isTrial, async)
        If serverResult = MsgGlobals.ServerResult.Failed Then
            bResult = client.Sender(strEncrypted)
        Else
            bResult = True
        End If
        If Not bResult And Not async Then
            pubRegData.mLicenceType.value = CRegistration.LicenseTypeEnum.Invalid
        End If
        Return bResult

    End Function

    ''' <summary>
    ''' Lists every interface except loopback and tunnel as address:type, each followed by a comma,
    ''' for example 001122334455:Ethernet,. An interface without an address contributes only :type,.
    ''' The result is empty when no interface qualifies and Failed when enumeration throws.
    ''' </summary>
    Public Function GetMAC() As String
        Dim strMAC As String = ""
        Dim aCard As System.Net.NetworkInformation.NetworkInterface
        Try
            For Each aCard In System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces
                If Not aCard.NetworkInterfaceType = System.Net.NetworkInformation.NetworkInterfaceType.Loopback And Not aCard.NetworkInterfaceType = System.Net.NetworkInformation.NetworkInterfaceType.Tunnel Then
                    strMAC = strMAC & aCard.GetPhysicalAddress().ToString() & ":"
                    strMAC = strMAC & aCard.NetworkInterfaceType.ToString & ","
                End If
            Next
            Return strMAC
        Catch ex As Exception
            modTrace.SafeTracerEx(ex.Message)
            Return "Failed"
        End Try

    End Function

    ''' <summary>
    ''' Splits the value into four parts, most significant first, by dividing by 256^3, 256^2, 256
    ''' and 1 and subtracting each part before the next step. For example, 3232235777 gives 192 with
    ''' remainder 11010305, then 168 with remainder 257, then 1 and 1, which yields 192.168.1.1.
    ''' </summary>
    Public Function LongToIP(ByVal longIP As Long) As String
        Dim counter As Long
        Dim numberStr As Long
        Dim longArray As String
        longArray = String.Empty
        For counter = 0 To 3
            Dim powerof As Long = 256 ^ (3 - counter)
            numberStr = longIP \ powerof
            longIP = longIP - Convert.ToInt64(numberStr * (256 ^ (3 - counter)))
            If counter = 0 Then
                longArray = numberStr.ToString
            Else
                longArray = longArray & "." & numberStr.ToString
            End If
        Next counter
        Return (longArray)
    End Function

    ''' <summary>
    ''' Performs the same conversion as LongToIP, but uses Decimal parts and Int on each quotient.
    ''' It raises an error when the first part exceeds 255, as for any value of 4294967296 or more.
    ''' Later parts are remainders of a smaller power of 256, so they stay below 256.
    ''' </summary>
    Public Function LongIP2Dotted(ByVal LongIP As Long) As String
        Dim strIPAddress As String, nIndex As Integer
        Dim nFirst3 As Decimal
        strIPAddress = ""
        For nIndex = 1 To 4
            nFirst3 = Int(LongIP / (256 ^ (4 - nIndex)))
            LongIP = LongIP - (nFirst3 * (256 ^ (4 - nIndex)))
            If nFirst3 > 255 Then
                Err.Raise(vbObjectError + 1)
            End If
            If nIndex = 1 Then
                strIPAddress = nFirst3.ToString
            Else
                strIPAddress = strIPAddress & "." & nFirst3
            End If
        Next
        LongIP2Dotted = strIPAddress
    End Function

    ''' <summary>
    ''' Every date Parse here passes this array to TryParseExact with the invariant culture, so MMM
    ''' expects English month abbreviations and the first matching pattern wins. Month-first
    ''' patterns come before day-first ones, so a text whose first two numbers are both 12 or less
    ''' is read as month first. The array contains the yyyy-MM-dd hh:mm:ss pattern used by
    ''' dateFormat.
    ''' </summary>
    Public formats() As String = {"M-d-yyyy hh:mm:ss", "M/d/yyyy hh:mm:ss", "M d yyyy hh:mm:ss",
        "M-d-yyyy h:mm:ss tt", "M/d/yyyy h:mm:ss tt", "M d yyyy h:mm:ss tt",
        "M-dd-yyyy hh:mm:ss", "M/dd/yyyy hh:mm:ss", "M dd yyyy hh:mm:ss",
        "M-dd-yyyy h:mm:ss tt", "M/dd/yyyy h:mm:ss tt", "M dd yyyy h:mm:ss tt",
        "MM-d-yyyy hh:mm:ss", "MM/d/yyyy hh:mm:ss", "MM d yyyy h:mm:ss",
        "MM-d-yyyy h:mm:ss tt", "MM/d/yyyy h:mm:ss tt", "MM d yyyy h:mm:ss tt",
        "MM-dd-yyyy hh:mm:ss", "MM/dd/yyyy hh:mm:ss", "MM dd yyyy h:mm:ss",
        "MM-dd-yyyy h:mm:ss tt", "MM/dd/yyyy h:mm:ss tt", "MM dd yyyy h:mm:ss tt",
        "MMM-d-yyyy hh:mm:ss", "MMM/d/yyyy hh:mm:ss", "MMM d yyyy h:mm:ss",
        "MMM-d-yyyy h:mm:ss tt", "MMM/d/yyyy h:mm:ss tt", "MMM d yyyy h:mm:ss tt",
        "MMM-dd-yyyy hh:mm:ss", "MMM/dd/yyyy hh:mm:ss", "MMM dd yyyy h:mm:ss",
        "MMM-dd-yyyy h:mm:ss tt", "MMM/dd/yyyy h:mm:ss tt", "MMM dd yyyy h:mm:ss tt",
        "d-M-yyyy hh:mm:ss", "d/M/yyyy hh:mm:ss", "d M yyyy hh:mm:ss",
        "d-M-yyyy h:mm:ss tt", "d/M/yyyy h:mm:ss tt", "d M yyyy h:mm:ss tt",
        "d-MM-yyyy hh:mm:ss", "d/MM/yyyy h:mm:ss", "d MMM yyyy h:mm:ss",
        "d-MM-yyyy hh:mm:ss tt", "d/MM/yyyy h:mm:ss tt", "d MMM yyyy hh:mm:ss tt",
        "d-MMM-yyyy hh:mm:ss", "d/MMM/yyyy h:mm:ss", "d MMM yyyy h:mm:ss",
        "d-MMM-yyyy hh:mm:ss tt", "d/MMM/yyyy h:mm:ss tt", "d MMM yyyy hh:mm:ss tt",
        "dd-M-yyyy hh:mm:ss", "dd/M/yyyy hh:mm:ss", "dd M yyyy hh:mm:ss",
        "dd-M-yyyy h:mm:ss tt", "dd/M/yyyy hh:mm:ss tt", "dd M yyyy h:mm:ss tt",
        "dd-MM-yyyy hh:mm:ss", "dd/MM/yyyy hh:mm:ss", "dd MM yyyy hh:mm:ss",
        "dd-MM-yyyy h:mm:ss tt", "dd/MM/yyyy hh:mm:ss tt", "dd MM yyyy h:mm:ss tt",
        "dd-MMM-yyyy hh:mm:ss", "dd/MMM/yyyy hh:mm:ss", "dd MMM yyyy hh:mm:ss",
        "dd-MMM-yyyy h:mm:ss tt", "dd/MMM/yyyy hh:mm:ss tt", "dd MMM yyyy h:mm:ss tt",
        "yyyy-MM-dd hh:mm:ss", "yyyy/MM/dd hh:mm:ss", "yyyy MM dd hh:mm:ss",
        "yyyy-MM-dd h:mm:ss tt", "yyyy/MM/dd h:mm:ss tt", "yyyy MM dd h:mm:ss tt",
        "M-d-yy hh:mm:ss", "M/d/yy hh:mm:ss", "M d yy hh:mm:ss",
        "M-d-yy h:mm:ss tt", "dd/MM/yy h:mm:ss tt", "M d yy h:mm:ss tt",
        "M-dd-yy hh:mm:ss", "M/dd/yy hh:mm:ss", "M dd yy hh:mm:ss",
        "M-dd-yy h:mm:ss tt", "M/dd/yy h:mm:ss tt", "M dd yy h:mm:ss tt",
        "MM-d-yy hh:mm:ss", "MM/d/yy hh:mm:ss", "MM d yy h:mm:ss",
        "MM-d-yy h:mm:ss tt", "MM/d/yy h:mm:ss tt", "MM d yy h:mm:ss tt",
        "MM-dd-yy hh:mm:ss", "MM/dd/yy hh:mm:ss", "MM dd yy h:mm:ss",
        "MM-dd-yy h:mm:ss tt", "MM/dd/yy h:mm:ss tt", "MM dd yy h:mm:ss tt",
        "MMM-d-yy hh:mm:ss", "MMM/d/yy hh:mm:ss", "MMM d yy h:mm:ss",
        "MMM-d-yy h:mm:ss tt", "MMM/d/yy h:mm:ss tt", "MMM d yy h:mm:ss tt",
        "MMM-dd-yy hh:mm:ss", "MMM/dd/yy hh:mm:ss", "MMM dd yy h:mm:ss",
        "MMM-dd-yy h:mm:ss tt", "MMM/dd/yy h:mm:ss tt", "MMM dd yy h:mm:ss tt",
        "d-M-yy hh:mm:ss", "d/M/yy hh:mm:ss", "d M yy hh:mm:ss",
        "d-M-yy h:mm:ss tt", "d/M/yy h:mm:ss tt", "d M yy h:mm:ss tt",
        "d-MM-yy hh:mm:ss", "d/MM/yy h:mm:ss", "d MMM yy h:mm:ss",
        "d-MM-yy hh:mm:ss tt", "d/MM/yy h:mm:ss tt", "d MMM yy hh:mm:ss tt",
        "d-MMM-yy hh:mm:ss", "d/MMM/yy h:mm:ss", "d MMM yy h:mm:ss",
        "d-MMM-yy hh:mm:ss tt", "d/MMM/yy h:mm:ss tt", "d MMM yy hh:mm:ss tt",
        "dd-M-yy hh:mm:ss", "dd/M/yy hh:mm:ss", "dd M yy hh:mm:ss",
        "dd-M-yy h:mm:ss tt", "dd/M/yy hh:mm:ss tt", "dd M yy h:mm:ss tt",
        "dd-MM-yy hh:mm:ss", "dd/MM/yy hh:mm:ss", "dd MM yy hh:mm:ss",
        "dd-MM-yy h:mm:ss tt", "dd/MM/yy hh:mm:ss tt", "dd MM yy h:mm:ss tt",
        "dd-MMM-yy hh:mm:ss", "dd/MMM/yy hh:mm:ss", "dd MMM yy hh:mm:ss",
        "dd-MMM-yy h:mm:ss tt", "dd/MMM/yy hh:mm:ss tt", "dd MMM yy h:mm:ss tt",
        "yy-MM-dd hh:mm:ss", "yy/MM/dd hh:mm:ss", "yy MM dd hh:mm:ss",
        "yy-MM-dd h:mm:ss tt", "yy/MM/dd h:mm:ss tt", "yy MM dd h:mm:ss tt"}

    ''' <summary>
    ''' Every date Format overload in this module writes its date with this pattern.
    ''' </summary>
    Public Const dateFormat As String = "yyyy-MM-dd hh:mm:ss"
End Module
