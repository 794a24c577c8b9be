' Turns the first row of the program settings into typed options for saving messages: overwrite
' and truncate flags, copy-all, attachment handling, delete-after-save, override-default and
' save-as type. SetupSaveOptions should run before GetFileExtention or OlsaType, because both
' branch on saveAsType, where 0 means MSG and 1 means text.
Option Explicit On 
Imports Microsoft.Office.Interop

Public Class SaveOptions
    Public blnOverwriteAlways As Boolean
    Public blnOverwriteNever As Boolean
    Public blnTruncateAlways As Boolean
    Public blnTruncateNever As Boolean
    Public blnSaveAllCopy As Boolean
    Public saveAttachments As MsgGlobals.SaveAttachmentsEnum
    Public blnDeleteMessage As Boolean
    Public blnOverrideDefault As Boolean
    Public saveAsType As Integer

    Public Sub SetupSaveOptions(ByVal dsProgramSettings As DataSet, _
                Optional ByVal attachmentsOption As MsgGlobals.SaveAttachmentsEnum = MsgGlobals.SaveAttachmentsEnum.Together, _
                Optional ByVal blnDelete As Boolean = False)
        Try
            ' The stored values are strings such as "True" or "0", which Convert parses. A DBNull
            ' or unparsable value throws, which leaves this and the later fields with their
            ' previous values; the error is only traced.
            blnTruncateAlways = Convert.ToBoolean(dsProgramSettings.Tables(0).Rows(0).Item("TruncateAlways"))
            blnTruncateNever = Convert.ToBoolean(dsProgramSettings.Tables(0).Rows(0).Item("TruncateNever"))
            blnOverwriteAlways = Convert.ToBoolean(dsProgramSettings.Tables(0).Rows(0).Item("OverwriteAlways"))
            blnOverwriteNever = Convert.ToBoolean(dsProgramSettings.Tables(0).Rows(0).Item("OverwriteNever"))
            blnSaveAllCopy = Convert.ToBoolean(dsProgramSettings.Tables(0).Rows(0).Item("SaveAllCopy"))
            ' The stored string "2" becomes Message. Any integer outside 0 to 3 becomes Together.
            saveAttachments = MsgGlobals.GetSaveAttachments(Convert.ToInt32(dsProgramSettings.Tables(0).Rows(0).Item("SaveAttachments")))
            saveAsType = Convert.ToInt32(dsProgramSettings.Tables(0).Rows(0).Item("SaveAsType"))
            blnDeleteMessage = Convert.ToBoolean(dsProgramSettings.Tables(0).Rows(0).Item("DeleteMail"))
            blnOverrideDefault = Convert.ToBoolean(dsProgramSettings.Tables(0).Rows(0).Item("OverrideDefault"))
        Catch ex As Exception
            SafeTracerEx(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' For any saveAsType other than 0 or 1, this returns "" while OlsaType falls back to olMSG. So
    ''' type 2 saves in MSG format with no extension added.
    ''' </summary>
    Public Function GetFileExtention() As String

        Select Case saveAsType
            Case 0
                GetFileExtention = ".msg"
            Case 1
                GetFileExtention = ".txt"
            Case Else
                GetFileExtention = ""
        End Select
    End Function
    Public Function OlsaType() As Outlook.OlSaveAsType
        Select Case saveAsType
            Case 0
                OlsaType = Outlook.OlSaveAsType.olMSG
            Case 1
                OlsaType = Outlook.OlSaveAsType.olTXT
            Case Else
                OlsaType = Outlook.OlSaveAsType.olMSG
        End Select
    End Function

End Class
