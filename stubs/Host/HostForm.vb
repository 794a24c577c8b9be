' Stand-in for the Outlook program that hosts the add-in: loads a mailbox, connects the add-in
' by ProgId, and shows one explorer window (folders, the current folder's items, the Standard
' command bar's buttons and Send/Receive); closing it shuts the add-in down.
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Extensibility
Imports Office = Microsoft.Office.Core
Imports Outlook = Microsoft.Office.Interop.Outlook

<Assembly: AssemblyCompany("Microsoft Corporation")>
<Assembly: AssemblyProduct("Microsoft Office Outlook")>
<Assembly: AssemblyTitle("Outlook")>
<Assembly: AssemblyVersion("12.0.0.0")>

Public Class HostForm
    Inherits Form

    Private ReadOnly app As Outlook.Application
    Private ReadOnly addIn As IDTExtensibility2
    Private ReadOnly mailboxDir As String
    Private ReadOnly folderTree As New TreeView With {.Dock = DockStyle.Left, .Width = 240, .HideSelection = False}
    Private ReadOnly itemList As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .MultiSelect = True, .FullRowSelect = True, .HideSelection = False}
    Private ReadOnly toolbar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True}

    <STAThread>
    Public Shared Sub Main(ByVal args As String())
        Dim dir As String = If(args.Length > 0, args(0), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "sample-mailbox"))
        System.Windows.Forms.Application.EnableVisualStyles()
        Dim app As Outlook.Application = MailboxLoader.Load(dir)
        Dim addIn As IDTExtensibility2 = CType(MailboxLoader.LoadAddIn(), IDTExtensibility2)
        Dim form As New HostForm(app, addIn, dir)
        Dim custom As Array = New Object() {}
        ' The add-in object itself is passed as AddInInst, where Outlook passes the COMAddIn
        ' object that represents the add-in.
        addIn.OnConnection(app, ext_ConnectMode.ext_cm_Startup, addIn, custom)
        addIn.OnStartupComplete(custom)
        System.Windows.Forms.Application.Run(form)
    End Sub

    Public Sub New(ByVal app As Outlook.Application, ByVal addIn As IDTExtensibility2, ByVal mailboxDir As String)
        Me.app = app
        Me.addIn = addIn
        Me.mailboxDir = mailboxDir
        Text = "Inbox - Outlook"
        Size = New Drawing.Size(900, 560)
        itemList.Columns.Add("From", 180)
        itemList.Columns.Add("Subject", 340)
        itemList.Columns.Add("Date", 140)
        Controls.Add(itemList)
        Controls.Add(folderTree)
        Controls.Add(toolbar)
        AddHandler folderTree.AfterSelect, Sub(s, e) ShowFolder(CType(e.Node.Tag, Outlook.MAPIFolder))
        AddHandler itemList.SelectedIndexChanged, AddressOf SelectItems
        AddHandler Load, Sub(s, e) RefreshAll()
        AddHandler FormClosed, AddressOf ShutDown
    End Sub

    Private ReadOnly Property Explorer As Outlook.Explorer
        Get
            Return app.ActiveExplorer()
        End Get
    End Property

    Private Sub RefreshAll()
        Dim current As Outlook.MAPIFolder = Explorer.CurrentFolder
        toolbar.Controls.Clear()
        ' Only the Standard command bar's visible buttons are drawn, as plain buttons in a row,
        ' where Outlook's explorer shows its menus and all its command bars.
        For Each command As Office.CommandBarButton In Explorer.CommandBars("Standard").Controls
            If Not command.Visible Then Continue For
            Dim button As New Button With {.Text = command.Caption, .AutoSize = True}
            Dim target As Office.CommandBarButton = command
            AddHandler button.Click, Sub(s, e) RunCommand(target)
            toolbar.Controls.Add(button)
        Next
        Dim sendReceive As New Button With {.Text = "Send/Receive", .AutoSize = True}
        ' Send/Receive moves the message files waiting in the mailbox's drop directories into
        ' Inbox and Sent Items, then redraws; Outlook instead exchanges mail with its servers.
        AddHandler sendReceive.Click, Sub(s, e)
                                          MailboxLoader.SendReceive(app, mailboxDir)
                                          RefreshAll()
                                      End Sub
        toolbar.Controls.Add(sendReceive)
        folderTree.BeginUpdate()
        folderTree.Nodes.Clear()
        AddFolders(folderTree.Nodes, app.GetNamespace("MAPI").Folders, current)
        folderTree.ExpandAll()
        folderTree.EndUpdate()
        ShowFolder(current)
    End Sub

    Private Sub AddFolders(ByVal nodes As TreeNodeCollection, ByVal folders As Outlook.Folders, ByVal current As Outlook.MAPIFolder)
        For Each folder As Outlook.MAPIFolder In folders
            Dim node As TreeNode = nodes.Add(folder.Name)
            node.Tag = folder
            If folder Is current Then folderTree.SelectedNode = node
            AddFolders(node.Nodes, folder.Folders, current)
        Next
    End Sub

    Private Sub RunCommand(ByVal command As Office.CommandBarButton)
        command.Execute()
        RefreshAll()
    End Sub

    Private Sub ShowFolder(ByVal folder As Outlook.MAPIFolder)
        If folder IsNot Explorer.CurrentFolder Then Explorer.CurrentFolder = folder
        If folder Is Nothing Then Return
        Text = folder.Name & " - Outlook"
        itemList.BeginUpdate()
        itemList.Items.Clear()
        For Each item As Object In folder.Items
            Dim row As ListViewItem
            If TypeOf item Is Outlook.MailItem Then
                Dim mail As Outlook.MailItem = CType(item, Outlook.MailItem)
                row = New ListViewItem(New String() {mail.SenderName, mail.Subject, mail.SentOn.ToString("g")})
            Else
                Dim report As Outlook.ReportItem = CType(item, Outlook.ReportItem)
                row = New ListViewItem(New String() {"", report.Subject, report.CreationTime.ToString("g")})
            End If
            row.Tag = item
            itemList.Items.Add(row)
        Next
        itemList.EndUpdate()
    End Sub

    Private Sub SelectItems(ByVal sender As Object, ByVal e As EventArgs)
        Explorer.ClearSelection()
        For Each row As ListViewItem In itemList.SelectedItems
            Explorer.AddToSelection(row.Tag)
        Next
    End Sub

    Private Sub ShutDown(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        Dim custom As Array = New Object() {}
        addIn.OnBeginShutdown(custom)
        addIn.OnDisconnection(ext_DisconnectMode.ext_dm_HostShutdown, custom)
    End Sub
End Class
