Imports System.IO
Imports System.Security.Cryptography
Imports Microsoft.VisualBasic.FileIO
''' <summary>
''' Shared routines decide whether the licence must be checked with a server, load the local data
''' file and verify it against a freshly computed fingerprint, and apply server responses to
''' pubRegData and the file.
''' </summary>
Public Class CRegistration
    ''' <summary>
    ''' The numbers matter: DateCheck treats 1 and above as a usable licence, and CheckRegistration
    ''' passes a different flag for values of 1 or less (Trial, Expired, Invalid); 2 is unused.
    ''' </summary>
    Public Enum LicenseTypeEnum
        Invalid = -1
        Expired = 0
        Trial = 1
        Standard = 3
        Pro = 4
        Remote = 5
    End Enum

    ''' <summary>
    ''' Ordered so that a test such as &gt;= 1 means a connection is wanted.
    ''' </summary>
    Public Enum ConnectToServer As Int32
        noNeed = 0
        tryConnect = 1
        mustConnect = 2
    End Enum

    ''' <summary>
    ''' Shared state written by DateCheck, CheckLicense, RevokeRegistration, CheckRegistration and
    ''' ReceiveResponse; ReceiveResponse reads it to decide whether a failure downgrades the
    ''' licence.
    ''' </summary>
    Public Shared mustConnectToServer As ConnectToServer

    Public Sub New()
    End Sub

    Public Shared Function Stringify() As String
        ' CStr(CInt(...)) prints the number, for example "LicenseType: 3" for Standard.
        Dim retStr As String = "HWFP: " + pubRegData.mHWFP.value + _
                                vbCrLf + "LicenseType: " + CStr(CInt(pubRegData.mLicenceType.value))
        Return retStr
    End Function

    ''' <summary>
    ''' Matching is exact and case-sensitive, so "pro", " Pro" and the empty string all map to
    ''' Invalid.
    ''' </summary>
    Public Shared Function GetLicenseTypeEnum(ByVal strLicense As String) As LicenseTypeEnum
        If strLicense <> "" Then
            If strLicense = "Standard" Then
                Return LicenseTypeEnum.Standard
            ElseIf strLicense = "Pro" Then
                Return LicenseTypeEnum.Pro
            ElseIf strLicense = "Remote" Then
                Return LicenseTypeEnum.Remote
            ElseIf strLicense = "Trial" Then
                Return LicenseTypeEnum.Trial
            ElseIf strLicense = "Expired" Then
                Return LicenseTypeEnum.Expired
            Else
                Return LicenseTypeEnum.Invalid
            End If
        Else
            Return LicenseTypeEnum.Invalid
        End If
    End Function

    ''' <summary>
    ''' A value outside the enum, such as 2, matches no Case and keeps the "Invalid" default.
    ''' </summary>
    Public Shared Function GetLicenseTypeString(ByVal licenseType As LicenseTypeEnum) As String
        Dim retString As String = "Invalid"
        Select Case licenseType
            Case LicenseTypeEnum.Standard
                retString = "Standard"
            Case LicenseTypeEnum.Pro
                retString = "Pro"
            Case LicenseTypeEnum.Remote
                retString = "Remote"
            Case LicenseTypeEnum.Trial
                retString = "Trial"
            Case LicenseTypeEnum.Invalid
                retString = "Invalid"
            Case LicenseTypeEnum.Expired
                retString = "Expired"
        End Select
        Return retString
    End Function

    Private Shared Function DateCheck() As ConnectToServer
        Dim returnValue As ConnectToServer
        Try
            SafeTracer("")
            Dim timeNow As Date = Date.UtcNow
            ' DateDiff with DateInterval.Day counts day boundaries crossed, so a last connect at
            ' 23:59 and now at 00:01 the next day gives 1.
            Dim daysSinceCheck As Long = DateDiff(DateInterval.Day, pubRegData.mLastConnectDate.value, timeNow)
            Dim timeToExpiry As Long = DateDiff(DateInterval.Day, timeNow, pubRegData.mExpiryDate.value)

            ' Connecting can be skipped only when the licence is Trial or higher, expiry is still
            ' ahead and fewer than mRetryDays days have passed; for example Standard, expiry in 30
            ' days, last connect 2 days ago and retry 7 passes.
            If ((pubRegData.mLicenceType.value) >= 1) And (timeToExpiry > 0) And (daysSinceCheck < CInt(pubRegData.mRetryDays.value)) Then
                returnValue = ConnectToServer.noNeed
                ' A soft retry is wanted once a day has passed or within 14 days of expiry, so the
                ' example above becomes tryConnect.
                If daysSinceCheck >= 1 Or timeToExpiry < 14 Then
                    returnValue = ConnectToServer.tryConnect
                End If
                ' A Trial asks for a connection on every check.
                If pubRegData.mLicenceType.value = LicenseTypeEnum.Trial Then
                    returnValue = ConnectToServer.tryConnect
                End If
            Else
                returnValue = ConnectToServer.mustConnect
            End If
            SafeTracer("ConnectToServer: " + returnValue.ToString)
            Return returnValue
        Catch ex As Exception
            SafeTracerEx(ex.Message)
            ' Any exception, such as an unparsable stored date, forces a mandatory connection.
            Return ConnectToServer.mustConnect
        End Try
    End Function

    Public Shared Sub CheckLicense()
        'To check files, we create an encryption object, declare a boolean and a few strings to be used in this function.
        Dim objCrypto As Crypto = New Crypto
        Dim boolFileValidity As Boolean
        Dim rawFileContents As String = ""
        Dim decryptedFileContents As String = ""
        Dim rawRegisterInfo As String = ""
        Dim rawDatFile As String = ""
        Dim decryptedDatFile As String = ""

        boolFileValidity = False
        Try
            SafeTracer("")
            ' Read returns "Failed" instead of throwing when the file is missing, so that string
            ' normally reaches Decrypt rather than this catch.
            rawFileContents = DataFile.Read
        Catch ex As Exception
            rawFileContents = ""
            boolFileValidity = False
            SafeTracerEx("Data file not found - " + ex.Message)
        End Try

        'only continue if the file exists...
        If rawFileContents = "" Then
            ' An empty file makes ReadLine return Nothing, which the = comparison treats as equal
            ' to "".
            boolFileValidity = False
        Else
            'Decrypt the contents of the file
            decryptedFileContents = objCrypto.Decrypt(rawFileContents)

            ' Decrypt reports every failure with the literal "Failed", and this includes the
            ' "Failed" text that Read returns.
            If decryptedFileContents = "Failed" Then
                boolFileValidity = False
                SafeTracer("Failed to read data from file")
            Else
                'Read the decrypted data into the other classes
                Try
                    ' pubRegData must be loaded before CompareFingerprint, which reads mHWFP from
                    ' it.
                    pubRegData.ReadDataFromFile(decryptedFileContents)

                    'Check a fingerprint against the rawFingerPrint (HWFP) value read from the data file...File valid if fingerprint == HWFP, invalid otherwise
                    If CompareFingerprint() Then
                        boolFileValidity = True
                        SafeTracer("File HWFP is valid: " + pubRegData.mHWFP.value)
                    Else
                        boolFileValidity = False
                        'The HWFP is invalid
                        SafeTracer("File HWFP invalid - deleting WelsaLio.dat")
                        ' Removing a file whose fingerprint does not match stops later checks from
                        ' reusing it.
                        DataFile.Delete()
                    End If
                Catch ex As Exception
                    ' If parsing throws, boolFileValidity stays False and the data is gathered
                    ' from the machine below.
                    SafeTracerEx("reading from data file: " + ex.ToString)
                End Try
            End If
        End If

        If Not boolFileValidity Then
            'Else we gather the data from the machine.
            Try
                SafeTracer("File does not exist")
                ' Machine data replaces whatever ReadDataFromFile loaded, and because nothing was
                ' verified locally, a connection becomes mandatory.
                pubRegData.Initialise()
                mustConnectToServer = ConnectToServer.mustConnect
            Catch ex As Exception
                mustConnectToServer = ConnectToServer.mustConnect
                ' If gathering from the machine also fails, the licence is marked Invalid.
                pubRegData.mLicenceType.value = LicenseTypeEnum.Invalid
                SafeTracerEx("getting data from machine: " + ex.ToString)
            End Try
        End If
    End Sub

    Private Shared Function CompareFingerprint() As Boolean
        'Next we check the Fingerprint against the HWFP value imported from the data file...
        Dim rawFingerPrint As String = ""

        'Get a new fingerprint with code:
        rawFingerPrint = Fingerprint.HWFPValue

        ' This is an exact, case-sensitive string comparison.
        If rawFingerPrint = pubRegData.mHWFP.value Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Shared Function RevokeRegistration() As Boolean
        Dim returnValue As Boolean = False

        Dim strData As String = ""
        Try
            SafeTracer("")
            ' Set before sending, so a failed response handled by ReceiveResponse marks the
            ' licence Invalid.
            mustConnectToServer = ConnectToServer.mustConnect
            strData = SetMesssage("REVOKE")
            strData += pubRegData.Format
        Catch ex As Exception
            SafeTracerEx("preparing data: " + ex.ToString)
        End Try
        ' The call is still made when preparing the data threw, and then strData holds only what
        ' was built before the exception.
        returnValue = SendToServer(strData, False, False)
        Return returnValue
    End Function

    Public Shared Function CheckRegistration(Optional ByVal async As Boolean = True) As Boolean
        Dim strData As String = ""
        Dim boolServerSuccess As Boolean = False

        SafeTracer("")

        'mustConnectToServer depends also on the current time and hence expired licences should time out.
        If Not async Then
            ' A caller passing False skips DateCheck and forces a mandatory connection.
            mustConnectToServer = CRegistration.ConnectToServer.mustConnect
        Else
            mustConnectToServer = DateCheck()
        End If

        If mustConnectToServer = ConnectToServer.mustConnect Then
            ' A mandatory check is never left asynchronous.
            async = False
        End If

        ' Both tryConnect and mustConnect send; only noNeed succeeds without contacting the
        ' server.
        If mustConnectToServer >= 1 Then
            'We need to connect to the server
            'Build data package to be sent to the server
            Try
                strData = pubRegData.Format
            Catch ex As Exception
                SafeTracer("preparing data: " + ex.ToString)
            End Try
            ' The second argument is True when the licence value is 1 or less: Trial, Expired or
            ' Invalid.
            boolServerSuccess = SendToServer(strData, pubRegData.mLicenceType.value <= 1, async)
        Else
            boolServerSuccess = True
        End If

        Return boolServerSuccess
    End Function

    Public Shared Sub ReceiveResponse(ByVal strEncryptedRet As String)
        'This function is called when the server responds with encrypted data... it decrypts it, readsthr relevant fields to 
        'the local variables (including success or failure at the start).

        'Create the encryption object, declare the strings used in this function
        Dim objCrypto As Crypto = New Crypto
        Dim strDecryptedRet As String = ""
        Dim strSuccessFailed As String = ""

        'Decrypt the crypted return
        strDecryptedRet = objCrypto.Decrypt(strEncryptedRet)
        'Get the success/failure value
        strSuccessFailed = GetReturn(strDecryptedRet)
        SafeTracer("Received: " + strEncryptedRet)

        ' Only the exact text "Success" applies the response; anything else falls to the else
        ' branch.
        If strSuccessFailed = "Success" Then
            Try
                Dim oldPurchaseID As String = pubRegData.mPurchaseId.value
                pubRegData.ReadDataFromServer(strDecryptedRet)
                ' The previous purchase ID is kept when the server sends none or sends "NotFound".
                If pubRegData.mPurchaseId.value.Equals("") Or pubRegData.mPurchaseId.value.Equals("NotFound") Then
                    pubRegData.mPurchaseId.value = oldPurchaseID
                End If

                ' The current UTC time is appended as the last-connect field, so the next
                ' DateCheck counts days from this response.
                strDecryptedRet += pubRegData.mLastConnectDate.Format(Date.UtcNow)
                'Save the updated data to the file.
                SafeTracer("Writing to data file")
                DataFile.Save(strDecryptedRet)
                ' After a successful save, later checks fall back to a soft retry.
                mustConnectToServer = ConnectToServer.tryConnect
            Catch ex As Exception
                SafeTracerEx("reading from server: " + ex.Message)
                ' A failure only downgrades the licence when the connection was mandatory; an
                ' optional check keeps the current licence.
                If mustConnectToServer = ConnectToServer.mustConnect Then
                    pubRegData.mLicenceType.value = LicenseTypeEnum.Invalid
                    SafeTracer("Failed to read data from server or failed to write data file")
                End If
            End Try
        Else
            ' The same rule applies when the server reports anything other than success.
            If mustConnectToServer = ConnectToServer.mustConnect Then
                SafeTracer("Failed to read data from server or server response was unsuccessful")
                pubRegData.mLicenceType.value = LicenseTypeEnum.Invalid
            End If
        End If
    End Sub
End Class
