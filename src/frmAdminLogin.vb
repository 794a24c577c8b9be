Public Class frmAdminLogin

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub frmAdminLogin_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

        'Check if we have a username and password set if not change the move the user to add one
        If AdminUserName = "" Then
            Me.Text = "Create new admin details."
            ' cmdLogin_Click picks its branch from this caption, so it must stay exactly "Create".
            cmdLogin.Text = "Create"
        End If
    End Sub

    Private Sub cmdLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLogin.Click

        Dim crypto As New modEncryption.Crypto 'Set a new crypto class up so we can encrypt the new admin details.
        Dim checkPassword As String
        Dim checkUser As String
        Dim dsExisting As DataSet

        If cmdLogin.Text = "Login" Then 'And create.

            ' The typed values get the same markers the Create branch adds before encrypting, so
            ' they only match stored values in that wrapped form.
            checkUser = ":user:" & txtUsername.Text & ":user:"
            checkPassword = ":password:" & txtPassword.Text & ":password:"

            If checkUser = AdminUserName And checkPassword = AdminPassword Then
                'Correct username and password so show the admin settings.
                Dim frmAdminSett As New frmAdminSettings
                ' ShowDialog blocks, so this form closes only after the settings dialog is
                ' dismissed.
                frmAdminSett.ShowDialog()
                Me.Close()
            Else
                MsgBox("Sorry, incorrect login. Try again.")
            End If

        ElseIf cmdLogin.Text = "Create" Then
            'open up the settings file.
            dsExisting = New DataSet
            dsExisting.ReadXml(ConfigPath & "\" & "WelsaLioSettings.xml")
            ' Columns 6 and 7 of the first row hold the admin user and password. The file must
            ' already exist with at least one row, or this throws.
            dsExisting.Tables(0).Rows(0).Item(6) = crypto.Encrypt(":user:" & txtUsername.Text & ":user:")
            dsExisting.Tables(0).Rows(0).Item(7) = crypto.Encrypt(":password:" & txtPassword.Text & ":password:")
            dsExisting.WriteXml(ConfigPath & "\" & "WelsaLioSettings.xml")

            MsgBox("New admin user created.")
            Dim frmAdminSett As New frmAdminSettings
            frmAdminSett.ShowDialog()
            Me.Close()

        End If

    End Sub

End Class
