' Lists the attachments of one or more Outlook items in a multi-select list. The user can pass the
' selected attachments to the DigiGen processing COM object or save them to its unprocessed
' folder. Each constructor fills ListBox1 in attachment order and builds two index tables,
' corresponde and restar. CogerAdjunto uses these tables to turn a 0-based list position back into
' the owning Attachments collection and a 1-based position inside it. Both button handlers rely on
' that mapping, so the list and the tables must be built in the same order.
Imports Outlook = Microsoft.Office.Interop.Outlook
Public Class FrmSeleMail
    Private colAdjuntos As Microsoft.VisualBasic.Collection
    Private totalArchivos As Integer = 0
    ''' <summary>
    ''' corresponde(i) holds the 1-based row in colAdjuntos that owns list entry i.
    ''' </summary>
    Private corresponde() As Integer
    ''' <summary>
    ''' restar(r) is the running total of attachments in rows 1 through r; restar(0) stays 0.
    ''' </summary>
    Private restar() As Integer

    Public Function CogerAdjunto(ByVal indice As Integer) As Outlook.Attachment
        ' List indices run from 0 to totalArchivos - 1, and anything above totalArchivos gives
        ' Nothing.
        If indice > totalArchivos Then
            Return Nothing
        End If
        Dim FichAdj As Outlook.Attachments = colAdjuntos(corresponde(indice))
        ' Subtracts the attachments of earlier rows and adds 1 because Outlook collections are
        ' 1-based. With rows of 2 and 3 attachments, restar is {0,2,5}, and index 3 maps to row 2,
        ' giving 3 - 2 + 1 = 2. IIf evaluates both branches, so restar(0) must exist even for row
        ' 1.
        Return FichAdj(indice - IIf(corresponde(indice) > 1, restar(corresponde(indice) - 1), 0) + 1)
    End Function

    Public Sub New()

        ' Llamada necesaria para el Diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        'Obtiene la coleccion de archivos a mostrar
        colAdjuntos = M_Digigen_Outlook.ObtenerListaAdjuntos()
        'Contador
        If Not colAdjuntos Is Nothing Then
            'Muestra en la lista los archivos de cada elemento de la coleccion
            For Each Adjuntos As Outlook.Attachments In colAdjuntos
                For Each adjunto As Outlook.Attachment In Adjuntos
                    Try
                        ListBox1.Items.Add(adjunto.FileName)
                    Catch ex As Exception
                        MsgBox(ex.Message)
                        ' It keeps its row, as corresponde and restar count it.
                        ListBox1.Items.Add(adjunto.DisplayName)
                    End Try
                Next
            Next
            'Contador para controlar la cantidad de archivos de cada elemento indexado y para controlar
            'entre que indices están cada uno de los archivos del elemento indexado
            Dim contador As Integer = 1, row As Integer = 1
            'Procesa cada elemento  que a guarda la coleccion para sacar los archivos
            For Each Adjuntos As Outlook.Attachments In colAdjuntos
                ' ReDim Preserve grows restar by one slot per row and keeps the earlier totals.
                ReDim Preserve restar(row)
                Dim ant As Integer = 0
                If row > 0 Then ant = restar(row - 1)
                restar(row) = ant + Adjuntos.Count
                ' contador is the first list index of this row. The loop runs one slot past the
                ' row's end, and the next row overwrites that extra slot, so rows of 2 and 3 leave
                ' corresponde as {1,1,2,2,2,2}.
                contador = totalArchivos
                totalArchivos = totalArchivos + Adjuntos.Count
                ReDim Preserve corresponde(totalArchivos)
                For i As Integer = contador To totalArchivos
                    corresponde(i) = row
                Next i
                row = row + 1
            Next
        Else
            ' With no collection, nothing is listed and the form closes.
            Close()
        End If
    End Sub

    ''' <summary>
    ''' Builds the same tables for a single Attachments collection: one row, restar = {0, Count},
    ''' and each list entry mapped to row 1.
    ''' </summary>
    Public Sub New(ByVal adjuntos As Outlook.Attachments)

        ' Llamada necesaria para el Diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        If Not adjuntos Is Nothing Then
            colAdjuntos = New Microsoft.VisualBasic.Collection
            colAdjuntos.Add(adjuntos)
            Dim contAdj As Integer = 0
            ReDim restar(1)
            restar(1) = adjuntos.Count
            totalArchivos = adjuntos.Count
            ReDim Preserve corresponde(totalArchivos)
            For Each adjunto As Outlook.Attachment In adjuntos
                Try
                    ListBox1.Items.Add(adjunto.FileName)
                Catch ex As Exception
                    MsgBox(ex.Message)
                    ' It keeps its row, as CogerAdjunto resolves rows by position.
                    ListBox1.Items.Add(adjunto.DisplayName)
                End Try
                ' Set after the Try so that entries shown by DisplayName still map to row 1.
                corresponde(contAdj) = 1
                contAdj = contAdj + 1
            Next
        End If
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        cmenviar.Focus()
    End Sub
    'Procesar archivos
    Private Sub cmdigigen_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdigigen.ClickEvent
        Try
            ' A late-bound COM object created by ProgID, so its methods are resolved at run time.
            ' It is created before the selection check.
            Dim Digigen As Object = CreateObject("NtnDigiGen.ClsEscanDigiGen")
            If ListBox1.SelectedItems.Count = 0 Then
                MsgBox("No hay archivos seleccionados. Seleccione uno o varios archivos", MsgBoxStyle.Information, "Complemento DigiGen para Microsoft Outlook")
                Return
            End If
            For Each indice As Integer In ListBox1.SelectedIndices
                Dim FichAdj As Outlook.Attachment = CogerAdjunto(indice)
                ' Only the file name part is kept and placed in the user's temp folder, so
                ' attachments with the same name share one path.
                Dim RutaCompleta As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetFileName(FichAdj.FileName))
                FichAdj.SaveAsFile(RutaCompleta)
                Digigen.ProcesarArchivoDigiGen(RutaCompleta, False, True, True, False)
            Next
        Catch ex As Exception
            ' Any failure stops the loop, and attachments handled before it stay processed.
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    'Enviar correos a carpeta
    Private Sub cmenviar_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmenviar.ClickEvent
        Try
            ' The target folder is read from the options object before the selection is checked.
            Dim Opc As Object = CreateObject("NtnDigiGen.ClsOpcDigiGen")
            'Compruebo que hay elementos seleccionados
            Dim CarpetaSinProcesar As String = Opc.GetCarpetaSinProcesarNtn
            If ListBox1.SelectedItems.Count = 0 Then
                MsgBox("No hay archivos seleccionados. Seleccione uno o varios archivos", MsgBoxStyle.Information, "Complemento DigiGen para Microsoft Outlook")
                Exit Sub
            End If
            'Movemos los archivos seleccionados
            For Each indice As Integer In ListBox1.SelectedIndices
                Dim FichAdj As Outlook.Attachment = CogerAdjunto(indice)
                FichAdj.SaveAsFile(IO.Path.Combine(CarpetaSinProcesar, IO.Path.GetFileName(FichAdj.FileName)))
            Next
            MsgBox("Los archivos han sido enviados a la carpeta de Expedientes sin Procesar. Para poder procesarlos en otro momento deberá de recoger desde archivo en DigiGen.", MsgBoxStyle.Information, "Complemento DigiGen para Microsoft Outlook")
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    'Seleccionar todos
    Private Sub cmseleccionar_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmseleccionar.ClickEvent
        ' Selecting each row raises SelectedIndexChanged, which moves focus to cmenviar, so focus
        ' is set to cmdigigen afterwards.
        For i As Integer = 0 To ListBox1.Items.Count - 1
            ListBox1.SetSelected(i, True)
        Next
        cmdigigen.Focus()
    End Sub
    'Quitar la selección
    Private Sub cmdeseleccionar_ClickEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdeseleccionar.ClickEvent
        ListBox1.ClearSelected()
    End Sub
    'Salir
    Private Sub cmsalir_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsalir.ClickEvent
        Me.Close()
    End Sub
    'Ayuda
    Private Sub AxCommandButton1_ClickEvent(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AxCommandButton1.ClickEvent
        Try
            ' The help file is looked up in the Ayuda folder next to the application, and any
            ' error while showing it is ignored.
            Help.ShowHelp(Me, IO.Path.Combine(My.Application.Info.DirectoryPath, "Ayuda/outlook.chm"))
        Catch
        End Try
    End Sub
    Private Sub AxCommandButton1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles AxCommandButton1.Enter

    End Sub
End Class
