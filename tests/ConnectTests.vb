Imports System.IO

Public Class ConnectTests
    <Fact>
    Public Sub LoadAddsTheButtonAndReadsTheSettingsAndUnloadRemovesIt()
        Dim data As String = NewDataFolder()
        Dim settings As String = Path.Combine(data, "WelsaLioSettings.xml")
        ' The delimiter in the file is changed from "_" to "-", so the check below proves the
        ' settings were read rather than defaulted.
        File.WriteAllText(settings, File.ReadAllText(settings).Replace("<FileFormatDelimiter>_<", "<FileFormatDelimiter>-<"))
        Dim app As Outlook.Application = Nothing
        Dim addin As Connect = StartAddIn(NewMailbox(), app)

        Dim button = StandardBar(app).FindControl(Tag:="WelsaLio 2008")
        Assert.NotNull(button)
        Assert.StartsWith("WelsaLio ", button.Caption)
        Assert.Equal("-", pubFileNameFormat.delimiter)
        Assert.Equal(New FilenameFormatFieldsEnum() {FilenameFormatFieldsEnum.ffDate, FilenameFormatFieldsEnum.ffFrom, FilenameFormatFieldsEnum.ffSubject}, pubFileNameFormat.fields)

        ' Shutdown with an empty custom array must remove the button it added.
        addin.OnBeginShutdown(New Object() {})
        Assert.Null(StandardBar(app).FindControl(Tag:="WelsaLio 2008"))
    End Sub

    ''' <summary>
    ''' SafeTracer is made to fail on a Nothing line. Another thread's line must still reach
    ''' trace.log in the data folder, so the failure cannot leave the trace held.
    ''' </summary>
    <Fact>
    Public Sub ALineThatFailsToTraceLeavesTheTraceOpenToOtherThreads()
        Dim data As String = NewDataFolder()
        modTrace.SetTrace("trace")
        modTrace.SafeTracer(Nothing)
        Task.Run(Sub() modTrace.SafeTracer("after")).Wait()
        Assert.Contains("after", File.ReadAllText(Path.Combine(data, "trace.log")))
    End Sub
End Class
