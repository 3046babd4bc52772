' Lists the attachments of the messages returned by _digiGenOutlook and lets the user pass the
' selected ones on. ObtenerAdjuntosDeLaVentanaActiva must run first: it fills _currentMessageList
' and the list box, and every button handler maps each selected entry back to an Attachment
' through that list. With several messages each entry carries a tab and a subject suffix that the
' handlers parse to find the owning message. Matched attachments are saved and either handed to a
' late-bound COM scanner, dropped into a folder that COM reports, or opened in a preview
' executable found through the registry.
Imports System.Linq
Imports System.IO
Imports System.Text
Imports NetOffice.OutlookApi
Imports Microsoft.Win32

Public Class FrmSeleMail
    ''' <summary>
    ''' Set by ObtenerAdjuntosDeLaVentanaActiva; the click handlers read it without a null check, so
    ''' that method must run before the form is used.
    ''' </summary>
    Dim _currentMessageList As List(Of CurrentMessageModel)
    Dim _colAdjuntos As Dictionary(Of String, List(Of Attachments))

    Private _digiGenOutlook As DigiGenOutlook


    Public Sub New(ByVal digiGenOutlook As DigiGenOutlook)

        ' Esta llamada es exigida por el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        _digiGenOutlook = digiGenOutlook
    End Sub


    ''' <summary>
    ''' Replaces the message list, then adds one list entry per attachment of each message; returns
    ''' False only when there are no messages, and True even if no message has attachments.
    ''' </summary>
    Public Function ObtenerAdjuntosDeLaVentanaActiva() As Boolean

        _currentMessageList = _digiGenOutlook.ObtenerListaAdjuntosSeleccionVentanaActual

        If _currentMessageList.Count = 0 Then
            Return False
        End If

        For Each currentMessage In _currentMessageList
            Dim currentSubject = currentMessage.Subject
            For Each attachmentCurrentMessage As Attachment In currentMessage.Adjuntos

                ' The tab and [Asunto]: suffix is added only when several messages are listed; the
                ' handlers test the same Count > 1 condition to decide whether to parse it back,
                ' so both checks must stay in step.
                If _currentMessageList.Count > 1 Then
                    lstAdjuntos.Items.Add(attachmentCurrentMessage.FileName + vbTab + "[Asunto]:" + currentSubject)
                Else
                    lstAdjuntos.Items.Add(attachmentCurrentMessage.FileName)
                End If
            Next
        Next

        Return True

    End Function

    ''' <summary>
    ''' Saves each selected attachment to the temp folder and hands its path to the scanner object,
    ''' then clears the selection.
    ''' </summary>
    Private Sub cmdigigen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdigigen.Click
        '#####################################################################################
        'Cargamos la librería de conexión si todos los documentos se mandan por digigen
        '####################################################################################
        Dim escan As Object
        ' Late-bound COM object created from its ProgID, so ProcesarArchivoDigiGen is resolved at
        ' run time; it is created before the selection is checked.
        escan = CreateObject("ObmezaDigiGen.ClsEscanDigiGen")

        If lstAdjuntos.SelectedItems.Count = 0 Then
            MsgBox("No hay archivos seleccionados. Seleccione uno o varios archivos", MsgBoxStyle.Information, "Complemento DigiGen para Microsoft Outlook")
        Else
            For Each selectedItem As Object In Me.lstAdjuntos.SelectedItems

                Dim attachs As Attachments

                If _currentMessageList.Count > 1 Then
                    ' For the entry 'a.pdf' + tab + '[Asunto]:Pedido 12', element 1 is
                    ' '[Asunto]:Pedido 12', and removing the 9 characters of the prefix leaves
                    ' 'Pedido 12'.
                    Dim selectedSubject = selectedItem.ToString.Split(vbTab)(1).Remove(0, "[Asunto]:".Count())
                    ' Attachments come from the first message, in list order, with that subject.
                    attachs = _currentMessageList.Where(Function(f) f.Subject = selectedSubject).FirstOrDefault.Adjuntos
                Else
                    ' With a single message every entry belongs to it, so no subject lookup is
                    ' needed.
                    attachs = _currentMessageList.FirstOrDefault.Adjuntos
                End If

                ' Every attachment whose FileName equals the entry's name part is handled, so two
                ' same-named attachments in one message both match.
                For Each attach As Attachment In attachs
                    'Buscamos el archivo seleccionado en la lista de adjuntos de Outlook
                    Dim selectedName As String = selectedItem.ToString.Split(vbTab)(0).Trim()
                    ' Only the attachment with the listed name is saved and processed.
                    If attach.FileName = selectedName Then
                        'Localizamos el directorio de temporales del SO
                        Dim tempFilePath As String = Path.Combine(Path.GetTempPath(), Path.GetFileName(attach.FileName))
                        'Guardamos el adjunto
                        attach.SaveAsFile(tempFilePath)
                        'Cargamos el archivo en digigen
                        escan.ProcesarArchivoDigiGen(tempFilePath, False, True, True, False)
                    End If
                Next

            Next
        End If
        ' Runs in both branches, so the selection is cleared after processing and after the
        ' empty-selection warning.
        lstAdjuntos.ClearSelected()
    End Sub

    ''' <summary>
    ''' Saves the selected attachments into the folder returned by GetCarpetaSinProcesarObmeza
    ''' without processing them; any failure inside the Try, including from the COM call, is shown
    ''' as its message.
    ''' </summary>
    Private Sub cmenviar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmenviar.Click
        '#####################################################################################
        'Cargamos la librería de conexión si todos los documentos se mandan por digigen
        '####################################################################################
        Dim opcdg As Object
        opcdg = CreateObject("ObmezaDigiGen.ClsOpcDigiGen")

        Try
            'Obtenemos la carpeta de digigen donde las vamos a dejar
            Dim sCarpetaSinProcesarDigiGen As String = opcdg.GetCarpetaSinProcesarObmeza

            If lstAdjuntos.SelectedItems.Count = 0 Then
                MsgBox("No hay archivos seleccionados. Seleccione uno o varios archivos", MsgBoxStyle.Information, "Complemento DigiGen para Microsoft Outlook")
            Else

                For Each selectedItem As Object In Me.lstAdjuntos.SelectedItems

                    Dim attachs As Attachments

                    If _currentMessageList.Count > 1 Then
                        Dim selectedSubject = selectedItem.ToString.Split(vbTab)(1).Remove(0, "[Asunto]:".Count())
                        attachs = _currentMessageList.Where(Function(f) f.Subject = selectedSubject).FirstOrDefault.Adjuntos
                    Else
                        attachs = _currentMessageList.FirstOrDefault.Adjuntos
                    End If

                    For Each attach As Attachment In attachs
                        'Buscamos el archivo seleccionado en la lista de adjuntos de Outlook
                        If attach.FileName = selectedItem.ToString.Split(vbTab)(0).Trim() Then
                            ' Only the file-name part of the attachment name is joined to the
                            ' folder, keeping the saved file directly inside that folder.
                            attach.SaveAsFile(Path.Combine(sCarpetaSinProcesarDigiGen, Path.GetFileName(attach.FileName)))
                        End If
                    Next

                Next
                MsgBox("Los archivos han sido enviados a la carpeta de Expedientes sin Procesar. Para poder procesarlos en otro momento deberá de recoger desde archivo en DigiGen.", MsgBoxStyle.Information, "Complemento DigiGen para Microsoft Outlook")
                lstAdjuntos.ClearSelected()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub cmsalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsalir.Click
        Me.Close()
    End Sub

    Private Sub cmAyuda_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


    Private Sub cmdeseleccionar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdeseleccionar.Click
        lstAdjuntos.ClearSelected()
    End Sub

    ''' <summary>
    ''' Selects every index from 0 to Count - 1; with an empty list the loop does not run.
    ''' </summary>
    Private Sub cmseleccionar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmseleccionar.Click
        Dim i As Integer
        For i = 0 To Me.lstAdjuntos.Items.Count - 1
            lstAdjuntos.SetSelected(i, True)
        Next
        cmdigigen.Focus()
    End Sub

    ''' <summary>
    ''' Requires exactly one selected entry: none gives a warning, more than one gives a warning and
    ''' clears the selection, and both return before any file is saved.
    ''' </summary>
    Private Sub cmpreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmpreview.Click
        If lstAdjuntos.SelectedItems.Count = 0 Then
            MsgBox("No hay archivos seleccionados. Seleccione uno o varios archivos", MsgBoxStyle.Information, "Complemento DigiGen para Microsoft Outlook")
            Return
        ElseIf lstAdjuntos.SelectedItems.Count > 1 Then
            MsgBox("Solo puede enviar a Digigen Preview un documento a la vez", MsgBoxStyle.Information, "Complemento DigiGen para Microsoft Outlook")
            lstAdjuntos.ClearSelected()
            Return
        End If

        Dim docPathBuilder As StringBuilder = New StringBuilder()
        Dim digigenPath As String = String.Empty

        For Each selectedItem As Object In Me.lstAdjuntos.SelectedItems

            Dim attachs As Attachments

            If _currentMessageList.Count > 1 Then
                Dim selectedSubject = selectedItem.ToString.Split(vbTab)(1).Remove(0, "[Asunto]:".Count())
                attachs = _currentMessageList.Where(Function(f) f.Subject = selectedSubject).FirstOrDefault.Adjuntos
            Else
                attachs = _currentMessageList.FirstOrDefault.Adjuntos
            End If

            For Each attach As Attachment In attachs
                'Buscamos el archivo seleccionado en la lista de adjuntos de Outlook
                Dim selectedName As String = selectedItem.ToString.Split(vbTab)(0).Trim()
                If attach.FileName = selectedName Then
                    'Localizamos el directorio de temporales del SO
                    Dim tempFilePath As String = Path.Combine(Path.GetTempPath(), Path.GetFileName(attach.FileName))
                    'Guardamos el adjunto
                    attach.SaveAsFile(tempFilePath)
                    ' Each path is wrapped in double quotes and followed by a space, so a temp
                    ' path such as C:\Temp\my file.pdf stays one argument despite its space.
                    docPathBuilder.Append("""" + tempFilePath + """ ")
                End If
            Next

        Next

        'Abrimos el documento en Digigen preview
        digigenPath = getDigigenInstallationPath()

        ' An empty path means the registry lookup failed; the form then stays open, otherwise the
        ' preview is launched and the form closes.
        If Not String.IsNullOrEmpty(digigenPath) Then
            lanzarPreview(digigenPath, docPathBuilder.ToString())
        Else
            MessageBox.Show("No puedo localizar DigigenPreview. Pruebe a instalar Digigen.")
            Return
        End If

        Me.Close()
    End Sub

    ''' <summary>
    ''' Starts the executable with the quoted path string as its command line and returns without
    ''' waiting for it.
    ''' </summary>
    Private Sub lanzarPreview(ByVal digigenPath As String, ByVal paramString As String)
        Dim currentProcessInfo As ProcessStartInfo = New ProcessStartInfo()
        currentProcessInfo.Arguments = paramString
        currentProcessInfo.FileName = digigenPath

        Dim currentProcess As Process = New Process()
        currentProcess.StartInfo = currentProcessInfo
        currentProcess.Start()
    End Sub

    Private Function getDigigenInstallationPath() As String
        Dim digiGenInstallPath As String
        Try
            ' Opened read-only; if the key is absent OpenSubKey gives Nothing, the GetValue call
            ' throws, and the Catch turns that into an empty string.
            Using digigenKey As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Lorvivex\Digigen\", False)
                ' The file name is appended directly, so a stored InstallPath of C:\Prog\ yields
                ' C:\Prog\DigiPreview.exe.
                digiGenInstallPath = digigenKey.GetValue("InstallPath") + "DigiPreview.exe"
            End Using
        Catch ex As Exception
            digiGenInstallPath = String.Empty
        End Try

        Return digiGenInstallPath
    End Function
End Class
