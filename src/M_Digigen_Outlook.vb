' Bridges the active Outlook window and an external DigiGen COM component, reached by late binding
' through CreateObject. Every public routine creates its own Outlook.Application and reads the
' selection of the active explorer's current folder, so each works on whatever messages are
' selected at the moment of the call. EnviarDigiGen gathers attachments through
' ObtenerListaAdjuntos and passes them to DigiGen. EnviarDigiGenSinProcesar asks DigiGen for an
' output folder through RutaCarpetaSinProcesar and saves the first selected message's attachments
' there. Errors are shown to the user in message boxes instead of being thrown, and the functions
' signal failure by returning Nothing, False or an empty string.
Imports Microsoft.Office.Interop
Imports System.Windows.Forms

Module M_Digigen_Outlook
    ''' <summary>
    ''' Integer constants named after Outlook values, in two groups: object classes, up to
    ''' olReminder, and save-as formats, from olTXT on. Because they sit in a module, they are
    ''' visible to all code in the project.
    ''' </summary>
    Public Const olApplication As Integer = 0
    Public Const olNamespace As Integer = 1
    Public Const olFolder As Integer = 2
    Public Const olRecipient As Integer = 4
    Public Const olAttachment As Integer = 5
    Public Const olAddressList As Integer = 7
    Public Const olAddressEntry As Integer = 8
    Public Const olFolders As Integer = 15
    Public Const olItems As Integer = 16
    Public Const olRecipients As Integer = 17
    Public Const olAttachments As Integer = 18
    Public Const olAddressLists As Integer = 20
    Public Const olAddressEntries As Integer = 21
    Public Const olAppointment As Integer = 26
    Public Const olMeetingRequest As Integer = 53
    Public Const olMeetingCancellation As Integer = 54
    Public Const olMeetingResponseNegative As Integer = 55
    Public Const olMeetingResponsePositive As Integer = 56
    Public Const olMeetingResponseTentative As Integer = 57
    Public Const olRecurrencePattern As Integer = 28
    Public Const olExceptions As Integer = 29
    Public Const olException As Integer = 30
    Public Const olAction As Integer = 32
    Public Const olActions As Integer = 33
    Public Const olExplorer As Integer = 34
    Public Const olInspector As Integer = 35
    Public Const olPages As Integer = 36
    Public Const olFormDescription As Integer = 37
    Public Const olUserProperties As Integer = 38
    Public Const olUserProperty As Integer = 39
    Public Const olContact As Integer = 40
    Public Const olDocument As Integer = 41
    Public Const olJournal As Integer = 42
    Public Const olMail As Integer = 43
    Public Const olNote As Integer = 44
    Public Const olPost As Integer = 45
    Public Const olReport As Integer = 46
    Public Const olRemote As Integer = 47
    Public Const olTask As Integer = 48
    Public Const olTaskRequest As Integer = 49
    Public Const olTaskRequestUpdate As Integer = 50
    Public Const olTaskRequestAccept As Integer = 51
    Public Const olTaskRequestDecline As Integer = 52
    Public Const olExplorers As Integer = 60
    Public Const olInspectors As Integer = 61
    Public Const olPanes As Integer = 62
    Public Const olOutlookBarPane As Integer = 63
    Public Const olOutlookBarStorage As Integer = 64
    Public Const olOutlookBarGroups As Integer = 65
    Public Const olOutlookBarGroup As Integer = 66
    Public Const olOutlookBarShortcuts As Integer = 67
    Public Const olOutlookBarShortcut As Integer = 68
    Public Const olDistributionList As Integer = 69
    Public Const olPropertyPageSite As Integer = 70
    Public Const olPropertyPages As Integer = 71
    Public Const olSyncObject As Integer = 72
    Public Const olSyncObjects As Integer = 73
    Public Const olSelection As Integer = 74
    Public Const olLink As Integer = 75
    Public Const olLinks As Integer = 76
    Public Const olSearch As Integer = 77
    Public Const olResults As Integer = 78
    Public Const olViews As Integer = 79
    Public Const olView As Integer = 80
    Public Const olItemProperties As Integer = 98
    Public Const olItemProperty As Integer = 99
    Public Const olReminders As Integer = 100
    Public Const olReminder As Integer = 101
    Public Const olTXT As Integer = 0
    Public Const olRTF As Integer = 1
    Public Const olTemplate As Integer = 2
    Public Const olMSG As Integer = 3
    Public Const olDoc As Integer = 4
    Public Const olHTML As Integer = 5
    Public Const olVCard As Integer = 6
    Public Const olVCal As Integer = 7
    Public Const olICal As Integer = 8

Public Sub EnviarDigiGen(ByVal vcopiar As Boolean)
Try
      Dim ListAttach As Collection, item As Object
    Dim DigiGenObj As Object
    ' Nothing means the user has already been told why, either because no selection was readable
    ' or because no mail item was collected, so the routine just stops.
    ListAttach = ObtenerListaAdjuntos()
    If ListAttach Is Nothing Then Exit Sub
    Try
        ' Late-bound creation by ProgID. It fails when the component is not registered, and that
        ' case is reported as a missing installation.
        DigiGenObj = CreateObject("ObmezaDigiGen.ClsEscanDigiGen")
    Catch ex As Exception
        MessageBox.Show("No tienen instalado DigiGen", "Error de instalación", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Exit Sub
    End Try

    ' Each element of ListAttach is the Attachments collection of one selected message, not a
    ' single file. One element or many, each goes to ProcesarArchivoDigiGen with the same flags.
    If ListAttach.Count = 1 Then
        item = ListAttach(1)
        DigiGenObj.ProcesarArchivoDigiGen(item, vcopiar, True, True)
    Else
        For Each item In ListAttach
            DigiGenObj.ProcesarArchivoDigiGen(item, vcopiar, True, True)
        Next
    End If

Catch ex As Exception
    MessageBox.Show(ex.Message)
End Try
End Sub
Public Sub EnviarDigiGenSinProcesar()
    Try
        Dim carpetasalida As String
        ' An empty path is how RutaCarpetaSinProcesar reports that DigiGen could not be created,
        ' and it has already shown its own message.
        carpetasalida = RutaCarpetaSinProcesar()
        If carpetasalida = "" Then Exit Sub

        Dim app As Outlook.Application
        app = New Outlook.Application
        Dim Folder As Outlook.MAPIFolder = app.ActiveExplorer.CurrentFolder

        Dim SelItem As Outlook.MailItem
        Dim Attachments As Outlook.Attachments
        Dim Attachment As Outlook.Attachment
        ' Outlook collections are 1-based, so this is the first selected item. If that item is not
        ' a MailItem, the assignment throws and the outer Catch shows the error text.
        SelItem = Folder.GetExplorer.Selection(1)
        Attachments = SelItem.Attachments
        If Attachments.Count = 0 Then
            MsgBox("El correo no tiene archivos adjuntos", MsgBoxStyle.Information)
            Exit Sub
        End If

        For Each Attachment In Attachments
            ' GetFileName removes any directory part of the attachment's name. The check below
            ' skips names that would resolve to the folder itself or its parent.
            Dim nombreAdjunto As String = System.IO.Path.GetFileName(Attachment.FileName)
            If nombreAdjunto = "" OrElse nombreAdjunto = "." OrElse nombreAdjunto = ".." Then Continue For
            ' The folder path is joined by plain concatenation, so it must already end with a
            ' separator, for example "C:\Salida\" plus "a.pdf".
            Attachment.SaveAsFile(carpetasalida & nombreAdjunto)
        Next
    Catch ex As Exception
        MessageBox.Show(ex.Message)
    End Try

End Sub

Public Function ObtenerListaAdjuntos() As Collection
        Dim app As Outlook.Application = New Outlook.Application
        ' The function name acts as the result variable. It is filled here and returned only when
        ' it ends up with at least one element.
        ObtenerListaAdjuntos = New Collection
    Try


        Dim Folder As Outlook.MAPIFolder = app.ActiveExplorer.CurrentFolder
        Dim SelItem As Outlook.MailItem
        Dim cnt As Integer
        For cnt = 1 To Folder.GetExplorer.Selection.Count
            ' A per-item Try, so selected items that are not mail items, whose cast fails, are
            ' skipped silently and the loop goes on.
            Try
                SelItem = Folder.GetExplorer.Selection(cnt)
                ObtenerListaAdjuntos.Add(SelItem.Attachments)
            Catch
            End Try
        Next cnt
        ' The count is of messages collected, not of attachment files, so a selected mail with
        ' zero attachments still adds an element.
        If ObtenerListaAdjuntos.Count = 0 Then
            MsgBox("No se han encontrado mensajes con archivos adjuntos", MsgBoxStyle.Information)
            Return Nothing
        Else
            Return ObtenerListaAdjuntos
        End If
    Catch
        MessageBox.Show("No se ha seleccionado ningún mensaje" & vbCrLf & _
             "Por favor, seleccione un mensaje y vuelva a intentarlo", "No se ha seleccionado mensajees", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Return Nothing
    End Try
End Function
Public Function HaSeleccionadoMensaje() As Boolean
    Dim app As Outlook.Application = New Outlook.Application
    Try


        Dim Folder As Outlook.MAPIFolder = app.ActiveExplorer.CurrentFolder
        ' True for any selection of one or more items, whatever their type. Any failure to reach
        ' the explorer gives False instead of an error.
        Return Folder.GetExplorer.Selection.Count > 0
   Catch ex As Exception
        Return False
    End Try
End Function
''' <summary>
''' Saves each selected mail item as a new temporary file and returns the collection of their full
''' paths. GuardarMSG picks between the Outlook .msg format and plain text.
''' </summary>
Public Function ObtenerMensajes(ByVal GuardarMSG As Boolean) As Collection
        Dim app As Outlook.Application = New Outlook.Application
        ObtenerMensajes = New Collection
    Try


        Dim Folder As Outlook.MAPIFolder = app.ActiveExplorer.CurrentFolder
        Dim SelItem As Outlook.MailItem
        Dim cnt As Integer
        For cnt = 1 To Folder.GetExplorer.Selection.Count
            Try
                SelItem = Folder.GetExplorer.Selection(cnt)
                Dim nFile As String
                Dim ext As String
                Dim OOlFormat As Integer
                If GuardarMSG Then
                    OOlFormat = Outlook.OlSaveAsType.olMSG
                    ext = ".msg"
                Else
                    OOlFormat = Outlook.OlSaveAsType.olTXT
                    ext = ".txt"
                End If
                ' GetRandomFileName gives a random base name and creates no file; the saved
                ' message takes it, with .msg or .txt.
                nFile = System.IO.Path.GetFileNameWithoutExtension(System.IO.Path.GetRandomFileName)
                nFile = IO.Path.Combine(System.IO.Path.GetTempPath(), nFile & ext)

                ' The file is added to the result only after SaveAs succeeds, so a failed save or
                ' a non-mail item is left out without a message.
                SelItem.SaveAs(nFile, OOlFormat)
                ObtenerMensajes.Add(nFile)
            Catch
            End Try

        Next cnt

        ' Empty only when no selected item could be saved, and in that case the caller gets
        ' Nothing rather than an empty collection.
        If ObtenerMensajes.Count = 0 Then
            MsgBox("No se ha seleccionado ningún mensaje", MsgBoxStyle.Information)

            Return Nothing
        Else
            Return ObtenerMensajes
        End If
    Catch
        MessageBox.Show("No se ha seleccionado ningún mensaje" & vbCrLf & _
             "Por favor, seleccione un mensaje y vuelva a intentarlo", "No se ha seleccionado mensajees", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        Return Nothing
    End Try
End Function
Public Function RutaCarpetaSinProcesar() As String
    Dim ObjScan As Object
    Try
        ObjScan = CreateObject("ObmezaDigiGen.ClsOpcDigiGen")
    Catch
        MessageBox.Show("No tienen instalado DigiGen", "Error de instalación", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Return ""
    End Try

        ' Late-bound property read on the DigiGen options object. Its value is returned unchanged,
        ' so callers receive the folder exactly as DigiGen gives it.
        Return ObjScan.GetCarpetaSinProcesarObmeza
End Function
End Module
