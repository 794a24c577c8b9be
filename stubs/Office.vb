' Stand-in for the Office command bars (Microsoft.Office.Core): an explorer's bars by name, their
' buttons, found by tag, added and deleted, and the button's Click event, which Execute raises.
Imports System.Collections.Generic

Namespace Microsoft.Office.Core
    ''' <summary>
    ''' Keeps named bars and their buttons in plain lists; tests find a button by its tag and call
    ''' Execute to raise its Click.
    ''' </summary>
    Public Enum MsoControlType
        msoControlButton = 1
    End Enum

    Public Enum MsoButtonStyle
        msoButtonIconAndCaption = 3
    End Enum

    Public Class CommandBars
        Private ReadOnly bars As New List(Of CommandBar)

        Default Public ReadOnly Property Item(ByVal Index As Object) As CommandBar
            Get
                If TypeOf Index Is String Then
                    Dim bar As CommandBar = bars.Find(Function(b) String.Equals(b.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                    If bar Is Nothing Then Throw New ArgumentException("No command bar named " & CStr(Index))
                    Return bar
                End If
                Return bars(CInt(Index) - 1)
            End Get
        End Property

        Friend Sub Add(ByVal Name As String)
            bars.Add(New CommandBar(Name))
        End Sub
    End Class

    Public Class CommandBar
        Friend Sub New(ByVal name As String)
            Me.Name = name
            Controls = New CommandBarControls()
        End Sub

        Public ReadOnly Property Name As String
        Public ReadOnly Property Controls As CommandBarControls

        Public Function FindControl(Optional ByVal Tag As Object = Nothing) As CommandBarButton
            For Each button As CommandBarButton In Controls
                If Equals(button.Tag, Tag) Then Return button
            Next
            Return Nothing
        End Function
    End Class

    Public Class CommandBarControls
        Implements IEnumerable
        Friend ReadOnly list As New List(Of CommandBarButton)

        ''' <summary>
        ''' Temporary is ignored here and any type but a button throws, whereas Office also adds
        ''' other control types and removes temporary controls when the application closes.
        ''' </summary>
        Public Function Add(Optional ByVal Type As MsoControlType = MsoControlType.msoControlButton, Optional ByVal Temporary As Boolean = False) As CommandBarButton
            If Type <> MsoControlType.msoControlButton Then Throw New NotSupportedException("Only buttons can be added.")
            Dim button As New CommandBarButton(Me)
            list.Add(button)
            Return button
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return list.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Integer) As CommandBarButton
            Get
                Return list(Index - 1)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return list.ToArray().GetEnumerator()
        End Function
    End Class

    Public Class CommandBarButton
        Private owner As CommandBarControls

        Friend Sub New(ByVal owner As CommandBarControls)
            Me.owner = owner
        End Sub

        Public Event Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean)

        Public Property Caption As String = ""
        Public Property FaceId As Integer
        Public Property Style As MsoButtonStyle
        Public Property TooltipText As String = ""
        Public Property BeginGroup As Boolean
        Public Property Tag As String = ""
        Public Property OnAction As String = ""
        Public Property Visible As Boolean = True

        Public Sub Delete()
            If owner Is Nothing Then Throw New InvalidOperationException("The control has been deleted.")
            owner.list.Remove(Me)
            owner = Nothing
        End Sub

        Public Sub Execute()
            Dim cancel As Boolean = False
            RaiseEvent Click(Me, cancel)
        End Sub
    End Class
End Namespace
