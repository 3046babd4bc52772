' Connects an Outlook COM add-in, built on NetOffice, that gives three DigiGen actions: pick
' attachments from the active mail, save the selected mails to DigiGen, and import from DigiGen
' into a new mail. At startup it builds a "DigiGenBar" command bar in the active explorer, or the
' active inspector if that fails, and hides the bar when the Outlook major version is above 11, so
' that the CustomUI ribbon callbacks take over. Bar buttons and ribbon callbacks lead to the same
' click handlers, which share one DigiGenOutlook instance. A NewInspector handler tracks opened
' mail items so that each mail window gets the bar on Open and loses it on Close. The shared
' register function writes the COM class and Office add-in registry keys.
Imports NetOffice
Imports NetOffice.Tools
Imports NetOffice.OutlookApi.Tools
Imports Microsoft.Win32
Imports NetOffice.OfficeApi
Imports NetOffice.OfficeApi.Enums
Imports NetOffice.OutlookApi
Imports System.Linq
Imports System.Collections.Generic
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports NetOffice.OutlookApi.Enums
<COMAddin("DigiGenOutlookAddin",
"DigiGenOutlookAddin", 3),
ProgId("DigiGenOutlookAddin.Addin"),
Guid("A72F861B-69DA-4659-A148-55BAF81BCCA5"),
RegistryLocation(RegistrySaveLocation.LocalMachine),
CustomUI("DigiGenOutlookAddin.RibbonUI.xml")>
Public Class Addin
    Inherits COMAddin
    ''' <summary>
    ''' Set by CreateUserInterface: True when the command bars came from the active inspector and
    ''' not the explorer, so RemoveUserInterface deletes the bar from the same kind of window.
    ''' </summary>
    Private Property _isForm As Boolean
    ''' <summary>
    ''' Declared WithEvents so that oAppInspectorsNewInspector is wired through its Handles clause.
    ''' It stays Nothing if reading Application.Inspectors fails at startup.
    ''' </summary>
    Private WithEvents _oAppInspectors As Inspectors
    ''' <summary>
    ''' Only the most recently opened mail inspector is held here, and both the Open and Close
    ''' handlers act on that one window.
    ''' </summary>
    Private WithEvents _oMailInspector As Inspector
    Dim _btnBgGuardarMensajes As CommandBarButton
    Dim _btnBgDigiGen As CommandBarButton
    Dim _btnDigigenCrearCorreo As CommandBarButton
    Dim _oBarraDigiGen As CommandBar
    ''' <summary>
    ''' Grows by one element per mail inspector. Holding the items in the array keeps their wrappers
    ''' reachable, so their Open and Close handlers stay attached.
    ''' </summary>
    Dim _oOpenMail() As MailItem
    ''' <summary>
    ''' The next free index in _oOpenMail, which is also the count of mails tracked so far.
    ''' </summary>
    Dim _iteradorMail As Integer = 0
    ''' <summary>
    ''' One shared instance is given to every form. It gets the Outlook Application in
    ''' CreateUserInterface, so forms opened before startup completes see no application context.
    ''' </summary>
    Private _digigenOutlook As New DigiGenOutlook
    ''' <summary>
    ''' The ProgId is appended to this path under either HKLM or HKCU, depending on the
    ''' RegistryLocation attribute.
    ''' </summary>
    Private Shared ReadOnly _addinOfficeRegistryKey As String = "Software\Microsoft\Office\Outlook\AddIns\"
    ''' <summary>
    ''' Startup builds the UI and disconnection removes it. The shutdown handler does nothing.
    ''' </summary>
    Public Sub New()
        AddHandler OnStartupComplete, AddressOf Addin_OnStartupComplete
        AddHandler OnDisconnection, AddressOf Addin_OnDisconnection
        AddHandler OnBeginShutdown, AddressOf shutDown
    End Sub
    Private Function shutDown()

    End Function
    ''' <summary>
    ''' Assigned only through OnLoadRibonUI; nothing else in this class reads it.
    ''' </summary>
    Friend Property RibbonUI As IRibbonUI
        Get
            Return _ribbonUI
        End Get
        Private Set(value As IRibbonUI)
            _ribbonUI = value
        End Set
    End Property
    Private Sub Addin_OnStartupComplete(ByRef custom As System.Array)
        CreateUserInterface()
    End Sub
    Private Sub Addin_OnDisconnection(ByVal RemoveMode As NetOffice.Tools.ext_DisconnectMode, ByRef custom As System.Array)
        RemoveUserInterface()
    End Sub

    Public Sub OnLoadRibonUI(ribbUI As IRibbonUI)
        RibbonUI = ribbUI
    End Sub
    ''' <summary>
    ''' Shows the failing method kind and then the full exception text in two separate message
    ''' boxes.
    ''' </summary>
    Protected Sub OnError(ByVal methodKind As ErrorMethodKind, ByVal exception As Exception)
        System.Windows.Forms.MessageBox.Show("An Error occured In " + methodKind.ToString(), "DigiGenOutlookAddin")
        System.Windows.Forms.MessageBox.Show(exception.ToString())
    End Sub

    ''' <summary>
    ''' Found at registration time by RaiseStaticErrorHandlerMethod through
    ''' AttributeHelper.GetRegisterErrorMethod, and invoked with the kind and exception.
    ''' </summary>
    <RegisterErrorHandler()>
    Public Shared Sub RegisterErrorHandler(ByVal methodKind As RegisterErrorMethodKind, ByVal exception As Exception)
        System.Windows.Forms.MessageBox.Show("An Error occured In " + methodKind.ToString(), "DigiGenOutlookAddin")
        System.Windows.Forms.MessageBox.Show(exception.ToString())
    End Sub

    Private Sub CreateUserInterface()
        ' Must come first so DigiGenOutlook has the application before any button can open a form.
        _digigenOutlook.OutlookApplicationContext = Application


        Dim commandBars As NetOffice.OfficeApi.CommandBars
        Try
            _oAppInspectors = Application.Inspectors
        Catch ex As Exception

        End Try


        ' ActiveExplorer can fail when Outlook has only an inspector window open. The fallback
        ' then uses that window's bars and marks _isForm.
        Try
            commandBars = Application.ActiveExplorer().CommandBars
            _isForm = False
        Catch ex As Exception
            commandBars = Application.ActiveInspector.CommandBars
            _isForm = True

        End Try


        ' The two buttons go in ByRef, so the fields receive either the existing control or the
        ' newly created one.
        CrearBarraDigiGen(commandBars, _btnBgDigiGen, _btnBgGuardarMensajes)
        ' The part of Application.Version before the first dot becomes a 16-bit integer. Any value
        ' above 11 hides the bar just created, leaving the ribbon as the visible UI, while its
        ' buttons still exist for the ribbon callbacks to pass on.
        If (Convert.ToInt16(Me.Application.Version.Split(New Char() {"."c})(0)) > 11) Then
            commandBars("DigiGenBar").Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Replace mode together with ComRegisterFunction makes this method do the whole registration
    ''' itself during COM registration of the assembly.
    ''' </summary>
    <RegisterFunction(RegisterMode.Replace)>
    <ComRegisterFunction()>
    Public Shared Sub MyRegisterFunction(ByVal type As Type)
        Try
            '// the attributes and the reflection are only needed for our generic register implementation 
            Dim registerMethod As Object = Nothing
            Dim registerAttrib As Object = Nothing
            ' Returns, through the ByRef arguments, any derived register method and its attribute;
            ' these are used after the keys are written.
            Dim hasRegisterAttrib As Boolean = AttributeHelper.GetRegisterAttribute(type, registerMethod, registerAttrib)

            Dim guidAttrib As GuidAttribute = AttributeHelper.GetGuidAttribute(type)
            Dim progIdAttrib As ProgIdAttribute = AttributeHelper.GetProgIDAttribute(type)
            Dim locationAttrib As RegistryLocationAttribute = AttributeHelper.GetRegistryLocationAttribute(type)
            Dim addinAttrib As COMAddinAttribute = AttributeHelper.GetCOMAddinAttribute(type)
            Dim addinAssembly As Assembly = Assembly.GetAssembly(type)

            ' The assembly version becomes a subkey name under InprocServer32, holding the
            ' CodeBase path for that version.
            Dim assemblyVersion As String = addinAssembly.GetName().Version.ToString()
            '// HKEY_CLASSES_ROOT\CLSID\{CLSID}\InprocServer32
            '// replace default value with the path to mscoree.dll
            '// add named value - CodeBase with value assembly path.

            Dim classesRoot As RegistryKey = Registry.ClassesRoot.CreateSubKey("CLSID\{" + type.GUID.ToString().ToUpper() + "}\InprocServer32\" + assemblyVersion)
            classesRoot.SetValue("CodeBase", addinAssembly.CodeBase)
            classesRoot.Close()
            '//HKEY_CLASSES_ROOT\CLSID\{CLSID}\Programmable
            Dim classesRootProgrammableKey As RegistryKey = Registry.ClassesRoot.CreateSubKey("CLSID\{" + type.GUID.ToString().ToUpper() + "}\Programmable")
            classesRootProgrammableKey.Close()
            ' Reopened writable so the default value can point the in-process server at
            ' mscoree.dll in the system directory.
            classesRoot = Registry.ClassesRoot.OpenSubKey("CLSID\{" + type.GUID.ToString().ToUpper() + "}\InprocServer32", True)
            classesRoot.SetValue("", Environment.SystemDirectory & "\mscoree.dll", RegistryValueKind.String)
            classesRoot.Close()
            '// HKEY_CLASSES_ROOT\Interface\{000C0601-0000-0000-C000-000000000046} 
            '// create default value - Office .NET Framework Lockback Bypass Key 
            classesRoot = Registry.ClassesRoot.CreateSubKey("Interface\{000C0601-0000-0000-C000-000000000046}")
            ' Any existing default value is left unchanged, so registering again never overwrites
            ' it.
            If (IsNothing(CStr(classesRoot.GetValue("")))) Then
                classesRoot.SetValue("", "Office .NET Framework Lockback Bypass Key")
            End If
            classesRoot.Close()

            '// set comaddin infos
            Dim key As Object = Nothing
            ' This class declares LocalMachine, so the keys go under HKLM, which needs
            ' administrative rights. Creating the key and closing it first guarantees that the
            ' writable OpenSubKey finds it.
            If (locationAttrib.Value = RegistrySaveLocation.LocalMachine) Then
                Registry.LocalMachine.CreateSubKey(_addinOfficeRegistryKey + progIdAttrib.Value).Close()
                key = Registry.LocalMachine.OpenSubKey(_addinOfficeRegistryKey + progIdAttrib.Value, True)
            Else
                Registry.CurrentUser.CreateSubKey(_addinOfficeRegistryKey + progIdAttrib.Value).Close()
                key = Registry.CurrentUser.OpenSubKey(_addinOfficeRegistryKey + progIdAttrib.Value, True)
            End If
            key.SetValue("LoadBehavior", addinAttrib.LoadBehavior)
            key.SetValue("FriendlyName", addinAttrib.Name)
            key.SetValue("Description", addinAttrib.Description)
            ' A CommandLineSafe value of -1 means "not set", and then the value is left out of the
            ' registry.
            If (-1 <> addinAttrib.CommandLineSafe) Then
                key.SetValue("CommandLineSafe", addinAttrib.CommandLineSafe)
            End If
            key.Close()


            ' A derived register method runs after the keys only for CallAfter or
            ' CallBeforeAndAfter. Other modes skip it.
            If (hasRegisterAttrib And (registerAttrib.Value = RegisterMode.CallBeforeAndAfter Or registerAttrib.Value = RegisterMode.CallAfter)) Then
                registerMethod.Invoke(Nothing, New Object() {type, RegisterCall.CallAfter})
            End If


        Catch ex As Exception
            ' A failure shows the message, logs it to the NetOffice debug console, then forwards
            ' it to the registered error handler.
            MsgBox(ex.Message)
            DebugConsole.Default.WriteException(ex)
            RaiseStaticErrorHandlerMethod(type, RegisterErrorMethodKind.Register, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Maps the attribute mode to a call kind: Replace invokes with RegisterCall.Replace,
    ''' CallBefore or CallBeforeAndAfter with CallBefore, and any other mode invokes nothing.
    ''' </summary>
    Private Shared Sub CallDerivedRegisterMethod(ByVal type As Type, ByVal registerMethod As MethodInfo, ByVal registerAttribute As RegisterFunctionAttribute)
        If (registerAttribute.Value = RegisterMode.Replace) Then
            registerMethod.Invoke(Nothing, New Object() {type, RegisterCall.Replace})
        ElseIf (registerAttribute.Value = RegisterMode.CallBeforeAndAfter Or registerAttribute.Value = RegisterMode.CallBefore) Then
            registerMethod.Invoke(Nothing, New Object() {type, RegisterCall.CallBefore})
        End If
    End Sub

    Private Shared Sub RaiseStaticErrorHandlerMethod(ByVal type As Type, ByVal methodKind As RegisterErrorMethodKind, ByVal ex As Exception)
        ' When no handler method is found, the exception is dropped silently.
        Dim method As MethodInfo = AttributeHelper.GetRegisterErrorMethod(type)
        If (Not IsNothing(method)) Then
            method.Invoke(Nothing, New Object() {methodKind, ex})
        End If
    End Sub
    ''' <summary>
    ''' Each lookup by name throws when the bar or control is missing, and the Catch then creates
    ''' it. Calling this again for every mail window therefore reuses an existing bar instead of
    ''' adding duplicates. Click handlers are attached only on creation. indicedeMail defaults to -1
    ''' and is stored as the description text of the first two buttons.
    ''' </summary>
    Private Sub CrearBarraDigiGen(commandBars As CommandBars,
                                  ByRef btnBgDigiGen As CommandBarButton,
                                  ByRef btnBgGuardarMensajes As CommandBarButton,
                                  Optional ByVal indicedeMail As Integer = -1)
        Try

            Try
                _oBarraDigiGen = commandBars("DigiGenBar")
                _oBarraDigiGen.Visible = True
            Catch ex As Exception
                _oBarraDigiGen = commandBars.Add("DigiGenBar")
                _oBarraDigiGen.Visible = True
                _oBarraDigiGen.Position = MsoBarPosition.msoBarTop
            End Try

            Try
                ' The control is found by the same string later used as its Caption.
                btnBgDigiGen = _oBarraDigiGen.Controls("DigiGen")
            Catch ex As Exception
                ' Type 1 is msoControlButton, a plain push button.
                btnBgDigiGen = _oBarraDigiGen.Controls.Add(Type:=1)
                With btnBgDigiGen
                    .Caption = "DigiGen"
                    .Style = MsoButtonStyle.msoButtonIconAndCaption
                    .OnAction = "!<EMailStatsAddIn.Connect>"
                    .Visible = True
                    .BuiltInFace = True
                    .Picture = PictureConverter.ImageToIPicture(My.Resources.digigen_rojo24)
                    .Mask = PictureConverter.ImageToIPicture(My.Resources.mascar24)
                    .DescriptionText = indicedeMail
                End With
                AddHandler btnBgDigiGen.ClickEvent, AddressOf DigiGenClick
            End Try
            

            ' This and the next button are written straight to the fields, not to the ByRef
            ' parameter.
            Try
                _btnBgGuardarMensajes = _oBarraDigiGen.Controls("Guardar Mensaje DigiGen")
            Catch ex As Exception
                _btnBgGuardarMensajes = _oBarraDigiGen.Controls.Add(Type:=1)
                
                With _btnBgGuardarMensajes
                    .Caption = "Guardar Mensaje DigiGen"
                    .Style = MsoButtonStyle.msoButtonIcon
                    .OnAction = "!<EMailStatsAddIn.Connect>"
                    .Visible = True
                    .BuiltInFace = True
                    .Picture = PictureConverter.ImageToIPicture(My.Resources.mail2)
                    .Mask = PictureConverter.ImageToIPicture(My.Resources.mailmask)
                    .TooltipText = "Guardar mensajes DigiGen"
                    .DescriptionText = indicedeMail
                End With
                AddHandler _btnBgGuardarMensajes.ClickEvent, AddressOf MensajesClick
            End Try

            ' The import button has no indicedeMail description, and only its tooltip tells it
            ' apart.
            Try
                _btnDigigenCrearCorreo = _oBarraDigiGen.Controls("Importar Digigen")
            Catch ex As Exception
                _btnDigigenCrearCorreo = _oBarraDigiGen.Controls.Add(Type:=1)

                With _btnDigigenCrearCorreo
                    .Caption = "Importar Digigen"
                    .Style = MsoButtonStyle.msoButtonIcon
                    .OnAction = "!<EMailStatsAddIn.Connect>"
                    .Visible = True
                    .BuiltInFace = True
                    .Picture = PictureConverter.ImageToIPicture(My.Resources.mail2)
                    .Mask = PictureConverter.ImageToIPicture(My.Resources.mailmask)
                    .TooltipText = "Crear un nuevo correo con expedientes de Digigen"
                End With
                AddHandler _btnDigigenCrearCorreo.ClickEvent, AddressOf ImportarClick
            End Try
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub RemoveUserInterface()
        ' The bar goes from the window CreateUserInterface put it on. If it is already gone, the
        ' lookup throws and the error is ignored.
        Try
            If _isForm Then
                Application.ActiveInspector.CommandBars("DigiGenBar").Delete()
            Else
                Application.ActiveExplorer().CommandBars("DigiGenBar").Delete()
            End If
        Catch ex As Exception
        End Try
    End Sub
    Dim _ribbonUI As IRibbonUI
    ''' <summary>
    ''' The resource name is the assembly name, a dot, the control id and ".png". For an assembly
    ''' named DigiGenOutlookAddin and a control id btnImport, it reads
    ''' "DigiGenOutlookAddin.btnImport.png". With no such resource, the bitmap is never assigned and
    ''' Nothing is returned.
    ''' </summary>
    Public Function GetImageCallBack(control As IRibbonControl) As System.Drawing.Bitmap
        Dim _bitmap As System.Drawing.Bitmap
        Dim ensamblado As [Assembly] = GetType(Addin).Assembly
        Dim imageName As String = ensamblado.GetName().Name + "." + control.Id + ".png"
        Dim s As Stream = ensamblado.GetManifestResourceStream(imageName)
        If s IsNot Nothing Then
            _bitmap = New Drawing.Bitmap(s)
        End If
        Return _bitmap

    End Function

    ''' <summary>
    ''' The form reads attachments from the active Outlook window before it is shown. If it finds
    ''' none, the user is warned and the form is disposed without showing. Otherwise it opens
    ''' modeless.
    ''' </summary>
    Public Sub DigiGenClick(ByVal button As NetOffice.OfficeApi.CommandBarButton, ByRef cancel As Boolean)
        Try

            Dim formSeleccionarMensaje As New FrmSeleMail(_digigenOutlook)

            If Not formSeleccionarMensaje.ObtenerAdjuntosDeLaVentanaActiva() Then
                MessageBox.Show("El mensaje seleccionado no contiene archivos adjuntos." & vbCrLf &
                                "Por favor, seleccione un mensaje con archivos adjuntos",
                    "Mensaje sin archivos adjuntos", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                formSeleccionarMensaje.Dispose()
                Exit Sub
            End If
            formSeleccionarMensaje.Show()


        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub


    Private Sub MensajesClick(ByVal button As NetOffice.OfficeApi.CommandBarButton, ByRef canceldefault As Boolean)
        Try

            ' The selection comes from DigiGenOutlook, and an empty list stops here before any
            ' dialog appears.
            Dim mensajesSeleccionados As List(Of NetOffice.OutlookApi.MailItem) = _digigenOutlook.ObtenerMensajesSeleccionados
            If mensajesSeleccionados.Count = 0 Then
                MessageBox.Show("No ha seleccionado ningún mensaje. Por favor, seleccione un mensaje",
                                "No ha seleccionado mensaje", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            Dim saveMessageDialog As New SaveMessage
            saveMessageDialog.ShowDialog()
            ' ActionResult is read before the dialog is closed and disposed.
            Dim formatoElegido As Integer = saveMessageDialog.ActionResult
            saveMessageDialog.Close()
            saveMessageDialog.Dispose()
            ' A result of -1 means the save dialog was cancelled. olMSG selects .msg, and any
            ' other result selects .txt.
            If formatoElegido = -1 Then
                MessageBox.Show("Ha pulsado en cancelar", "El usuario ha cancelado", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            ' Only olMSG is kept as chosen; any other result is saved as olTXT, which matches the
            ' extension chosen below.
            Dim formatFile As Integer = IIf(formatoElegido = OlSaveAsType.olMSG, OlSaveAsType.olMSG, OlSaveAsType.olTXT)
            For Each mssg As NetOffice.OutlookApi.MailItem In mensajesSeleccionados
                ' Each file goes to the user's temp folder. CreateDirectory does nothing if the
                ' folder already exists.
                Dim tmp As String = System.IO.Path.GetTempPath()
                System.IO.Directory.CreateDirectory(tmp)
                ' The subject, stripped of invalid characters, names the file. "Re: Informe 3/4"
                ' becomes "Re Informe 34.msg", so two mails whose cleaned subjects match get the
                ' same path.
                Dim rutaArchivo As String = Path.Combine(tmp, CleanFileName(mssg.Subject) & IIf(formatoElegido = OlSaveAsType.olMSG, ".msg", ".txt"))
                mssg.SaveAs(rutaArchivo, formatFile)
                ' The saved file is passed on for DigiGen processing right after saving, one mail
                ' at a time.
                _digigenOutlook.DigiGen.ProcesarArchivoDigiGen(rutaArchivo, False, True, True, False)
            Next

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
    Public Function CleanFileName(fileName As String) As String
        Dim invalidFileNameChars As Char() = Path.GetInvalidFileNameChars()
        ' Each invalid character is removed in turn, starting from the original name. For "a:b?c",
        ' the colon pass gives "ab?c" and the question-mark pass gives "abc". An all-invalid
        ' subject gives an empty name, leaving only the extension.
        Return invalidFileNameChars.Aggregate(fileName, (Function(current, c) current.Replace(c.ToString(), [String].Empty)))
    End Function
    ''' <summary>
    ''' Opens the import form modeless, sharing the same DigiGenOutlook instance.
    ''' </summary>
    Private Sub ImportarClick(ByVal button As NetOffice.OfficeApi.CommandBarButton, ByRef canceldefault As Boolean)
        Dim impDigigen As New FrmImportDigigen(_digigenOutlook)
        impDigigen.Show()
    End Sub


    Private Sub oAppInspectorsNewInspector(inspector As NetOffice.OutlookApi.Inspector) Handles _oAppInspectors.NewInspectorEvent
        ' Only mail items are tracked; other inspector items such as appointments are ignored.
        If inspector.CurrentItem.Class = NetOffice.OutlookApi.Enums.OlObjectClass.olMail Then
            Try
                ' ReDim Preserve sizes the array to index _iteradorMail, keeping earlier items.
                ' The item is then stored, its Open and Close events are hooked, and the index
                ' moves forward.
                ReDim Preserve _oOpenMail(_iteradorMail)
                _oOpenMail(_iteradorMail) = inspector.CurrentItem
                AddHandler _oOpenMail(_iteradorMail).OpenEvent, AddressOf oOpenMailOpen
                AddHandler _oOpenMail(_iteradorMail).CloseEvent, AddressOf oOpenMailClose
                _iteradorMail += 1

                ' This field is what the Open and Close handlers use, so it must be set before the
                ' item raises Open.
                _oMailInspector = inspector

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
    End Sub
    Private Sub oOpenMailOpen(ByRef cancel As Boolean)
        Try
            ' The bar is built on the inspector's own command bars, so each mail window gets its
            ' own DigiGenBar.
            Dim commandBars As NetOffice.OfficeApi.CommandBars = _oMailInspector.CommandBars
            CrearBarraDigiGen(commandBars, _btnBgDigiGen, _btnBgGuardarMensajes)

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub oOpenMailClose(ByRef cancel As Boolean)
        Try
            ' A failed delete, for example when the bar is already gone, is ignored.
            _oMailInspector.CommandBars("DigiGenBar").Delete()

        Catch ex As Exception
        Finally
            ' The collection and finalizer wait run even when the delete fails.
            GC.Collect()
            GC.WaitForPendingFinalizers()
        End Try

    End Sub
    ''' <summary>
    ''' Ribbon callbacks reuse the command bar handlers. They pass the stored button and a local
    ''' cancel flag whose result is discarded.
    ''' </summary>
    Public Sub DigiGenRibbonclick(control As IRibbonControl)
        Dim canceldefault As Boolean = False
        DigiGenClick(_btnBgDigiGen, canceldefault)



    End Sub


    Public Sub GuardarMensajesRibbonclick(control As IRibbonControl)
        Dim canceldefault As Boolean = False
        MensajesClick(_btnBgGuardarMensajes, canceldefault)

    End Sub
    ''' <summary>
    ''' Does the same thing as ImportarClick, without going through a command bar button.
    ''' </summary>
    Public Sub ObtenerDesdeDigigenRibbonclick(control As IRibbonControl)

        Dim impDigigen As New FrmImportDigigen(_digigenOutlook)
        impDigigen.Show()

    End Sub
End Class
