' Stand-in for Office's command bars (Microsoft.Office.Core), which are not on these machines:
' only the members that the add-in and the stand-in host call, with Office's enum values.
Namespace Microsoft.Office.Core

    Public Enum MsoBarPosition
        msoBarTop = 1
    End Enum

    Public Enum MsoControlType
        msoControlButton = 1
    End Enum

    Public Enum MsoButtonStyle
        msoButtonIconAndCaption = 3
    End Enum

    Public Class CommandBars
        Implements IEnumerable
        Private ReadOnly bars As New List(Of CommandBar)

        ''' <summary>A bar by its name.</summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As CommandBar
            Get
                ' Only names are looked up in this stub: an Integer Index is turned to text and
                ' matched as a bar's name, whereas Office also takes a number and picks the bar at
                ' that 1-based position.
                Dim bar As CommandBar = bars.Find(Function(b) b.Name = CStr(Index))
                If bar Is Nothing Then Throw New ArgumentException("No command bar named " & CStr(Index))
                Return bar
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return bars.Count
            End Get
        End Property

        ''' <summary>
        ''' Position, MenuBar and Temporary are ignored here, whereas Office docks the bar where
        ''' Position says.
        ''' </summary>
        Public Function Add(Optional ByVal Name As Object = Nothing, Optional ByVal Position As Object = Nothing, Optional ByVal MenuBar As Object = Nothing, Optional ByVal Temporary As Object = Nothing) As CommandBar
            Dim bar As New CommandBar(Me, CStr(Name))
            bars.Add(bar)
            Return bar
        End Function

        Friend Sub Remove(ByVal bar As CommandBar)
            bars.Remove(bar)
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return bars.GetEnumerator()
        End Function
    End Class

    Public Class CommandBar
        Private ReadOnly owner As CommandBars
        Public ReadOnly Property Name As String
        Public Property Visible As Boolean
        Public ReadOnly Property Controls As New CommandBarControls

        Friend Sub New(ByVal bars As CommandBars, ByVal barName As String)
            owner = bars
            Name = barName
        End Sub

        Public Sub Delete()
            owner.Remove(Me)
        End Sub
    End Class

    Public Class CommandBarControls
        Inherits Microsoft.Office.Interop.Outlook.OneBasedCollection(Of CommandBarButton)

        ''' <summary>Adds a control; this stand-in makes buttons only.</summary>
        Public Function Add(Optional ByVal Type As Object = Nothing, Optional ByVal Id As Object = Nothing, Optional ByVal Parameter As Object = Nothing, Optional ByVal Before As Object = Nothing, Optional ByVal Temporary As Object = Nothing) As CommandBarButton
            Dim button As New CommandBarButton
            List.Add(button)
            Return button
        End Function
    End Class

    Public Class CommandBarButton
        Public Property Caption As String
        Public Property DescriptionText As String
        Public Property Tag As String
        Public Property Style As MsoButtonStyle
        Public Property Picture As stdole.IPictureDisp
        Public Property Mask As stdole.IPictureDisp
        Public Event Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean)

        ''' <summary>Does what a click on the button does: raises Click.</summary>
        Public Sub Execute()
            Dim cancel As Boolean
            Host.Raise(Sub() RaiseEvent Click(Me, cancel))
        End Sub
    End Class
End Namespace
