' Stand-in host's mailbox: reads a mailbox kept as directories and text files into the Outlook
' stand-in, delivers the messages dropped into its incoming and outgoing directories, and
' creates the add-in the way Outlook does, by its ProgId.
Imports System.IO
Imports System.Linq
Imports System.Runtime.InteropServices
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class MailboxLoader
    Public Const AddInProgId As String = "WelsaLio.Connect"
    Private Shared ReadOnly DefaultFolders As String() = {"Inbox", "Sent Items", "Deleted Items", "Drafts"}
    Private Shared ReadOnly DropDirectories As String() = {"incoming", "outgoing"}

    ' Each top-level directory is a store, the first one the default store; each directory
    ' below is a mail folder and each *.eml file a message.
    Public Shared Function Load(ByVal dir As String) As Outlook.Application
        Dim app As New Outlook.Application()
        Dim ns As Outlook.NameSpace = app.GetNamespace("MAPI")
        For Each storeDir As String In SubDirectories(dir)
            If DropDirectories.Contains(Path.GetFileName(storeDir).ToLowerInvariant()) Then Continue For
            LoadFolder(ns.Folders.Add(Path.GetFileName(storeDir)), storeDir)
        Next
        If ns.Folders.Count = 0 Then ns.Folders.Add("Mailbox - " & Environment.UserName)
        Dim store As Outlook.MAPIFolder = ns.Folders(1)
        For Each name As String In DefaultFolders
            If Not store.Folders.Cast(Of Outlook.MAPIFolder)().Any(Function(f) String.Equals(f.Name, name, StringComparison.OrdinalIgnoreCase)) Then store.Folders.Add(name)
        Next
        Dim user As String = store.Name
        If user.StartsWith("Mailbox - ") Then user = user.Substring("Mailbox - ".Length)
        ns.CurrentUser = New Outlook.Recipient(user)
        app.ActiveExplorer().CurrentFolder = ns.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox)
        Return app
    End Function

    Private Shared Sub LoadFolder(ByVal folder As Outlook.MAPIFolder, ByVal dir As String)
        For Each file As String In MessageFiles(dir)
            folder.Items.Add(ReadItem(file))
        Next
        For Each subDir As String In SubDirectories(dir)
            If Not subDir.EndsWith(".files") Then LoadFolder(folder.Folders.Add(Path.GetFileName(subDir)), subDir)
        Next
    End Sub

    ' A message file holds "Name: value" headers (From, To with names separated by ";",
    ' Subject, Date, and "Class: Report" for a report), a blank line and the body. Its
    ' attachments are the files in the directory named like it with ".files" for extension.
    Public Shared Function ReadItem(ByVal file As String) As Object
        Dim lines As String() = IO.File.ReadAllText(file).Replace(vbCr, "").Split(CChar(vbLf))
        Dim headers As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Dim i As Integer = 0
        Do While i < lines.Length AndAlso lines(i) <> ""
            Dim colon As Integer = lines(i).IndexOf(":"c)
            If colon > 0 Then headers(lines(i).Substring(0, colon).Trim()) = lines(i).Substring(colon + 1).Trim()
            i += 1
        Loop
        Dim body As String = String.Join(vbCrLf, lines.Skip(i + 1))
        Dim value = Function(name As String) If(headers.ContainsKey(name), headers(name), "")
        Dim sent As Date = If(value("Date") = "", IO.File.GetLastWriteTime(file), Date.Parse(value("Date"), Globalization.CultureInfo.InvariantCulture))
        If value("Class").Equals("Report", StringComparison.OrdinalIgnoreCase) Then
            Return New Outlook.ReportItem With {.Subject = value("Subject"), .Body = body, .CreationTime = sent}
        End If
        Dim mail As New Outlook.MailItem With {.Subject = value("Subject"), .Body = body, .SenderName = value("From"), .SentOn = sent}
        For Each name As String In value("To").Split(";"c)
            If name.Trim() <> "" Then mail.Recipients.Add(name.Trim())
        Next
        Dim attachmentDir As String = Path.ChangeExtension(file, ".files")
        If Directory.Exists(attachmentDir) Then
            For Each attached As String In Directory.GetFiles(attachmentDir).OrderBy(Function(f) f, StringComparer.Ordinal)
                mail.Attachments.Add(attached)
            Next
        End If
        Return mail
    End Function

    ' Delivers the messages waiting in the mailbox's incoming and outgoing directories into
    ' Inbox and Sent Items, raising ItemAdd, and deletes their files. Returns how many came.
    Public Shared Function SendReceive(ByVal app As Outlook.Application, ByVal dir As String) As Integer
        Dim ns As Outlook.NameSpace = app.GetNamespace("MAPI")
        Dim count As Integer = 0
        For Each drop As String In DropDirectories
            Dim target As Outlook.MAPIFolder = ns.GetDefaultFolder(If(drop = "incoming", Outlook.OlDefaultFolders.olFolderInbox, Outlook.OlDefaultFolders.olFolderSentMail))
            For Each file As String In MessageFiles(Path.Combine(dir, drop))
                target.Items.Add(ReadItem(file))
                IO.File.Delete(file)
                If Directory.Exists(Path.ChangeExtension(file, ".files")) Then Directory.Delete(Path.ChangeExtension(file, ".files"), True)
                count += 1
            Next
        Next
        Return count
    End Function

    ' Creates the class whose ProgId is WelsaLio.Connect, from WelsaLio.dll when it is already
    ' loaded, else from the given path or the host's own folder.
    Public Shared Function LoadAddIn(Optional ByVal dllPath As String = Nothing) As Object
        Dim assembly As Reflection.Assembly = AppDomain.CurrentDomain.GetAssemblies().FirstOrDefault(Function(a) a.GetName().Name = "WelsaLio")
        If assembly Is Nothing OrElse dllPath IsNot Nothing Then
            assembly = Reflection.Assembly.LoadFrom(If(dllPath, Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "WelsaLio.dll")))
        End If
        For Each type As Type In assembly.GetTypes()
            Dim progId = CType(Attribute.GetCustomAttribute(type, GetType(ProgIdAttribute)), ProgIdAttribute)
            If progId IsNot Nothing AndAlso progId.Value = AddInProgId Then Return Activator.CreateInstance(type)
        Next
        Throw New TypeLoadException("No class with ProgId " & AddInProgId & " in " & assembly.Location)
    End Function

    Private Shared Function SubDirectories(ByVal dir As String) As String()
        If Not Directory.Exists(dir) Then Return New String() {}
        Return Directory.GetDirectories(dir).OrderBy(Function(d) d, StringComparer.Ordinal).ToArray()
    End Function

    Private Shared Function MessageFiles(ByVal dir As String) As String()
        If Not Directory.Exists(dir) Then Return New String() {}
        Return Directory.GetFiles(dir, "*.eml").OrderBy(Function(f) f, StringComparer.Ordinal).ToArray()
    End Function
End Class
