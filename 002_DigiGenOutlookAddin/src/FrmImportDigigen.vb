Imports System.IO
Imports NetOffice.OutlookApi
Imports NetOffice.OutlookApi.Enums

''' <summary>
''' Lists the documents in DigiGen's folder of unprocessed files (Expedientes sin Procesar) and
''' creates a new Outlook mail with the chosen ones attached.
''' </summary>
Public Class FrmImportDigigen

    Private _digiGenOutlook As DigiGenOutlook

    Public Sub New(ByVal digiGenOutlook As DigiGenOutlook)

        ' Esta llamada es exigida por el diseñador.
        InitializeComponent()

        ' Agregue cualquier inicialización después de la llamada a InitializeComponent().
        _digiGenOutlook = digiGenOutlook
    End Sub

    Private Sub FrmImportDigigen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '#####################################################################################
        'Cargamos la librería de conexión para localizar la carpeta de expedientes de digigen
        '####################################################################################
        Dim opcdg As Object
        Try
            opcdg = CreateObject("ObmezaDigiGen.ClsOpcDigiGen")
        Catch ex As Exception
            MessageBox.Show("No tienen instalado DigiGen", "Error de instalación", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End Try

        Dim sCarpetaDigiGen As String = opcdg.GetCarpetaSinProcesarObmeza
        For Each archivo As String In Directory.GetFiles(sCarpetaDigiGen)
            lstExpedientes.Items.Add(New DocumentoModel With {.FullPath = archivo, .Name = Path.GetFileName(archivo)})
        Next
    End Sub

    Private Sub cmcrear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmcrear.Click
        If lstExpedientes.SelectedItems.Count = 0 Then
            MsgBox("No hay archivos seleccionados. Seleccione uno o varios archivos", MsgBoxStyle.Information, "Complemento DigiGen para Microsoft Outlook")
            Return
        End If

        'Creamos el nuevo correo con los expedientes seleccionados como adjuntos
        Dim nuevoCorreo As MailItem = _digiGenOutlook.OutlookApplicationContext.CreateItem(OlItemType.olMailItem)
        For Each documento As DocumentoModel In lstExpedientes.SelectedItems
            nuevoCorreo.Attachments.Add(documento.FullPath)
        Next
        nuevoCorreo.Display()
        Me.Close()
    End Sub

    Private Sub cmsalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsalir.Click
        Me.Close()
    End Sub
End Class
