' Connects Outlook's current selection to the DigiGen COM components, which are created late-bound
' by ProgID. EnviarDigiGen gets one Attachments collection per selected mail from
' ObtenerListaAdjuntos and passes each one to ClsEscanDigiGen. EnviarDigiGenSinProcesar saves the
' first selected mail's attachments into the folder that RutaCarpetaSinProcesar reads from
' ClsOpcDigiGen. ObtenerMensajes saves the selected mails to temp files and returns their paths.
' Each routine creates its own Outlook Application object, and most failures end in a message box
' rather than reaching the caller. The constants give names to Outlook's object-class numbers and
' save formats.
Imports OutlookApi = NetOffice.OutlookApi
Imports System.IO
Imports System.Windows.Forms
Imports NetOffice

Module M_Digigen_Outlook
    ''' <summary>
    ''' vcopiar is passed unchanged as the second argument of every ProcesarArchivoDigiGen call.
    ''' Each element handed to DigiGen is a whole Attachments collection of one mail, not a single
    ''' attachment.
    ''' </summary>
    Public Sub EnviarDigiGen(vcopiar As Boolean)
        Dim objDigiGen As Object = Nothing
        Try
            ' The empty Collection is replaced at once by the function's result. Nothing means
            ' ObtenerListaAdjuntos has already told the user, so the method exits silently.
            Dim olAdjuntos As Collection = New Collection
            olAdjuntos = ObtenerListaAdjuntos()
            If olAdjuntos Is Nothing Then Exit Sub
            'Create the NtnDigiGen.ClsEscanDigiGen object.
            Try
                ' An empty server name creates the object on the local machine. Any creation
                ' failure is reported as DigiGen not being installed.
                objDigiGen = CreateObject("NtnDigiGen.ClsEscanDigiGen", "")
            Catch ex As Exception
                MessageBox.Show("No tienen instalado DigiGen", "Error de instalación", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End Try

            Dim adjuntosMensaje As Object
            ' Both branches make the same call. With one element, Item(1) is used because
            ' Collection is 1-based.
            If olAdjuntos.Count = 1 Then
                adjuntosMensaje = olAdjuntos.Item(1)
                objDigiGen.ProcesarArchivoDigiGen(adjuntosMensaje, vcopiar, True, True)
            Else
                For Each adjuntosMensaje In olAdjuntos
                    objDigiGen.ProcesarArchivoDigiGen(adjuntosMensaje, vcopiar, True, True)
                Next
            End If


        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Public Sub EnviarDigiGenSinProcesar()
        Try
            ' An empty string means ClsOpcDigiGen could not be created, and the user has already
            ' been shown a message.
            Dim strCarpetaSinProcesar As String = RutaCarpetaSinProcesar()
            If (strCarpetaSinProcesar = "") Then Exit Sub
            ' Only Selection(1) is used. If nothing is selected, or that item is not a MailItem,
            ' the cast or the index throws, and the catch shows the exception text.
            Dim adjuntos As OutlookApi.Attachments = CType(New OutlookApi.Application().ActiveExplorer().Selection(1), OutlookApi.MailItem).Attachments
            If adjuntos.Count = 0 Then
                MsgBox("El correo no tiene archivos adjuntos", MsgBoxStyle.Information)
                Exit Sub
            End If

            For Each adjunto As OutlookApi.Attachment In adjuntos
                ' The target is built by plain concatenation, so the folder string must already
                ' end with a separator. GetFileName drops any directory part of the attachment's
                ' name.
                adjunto.SaveAsFile(strCarpetaSinProcesar & Path.GetFileName(adjunto.FileName))
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns a Collection of Attachments collections, one for each selected item that casts to
    ''' MailItem. Items that are not mails are skipped by the empty Catch. A mail with no
    ''' attachments still adds an empty collection, so Nothing is returned only when no selected
    ''' item is a mail.
    ''' </summary>
    Public Function ObtenerListaAdjuntos() As Collection


        Dim olApp = New OutlookApi.Application
        Dim ListadoAdjuntos As Collection = New Collection
        Try
            '************************QuickFix************************
            Dim explorador As OutlookApi.Explorer = olApp.ActiveExplorer
            Dim count As Integer = explorador.Selection.Count

            For i = 1 To count
                Try
                    Dim oMail As OutlookApi.MailItem = CType(explorador.Selection(i), OutlookApi.MailItem)
                    ListadoAdjuntos.Add(oMail.Attachments)
                Catch
                End Try
            Next
            '******************************************************
            If ListadoAdjuntos.Count = 0 Then
                MsgBox("No se han encontrado mensajes con archivos adjuntos", MsgBoxStyle.Information)
                Return Nothing
            End If
            Return ListadoAdjuntos

        Catch
            ' This runs when the explorer or its selection cannot be read. It falls back to the
            ' item open in the active inspector. If that also fails, the exception leaves this
            ' function, and EnviarDigiGen's catch reports it.
            ListadoAdjuntos.Add(olApp.ActiveInspector.CurrentItem.Attachments)
            Return ListadoAdjuntos
        End Try
    End Function

    ''' <summary>
    ''' True when the explorer selection has any item, whatever its type. If reading the explorer
    ''' throws, the result depends on whether the active inspector holds an item. An empty selection
    ''' gives False.
    ''' </summary>
    Public Function HaSeleccionadoMensaje() As Boolean
        Dim olApp = New OutlookApi.Application
        Try
            If olApp.ActiveExplorer.Selection.Count > 0 Then Return True

        Catch ex As Exception
            ' An exception raised here, for example when ActiveInspector cannot be read, is not
            ' caught inside this function.
            Return IsNothing(olApp.ActiveInspector.CurrentItem) = False
        End Try
        Return False
    End Function

    ''' <summary>
    ''' GuardarMSG chooses the format: True saves with olMSG as .msg, False saves with olTXT as
    ''' .txt. The returned Collection holds file paths. Nothing here deletes those temp files.
    ''' </summary>
    Public Function ObtenerMensajes(GuardarMSG As Boolean) As Collection

        Dim olApp = New OutlookApi.Application
        Dim ListadoMensajes As Collection = New Collection
        Dim rutaArchivo As String
        Try
            '************************QuickFix************************
            Dim explorador As OutlookApi.Explorer = olApp.ActiveExplorer
            Dim count As Integer = explorador.Selection.Count

            For i = 1 To count
                Try
                    Dim oMail As OutlookApi.MailItem = CType(explorador.Selection(i), OutlookApi.MailItem)
                    Dim tipo As Integer
                    Dim extension As String
                    If GuardarMSG Then
                        tipo = olMSG
                        extension = ".msg"
                    Else
                        tipo = olTXT
                        extension = ".txt"
                    End If
                    ' GetRandomFileName makes up a name and creates no file. For example,
                    ' k2x0v1qa.3nf becomes %TEMP%\k2x0v1qa.msg.
                    rutaArchivo = Path.Combine(Path.GetTempPath, Path.GetFileNameWithoutExtension(Path.GetRandomFileName) & extension)
                    ' The format argument is the numeric save-as value chosen above.
                    oMail.SaveAs(rutaArchivo, tipo)
                    ' The path is added only after SaveAs succeeds. Non-mail items and failed
                    ' saves fall into the empty Catch and are left out.
                    ListadoMensajes.Add(rutaArchivo)


                Catch

                End Try
            Next
            '******************************************************
            If ListadoMensajes.Count = 0 Then
                ' Reached when none of the selected items could be saved.
                MsgBox("No se ha seleccionado ningún mensaje", MsgBoxStyle.Information)
                Return Nothing

            End If
            Return ListadoMensajes

        Catch
            ' This path is reached when the active explorer or its selection cannot be read.
            MessageBox.Show("No se ha seleccionado ningún mensaje" & vbCrLf & "Por favor, seleccione un mensaje y vuelva a intentarlo", "No se ha seleccionado mensajees", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns "" when ClsOpcDigiGen cannot be created. Otherwise it returns the late-bound
    ''' GetCarpetaSinProcesarNtn value, which EnviarDigiGenSinProcesar uses as a path prefix.
    ''' </summary>
    Public Function RutaCarpetaSinProcesar() As String
        Dim objDigiGen As Object
        Try
            objDigiGen = CreateObject("NtnDigiGen.ClsOpcDigiGen", "")
        Catch ex As Exception
            MessageBox.Show("No tienen instalado DigiGen", "Error de instalación", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return ""
        End Try
        Return objDigiGen.GetCarpetaSinProcesarNtn
    End Function

    ''' <summary>
    ''' Outlook object-class numbers as named constants.
    ''' </summary>
    Public Const olApplication = 0
    Public Const olNamespace = 1
    Public Const olFolder = 2
    Public Const olRecipient = 4
    Public Const olAttachment = 5
    Public Const olAddressList = 7
    Public Const olAddressEntry = 8
    Public Const olFolders = 15
    Public Const olItems = 16
    Public Const olRecipients = 17
    Public Const olAttachments = 18
    Public Const olAddressLists = 20
    Public Const olAddressEntries = 21
    Public Const olAppointment = 26
    Public Const olMeetingRequest = 53
    Public Const olMeetingCancellation = 54
    Public Const olMeetingResponseNegative = 55
    Public Const olMeetingResponsePositive = 56
    Public Const olMeetingResponseTentative = 57
    Public Const olRecurrencePattern = 28
    Public Const olExceptions = 29
    Public Const olException = 30
    Public Const olAction = 32
    Public Const olActions = 33
    Public Const olExplorer = 34
    Public Const olInspector = 35
    Public Const olPages = 36
    Public Const olFormDescription = 37
    Public Const olUserProperties = 38
    Public Const olUserProperty = 39
    Public Const olContact = 40
    Public Const olDocument = 41
    Public Const olJournal = 42
    Public Const olMail = 43
    Public Const olNote = 44
    Public Const olPost = 45
    Public Const olReport = 46
    Public Const olRemote = 47
    Public Const olTask = 48

    Public Const olTaskRequest = 49
    Public Const olTaskRequestUpdate = 50
    Public Const olTaskRequestAccept = 51
    Public Const olTaskRequestDecline = 52

    Public Const olExplorers = 60
    Public Const olInspectors = 61
    Public Const olPanes = 62
    Public Const olOutlookBarPane = 63
    Public Const olOutlookBarStorage = 64
    Public Const olOutlookBarGroups = 65
    Public Const olOutlookBarGroup = 66
    Public Const olOutlookBarShortcuts = 67
    Public Const olOutlookBarShortcut = 68
    Public Const olDistributionList = 69
    Public Const olPropertyPageSite = 70
    Public Const olPropertyPages = 71
    Public Const olSyncObject = 72
    Public Const olSyncObjects = 73
    Public Const olSelection = 74
    Public Const olLink = 75
    Public Const olLinks = 76
    Public Const olSearch = 77
    Public Const olResults = 78
    Public Const olViews = 79
    Public Const olView = 80
    'Form property
    Public Const olItemProperties = 98
    'Form property
    Public Const olItemProperty = 99
    'Reminders collection
    Public Const olReminders = 100
    'Reminder object
    Public Const olReminder = 101

    ''' <summary>
    ''' Save-format numbers. ObtenerMensajes and SaveMessage use olTXT and olMSG.
    ''' </summary>
    Public Const olTXT = 0
    Public Const olRTF = 1
    Public Const olTemplate = 2
    Public Const olMSG = 3
    Public Const olDoc = 4
    Public Const olHTML = 5
    Public Const olVCard = 6
    Public Const olVCal = 7
    Public Const olICal = 8
End Module
