' Stand-in for Microsoft Outlook's object model (Microsoft.Office.Interop.Outlook). Outlook is the
' host program and is not on these machines: this plain replacement holds only the members that the
' add-in and the stand-in host call, over a folder of messages on disk. Each subfolder is one mail
' item, whose Subject is the subfolder's name and whose attachments are its files, in name order.
' A folder inside it is an embedded object attachment, whose file name Outlook can't give.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text

Namespace Microsoft.Office.Interop.Outlook

    Public Enum OlSaveAsType
        olTXT = 0
        olMSG = 3
    End Enum

    Public Enum OlInspectorClose
        olDiscard = 1
    End Enum

    Public Class Application
        Private Shared running As Application
        Private ReadOnly explorer As Explorer
        Private ReadOnly inspectorList As Inspectors

        ''' <summary>Attaches to the running session, as Outlook's single instance does.</summary>
        Public Sub New()
            If running Is Nothing Then Throw New COMException("Outlook is not running")
            explorer = running.explorer
            inspectorList = running.inspectorList
        End Sub

        ''' <summary>Starts a session over a folder of messages and makes it the running one.</summary>
        Public Sub New(ByVal folder As String)
            inspectorList = New Inspectors
            Dim mailFolder As New MAPIFolder
            For Each messageFolder As String In Directory.GetDirectories(folder).OrderBy(Function(name) name, StringComparer.Ordinal)
                mailFolder.Items.List.Add(New MailItem(messageFolder, inspectorList))
            Next
            explorer = New Explorer(mailFolder)
            running = Me
        End Sub

        Public Function ActiveExplorer() As Explorer
            Return explorer
        End Function

        Public ReadOnly Property Inspectors As Inspectors
            Get
                Return inspectorList
            End Get
        End Property
    End Class

    ''' <summary>A 1-based collection, as Outlook's collections are.</summary>
    Public Class OneBasedCollection(Of T)
        Implements IEnumerable
        Friend ReadOnly List As New List(Of T)

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Integer) As T
            Get
                Return List(Index - 1)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.GetEnumerator()
        End Function
    End Class

    Public Class Items
        Inherits OneBasedCollection(Of MailItem)
    End Class

    Public Class Selection
        Inherits OneBasedCollection(Of MailItem)
    End Class

    Public Class Attachments
        Inherits OneBasedCollection(Of Attachment)
    End Class

    Public Class MAPIFolder
        Friend Explorer As Explorer
        Public ReadOnly Property Items As New Items

        Public Function GetExplorer() As Explorer
            Return Explorer
        End Function
    End Class

    Public Class Explorer
        Public ReadOnly Property CommandBars As New Microsoft.Office.Core.CommandBars
        Public ReadOnly Property CurrentFolder As MAPIFolder
        Public ReadOnly Property Selection As New Selection

        Friend Sub New(ByVal folder As MAPIFolder)
            CurrentFolder = folder
            folder.Explorer = Me
        End Sub

        Public Sub AddToSelection(ByVal Item As MailItem)
            If Not Selection.List.Contains(Item) Then Selection.List.Add(Item)
        End Sub

        Public Sub ClearSelection()
            Selection.List.Clear()
        End Sub
    End Class

    Public Class Attachment
        Private ReadOnly source As String

        Friend Sub New(ByVal file As String)
            source = file
        End Sub

        Public ReadOnly Property FileName As String
            Get
                If Directory.Exists(source) Then Throw New COMException("An embedded object has no file name.")
                Return Path.GetFileName(source)
            End Get
        End Property

        Public ReadOnly Property DisplayName As String
            Get
                Return Path.GetFileName(source)
            End Get
        End Property

        Public Sub SaveAsFile(ByVal Path As String)
            File.Copy(source, Path, True)
        End Sub
    End Class

    Public Interface ItemEvents_10_Event
        Event Open(ByRef Cancel As Boolean)
        Event Close(ByRef Cancel As Boolean)
    End Interface

    Public Class MailItem
        Implements ItemEvents_10_Event
        Private ReadOnly inspectorList As Inspectors
        Private openInspector As Inspector
        Public ReadOnly Property Subject As String
        Public ReadOnly Property Attachments As New Attachments
        Public Event Open(ByRef Cancel As Boolean) Implements ItemEvents_10_Event.Open
        Private Event ItemClose(ByRef Cancel As Boolean) Implements ItemEvents_10_Event.Close

        Friend Sub New(ByVal folder As String, ByVal inspectors As Inspectors)
            inspectorList = inspectors
            Subject = Path.GetFileName(folder)
            For Each file As String In Directory.GetFileSystemEntries(folder).OrderBy(Function(name) name, StringComparer.Ordinal)
                Attachments.List.Add(New Attachment(file))
            Next
        End Sub

        ''' <summary>The inspector that shows the item, or Nothing while it is closed.</summary>
        Public ReadOnly Property GetInspector As Inspector
            Get
                Return openInspector
            End Get
        End Property

        ''' <summary>Opens the item: NewInspector, then Open; Cancel keeps it closed.</summary>
        Public Sub Display()
            If openInspector IsNot Nothing Then Return
            Dim inspector As New Inspector(Me)
            Host.Raise(Sub() inspectorList.OnNewInspector(inspector))
            Dim cancel As Boolean
            Host.Raise(Sub() RaiseEvent Open(cancel))
            If Not cancel Then openInspector = inspector
        End Sub

        ''' <summary>Closes the item: its Close (Cancel keeps it open), then the inspector's Close.</summary>
        Public Sub Close(ByVal SaveMode As OlInspectorClose)
            If openInspector Is Nothing Then Return
            Dim cancel As Boolean
            Host.Raise(Sub() RaiseEvent ItemClose(cancel))
            If cancel Then Return
            Dim inspector As Inspector = openInspector
            openInspector = Nothing
            Host.Raise(AddressOf inspector.OnClose)
        End Sub

        ''' <summary>
        ''' Writes the subject and the attachments' names. Outlook's binary formats are not
        ''' reproduced: any format but olTXT gets the same text under a line naming that format.
        ''' </summary>
        Public Sub SaveAs(ByVal Path As String, Optional ByVal Type As Object = OlSaveAsType.olMSG)
            Dim text As New StringBuilder
            Dim format As OlSaveAsType = CType(Type, OlSaveAsType)
            If format <> OlSaveAsType.olTXT Then text.AppendLine("Format: " & format.ToString())
            text.AppendLine("Subject: " & Subject)
            For Each attachment As Attachment In Attachments
                text.AppendLine("Attachment: " & attachment.DisplayName)
            Next
            File.WriteAllText(Path, text.ToString())
        End Sub
    End Class

    Public Class Inspector
        Public ReadOnly Property CurrentItem As Object
        Public ReadOnly Property CommandBars As New Microsoft.Office.Core.CommandBars
        Public Event Close()

        Friend Sub New(ByVal item As Object)
            CurrentItem = item
        End Sub

        Friend Sub OnClose()
            RaiseEvent Close()
        End Sub
    End Class

    Public Class Inspectors
        Public Event NewInspector(ByVal Inspector As Inspector)

        Friend Sub OnNewInspector(ByVal inspector As Inspector)
            RaiseEvent NewInspector(inspector)
        End Sub
    End Class
End Namespace

Friend Module Host
    ''' <summary>
    ''' Runs an add-in's event handler. What the handler lets out goes to standard error and no
    ''' further, since Outlook only gets a COM error code back.
    ''' </summary>
    Friend Sub Raise(ByVal handler As Action)
        Try
            handler()
        Catch ex As Exception
            Console.Error.WriteLine(ex)
        End Try
    End Sub
End Module
