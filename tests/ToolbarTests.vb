Imports Microsoft.Office.Core

''' <summary>
''' Tests that a session's explorer gets a bar named DigiGenBar with two buttons, and that
''' displaying a message gives its window the same bar, which goes away once that window is
''' discarded.
''' </summary>
Public Class ToolbarTests
    Private Shared Function Captions(bar As CommandBar) As String
        ' Joins each button's caption and description text, such as "DigiGen=1|Guardar
        ' mensajes=1", so one assertion checks the whole bar in order.
        Return String.Join("|", From button As CommandBarButton In bar.Controls Select button.Caption & "=" & button.DescriptionText)
    End Function

    <Fact>
    Public Sub LoadingPutsTheBarOnTheExplorer()
        Using session As New Session("Alfa:a.txt")
            Assert.Equal("DigiGen=-1|Guardar mensajes=-1", Captions(session.Explorer.CommandBars("DigiGenBar")))
        End Using
    End Sub

    <Fact>
    Public Sub OpeningAMessagePutsTheBarOnItsWindowAndClosingTakesItAway()
        Using session As New Session("Alfa:a.txt", "Beta:b.txt")
            session.Item(1).Display()
            session.Item(2).Display()
            Dim inspector = session.Item(2).GetInspector
            Assert.Equal("DigiGen=1|Guardar mensajes=1", Captions(inspector.CommandBars("DigiGenBar")))
            session.Item(2).Close(Microsoft.Office.Interop.Outlook.OlInspectorClose.olDiscard)
            Assert.Null(session.Item(2).GetInspector)
            ' The inspector fetched before closing stays usable here and must show no bars left.
            Assert.Equal(0, inspector.CommandBars.Count)
        End Using
    End Sub
End Class
