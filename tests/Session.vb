Imports System.IO
Imports Outlook = Microsoft.Office.Interop.Outlook

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A stand-in Outlook session over a new folder of messages, with the add-in loaded and the capture
''' application's store in Home.
''' </summary>
Friend Class Session
    Implements IDisposable
    ''' <summary>
    ''' Each session gets a new random folder under the temp path, and Home sits inside it, so
    ''' Dispose removes the store along with the messages.
    ''' </summary>
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Public ReadOnly Home As String = Path.Combine(Folder, "DigiGen")
    Public ReadOnly Application As Outlook.Application
    Public ReadOnly AddIn As Extensibility.IDTExtensibility2

    ''' <summary>Each message is "subject:attachment,attachment"; a name ending in / is an embedded object.</summary>
    Public Sub New(ParamArray messages() As String)
        ' This must be set before the add-in loads so the stub's Home resolves here. The variable
        ' is process-wide, which is why test parallelization is disabled for the assembly.
        Environment.SetEnvironmentVariable("DIGIGEN_HOME", Home)
        For Each message As String In messages
            Dim parts() As String = message.Split(":"c)
            Directory.CreateDirectory(Path.Combine(Folder, parts(0)))
            ' parts(1) holds the attachment names; "Beta:" leaves an empty string, which
            ' RemoveEmptyEntries turns into a message with no attachments.
            For Each name As String In parts(1).Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
                If name.EndsWith("/") Then
                    Directory.CreateDirectory(Path.Combine(Folder, parts(0), name))
                Else
                    ' Each file holds "contenido de " plus its name, so tests can check that a
                    ' copy kept its content.
                    File.WriteAllText(Path.Combine(Folder, parts(0), name), "contenido de " & name)
                End If
            Next
        Next
        ' The stub reads the subfolders in ordinal order, so item numbers follow the sorted
        ' subjects rather than the order given here.
        Application = New Outlook.Application(Folder)
        AddIn = CreateObject("DigiGenAddInToOutlook.Connect")
        Dim custom As Array = New Object() {}
        AddIn.OnConnection(Application, Extensibility.ext_ConnectMode.ext_cm_Startup, AddIn, custom)
        AddIn.OnStartupComplete(custom)
    End Sub

    Public ReadOnly Property Explorer As Outlook.Explorer
        Get
            Return Application.ActiveExplorer
        End Get
    End Property

    ''' <summary>
    ''' The index is 1-based, as in Outlook's collections.
    ''' </summary>
    Public Function Item(index As Integer) As Outlook.MailItem
        Return Explorer.CurrentFolder.Items(index)
    End Function

    Public Sub [Select](ParamArray indices() As Integer)
        ' The old selection is replaced rather than added to.
        Explorer.ClearSelection()
        For Each index As Integer In indices
            Explorer.AddToSelection(Item(index))
        Next
    End Sub

    ''' <summary>The file names in one of the store's folders, or Nothing when it is missing.</summary>
    Public Function Stored(folderName As String) As String()
        Dim storeFolder As String = Path.Combine(Home, folderName)
        ' Nothing, rather than an empty array, lets tests tell a folder that was never created
        ' from an empty one.
        If Not Directory.Exists(storeFolder) Then Return Nothing
        Return Directory.GetFiles(storeFolder).Select(Function(name) Path.GetFileName(name)).OrderBy(Function(name) name, StringComparer.Ordinal).ToArray()
    End Function

    Public Shared Function SelectionForm() As FrmSeleMail
        ' Gives Nothing when no selection form is open, and throws if more than one is.
        Return Windows.Forms.Application.OpenForms.OfType(Of FrmSeleMail)().SingleOrDefault()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The forms are copied into an array first, because closing a form removes it from
        ' OpenForms during the loop.
        For Each form As Form In Windows.Forms.Application.OpenForms.Cast(Of Form)().ToArray()
            form.Close()
        Next
        Directory.Delete(Folder, True)
    End Sub
End Class

''' <summary>Answers the modal dialogs that open while it lives, in order, and keeps their captions.</summary>
Friend Class Dialogs
    Implements IDisposable
    Public ReadOnly Captions As New List(Of String)
    Private ReadOnly answers As Queue(Of DialogResult)
    ''' <summary>
    ''' The timer ticks only while messages are pumped, such as inside the modal loop of a message
    ''' box, so it answers boxes that would otherwise block the test.
    ''' </summary>
    Private WithEvents Timer As New Timer With {.Interval = 50, .Enabled = True}

    Public Sub New(ParamArray answers() As DialogResult)
        Me.answers = New Queue(Of DialogResult)(answers)
    End Sub

    Private Sub Answer() Handles Timer.Tick
        For Each form As Form In Windows.Forms.Application.OpenForms
            ' Answers one box per tick, recording its caption. Setting DialogResult closes a modal
            ' form, and once the queue runs out the answer is OK.
            If form.Modal AndAlso form.DialogResult = DialogResult.None Then
                Captions.Add(form.Text)
                form.DialogResult = If(answers.Count > 0, answers.Dequeue(), DialogResult.OK)
                Return
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Timer.Dispose()
    End Sub
End Class
