Imports System.Xml.Linq
Imports Microsoft.Win32
Imports NetOffice.OfficeApi
Imports NetOffice.OfficeApi.Tools
Imports NetOffice.Tools
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' Drives the add-in as Outlook does: connected to the running Outlook stand-in with four mails
''' (three with attachments), its ribbon callbacks called and its forms used through their buttons.
''' </summary>
Public Class AddinTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own new folder under the temp path; the tests later look there for
    ''' Entrada, SinProcesar, Correos and DigiPreview.txt, so files from one test never show up in
    ''' another.
    ''' </summary>
    Private ReadOnly _carpeta As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    Private ReadOnly _addin As New Addin
    ''' <summary>
    ''' The same empty array is passed as the custom argument to every IDTExtensibility2 call, both
    ''' at connection and at shutdown.
    ''' </summary>
    Private _custom As Array = New Object() {}
    ''' <summary>
    ''' These four mails are loaded in the constructor, so each test starts with all of them and
    ''' chooses which ones to select.
    ''' </summary>
    Private ReadOnly _factura, _presupuesto, _saludo, _respuesta As Outlook.MailItem

    Public Sub New()
        ' The variables are set before Outlook is reset and the add-in connects, so everything the
        ' add-in writes during the test goes under this test's folder.
        Environment.SetEnvironmentVariable("DIGIGEN_DIR", _carpeta)
        Environment.SetEnvironmentVariable("OUTLOOK_DISPLAY_DIR", Path.Combine(_carpeta, "Correos"))
        ' Registry writes and reads from the add-in and the tests go to a "registro" folder under
        ' HOME.
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Environment.GetEnvironmentVariable("HOME"), "registro"))
        ' Reset runs before the mails are loaded, so mails and selection from an earlier test do
        ' not carry over.
        Outlook.RunningOutlook.Reset()
        _factura = Outlook.RunningOutlook.LoadMail(Dato("factura.eml"))
        _presupuesto = Outlook.RunningOutlook.LoadMail(Dato("presupuesto.eml"))
        _saludo = Outlook.RunningOutlook.LoadMail(Dato("saludo.eml"))
        ' "RE: Factura marzo", with "albaran.pdf" and "copia albaran.pdf".
        _respuesta = Outlook.RunningOutlook.LoadMail(Dato("respuesta.eml"))
        ' The command bar pictures fail under Mono at startup, each with a message box.
        Dialogos.Cerrando(Sub()
                              ' The add-in is driven through IDTExtensibility2 in the order
                              ' Outlook uses at startup: OnConnection, then OnStartupComplete. The
                              ' message texts Cerrando collects here are discarded.
                              Dim conexion As IDTExtensibility2 = _addin
                              conexion.OnConnection(New Outlook.Application(), ext_ConnectMode.ext_cm_Startup, _addin, _custom)
                              conexion.OnStartupComplete(_custom)
                          End Sub)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The open forms are copied into a list first, because closing a form removes it from
        ' OpenForms while the loop is still running.
        For Each ventana In Application.OpenForms.Cast(Of Form)().ToList()
            ventana.Close()
        Next
        Dim conexion As IDTExtensibility2 = _addin
        ' Shutdown mirrors startup: OnBeginShutdown, then OnDisconnection, with the same custom
        ' array.
        conexion.OnBeginShutdown(_custom)
        conexion.OnDisconnection(ext_DisconnectMode.ext_dm_HostShutdown, _custom)
    End Sub

    Private Shared Function Dato(nombre As String) As String
        ' Data files are looked up in a "data" folder next to the test assembly.
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", nombre)
    End Function

    Private Function Archivos(subcarpeta As String) As String()
        Dim ruta = Path.Combine(_carpeta, subcarpeta)
        ' Returns the file names only, sorted, so asserts do not depend on directory order. A
        ' missing folder gives an empty array, so Assert.Empty also holds before the add-in has
        ' created the folder.
        Return If(Directory.Exists(ruta), Directory.GetFiles(ruta).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray(), New String() {})
    End Function

    ''' <summary>Selects the mails and presses the ribbon's DigiGen button.</summary>
    Private Function AbrirAdjuntos(ParamArray correos As Outlook.MailItem()) As FrmSeleMail
        Outlook.RunningOutlook.Select(correos)
        ' The click must raise no message box. Single then fails if no attachment form opened, or
        ' if more than one did.
        Assert.Empty(Dialogos.Cerrando(Sub() _addin.DigiGenRibbonclick(New RibbonControl("DigiGen"))))
        Return Application.OpenForms.OfType(Of FrmSeleMail)().Single()
    End Function

    <Fact>
    Public Sub SeCargaConUnaCintaCuyosBotonesLlamanAlComplemento()
        ' GetCustomUI returns the ribbon XML. Its onLoad attribute names the Addin method that is
        ' invoked here by reflection with a new RibbonUI, as Outlook would call it.
        Dim cinta = XDocument.Parse(CType(_addin, IRibbonExtensibility).GetCustomUI("Microsoft.Outlook.Explorer")).Root
        _addin.GetType().GetMethod(cinta.Attribute("onLoad").Value).Invoke(_addin, New Object() {New RibbonUI()})
        Dim botones = cinta.Descendants().Where(Function(e) e.Name.LocalName = "button").ToList()
        ' The ribbon must have exactly three buttons. Each onAction must name a public Addin
        ' method, and each id must produce a picture.
        Assert.Equal(3, botones.Count)
        For Each boton In botones
            Assert.NotNull(_addin.GetType().GetMethod(boton.Attribute("onAction").Value))
            Assert.NotNull(_addin.GetImageCallBack(New RibbonControl(boton.Attribute("id").Value)))
        Next
        ' Outlook after 2003 has the ribbon, so the explorer's bar stays hidden.
        Assert.False(New NetOffice.OutlookApi.Application().ActiveExplorer().CommandBars("DigiGenBar").Visible)
    End Sub

    <Fact>
    Public Sub DigiGenConDosCorreosListaCadaAdjuntoConSuAsunto()
        Dim formulario = AbrirAdjuntos(_factura, _presupuesto)
        ' Each entry is the file name, a tab, "[Asunto]:" and the subject. The entries follow the
        ' selection order and then each mail's attachment order: one from _factura, two from
        ' _presupuesto.
        Assert.Equal({"factura.pdf" & vbTab & "[Asunto]:Factura marzo",
                      "presupuesto.pdf" & vbTab & "[Asunto]:Presupuesto obra",
                      "plano.png" & vbTab & "[Asunto]:Presupuesto obra"}, formulario.lstAdjuntos.Items.Cast(Of String)())
    End Sub

    <Fact>
    Public Sub DigiGenConUnCorreoSinAdjuntosLoDice()
        Outlook.RunningOutlook.Select(_saludo)
        Dim avisos = Dialogos.Cerrando(Sub() _addin.DigiGenRibbonclick(New RibbonControl("DigiGen")))
        ' _saludo has no attachments, so the click shows exactly one message and opens no form.
        Assert.Contains("no contiene archivos adjuntos", Assert.Single(avisos))
        Assert.Empty(Application.OpenForms.OfType(Of FrmSeleMail)())
    End Sub

    <Fact>
    Public Sub ProcesarEntregaADigiGenSoloElAdjuntoElegidoDelCorreoDeSuAsunto()
        Dim formulario = AbrirAdjuntos(_factura, _presupuesto)
        ' Index 2 is "plano.png", the second attachment of _presupuesto in the list order checked
        ' above.
        formulario.lstAdjuntos.SetSelected(2, True)
        Assert.Empty(Dialogos.Cerrando(Sub() formulario.cmdigigen.PerformClick()))
        Assert.Equal({"plano.png"}, Archivos("Entrada"))
        ' The file delivered to Entrada must match, byte for byte, the copy saved under the same
        ' name in the temp folder.
        Assert.Equal(File.ReadAllBytes(Path.Combine(Path.GetTempPath(), "plano.png")), File.ReadAllBytes(Path.Combine(_carpeta, "Entrada", "plano.png")))
        ' After a successful delivery the list's selection is cleared.
        Assert.Empty(formulario.lstAdjuntos.SelectedItems)
    End Sub

    <Fact>
    Public Sub ProcesarConAsuntosYNombresQueSeContienenTomaSoloElAdjuntoElegido()
        ' Subjects and names overlap here. "RE: Factura marzo" contains "Factura marzo", and
        ' "copia albaran.pdf" contains "albaran.pdf". FindString matches only at the start of an
        ' entry, so it picks the plain "albaran.pdf" entry.
        Dim formulario = AbrirAdjuntos(_respuesta, _factura)
        formulario.lstAdjuntos.SetSelected(formulario.lstAdjuntos.FindString("albaran.pdf"), True)
        Assert.Empty(Dialogos.Cerrando(Sub() formulario.cmdigigen.PerformClick()))
        Assert.Equal({"albaran.pdf"}, Archivos("Entrada"))
        formulario.lstAdjuntos.SetSelected(formulario.lstAdjuntos.FindString("factura.pdf"), True)
        Assert.Empty(Dialogos.Cerrando(Sub() formulario.cmdigigen.PerformClick()))
        ' The second delivery adds its file and keeps the first, so Entrada ends up with both
        ' names in sorted order.
        Assert.Equal({"albaran.pdf", "factura.pdf"}, Archivos("Entrada"))
    End Sub

    <Fact>
    Public Sub EnviarGuardaElAdjuntoEnExpedientesSinProcesar()
        Dim formulario = AbrirAdjuntos(_factura)
        Assert.Equal({"factura.pdf"}, formulario.lstAdjuntos.Items.Cast(Of String)())
        formulario.lstAdjuntos.SetSelected(0, True)
        Dim avisos = Dialogos.Cerrando(Sub() formulario.cmenviar.PerformClick())
        ' Enviar writes to SinProcesar, not to Entrada, and shows a single message that names the
        ' "Expedientes sin Procesar" folder.
        Assert.Equal({"factura.pdf"}, Archivos("SinProcesar"))
        Assert.Contains("Expedientes sin Procesar", Assert.Single(avisos))
    End Sub

    <Fact>
    Public Sub EnviarTomaElAdjuntoDelCorreoDeSuAsuntoAunqueOtroAsuntoLoContenga()
        Dim formulario = AbrirAdjuntos(_respuesta, _factura)
        formulario.lstAdjuntos.SetSelected(formulario.lstAdjuntos.FindString("factura.pdf"), True)
        ' The message texts are ignored here; only the saved file matters.
        Dialogos.Cerrando(Sub() formulario.cmenviar.PerformClick())
        Assert.Equal({"factura.pdf"}, Archivos("SinProcesar"))
    End Sub

    ''' <summary>The files DigiPreview was started with, once it has written them; the record is then removed.</summary>
    Private Function ArchivosDelVisor() As String()
        Dim registro = Path.Combine(_carpeta, "DigiPreview.txt")
        Dim espera = Stopwatch.StartNew()
        ' The viewer writes its record asynchronously, so the loop polls every 100 ms for up to 20
        ' seconds. If the file is still missing after that, ReadAllLines throws and the test
        ' fails.
        While Not File.Exists(registro) AndAlso espera.Elapsed.TotalSeconds < 20
            Threading.Thread.Sleep(100)
        End While
        Dim archivos = File.ReadAllLines(registro)
        ' The record is deleted so that the next call, for example in the loop of the second
        ' preview test, waits for a fresh one.
        File.Delete(registro)
        Return archivos
    End Function

    <Fact>
    Public Sub PreviewAbreElAdjuntoGuardadoConElVisorDeDigiGen()
        ' Preview locates the viewer through this InstallPath value, which here points at the test
        ' output folder.
        Registry.LocalMachine.CreateSubKey("SOFTWARE\Lorvivex\Digigen").SetValue("InstallPath", AppDomain.CurrentDomain.BaseDirectory)
        Dim formulario = AbrirAdjuntos(_presupuesto)
        formulario.lstAdjuntos.SetSelected(0, True)
        Assert.Empty(Dialogos.Cerrando(Sub() formulario.cmpreview.PerformClick()))
        Assert.Equal({Path.Combine(Path.GetTempPath(), "presupuesto.pdf")}, ArchivosDelVisor())
        ' A successful preview closes the form. When the viewer cannot be found, the form stays
        ' open.
        Assert.True(formulario.IsDisposed)
    End Sub

    <Fact>
    Public Sub PreviewConAsuntosYNombresQueSeContienenAbreSoloElAdjuntoElegido()
        Registry.LocalMachine.CreateSubKey("SOFTWARE\Lorvivex\Digigen").SetValue("InstallPath", AppDomain.CurrentDomain.BaseDirectory)
        For Each elegido In {"albaran.pdf", "factura.pdf"}
            ' A new form is opened on each pass, because the previous one was closed by its
            ' successful preview.
            Dim formulario = AbrirAdjuntos(_respuesta, _factura)
            formulario.lstAdjuntos.SetSelected(formulario.lstAdjuntos.FindString(elegido), True)
            Assert.Empty(Dialogos.Cerrando(Sub() formulario.cmpreview.PerformClick()))
            Assert.Equal({Path.Combine(Path.GetTempPath(), elegido)}, ArchivosDelVisor())
        Next
    End Sub

    <Fact>
    Public Sub PreviewSinDigiGenInstaladoDiceQueNoLoEncuentra()
        ' The False argument makes the delete succeed even when the key is already absent.
        Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Lorvivex", False)
        Dim formulario = AbrirAdjuntos(_factura)
        formulario.lstAdjuntos.SetSelected(0, True)
        Dim avisos = Dialogos.Cerrando(Sub() formulario.cmpreview.PerformClick())
        Assert.Equal("No puedo localizar DigigenPreview. Pruebe a instalar Digigen.", Assert.Single(avisos))
        Assert.False(formulario.IsDisposed)
    End Sub

    <Fact>
    Public Sub SeleccionarTodosYDeshacerSeleccion()
        Dim formulario = AbrirAdjuntos(_factura, _presupuesto)
        formulario.cmseleccionar.PerformClick()
        ' Select all picks all three entries from the two mails, and undo then clears every
        ' selection.
        Assert.Equal(3, formulario.lstAdjuntos.SelectedItems.Count)
        formulario.cmdeseleccionar.PerformClick()
        Assert.Empty(formulario.lstAdjuntos.SelectedItems)
    End Sub

    ''' <summary>Presses the ribbon's Guardar Mensaje button and answers SaveMessage with that button.</summary>
    Private Function GuardarMensajes(boton As String) As List(Of String)
        ' The second argument answers the non-message modal window, the SaveMessage form, by
        ' clicking the control whose Name is boton.
        Return Dialogos.Cerrando(Sub() _addin.GuardarMensajesRibbonclick(New RibbonControl("Guardar")),
                                 Sub(ventana) CType(ventana.Controls(boton), Button).PerformClick())
    End Function

    <Fact>
    Public Sub GuardarMensajeGuardaLosCorreosEnElFormatoElegidoYLosEntregaADigiGen()
        Outlook.RunningOutlook.Select(_factura, _presupuesto)
        Assert.Empty(GuardarMensajes("btnFormatoOutlook"))
        ' Each saved mail is named after its subject with the chosen extension.
        Assert.Equal({"Factura marzo.msg", "Presupuesto obra.msg"}, Archivos("Entrada"))
        ' A .msg is a compound file.
        Assert.Equal(New Byte() {&HD0, &HCF, &H11, &HE0}, File.ReadAllBytes(Path.Combine(_carpeta, "Entrada", "Factura marzo.msg")).Take(4))
        Outlook.RunningOutlook.Select(_saludo)
        ' The text format writes a .txt file whose contents include the mail's body text.
        Assert.Empty(GuardarMensajes("btnFormatoTexto"))
        Assert.Contains("Buenos días", File.ReadAllText(Path.Combine(_carpeta, "Entrada", "Saludo.txt")))
    End Sub

    <Fact>
    Public Sub GuardarMensajeCanceladoLoDiceYNoGuardaNada()
        Outlook.RunningOutlook.Select(_factura)
        ' Cancelling yields exactly this one message, and nothing is written to Entrada.
        Assert.Equal({"Ha pulsado en cancelar"}, GuardarMensajes("btnCancelar"))
        Assert.Empty(Archivos("Entrada"))
    End Sub

    <Fact>
    Public Sub ImportarDigigenCreaUnCorreoConLosExpedientesElegidos()
        ' The test creates one file in SinProcesar before the form loads, so the list starts with
        ' exactly that document.
        Directory.CreateDirectory(Path.Combine(_carpeta, "SinProcesar"))
        File.WriteAllText(Path.Combine(_carpeta, "SinProcesar", "expediente.pdf"), "%PDF-1.4")
        Assert.Empty(Dialogos.Cerrando(Sub() _addin.ObtenerDesdeDigigenRibbonclick(New RibbonControl("Importar"))))
        Dim formulario = Application.OpenForms.OfType(Of FrmImportDigigen)().Single()
        Dim documento = CType(Assert.Single(formulario.lstExpedientes.Items), DocumentoModel)
        Assert.Equal("expediente.pdf", documento.Name)
        formulario.lstExpedientes.SetSelected(0, True)
        Assert.Empty(Dialogos.Cerrando(Sub() formulario.cmcrear.PerformClick()))
        ' The mail shown by cmcrear is expected as a single file in the Correos folder set through
        ' OUTLOOK_DISPLAY_DIR. Its contents name the attachment in a filename= header.
        Dim correo = File.ReadAllText(Assert.Single(Directory.GetFiles(Path.Combine(_carpeta, "Correos"))))
        Assert.Contains("filename=expediente.pdf", correo)
        Assert.True(formulario.IsDisposed)
    End Sub

    <Fact>
    Public Sub AbrirUnCorreoAnadeLaBarraYCerrarloLaQuita()
        Dim barras As CommandBars = Nothing
        Dialogos.Cerrando(Sub()
                              ' Opening the inspector happens inside Cerrando, so any message
                              ' boxes raised while the bar is created are closed. The bars are
                              ' captured there for checks after the inspector is closed.
                              Outlook.RunningOutlook.Open(_factura)
                              barras = New NetOffice.OutlookApi.Application().ActiveInspector().CommandBars
                          End Sub)
        Assert.True(barras("DigiGenBar").Visible)
        Outlook.RunningOutlook.Close()
        ' Once the inspector is closed, looking up "DigiGenBar" throws ArgumentException, which
        ' shows that the bar was removed.
        Assert.Throws(Of ArgumentException)(Function() barras("DigiGenBar"))
    End Sub

    <Fact>
    Public Sub DesconectarQuitaLaBarra()
        Dim barras = New NetOffice.OutlookApi.Application().ActiveExplorer().CommandBars
        Assert.NotNull(barras("DigiGenBar"))
        ' Dispose disconnects the add-in again after this test, so that second disconnection runs
        ' when the bar is already gone.
        CType(_addin, IDTExtensibility2).OnDisconnection(ext_DisconnectMode.ext_dm_HostShutdown, _custom)
        Assert.Throws(Of ArgumentException)(Function() barras("DigiGenBar"))
    End Sub

    <Fact>
    Public Sub RegistrarEscribeLasClavesDelComplemento()
        Assert.Empty(Dialogos.Cerrando(Sub() Addin.MyRegisterFunction(GetType(Addin))))
        Dim complemento = Registry.LocalMachine.OpenSubKey("Software\Microsoft\Office\Outlook\AddIns\DigiGenOutlookAddin.Addin")
        ' LoadBehavior 3 and FriendlyName are written under the Outlook AddIns key for
        ' DigiGenOutlookAddin.Addin.
        Assert.Equal(3, complemento.GetValue("LoadBehavior"))
        Assert.Equal("DigiGenOutlookAddin", complemento.GetValue("FriendlyName"))
        ' The InprocServer32 subkey is named after the assembly version and must hold the
        ' assembly's CodeBase.
        Dim clase = Registry.ClassesRoot.OpenSubKey("CLSID\{A72F861B-69DA-4659-A148-55BAF81BCCA5}\InprocServer32\" & GetType(Addin).Assembly.GetName().Version.ToString())
        Assert.Equal(GetType(Addin).Assembly.CodeBase, clase.GetValue("CodeBase"))
    End Sub

    <Fact>
    Public Sub ElModuloDeOutlookEntregaAdjuntosYMensajesADigiGen()
        Outlook.RunningOutlook.Select(_factura, _presupuesto)
        Assert.True(M_Digigen_Outlook.HaSeleccionadoMensaje())
        Assert.Empty(Dialogos.Cerrando(Sub() M_Digigen_Outlook.EnviarDigiGen(False)))
        ' EnviarDigiGen(False) delivers every attachment of both selected mails, three files in
        ' all.
        Assert.Equal({"factura.pdf", "plano.png", "presupuesto.pdf"}, Archivos("Entrada"))
        ' Only the first selected mail goes to the unprocessed folder.
        Assert.Empty(Dialogos.Cerrando(Sub() M_Digigen_Outlook.EnviarDigiGenSinProcesar()))
        Assert.Equal({"factura.pdf"}, Archivos("SinProcesar"))
        Dim mensajes As Collection = Nothing
        ' ObtenerMensajes(True) returns one saved .msg path for each selected mail, two here, and
        ' every returned path must exist.
        Assert.Empty(Dialogos.Cerrando(Sub() mensajes = M_Digigen_Outlook.ObtenerMensajes(True)))
        Assert.Equal(2, mensajes.Count)
        Assert.All(mensajes.Cast(Of String)(), Sub(ruta) Assert.True(File.Exists(ruta) AndAlso ruta.EndsWith(".msg")))
        ' Select with no arguments empties the selection, and HaSeleccionadoMensaje then reports
        ' False.
        Outlook.RunningOutlook.Select()
        Assert.False(M_Digigen_Outlook.HaSeleccionadoMensaje())
    End Sub
End Class
