' Stand-in for ExpTreeLib's ExpTree, the shell folder tree control (a Windows shell library that
' can't be had here): a tree of the file system's directories whose root is "Desktop", each
' node's subdirectories listed when it opens.
Imports System.IO
Imports System.Windows.Forms

Namespace ExpTreeLib
    Public Class CShItem
        Public Sub New(ByVal path As String, ByVal isFileSystem As Boolean)
            Me.Path = path
            Me.IsFileSystem = isFileSystem
        End Sub

        Public ReadOnly Property Path As String
        Public ReadOnly Property IsFileSystem As Boolean
    End Class

    Public Class ExpTree
        Inherits UserControl

        Public Enum StartDir
            Desktop = 0
        End Enum

        Public Event ExpTreeNodeSelected(ByVal SelPath As String, ByVal Item As CShItem)

        Private WithEvents tv As New TreeView
        ' Mono's TreeView forgets its selected node while its window is closed; the tree keeps the item.
        Private selected As CShItem

        Public Sub New()
            tv.Dock = DockStyle.Fill
            tv.HideSelection = False
            Controls.Add(tv)
            RefreshTree()
        End Sub

        ''' <summary>
        ''' The value is stored but never read, so the root is always Desktop, whereas ExpTree roots
        ''' its tree at the folder this property names.
        ''' </summary>
        Public Property StartUpDirectory As StartDir

        Public Property ShowRootLines As Boolean
            Get
                Return tv.ShowRootLines
            End Get
            Set(ByVal value As Boolean)
                tv.ShowRootLines = value
            End Set
        End Property

        Public ReadOnly Property SelectedItem As CShItem
            Get
                Return selected
            End Get
        End Property

        Private Function NewNode(ByVal text As String, ByVal item As CShItem) As TreeNode
            Dim node As New TreeNode(text)
            node.Tag = item
            node.Nodes.Add("")
            Return node
        End Function

        Private Sub Fill(ByVal node As TreeNode)
            node.Nodes.Clear()
            Dim item As CShItem = CType(node.Tag, CShItem)
            Dim dirs As New List(Of String)
            ' Desktop's children here are only the current directory's drive root and the user
            ' profile, not the shell Desktop's own contents such as the computer and network
            ' folders.
            If node.Parent Is Nothing Then
                dirs.Add(Path.GetPathRoot(Environment.CurrentDirectory))
                dirs.Add(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile))
            Else
                Try
                    dirs.AddRange(Directory.GetDirectories(item.Path))
                    dirs.Sort()
                Catch
                End Try
            End If
            For Each d As String In dirs
                Dim name As String = Path.GetFileName(d.TrimEnd(Path.DirectorySeparatorChar))
                If name = "" OrElse node.Parent Is Nothing Then name = d
                node.Nodes.Add(NewNode(name, New CShItem(d, True)))
            Next
        End Sub

        Private Sub tv_BeforeExpand(ByVal sender As Object, ByVal e As TreeViewCancelEventArgs) Handles tv.BeforeExpand
            Fill(e.Node)
        End Sub

        Private Sub tv_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles tv.AfterSelect
            Dim item As CShItem = CType(e.Node.Tag, CShItem)
            selected = item
            RaiseEvent ExpTreeNodeSelected(item.Path, item)
        End Sub

        ''' <summary>Opens the tree down to a directory (a path or a CShItem) and selects it.</summary>
        Public Sub ExpandANode(ByVal target As Object)
            Dim wanted As String = If(TypeOf target Is CShItem, CType(target, CShItem).Path, CStr(target))
            wanted = Path.GetFullPath(wanted.Replace("\"c, Path.DirectorySeparatorChar)).TrimEnd(Path.DirectorySeparatorChar)
            Dim node As TreeNode = tv.Nodes(0)
            Do
                node.Expand()
                Dim best As TreeNode = Nothing
                For Each child As TreeNode In node.Nodes
                    Dim p As String = CType(child.Tag, CShItem).Path.TrimEnd(Path.DirectorySeparatorChar)
                    If String.Equals(p, wanted, StringComparison.OrdinalIgnoreCase) Then
                        tv.SelectedNode = child
                        Exit Sub
                    End If
                    If wanted.StartsWith(p & Path.DirectorySeparatorChar, StringComparison.OrdinalIgnoreCase) OrElse p = "" Then
                        If best Is Nothing OrElse p.Length > CType(best.Tag, CShItem).Path.Length Then best = child
                    End If
                Next
                If best Is Nothing Then Exit Sub
                node = best
            Loop
        End Sub

        ''' <summary>Lists the directories anew, keeping the selected one selected where it still exists.</summary>
        Public Sub RefreshTree(Optional ByVal root As CShItem = Nothing)
            Dim kept As CShItem = selected
            tv.Nodes.Clear()
            selected = Nothing
            Dim desktop As TreeNode = NewNode("Desktop", New CShItem("Desktop", False))
            tv.Nodes.Add(desktop)
            Fill(desktop)
            desktop.Expand()
            If kept IsNot Nothing AndAlso kept.Path <> "Desktop" AndAlso Directory.Exists(kept.Path) Then
                ExpandANode(kept)
            End If
        End Sub
    End Class
End Namespace
