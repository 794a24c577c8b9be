''' <summary>
''' Counters for a save run: messages saved and not saved, non-mail items skipped, files truncated,
''' overwritten and copied, attachments saved and copied, and trial messages. All of them are
''' explicitly set to zero by the constructor.
''' </summary>
Public Class MessageStats
    Public intFilesSaved As Integer
    Public intFilesNotSaved As Integer
    Public intNonMailItemsNotSaved As Integer
    Public intFilesTruncated As Integer
    Public intFilesOverwritten As Integer
    Public intFilesCopied As Integer
    Public intAttachmentsSaved As Integer
    Public intAttachmentsCopied As Integer
    Public intNumberOfTrialMessages As Integer
    Sub New()
        intFilesSaved = 0
        intFilesNotSaved = 0
        intFilesOverwritten = 0
        intFilesTruncated = 0
        intAttachmentsSaved = 0
        intAttachmentsCopied = 0
        intNonMailItemsNotSaved = 0
        intFilesCopied = 0
        intNumberOfTrialMessages = 0
    End Sub
End Class
