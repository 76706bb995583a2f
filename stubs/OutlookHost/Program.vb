' Stand-in for Outlook the program, which is not on these machines. It does Outlook's part and no
' more: builds a session over a folder of messages (one subfolder per message, its files the
' attachments), loads the add-in by its ProgId through CreateObject, as Outlook does from its
' registry, and shows the main (explorer) window and a window for each opened message, with their
' command bars as toolbars.
Imports System.Windows.Forms
Imports Microsoft.Office.Core
Imports Outlook = Microsoft.Office.Interop.Outlook

Module Program
    <STAThread>
    Sub Main(ByVal args() As String)
        If args.Length <> 1 Then
            Console.Error.WriteLine("usage: mono OutlookHost.exe <folder of messages>")
            Environment.Exit(2)
        End If
        Dim app As New Outlook.Application(args(0))
        Dim addIn As Extensibility.IDTExtensibility2 = CType(CreateObject("DigiGenAddInToOutlook.Connect"), Extensibility.IDTExtensibility2)
        Dim custom As Array = New Object() {}
        addIn.OnConnection(app, Extensibility.ext_ConnectMode.ext_cm_Startup, addIn, custom)
        addIn.OnStartupComplete(custom)
        Dim window As Form = ExplorerWindow(app.ActiveExplorer)
        AddHandler window.FormClosed, Sub()
                                          addIn.OnBeginShutdown(custom)
                                          addIn.OnDisconnection(Extensibility.ext_DisconnectMode.ext_dm_HostShutdown, custom)
                                      End Sub
        System.Windows.Forms.Application.Run(window)
    End Sub

    ''' <summary>A window with the list first, then each command bar as a toolbar above it.</summary>
    Private Function Window(ByVal title As String, ByVal list As ListBox, ByVal bars As CommandBars) As Form
        Dim form As New Form With {.Text = title, .Width = 520, .Height = 360}
        list.Dock = DockStyle.Fill
        form.Controls.Add(list)
        For Each bar As CommandBar In bars
            Dim strip As New ToolStrip With {.Name = bar.Name, .Visible = bar.Visible}
            For Each button As CommandBarButton In bar.Controls
                Dim clicked As CommandBarButton = button
                strip.Items.Add(button.Caption, Nothing, Sub() clicked.Execute())
            Next
            form.Controls.Add(strip)
        Next
        Return form
    End Function

    Private Function ExplorerWindow(ByVal explorer As Outlook.Explorer) As Form
        Dim list As New ListBox With {.SelectionMode = SelectionMode.MultiExtended}
        For Each item As Outlook.MailItem In explorer.CurrentFolder.Items
            list.Items.Add(item.Subject)
        Next
        AddHandler list.SelectedIndexChanged, Sub()
                                                  explorer.ClearSelection()
                                                  For Each index As Integer In list.SelectedIndices
                                                      explorer.AddToSelection(explorer.CurrentFolder.Items(index + 1))
                                                  Next
                                              End Sub
        AddHandler list.DoubleClick, Sub()
                                         If list.SelectedIndex < 0 Then Return
                                         Dim item As Outlook.MailItem = explorer.CurrentFolder.Items(list.SelectedIndex + 1)
                                         item.Display()
                                         If item.GetInspector IsNot Nothing Then InspectorWindow(item).Show()
                                     End Sub
        Return Window("Outlook - Bandeja de entrada", list, explorer.CommandBars)
    End Function

    Private Function InspectorWindow(ByVal item As Outlook.MailItem) As Form
        Dim list As New ListBox
        For Each attachment As Outlook.Attachment In item.Attachments
            list.Items.Add(attachment.DisplayName)
        Next
        Dim form As Form = Window(item.Subject & " - Mensaje", list, item.GetInspector.CommandBars)
        form.Controls.Add(New Label With {.Text = "Asunto: " & item.Subject, .Dock = DockStyle.Top})
        list.BringToFront()
        AddHandler form.FormClosing, Sub(sender, e)
                                         item.Close(Outlook.OlInspectorClose.olDiscard)
                                         e.Cancel = item.GetInspector IsNot Nothing
                                     End Sub
        Return form
    End Function
End Module
