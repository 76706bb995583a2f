Imports System.IO

''' <summary>
''' Each test builds a Session of messages on disk and drives the add-in through its command bar
''' buttons and the FrmSeleMail form. It then checks the files that land in the store folders under
''' session.Home and the captions of the modal boxes that Dialogs answered.
''' </summary>
Public Class AttachmentTests
    ''' <summary>
    ''' These are the captions that Dialogs records as it answers each modal box, compared in the
    ''' order the boxes opened.
    ''' </summary>
    Private Const NoMessage As String = "No se ha seleccionado mensajes"
    Private Const AddInTitle As String = "Complemento DigiGen para Microsoft Outlook"
    Private Const SaveQuestion As String = "Guardar Mensaje en DigiGen"

    ''' <summary>
    ''' Joins the rows with "|" so a whole list compares as one string, for example "a.txt|b.txt".
    ''' </summary>
    Private Shared Function Names(list As ListBox) As String
        Return String.Join("|", list.Items.Cast(Of String)())
    End Function

    ''' <summary>
    ''' Controls are found by name, so "ListBox1" and the button names passed to Click must match
    ''' the control names inside FrmSeleMail.
    ''' </summary>
    Private Shared Function List(form As FrmSeleMail) As ListBox
        Return CType(form.Controls("ListBox1"), ListBox)
    End Function

    Private Shared Sub Click(form As FrmSeleMail, buttonName As String)
        CType(form.Controls(buttonName), Button).PerformClick()
    End Sub

    ''' <summary>Selects the messages, clicks the main window's DigiGen and selects list positions.</summary>
    Private Shared Function OpenForm(session As Session, messages() As Integer, ParamArray positions() As Integer) As FrmSeleMail
        ' The selection has to be set before the button is run, because the button works on
        ' whatever the explorer has selected at that moment.
        session.Select(messages)
        ' Controls is 1-based, so 1 is the bar's first button. In these tests the first button
        ' opens the selection form and the second saves whole messages.
        session.Explorer.CommandBars("DigiGenBar").Controls(1).Execute()
        Dim form As FrmSeleMail = Session.SelectionForm()
        ' Positions are 0-based ListBox rows, while messages are 1-based item numbers.
        For Each position As Integer In positions
            List(form).SetSelected(position, True)
        Next
        Return form
    End Function

    ''' <summary>The subjects that the files in Procesados were saved from.</summary>
    Private Shared Function SavedSubjects(session As Session) As String
        ' Reads the "Subject: " lines that the stub's SaveAs writes, and Substring(9) drops that
        ' 9-character prefix. Sorting makes the result independent of the order the files were
        ' saved in.
        Return String.Join("|", From name In session.Stored("Procesados") From line In File.ReadAllLines(Path.Combine(session.Home, "Procesados", name)) Where line.StartsWith("Subject: ") Order By line Select line.Substring(9))
    End Function

    <Fact>
    Public Sub DigiGenListsTheAttachmentsOfTheSelectedMessages()
        Using session As New Session("Alfa:a.txt,b.txt", "Beta:x.txt", "Gamma:c.txt")
            ' With messages 1 and 3 selected, the list shows Alfa's attachments and then Gamma's;
            ' Beta's x.txt is left out.
            Assert.Equal("a.txt|b.txt|c.txt", Names(List(OpenForm(session, {1, 3}))))
        End Using
    End Sub

    <Fact>
    Public Sub DigiGenWithNoneSelectedWarnsAndOpensNoForm()
        Using session As New Session("Alfa:a.txt"), dialogs As New Dialogs
            ' With an empty selection the button should only warn, so exactly one caption is
            ' recorded and no form stays open.
            session.Explorer.CommandBars("DigiGenBar").Controls(1).Execute()
            Assert.Equal({NoMessage}, dialogs.Captions)
            Assert.Null(Session.SelectionForm())
        End Using
    End Sub

    <Fact>
    Public Sub ProcesarHandsEachSelectedAttachmentToTheStore()
        Using session As New Session("Alfa:a.txt,b.txt", "Beta:c.txt")
            ' Rows 0 and 2 of a.txt|b.txt|c.txt pick a.txt and c.txt. The content check shows that
            ' the file itself was copied, not just its name.
            Click(OpenForm(session, {1, 2}, 0, 2), "cmdigigen")
            Assert.Equal({"a.txt", "c.txt"}, session.Stored("Procesados"))
            Assert.Equal("contenido de c.txt", File.ReadAllText(Path.Combine(session.Home, "Procesados", "c.txt")))
        End Using
    End Sub

    <Fact>
    Public Sub EnviarLeavesEachSelectedAttachmentInSinProcesarAndConfirms()
        Using session As New Session("Alfa:a.txt,b.txt"), dialogs As New Dialogs
            ' Row 1 is b.txt. The caption recorded is the add-in's title from its confirmation
            ' box.
            Click(OpenForm(session, {1}, 1), "cmenviar")
            Assert.Equal({"b.txt"}, session.Stored("SinProcesar"))
            Assert.Equal({AddInTitle}, dialogs.Captions)
        End Using
    End Sub

    <Theory>
    <InlineData("cmdigigen", "Procesados")>
    <InlineData("cmenviar", "SinProcesar")>
    Public Sub WithNoAttachmentSelectedNothingIsHandedOn(buttonName As String, folderName As String)
        Using session As New Session("Alfa:a.txt"), dialogs As New Dialogs
            Click(OpenForm(session, {1}), buttonName)
            Assert.Equal({AddInTitle}, dialogs.Captions)
            ' The store folder may never be created, in which case Stored gives Nothing; If turns
            ' that into an empty array so Assert.Empty can run.
            Assert.Empty(If(session.Stored(folderName), {}))
        End Using
    End Sub

    <Fact>
    Public Sub AnAttachmentWithNoFileNameKeepsItsRowSoLaterRowsGetTheirOwnAttachment()
        ' "grafico/" becomes a subfolder, which the stub serves as an embedded object whose
        ' FileName throws.
        Using session As New Session("Alfa:a.txt,grafico/,x.txt"), dialogs As New Dialogs
            Dim form As FrmSeleMail = OpenForm(session, {1}, 1)
            Assert.Equal("a.txt|grafico|x.txt", Names(List(form)))
            ' Only the grafico row is selected, so nothing is stored and Procesados is not even
            ' created.
            Click(form, "cmdigigen")
            Assert.Null(session.Stored("Procesados"))
            List(form).SetSelected(1, False)
            ' Row 2 must still give x.txt, which proves the unreadable row did not shift the rows
            ' after it.
            List(form).SetSelected(2, True)
            Click(form, "cmdigigen")
            Assert.Equal({"x.txt"}, session.Stored("Procesados"))
            Click(form, "cmsalir")
            ' The same mapping is checked again from the message window, whose inspector carries
            ' its own DigiGenBar.
            session.Item(1).Display()
            session.Item(1).GetInspector.CommandBars("DigiGenBar").Controls(1).Execute()
            List(Session.SelectionForm()).SetSelected(2, True)
            Click(Session.SelectionForm(), "cmenviar")
            Assert.Equal({"x.txt"}, session.Stored("SinProcesar"))
        End Using
    End Sub

    <Fact>
    Public Sub SelectAllClearAndExit()
        Using session As New Session("Alfa:a.txt,b.txt", "Beta:c.txt")
            Dim form As FrmSeleMail = OpenForm(session, {1, 2})
            Click(form, "cmseleccionar")
            ' Selecting all covers the rows of both messages: 2 from Alfa plus 1 from Beta makes
            ' 3.
            Assert.Equal(3, List(form).SelectedIndices.Count)
            Click(form, "cmdeseleccionar")
            Assert.Equal(0, List(form).SelectedIndices.Count)
            Click(form, "cmsalir")
            Assert.Null(Session.SelectionForm())
        End Using
    End Sub

    <Theory>
    <InlineData(DialogResult.Yes, ".msg", "Format: olMSG")>
    <InlineData(DialogResult.No, ".txt", "Subject: Alfa")>
    Public Sub GuardarMensajesHandsOneFilePerSelectedMessageInTheChosenFormat(answer As DialogResult, extension As String, firstLine As String)
        ' "Beta:" is a message with no attachments. The answer goes to the save question; Yes
        ' yields .msg files whose first line is "Format: olMSG", and No yields .txt files that
        ' start with the subject.
        Using session As New Session("Alfa:a.txt", "Beta:", "Gamma:c.txt"), dialogs As New Dialogs(answer)
            session.Select(1, 3)
            session.Explorer.CommandBars("DigiGenBar").Controls(2).Execute()
            Assert.Equal({SaveQuestion}, dialogs.Captions)
            Assert.Equal("Alfa|Gamma", SavedSubjects(session))
            Assert.All(session.Stored("Procesados"), Sub(name) Assert.EndsWith(extension, name))
            Assert.Contains(firstLine, session.Stored("Procesados").Select(Function(name) File.ReadAllLines(Path.Combine(session.Home, "Procesados", name))(0)))
        End Using
    End Sub

    <Fact>
    Public Sub GuardarMensajesStoresNothingWithNoneSelectedOrOnCancel()
        ' The answers are used in order: OK for the no-selection warning, then Cancel for the save
        ' question.
        Using session As New Session("Alfa:a.txt"), dialogs As New Dialogs(DialogResult.OK, DialogResult.Cancel)
            Dim button = session.Explorer.CommandBars("DigiGenBar").Controls(2)
            button.Execute()
            session.Select(1)
            button.Execute()
            Assert.Equal({NoMessage, SaveQuestion}, dialogs.Captions)
            Assert.Null(session.Stored("Procesados"))
        End Using
    End Sub

    <Fact>
    Public Sub AMessageWindowsButtonsWorkOnThatMessage()
        ' The explorer has Gamma selected, yet each message window's buttons must act on their own
        ' message: Alfa's lists a.txt only, and Beta's saves Beta.
        Using session As New Session("Alfa:a.txt", "Beta:b.txt,c.txt", "Gamma:g.txt"), dialogs As New Dialogs(DialogResult.No)
            session.Select(3)
            session.Item(1).Display()
            session.Item(2).Display()
            session.Item(1).GetInspector.CommandBars("DigiGenBar").Controls(1).Execute()
            Assert.Equal("a.txt", Names(List(Session.SelectionForm())))
            session.Item(2).GetInspector.CommandBars("DigiGenBar").Controls(2).Execute()
            Assert.Equal("Beta", SavedSubjects(session))
            Assert.EndsWith(".txt", session.Stored("Procesados").Single())
        End Using
    End Sub

    <Fact>
    Public Sub HelpOpensTheShippedHelpFileInTheViewer()
        Using session As New Session("Alfa:a.txt")
            Dim viewer As String = Path.Combine(session.Folder, "viewer")
            Dim recorded As String = Path.Combine(session.Folder, "argument")
            ' The script writes its first argument to a .part file and then renames it, so the
            ' test can never read a half-written file.
            File.WriteAllText(viewer, "#!/bin/sh" & vbLf & "printf '%s' ""$1"" > '" & recorded & ".part' && mv '" & recorded & ".part' '" & recorded & "'" & vbLf)
            Process.Start("chmod", "+x " & viewer).WaitForExit()
            Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", viewer)
            Click(OpenForm(session, {1}), "AxCommandButton1")
            Dim waited As Stopwatch = Stopwatch.StartNew()
            ' Polls every 50 ms for at most 10 s. If the file never appears, ReadAllText throws
            ' and the test fails.
            While Not File.Exists(recorded) AndAlso waited.ElapsedMilliseconds < 10000
                Threading.Thread.Sleep(50)
            End While
            Dim helpFile As String = File.ReadAllText(recorded)
            ' The expected help file is Ayuda/outlook.chm, next to the assembly that holds
            ' FrmSeleMail.
            Assert.Equal(Path.Combine(Path.GetDirectoryName(GetType(FrmSeleMail).Assembly.Location), "Ayuda", "outlook.chm"), helpFile)
            Assert.True(File.Exists(helpFile))
        End Using
    End Sub

    <Fact>
    Public Sub CogerAdjuntoMapsEachListPositionToItsAttachment()
        Using session As New Session("Alfa:a1,a2,a3", "Beta:", "Delta:d1", "Gamma:g1,g2")
            session.Select(1, 2, 3, 4)
            Dim form As New FrmSeleMail
            ' Rows run across the selected messages in order, and Beta adds none: rows 0–2 are
            ' Alfa's, row 3 is Delta's and rows 4–5 are Gamma's. Delta is item 3 because the stub
            ' sorts the subfolders by name.
            Assert.Equal("a1|a2|a3|d1|g1|g2", String.Join("|", From position In Enumerable.Range(0, 6) Select form.CogerAdjunto(position).FileName))
        End Using
    End Sub
End Class
