''' <summary>
''' Holds the program-settings and format-field DataSets and brings the first settings table up to
''' the shape the rest of the program reads. UpdateSettingsColumns adds any of four columns that the
''' first table lacks, then calls SetDefaultSettings. SetDefaultSettings fills DBNull values in the
''' first row of those columns with string defaults. Errors in either method are passed to
''' SafeTracerEx and do not reach the caller.
''' </summary>
Public Class AppSettings
    Public dsProgramSettings As New DataSet
    Public dsFormatFields As New DataSet

    Public Sub UpdateSettingsColumns()
        Try
            ' Columns added by name alone are String columns. If Tables(0) is absent, the
            ' exception is only traced, and the defaults step is skipped.
            If Not dsProgramSettings.Tables(0).Columns.Contains("DeleteMail") Then
                dsProgramSettings.Tables(0).Columns.Add("DeleteMail")
            End If
            If Not dsProgramSettings.Tables(0).Columns.Contains("SaveAsType") Then
                dsProgramSettings.Tables(0).Columns.Add("SaveAsType")
            End If
            If Not dsProgramSettings.Tables(0).Columns.Contains("SaveAttachments") Then
                dsProgramSettings.Tables(0).Columns.Add("SaveAttachments")
            End If
            If Not dsProgramSettings.Tables(0).Columns.Contains("OverrideDefault") Then
                dsProgramSettings.Tables(0).Columns.Add("OverrideDefault")
            End If
            ' This runs after the adds because existing rows hold DBNull in a newly added column,
            ' so the defaults fill exactly those gaps.
            SetDefaultSettings()
        Catch ex As Exception
            SafeTracerEx(ex.Message)
        End Try
    End Sub

    Public Sub SetDefaultSettings()
        Try
            ' This needs Rows(0). With an empty table the lookup throws, and the error is only
            ' traced.
            If TypeOf dsProgramSettings.Tables(0).Rows(0).Item("DeleteMail") Is DBNull Then
                ' CStr(False) stores "False" and CStr(0) stores "0". SaveOptions later reads these
                ' strings back with Convert.ToBoolean and Convert.ToInt32.
                dsProgramSettings.Tables(0).Rows(0).Item("DeleteMail") = CStr(False)
            End If
            If TypeOf dsProgramSettings.Tables(0).Rows(0).Item("SaveAsType") Is DBNull Then
                dsProgramSettings.Tables(0).Rows(0).Item("SaveAsType") = CStr(0)
            End If
            If TypeOf dsProgramSettings.Tables(0).Rows(0).Item("SaveAttachments") Is DBNull Then
                dsProgramSettings.Tables(0).Rows(0).Item("SaveAttachments") = CStr(0)
            End If
            If TypeOf dsProgramSettings.Tables(0).Rows(0).Item("OverrideDefault") Is DBNull Then
                dsProgramSettings.Tables(0).Rows(0).Item("OverrideDefault") = CStr(False)
            End If
        Catch ex As Exception
            SafeTracerEx(ex.Message)
        End Try
    End Sub
End Class
