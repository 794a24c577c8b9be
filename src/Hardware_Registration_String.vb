''' <summary>
''' Base for values kept in a tagged registration string, where each value sits between a begin tag
''' and an end tag, such as OSV=…;EOOSV;. The constructor calls the overridable SetTags, so the tags
''' are set before any parsing happens. GetOrInitialise parses a string and falls back to the
''' subclass's Initialise default when ParseData reports NotFound. SetValue builds the tagged text.
''' CRetry, CSecondaryMailboxes, COSVersion and COfficeVersion differ only in their tags and their
''' defaults.
''' </summary>
Public MustInherit Class HWRegString

    Public value As String
    Protected beginTag As String
    Protected endTag As String
    Public MustOverride Sub Initialise()
    Public MustOverride Sub SetTags()

    Public Sub New()
        ' The overridable call runs from the base constructor, before a derived class's own field
        ' initialisers. Overrides should therefore only assign the tag fields.
        SetTags()
    End Sub

    Public Sub GetOrInitialise(ByVal strData As String)
        Me.Parse(strData)
        ' ParseData returns NotFound when the tags are absent or enclose nothing, as in Exp=;EOE;.
        ' An Error result, which comes from an exception such as strData being Nothing, is kept
        ' rather than replaced.
        If Me.value.Equals("NotFound") Then
            Me.Initialise()
        End If
    End Sub

    Public Sub Parse(ByVal strData As String)
        Me.value = ParseData(strData, beginTag, endTag)
    End Sub

    ''' <summary>
    ''' Wraps any text in this value's tags without changing value. For example, CRetry turns 5 into
    ''' Exp=5;EOE;.
    ''' </summary>
    Public Function SetValue(ByVal strData As String) As String
        Return Me.beginTag & strData & Me.endTag
    End Function

    Public Function SetValue() As String
        Return Me.beginTag & Me.value & Me.endTag
    End Function

End Class

Public Class CRetry
    Inherits HWRegString

    Public Overrides Sub Initialise()
        ' This default applies when no Exp= entry is found. Like every value here, it is stored as
        ' text.
        Me.value = "7"
    End Sub

    Public Overrides Sub SetTags()
        Me.beginTag = "Exp="
        Me.endTag = ";EOE;"
    End Sub

End Class

Public Class CSecondaryMailboxes
    Inherits HWRegString

    Public Overrides Sub Initialise()
        Me.value = "2"
    End Sub

    Public Overrides Sub SetTags()
        Me.beginTag = "SMB="
        Me.endTag = ";ESMB;"
    End Sub

End Class

Public Class COSVersion
    Inherits HWRegString

    Public Overrides Sub Initialise()
        Me.value = GetOSVersion()
    End Sub

    Public Overrides Sub SetTags()
        Me.beginTag = "OSV="
        Me.endTag = ";EOOSV;"
    End Sub

    ''' <summary>
    ''' Maps Environment.OSVersion to a display name. Platforms outside the listed cases stay
    ''' Unknown.
    ''' </summary>
    Friend Function GetOSVersion() As String
        Dim OSPlatform As String = "Unknown"

        Select Case Environment.OSVersion.Platform
            Case PlatformID.Win32S
                OSPlatform = "Windows 3.1"

            Case PlatformID.Win32Windows

                Select Case Environment.OSVersion.Version.Minor
                    Case 0
                        OSPlatform = "Windows 95"

                    Case 10
                        If Environment.OSVersion.Version.Revision.ToString = "2222A" Then
                            OSPlatform = "Windows 98 Second Edition"
                        Else
                            OSPlatform = "Windows 98"
                        End If

                    Case 90
                        OSPlatform = "Windows ME"
                End Select

            Case PlatformID.Win32NT

                ' For example, version 6.1 takes Case 6 and then Minor 1, giving Windows 7.
                ' Version 10.0 falls to Case Else and gives Windows ++, and 6.4 gives Windows +.
                Select Case Environment.OSVersion.Version.Major
                    Case 3
                        OSPlatform = "Windows NT 3.51"

                    Case 4
                        OSPlatform = "Windows NT 4.0"

                    Case 5

                        Select Case Environment.OSVersion.Version.Minor
                            Case 0
                                OSPlatform = "Windows 2000"

                            Case 1
                                OSPlatform = "Windows XP"

                            Case 2
                                OSPlatform = "Windows XP 64-Bit Edition"
                        End Select
                    Case 6
                        Select Case Environment.OSVersion.Version.Minor
                            Case 0
                                OSPlatform = "Windows Vista"

                            Case 1
                                OSPlatform = "Windows 7"

                            Case 2
                                OSPlatform = "Windows 8"

                            Case 3
                                OSPlatform = "Windows 8.1"

                            Case Else
                                OSPlatform = "Windows +"
                        End Select
                    Case Else
                        OSPlatform = "Windows ++"
                End Select
            Case PlatformID.WinCE
                OSPlatform = "Windows CE"

            Case PlatformID.Unix
                OSPlatform = "Unix"

        End Select

        Return OSPlatform

    End Function
End Class

Public Class COfficeVersion
    Inherits HWRegString

    Public Overrides Sub Initialise()
        ' Reads Version from the shared host application object, so that object must be set before
        ' Initialise runs.
        Me.value = MsgGlobals.objApplication.Version
    End Sub

    Public Overrides Sub SetTags()
        Me.beginTag = "OFV="
        Me.endTag = ";EOOFV;"
    End Sub
End Class
