Imports NetOffice.OutlookApi

''' <summary>
''' The add-in's link to Outlook and DigiGen. The selection is read from the active explorer; when
''' there is no explorer, for example when Outlook opens straight into a mail, the mail open in the
''' active inspector is used instead.
''' </summary>
Public Class DigiGenOutlook

    Public Property OutlookApplicationContext As Application

    Private _digiGen As Object

    ''' <summary>
    ''' DigiGen's processing component, created late bound on first use.
    ''' </summary>
    Public ReadOnly Property DigiGen As Object
        Get
            If _digiGen Is Nothing Then
                _digiGen = CreateObject("ObmezaDigiGen.ClsEscanDigiGen")
            End If
            Return _digiGen
        End Get
    End Property

    ''' <summary>
    ''' Returns the selected mails. Items that are not mails, such as meeting requests, are left out.
    ''' </summary>
    Public Function ObtenerMensajesSeleccionados() As List(Of MailItem)
        Dim mensajes As New List(Of MailItem)
        Dim elementos As New List(Of Object)
        Try
            For Each elemento As Object In OutlookApplicationContext.ActiveExplorer().Selection
                elementos.Add(elemento)
            Next
        Catch ex As Exception
            elementos.Add(OutlookApplicationContext.ActiveInspector.CurrentItem)
        End Try

        For Each elemento As Object In elementos
            Dim mensaje As MailItem = TryCast(elemento, MailItem)
            If mensaje IsNot Nothing Then
                mensajes.Add(mensaje)
            End If
        Next
        Return mensajes
    End Function

    ''' <summary>
    ''' Returns the subject and attachments of each selected mail that has attachments.
    ''' </summary>
    Public Function ObtenerListaAdjuntosSeleccionVentanaActual() As List(Of CurrentMessageModel)
        Dim mensajesConAdjuntos As New List(Of CurrentMessageModel)
        For Each mensaje As MailItem In ObtenerMensajesSeleccionados()
            If mensaje.Attachments.Count > 0 Then
                mensajesConAdjuntos.Add(New CurrentMessageModel With {.Subject = mensaje.Subject, .Adjuntos = mensaje.Attachments})
            End If
        Next
        Return mensajesConAdjuntos
    End Function
End Class
