Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Collection
Imports Microsoft.VisualBasic.Strings

Imports System.Data.OleDb
Imports System
Imports Microsoft.VisualBasic.CompilerServices
Imports System.Windows.Forms

Module lanroMex

    ''' <summary>
    ''' Returns 0 registered, 1 in trial, 2 trial over, 3 key for another computer; -1 stays only
    ''' when no key is given and now equals the expiry exactly.
    ''' </summary>
    Public Function CheckRegistered(ByVal EncryptedKey As String, ByVal TrialExpires As String) As Integer
        Dim currentDate, expirationDate As Date
        Dim dayDiff As Integer
        Dim tempStr As String

        currentDate = Now

        ' Option Strict Off converts the string using the current culture; an unparsable date
        ' throws.
        expirationDate = TrialExpires   'set trial version expiration date

        'Check to see if registered or if the application is not in a trial state
        CheckRegistered = -1   'not in a trial state

        If EncryptedKey > "" Then 'not in trial
            tempStr = New Crypto().Decrypt(EncryptedKey) 'now you have the name of the computer in tempStr

            'Strip out everything we don not want
            If InStr(tempStr, "Lite") > 0 Then tempStr = Left(tempStr, Len(tempStr) - 4)
            If InStr(tempStr, "Standard") > 0 Then tempStr = Left(tempStr, Len(tempStr) - 8)
            If InStr(tempStr, "Pro") > 0 Then tempStr = Left(tempStr, Len(tempStr) - 3)
            If InStr(tempStr, "Remote") > 0 Then tempStr = Left(tempStr, Len(tempStr) - 6)

            ' Case-sensitive under the default binary compare.
            If tempStr = My.Computer.Name Then 'registered
                CheckRegistered = 0
            Else 'reigstered but Invalid because they changed the name of the computer
                CheckRegistered = 3
            End If

        End If


        'Check if the trial has expired
        If EncryptedKey = "" And currentDate < expirationDate Then  'still in trial , display time left and update trial expiration date
            CheckRegistered = 1
            Dim getMoreInfo As New frmReminder
            ' Counts day boundaries crossed, ignoring time: 23:00 today to 01:00 tomorrow gives 1.
            dayDiff = Microsoft.VisualBasic.DateDiff(DateInterval.Day, currentDate, expirationDate)
            getMoreInfo.daysLeft = dayDiff
            getMoreInfo.strComputerName = My.Computer.Name
            getMoreInfo.updateLabel(0)
            getMoreInfo.ShowDialog()

        ElseIf EncryptedKey = "" And currentDate > expirationDate Then  'trial expired
            CheckRegistered = 2
            Dim getMoreInfo As New frmReminder
            getMoreInfo.strComputerName = My.Computer.Name
            getMoreInfo.updateLabel(1)
            getMoreInfo.ShowDialog()

        End If
    End Function

End Module
