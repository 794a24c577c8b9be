' Shared state and helpers used across the add-in. These include the Outlook application object,
' install and config paths, trial limits, auto-backup and FTP backup settings, and single shared
' SaveOptions and FileNameFormat instances. SetAppPath derives the config folder from the user's
' application-data path. GetSaveAttachments maps a stored setting index to the attachment enum.
' The enums hold the codes passed between the save code and the forms.
Option Explicit On
Imports Microsoft.Office.Interop
Imports System.Text
Imports ExpTreeLib

Public Class MsgGlobals

    Public Enum FilenameFormatFieldsEnum
        ffDate
        ffFrom
        ffTo
        ffSubject
        ffUser
        ffAtt
    End Enum
    Public Enum ImportStatusEnum
        NotDone
        Done
        Pending
    End Enum

    Public Enum ServerResult
        Failed
        Pending
        Success
    End Enum

    ''' <summary>
    ''' The declaration order matches the indexes 0 to 3 that GetSaveAttachments maps from the
    ''' stored setting.
    ''' </summary>
    Public Enum SaveAttachmentsEnum
        Together
        Separate
        Message
        Attachments
    End Enum

    Public Enum SaveMessageEnum
        Success
        Fail
        Cancel
    End Enum

    Public Shared strMailboxName As String

    Public Shared WithEvents objApplication As Outlook.Application

    Public Shared ConfigPath As String
    Public Shared MyDataPath As String
    Public Shared InstallPath As String
    Public Shared AdminUserName As String
    Public Shared AdminPassword As String
    Public Shared NetPath As String

    Public Shared FileFormatLocked As Boolean
    Public Shared SaveSettingsLocked As Boolean

    Public Const TRIAL_LIMIT As Integer = 100
    Public Const TRIAL_DAYS As Integer = 30


    Public Shared intTrialMessagesAutoBackup As Integer
    Public Shared intTrialMessagesFTPAutoBackup As Integer
    ''' <summary>
    ''' This is built once when the type initializes, so it reads "...limited to 100 messages at a
    ''' time." followed by a line break.
    ''' </summary>
    Public Shared trialMessage As String = "The WelsaLio trial license is limited to " & TRIAL_LIMIT & " messages at a time." & vbCrLf
    Public Shared PathLength As Integer
    Public Shared FileLength As Integer
    Public Shared importStatus As ImportStatusEnum
    Public Const iniFile As String = "C:\Program Files\Microsoft Office\office\addins\WelsaLio\welsaLio4.ini"

    '--------------------------
    ' Globals used with core save module
    '-------------------------
    Public Shared RootFolder As String

    Public Shared AutoBackupEnabled As Boolean
    Public Shared AutoInboxBackupPath As String
    Public Shared AutoSentBackupPath As String


    Public Shared FTPAutoBackupEnabled As Boolean
    Public Shared FTPAutoBackupHost As String
    Public Shared FTPAutoBackupUsername As String
    Public Shared FTPAutoBackupPassword As String
    Public Shared FTPAutoBackupPort As String
    Public Shared FTPAutoInboxBackupPath As String
    Public Shared FTPAutoSentBackupPath As String

    'make available so no need to create more than once
    ' and can be called from forms as well
    Public Shared pubSaveOptions As SaveOptions
    Public Shared pubFileNameFormat As FileNameFormat


    Public Shared selectedItem As CShItem = Nothing

    Public Shared Sub SetAppPath()
        Dim appDataPath As String = ""
        Try
            InstallPath = My.Application.Info.DirectoryPath
            appDataPath = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData.ToString
            ' The path is cut just before the first "Microsoft". For example,
            ' "C:\Data\Microsoft\X" gives InStr 9, and Left$ keeps "C:\Data\". If "Microsoft" is
            ' absent, InStr returns 0 and Left$ gets -1, which throws and lands in the Catch.
            ConfigPath = Microsoft.VisualBasic.Left$(appDataPath, InStr(appDataPath, "Microsoft", CompareMethod.Binary) - 1)
            ConfigPath = ConfigPath & "Contoso Apps\WelsaLio"
            MyDataPath = ConfigPath
            SetTrace("Indexer")
        Catch ex As Exception
            ' appDataPath starts as "" so the message still builds when the failure happens before
            ' it is assigned.
            If appDataPath Is Nothing Then appDataPath = ""
            MsgBox("SetAppPath failed: " & appDataPath)
        End Try
    End Sub


    ''' <summary>
    ''' If an index is outside 0 to 3, no branch returns, so the function yields the enum's default
    ''' value 0, which is Together.
    ''' </summary>
    Public Shared Function GetSaveAttachments(ByVal index As Integer) As SaveAttachmentsEnum
        Select Case index
            Case 0
                Return SaveAttachmentsEnum.Together
            Case 1
                Return SaveAttachmentsEnum.Separate
            Case 2
                Return SaveAttachmentsEnum.Message
            Case 3
                Return SaveAttachmentsEnum.Attachments
        End Select
    End Function

    ''' <summary>
    ''' This is the ANSI Win32 INI reader. The StringBuilder's capacity must be at least nSize, and
    ''' the return value is the number of characters copied.
    ''' </summary>
    Public Declare Function GetPrivateProfileString Lib "kernel32.dll" Alias "GetPrivateProfileStringA" (ByVal _
    lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As _
    StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer




End Class
