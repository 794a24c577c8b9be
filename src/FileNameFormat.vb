''' <summary>
''' Builds the file-name layout from settings. The delimiter, date format and user text come from
''' the first row of the program settings. An ordered array of fields comes from the format-fields
''' table. Only rows whose second column converts to True are kept, in table order, each name mapped
''' to an enum by modFunctions.GetFileFormatEnum.
''' </summary>
Public Class FileNameFormat
    Public delimiter As String
    Public dateFormat As String
    Public userText As String
    Public fields() As MsgGlobals.FilenameFormatFieldsEnum


    Public Sub SetupFileNameFormat(ByVal dsFormatFields As DataSet, ByVal dsProgramSettings As DataSet)
        Dim fieldName As String
        Dim include As Boolean
        Dim fieldCount As Integer = 0

        ' There is no Try here, so a missing row or a DBNull value makes CStr throw to the caller.
        delimiter = CStr(dsProgramSettings.Tables(0).Rows(0).Item("FileFormatDelimiter"))
        dateFormat = CStr(dsProgramSettings.Tables(0).Rows(0).Item("FileFormatDateFormat"))
        userText = CStr(dsProgramSettings.Tables(0).Rows(0).Item("FileFormatUserText"))
        ' The array is reset first, so a repeated call never keeps fields from an earlier call.
        fields = New MsgGlobals.FilenameFormatFieldsEnum() {}
        If dsFormatFields.Tables(0).Rows.Count > 0 Then
            For tCount As Integer = 0 To dsFormatFields.Tables(0).Rows.Count - 1
                fieldName = CStr(dsFormatFields.Tables(0).Rows(tCount).Item(0))
                ' For example, rows (Date, True), (From, False), (Subject, True) give a
                ' two-element array in that order.
                include = CBool(dsFormatFields.Tables(0).Rows(tCount).Item(1))
                If include Then
                    ' The array grows by one per included field; if no row is included, fields
                    ' stays empty.
                    ReDim Preserve fields(fieldCount)
                    fields(fieldCount) = modFunctions.GetFileFormatEnum(fieldName)
                    fieldCount = fieldCount + 1
                End If
            Next tCount
        End If
    End Sub
End Class
