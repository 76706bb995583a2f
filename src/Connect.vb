Imports System.Runtime.InteropServices
Imports Extensibility
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports mb = System.Windows.Forms.MessageBox
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports System.Windows.Forms
Imports System.IO

<GuidAttribute("6BC01C8D-C46C-44e3-8E40-B325B07B3EC2"), ProgIdAttribute("DigiGenAddInToOutlook.Connect")> _
Partial Public Class Connect
    Implements Extensibility.IDTExtensibility2
    Private applicationObject As Outlook.Application
    Private addInInstance As Object

    'Definimos la barra de herramientas del explorer
    Private btnBGGuardarMensajes As CommandBarButton
    Private btnBGDigiGen As CommandBarButton
    'Definimos un array de la barra de herramientas del mensajes
    Private btnBGGuardarMensajesMsg() As CommandBarButton
    Private btnBGDigiGenMsg() As CommandBarButton
    'Objeto para abrir vista (inspector) de mensajes
    WithEvents oAppInspectors As Outlook.Inspectors
    WithEvents oMailInspector As Outlook.Inspector
    'Creamos una matriz de eventos para controlar
    Private oOpenMail() As Outlook.MailItem
    'Creamos la barra de herramientas para el explorer y para los mensajes
    Private oBarraDigiGen As CommandBar
    'Este es un iterador para controlar que objeto MailItem tiene que utilizar.
    Private iteradorMail As Integer = 0

    Public Sub OnStartupComplete(ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnStartupComplete
        ' The Inspectors collection is kept in a WithEvents field so its events keep arriving
        ' while the add-in runs.
        oAppInspectors = applicationObject.Inspectors

        Try
            'Asignamos la barra de herramientas para el Explorer
            Dim oBarra As CommandBars = applicationObject.ActiveExplorer.CommandBars
            'Creamos la barra de herramientas
            CrearBarraDigiGen(oBarra, btnBGDigiGen, btnBGGuardarMensajes, -1)


        Catch exError As Exception
            MsgBox(exError.ToString)
        End Try
    End Sub

    Public Sub OnConnection(ByVal application As Object, ByVal connectMode As Extensibility.ext_ConnectMode, ByVal addInInst As Object, ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnConnection
        Try
            applicationObject = CType(application, Outlook.Application)
            addInInstance = addInInst

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
    Public Sub OnAddInsUpdate(ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnAddInsUpdate
    End Sub


    Public Sub OnBeginShutdown(ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnBeginShutdown

    End Sub

    Public Sub OnDisconnection(ByVal RemoveMode As Extensibility.ext_DisconnectMode, ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnDisconnection

    End Sub

    Private Sub oOpenMail_Open(ByRef Cancel As Boolean)
        Try
            'Creamos la barra de herramientas para el Mensaje
            Dim oBarraMsg As CommandBars = oMailInspector.CommandBars
            ' ReDim Preserve grows both arrays to iteradorMail entries and keeps the buttons of
            ' inspectors already open. iteradorMail must already count this message, because its
            ' buttons go in slot iteradorMail - 1.
            ReDim Preserve btnBGDigiGenMsg(0 To iteradorMail - 1)
            ReDim Preserve btnBGGuardarMensajesMsg(0 To iteradorMail - 1)
            'Creamos la barra de herramientas
            CrearBarraDigiGen(oBarraMsg, btnBGDigiGenMsg(iteradorMail - 1), btnBGGuardarMensajesMsg(iteradorMail - 1), (iteradorMail - 1))

        Catch exError As Exception
            MsgBox(exError.Message)

        End Try

    End Sub

    Private Sub oOpenMail_Close(ByRef Cancel As Boolean)
        'Borramos la barra de herramientas DigiGen
        Try
            Dim oBarraMsg As CommandBars = oMailInspector.CommandBars
            ' The toolbar is found by its name, so it must match the name the bar was created
            ' with.
            oBarraMsg("DigiGenBar").Delete()
        Finally
            ' Collecting and waiting for finalizers frees the COM wrappers now, instead of
            ' whenever the collector would next run.
            GC.Collect()
            GC.WaitForPendingFinalizers()
        End Try

    End Sub

    Private Sub oMailInspector_Close() Handles oMailInspector.Close
        Try
            ' This releases only the mail in the last slot, the one for iteradorMail - 1.
            Marshal.ReleaseComObject(oOpenMail(iteradorMail - 1))
        Finally
            GC.Collect()
            GC.WaitForPendingFinalizers()
        End Try

    End Sub

    Public Sub DigiGen_Click(ByVal button As CommandBarButton, ByRef cancel As Boolean)
        Try
            ' The explorer bar is built with -1 as its index, so -1 means "use the selected
            ' messages"; any other value is read as a slot in oOpenMail.
            If button.DescriptionText = -1 Then
                If M_Digigen_Outlook.HaSeleccionadoMensaje Then
                    Dim viewIn As New FrmSeleMail
                    viewIn.Show()
                Else
                    mb.Show("No se ha seleccionado ningún mensaje" & vbNewLine & "Por favor, seleccione un mensaje y vuelva a intentarlo", "No se ha seleccionado mensajes", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            Else
                ' The attachments of the open message at this slot go to the selection form.
                Dim viewIn As New FrmSeleMail(oOpenMail(button.DescriptionText).Attachments)
                viewIn.Show()
            End If
            'Añadimos archivos al formulario
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    Public Sub Mensajes_click(ByVal button As CommandBarButton, ByRef cancel As Boolean)
        Try
            Dim objDigiGen As Object = Nothing
            Try
                ' CreateObject fails when the capture application's class is not registered. Only
                ' that error, which leaves objDigiGen empty, ends at the installation message
                ' below; any other goes on to the outer handler.
                objDigiGen = CreateObject("ObmezaDigiGen.ClsEscanDigiGen")
                If button.DescriptionText = -1 Then
                    If Not M_Digigen_Outlook.HaSeleccionadoMensaje Then
                        mb.Show("No se ha seleccionado ningún mensaje" & vbNewLine & "Por favor, seleccione un mensaje y vuelva a intentarlo", "No se ha seleccionado mensajes", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    End If
                End If
                '**********************************************************
                'Se debe decidir si se guarda con formato (necesita outlook)
                'o sin formato (tiene la opción de guardar TXT)
                '**********************************************************
                Dim respuestaGuarFormato As DialogResult = MessageBox.Show("¿Desea Guardar los mensajes completos, con formato Outlook?" & vbNewLine & "Elija que No en caso de que sólo quiera guardar TXT", "Guardar Mensaje en DigiGen", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                ' Cancel stops here, so nothing is saved or sent. Yes keeps the Outlook format and
                ' No saves plain text.
                If respuestaGuarFormato = Windows.Forms.DialogResult.Cancel Then
                    Exit Sub
                Else
                    Dim bGuarFormato As Boolean = (respuestaGuarFormato = Windows.Forms.DialogResult.Yes)
                    'Comprobamos si toca todos o sólo los seleccionados
                    If button.DescriptionText = -1 Then
                        'Si debemos coger los mensajes seleccionados
                        Dim colMensajes As Collection = M_Digigen_Outlook.ObtenerMensajes(bGuarFormato)
                        ' No collection, or an empty one, sends nothing to the capture application.
                        If colMensajes IsNot Nothing AndAlso colMensajes.Count > 0 Then
                            For Each filePath As String In colMensajes
                                objDigiGen.ProcesarArchivoDigiGen(filePath, False, True, True, False)
                            Next
                        End If

                    Else
                        '**********************************************************
                        'Pasamos explícitamente el mensaje a archivo
                        '10/02/2008
                        '**********************************************************
                        Dim sExt As String
                        Dim iFormat As Integer
                        If bGuarFormato Then
                            iFormat = Outlook.OlSaveAsType.olMSG
                            sExt = ".msg"
                        Else
                            iFormat = Outlook.OlSaveAsType.olTXT
                            sExt = ".txt"
                        End If
                        'Generamos el nombre del archivo temporal
                        Dim nombreArchivo As String = Path.Combine(Path.GetTempPath(), Path.GetFileNameWithoutExtension(Path.GetRandomFileName()) & sExt)
                        ' The open message is written to disk first, because the capture
                        ' application receives a file path, not the item.
                        oOpenMail(button.DescriptionText).SaveAs(nombreArchivo, iFormat)
                        objDigiGen.ProcesarArchivoDigiGen(nombreArchivo, False, True, True, False)
                    End If
                End If

            Catch ex As Exception When objDigiGen Is Nothing
                MessageBox.Show("No tiene instalado DigiGen", "Error de instalación", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    'Crea la barra DigiGenBar con sus dos botones; indice -1 es el explorer, otro valor la posición en oOpenMail
    Private Sub CrearBarraDigiGen(ByVal oBarra As CommandBars, ByRef btnDigiGen As CommandBarButton, ByRef btnGuardarMensajes As CommandBarButton, ByVal indice As Integer)
        oBarraDigiGen = oBarra.Add("DigiGenBar", MsoBarPosition.msoBarTop, False, True)
        oBarraDigiGen.Visible = True
        btnDigiGen = CrearBoton("DigiGen", indice)
        AddHandler btnDigiGen.Click, AddressOf DigiGen_Click
        btnGuardarMensajes = CrearBoton("Guardar mensajes", indice)
        AddHandler btnGuardarMensajes.Click, AddressOf Mensajes_click
        Try
            btnDigiGen.Picture = Imagetopicture.ImageToIPicture(My.Resources.digigen_rojo24)
            btnDigiGen.Mask = Imagetopicture.ImageToIPicture(My.Resources.mascar24)
            btnGuardarMensajes.Picture = Imagetopicture.ImageToIPicture(My.Resources.mail1)
            btnGuardarMensajes.Mask = Imagetopicture.ImageToIPicture(My.Resources.mailmask)
        Catch
        End Try
    End Sub

    'Añade a la barra DigiGen un botón con su título; su DescriptionText guarda el indice
    Private Function CrearBoton(ByVal titulo As String, ByVal indice As Integer) As CommandBarButton
        Dim boton As CommandBarButton = CType(oBarraDigiGen.Controls.Add(MsoControlType.msoControlButton, , , , True), CommandBarButton)
        boton.Caption = titulo
        boton.Tag = titulo & indice
        boton.DescriptionText = indice
        boton.Style = MsoButtonStyle.msoButtonIconAndCaption
        Return boton
    End Function

    'Al abrir un mensaje se guarda su inspector y se controlan sus eventos Open y Close
    Private Sub oAppInspectors_NewInspector(ByVal Inspector As Outlook.Inspector) Handles oAppInspectors.NewInspector
        If TypeOf Inspector.CurrentItem Is Outlook.MailItem Then
            oMailInspector = Inspector
            iteradorMail = iteradorMail + 1
            ReDim Preserve oOpenMail(iteradorMail - 1)
            oOpenMail(iteradorMail - 1) = CType(Inspector.CurrentItem, Outlook.MailItem)
            AddHandler CType(oOpenMail(iteradorMail - 1), Outlook.ItemEvents_10_Event).Open, AddressOf oOpenMail_Open
            AddHandler CType(oOpenMail(iteradorMail - 1), Outlook.ItemEvents_10_Event).Close, AddressOf oOpenMail_Close
        End If
    End Sub

End Class
