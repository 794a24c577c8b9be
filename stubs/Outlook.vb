' Stand-in for the Outlook object model (Microsoft.Office.Interop.Outlook) on an in-memory
' mailbox: stores and their folders, mail and report items with recipients and attachments, the
' explorer's current folder, selection and command bars, and the Items.ItemAdd event.
Imports System.Collections.Generic
Imports System.IO
Imports System.Linq
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Core

Namespace Microsoft.Office.Interop.Outlook
    ''' <summary>
    ''' Folders, items and the namespace are tied together by parent references. A folder walks its
    ''' parents up to the namespace, which issues entry ids and finds default folders by name inside
    ''' the first store. Moving or deleting an item or folder only changes which list holds it and
    ''' what its parent is. Removing something from inside Deleted Items leaves it with no parent at
    ''' all.
    ''' </summary>
    Public Enum OlDefaultFolders
        olFolderDeletedItems = 3
        olFolderSentMail = 5
        olFolderInbox = 6
        olFolderDrafts = 16
    End Enum

    Public Enum OlItemType
        olMailItem = 0
        olPostItem = 6
    End Enum

    Public Enum OlSaveAsType
        olTXT = 0
        olMSG = 3
    End Enum

    Public Class Application
        Private ReadOnly theNamespace As New [NameSpace]()
        Private ReadOnly theExplorer As New Explorer()

        ''' <summary>
        ''' The version is fixed here, where Outlook reports the version actually installed.
        ''' </summary>
        Public ReadOnly Property Version As String = "12.0.0.0"

        Public Function GetNamespace(ByVal Type As String) As [NameSpace]
            If Not String.Equals(Type, "MAPI", StringComparison.OrdinalIgnoreCase) Then Throw New COMException("Unknown namespace type " & Type)
            Return theNamespace
        End Function

        Public Function ActiveExplorer() As Explorer
            Return theExplorer
        End Function

        Public Function CreateItem(ByVal ItemType As OlItemType) As Object
            ' Other item types throw here, while Outlook's CreateItem creates any item type.
            If ItemType <> OlItemType.olMailItem Then Throw New NotSupportedException("Only mail items can be created.")
            Return New MailItem()
        End Function
    End Class

    Public Class Explorer
        Private folder As MAPIFolder

        Friend Sub New()
            CommandBars.Add("Standard")
        End Sub

        Public ReadOnly Property CommandBars As New CommandBars()
        Public ReadOnly Property Selection As New Selection()

        Public Property CurrentFolder As MAPIFolder
            Get
                Return folder
            End Get
            Set(ByVal value As MAPIFolder)
                folder = value
                Selection.list.Clear()
            End Set
        End Property

        Public Sub ClearSelection()
            Selection.list.Clear()
        End Sub

        Public Sub AddToSelection(ByVal Item As Object)
            If folder Is Nothing OrElse CType(Item, MailboxItem).Parent IsNot folder Then Throw New COMException("The item is not in the current folder.")
            If Not Selection.list.Contains(Item) Then Selection.list.Add(Item)
        End Sub
    End Class

    Public MustInherit Class OneBasedList(Of T)
        Implements IEnumerable
        Friend ReadOnly list As New List(Of T)

        Public ReadOnly Property Count As Integer
            Get
                Return list.Count
            End Get
        End Property

        Protected Function ItemAt(ByVal Index As Object) As T
            Return list(CInt(Index) - 1)
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return list.ToArray().GetEnumerator()
        End Function
    End Class

    Public Class Selection
        Inherits OneBasedList(Of Object)

        Default Public ReadOnly Property Item(ByVal Index As Object) As Object
            Get
                Return ItemAt(Index)
            End Get
        End Property
    End Class

    Public Class [NameSpace]
        Private ReadOnly issued As New HashSet(Of String)

        Friend Sub New()
            Folders = New Folders(Me)
        End Sub

        Public ReadOnly Property Folders As Folders
        Public Property CurrentUser As Recipient

        Public Function GetDefaultFolder(ByVal FolderType As OlDefaultFolders) As MAPIFolder
            If Folders.Count = 0 Then Throw New COMException("There is no mailbox.")
            ' Default folders are found here by their English names under the first store, so a
            ' renamed or missing folder throws, and so does any other folder type. Outlook tracks
            ' its default folders independently of their names and supports many more types.
            Select Case FolderType
                Case OlDefaultFolders.olFolderInbox : Return Folders(1).Folders("Inbox")
                Case OlDefaultFolders.olFolderSentMail : Return Folders(1).Folders("Sent Items")
                Case OlDefaultFolders.olFolderDeletedItems : Return Folders(1).Folders("Deleted Items")
                Case OlDefaultFolders.olFolderDrafts : Return Folders(1).Folders("Drafts")
            End Select
            Throw New ArgumentException("Unknown default folder " & FolderType.ToString())
        End Function

        ''' <summary>
        ''' EntryIDStore is ignored and every store is searched, whereas Outlook uses it to open the
        ''' store it names.
        ''' </summary>
        Public Function GetFolderFromID(ByVal EntryIDFolder As String, Optional ByVal EntryIDStore As Object = Nothing) As MAPIFolder
            Dim found As MAPIFolder = Find(Folders, EntryIDFolder)
            If found Is Nothing Then Throw New COMException("The operation failed. An object could not be found.")
            Return found
        End Function

        Private Shared Function Find(ByVal list As Folders, ByVal id As String) As MAPIFolder
            For Each folder As MAPIFolder In list.list
                If folder.EntryID = id Then Return folder
                Dim inside As MAPIFolder = Find(folder.Folders, id)
                If inside IsNot Nothing Then Return inside
            Next
            Return Nothing
        End Function

        ' A folder's id is the hash of the path it was created at, so a mailbox loaded again
        ' gets the same ids; a path used before gets a numbered one.
        Friend Function NewEntryID(ByVal path As String) As String
            Dim id As String
            Using md5 = System.Security.Cryptography.MD5.Create()
                id = BitConverter.ToString(md5.ComputeHash(System.Text.Encoding.UTF8.GetBytes(path.ToUpperInvariant()))).Replace("-", "")
            End Using
            Dim result As String = id
            Dim n As Integer = 1
            Do While Not issued.Add(result)
                n += 1
                result = id & n.ToString()
            Loop
            Return result
        End Function
    End Class

    Public Class Folders
        Inherits OneBasedList(Of MAPIFolder)
        Private ReadOnly owner As Object

        Friend Sub New(ByVal owner As Object)
            Me.owner = owner
        End Sub

        Default Public ReadOnly Property Item(ByVal Index As Object) As MAPIFolder
            Get
                If TypeOf Index Is String Then
                    Dim found As MAPIFolder = Named(CStr(Index))
                    If found Is Nothing Then Throw New COMException("The attempted operation failed. An object could not be found.")
                    Return found
                End If
                Return ItemAt(Index)
            End Get
        End Property

        Private Function Named(ByVal name As String) As MAPIFolder
            Return list.Find(Function(f) String.Equals(f.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Function Add(ByVal Name As String) As MAPIFolder
            If Named(Name) IsNot Nothing Then Throw New COMException("Cannot create the folder: a folder named " & Name & " already exists.")
            Dim folder As New MAPIFolder(Name, owner)
            list.Add(folder)
            Return folder
        End Function

        Public Sub Remove(ByVal Index As Integer)
            Dim folder As MAPIFolder = list(Index - 1)
            list.RemoveAt(Index - 1)
            folder.parentObject = Nothing
        End Sub
    End Class

    Public Class MAPIFolder
        Friend parentObject As Object

        Friend Sub New(ByVal name As String, ByVal parent As Object)
            Me.Name = name
            parentObject = parent
            Items = New Items(Me)
            Folders = New Folders(Me)
            EntryID = Session.NewEntryID(FolderPath)
        End Sub

        Public ReadOnly Property Name As String
        Public ReadOnly Property EntryID As String
        Public ReadOnly Property Items As Items
        Public ReadOnly Property Folders As Folders
        ''' <summary>
        ''' Every folder here reports mail, where Outlook gives each folder the type of item it
        ''' holds, such as contacts or tasks.
        ''' </summary>
        Public ReadOnly Property DefaultItemType As OlItemType = OlItemType.olMailItem

        Public ReadOnly Property Parent As Object
            Get
                Return parentObject
            End Get
        End Property

        Public ReadOnly Property FolderPath As String
            Get
                If TypeOf parentObject Is MAPIFolder Then Return CType(parentObject, MAPIFolder).FolderPath & "\" & Name
                Return "\\" & Name
            End Get
        End Property

        Friend ReadOnly Property Session As [NameSpace]
            Get
                Dim p As Object = parentObject
                Do While TypeOf p Is MAPIFolder
                    p = CType(p, MAPIFolder).parentObject
                Loop
                Return CType(p, [NameSpace])
            End Get
        End Property

        Friend Function IsIn(ByVal folder As MAPIFolder) As Boolean
            Dim p As Object = Me
            Do While TypeOf p Is MAPIFolder
                If p Is folder Then Return True
                p = CType(p, MAPIFolder).parentObject
            Loop
            Return False
        End Function

        ' Moves the folder into Deleted Items; a folder already there is deleted for good.
        Public Sub Delete()
            If parentObject Is Nothing Then Throw New COMException("The folder has been deleted.")
            Dim deleted As MAPIFolder = Session.GetDefaultFolder(OlDefaultFolders.olFolderDeletedItems)
            Dim owner As Folders = If(TypeOf parentObject Is MAPIFolder, CType(parentObject, MAPIFolder).Folders, CType(parentObject, [NameSpace]).Folders)
            Dim permanent As Boolean = IsIn(deleted)
            owner.list.Remove(Me)
            If permanent Then
                parentObject = Nothing
            Else
                deleted.Folders.list.Add(Me)
                parentObject = deleted
            End If
        End Sub
    End Class

    Public Class Items
        Inherits OneBasedList(Of Object)
        Private ReadOnly folder As MAPIFolder

        Friend Sub New(ByVal folder As MAPIFolder)
            Me.folder = folder
        End Sub

        Public Event ItemAdd(ByVal Item As Object)

        Default Public ReadOnly Property Item(ByVal Index As Object) As Object
            Get
                Return ItemAt(Index)
            End Get
        End Property

        ' Puts the item (a new mail item when none is given) into this folder, taking it out of
        ' the folder it was in, and raises ItemAdd.
        Public Function Add(Optional ByVal Item As Object = Nothing) As Object
            ' Outlook's Items.Add takes an item type and returns a new unsaved item, which raises
            ' ItemAdd only once it is saved. Here an existing item may be passed in, and ItemAdd
            ' fires at once.
            Dim entry As MailboxItem = If(Item Is Nothing, New MailItem(), CType(Item, MailboxItem))
            If entry.folder IsNot Nothing Then entry.folder.Items.list.Remove(entry)
            list.Add(entry)
            entry.folder = folder
            RaiseEvent ItemAdd(entry)
            Return entry
        End Function
    End Class

    Public MustInherit Class MailboxItem
        Friend folder As MAPIFolder

        Public Property Subject As String = ""
        Public Property Body As String = ""

        Public ReadOnly Property Parent As Object
            Get
                Return folder
            End Get
        End Property

        Public Function Move(ByVal DestFldr As MAPIFolder) As Object
            Return DestFldr.Items.Add(Me)
        End Function

        ' Moves the item into Deleted Items; an item already there is deleted for good.
        Public Sub Delete()
            If folder Is Nothing Then Return
            Dim deleted As MAPIFolder = folder.Session.GetDefaultFolder(OlDefaultFolders.olFolderDeletedItems)
            If folder.IsIn(deleted) Then
                folder.Items.list.Remove(Me)
                folder = Nothing
            Else
                Move(deleted)
            End If
        End Sub

        ' Every save type writes the same plain text: the headers, a blank line and the body.
        Public Sub SaveAs(ByVal Path As String, Optional ByVal Type As OlSaveAsType = OlSaveAsType.olMSG)
            ' Outlook's olMSG writes a binary message file, not text like this.
            File.WriteAllText(Path, Headers() & vbCrLf & Body)
        End Sub

        Protected MustOverride Function Headers() As String

        Protected Shared Function Stamp(ByVal time As Date) As String
            Return time.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
        End Function
    End Class

    Public Class MailItem
        Inherits MailboxItem

        Public Property SenderName As String = ""
        Public Property SentOn As Date
        Public ReadOnly Property Recipients As New Recipients()
        Public ReadOnly Property Attachments As New Attachments()

        Public ReadOnly Property [To] As String
            Get
                Return String.Join("; ", Recipients.list.Select(Function(r) r.Name))
            End Get
        End Property

        ' The copy goes into the same folder, as Outlook's does.
        Public Function Copy() As Object
            Dim twin As New MailItem With {.Subject = Subject, .Body = Body, .SenderName = SenderName, .SentOn = SentOn}
            twin.Recipients.list.AddRange(Recipients.list)
            twin.Attachments.list.AddRange(Attachments.list)
            If folder IsNot Nothing Then folder.Items.Add(twin)
            Return twin
        End Function

        Protected Overrides Function Headers() As String
            Dim text As String = "From: " & SenderName & vbCrLf & "To: " & [To] & vbCrLf & "Subject: " & Subject & vbCrLf & "Date: " & Stamp(SentOn) & vbCrLf
            For Each attached As Attachment In Attachments.list
                text &= "Attachment: " & attached.FileName & vbCrLf
            Next
            Return text
        End Function
    End Class

    Public Class ReportItem
        Inherits MailboxItem

        Public Property CreationTime As Date

        Public ReadOnly Property GetInspector As Inspector
            Get
                Return New Inspector(If(folder Is Nothing, Nothing, folder.Session))
            End Get
        End Property

        Protected Overrides Function Headers() As String
            Return "Class: Report" & vbCrLf & "Subject: " & Subject & vbCrLf & "Date: " & Stamp(CreationTime) & vbCrLf
        End Function
    End Class

    Public Class Inspector
        Friend Sub New(ByVal session As [NameSpace])
            Me.Session = session
        End Sub

        Public ReadOnly Property Session As [NameSpace]
    End Class

    Public Class Recipients
        Inherits OneBasedList(Of Recipient)

        Default Public ReadOnly Property Item(ByVal Index As Object) As Recipient
            Get
                Return ItemAt(Index)
            End Get
        End Property

        Public Function Add(ByVal Name As String) As Recipient
            Dim person As New Recipient(Name)
            list.Add(person)
            Return person
        End Function
    End Class

    Public Class Recipient
        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub

        Public ReadOnly Property Name As String
    End Class

    Public Class Attachments
        Inherits OneBasedList(Of Attachment)

        Default Public ReadOnly Property Item(ByVal Index As Object) As Attachment
            Get
                Return ItemAt(Index)
            End Get
        End Property

        Public Function Add(ByVal Source As String) As Attachment
            Dim attached As New Attachment(Path.GetFileName(Source), File.ReadAllBytes(Source))
            list.Add(attached)
            Return attached
        End Function

        Public Sub Remove(ByVal Index As Integer)
            list.RemoveAt(Index - 1)
        End Sub
    End Class

    Public Class Attachment
        Private ReadOnly data As Byte()

        Friend Sub New(ByVal fileName As String, ByVal data As Byte())
            Me.FileName = fileName
            Me.data = data
        End Sub

        Public ReadOnly Property FileName As String

        Public Sub SaveAsFile(ByVal Path As String)
            File.WriteAllBytes(Path, data)
        End Sub
    End Class
End Namespace
