Imports System.IO
Imports Outlook = Microsoft.Office.Interop.Outlook

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>A stand-in Outlook session over a new folder of messages, with the add-in loaded.</summary>
Friend Class Session
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Public ReadOnly Application As Outlook.Application
    Public ReadOnly AddIn As Extensibility.IDTExtensibility2

    ''' <summary>Each message is "subject:attachment,attachment".</summary>
    Public Sub New(ParamArray messages() As String)
        For Each message As String In messages
            Dim parts() As String = message.Split(":"c)
            Directory.CreateDirectory(Path.Combine(Folder, parts(0)))
            For Each name As String In parts(1).Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
                File.WriteAllText(Path.Combine(Folder, parts(0), name), "contenido de " & name)
            Next
        Next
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

    Public Function Item(index As Integer) As Outlook.MailItem
        Return Explorer.CurrentFolder.Items(index)
    End Function

    Public Sub [Select](ParamArray indices() As Integer)
        Explorer.ClearSelection()
        For Each index As Integer In indices
            Explorer.AddToSelection(Item(index))
        Next
    End Sub
End Class
