''' <summary>
''' A dialog whose format buttons store olMSG (Outlook format) or olTXT (plain text) in ActionResult
''' and then close the form. ActionResult starts at -1, so Cancel, or closing the form any other
''' way, leaves -1 for the caller to check after the form closes.
''' </summary>
Public Class SaveMessage

    Public Property ActionResult As Int32
        Get
            Return mvarActionResult
        End Get
        Set(ByVal value As Int32)
            mvarActionResult = value
        End Set
    End Property
    Private mvarActionResult As Int32


    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ActionResult = -1
    End Sub

    Private Sub btnFormatoOutlook_Click(sender As System.Object, e As System.EventArgs) Handles btnFormatoOutlook.Click
        ActionResult = olMSG
        Me.Close()
    End Sub

    Private Sub btnFormatoTexto_Click(sender As System.Object, e As System.EventArgs) Handles btnFormatoTexto.Click
        ActionResult = olTXT
        Me.Close()
    End Sub

    Private Sub btnCancelar_Click(sender As System.Object, e As System.EventArgs) Handles btnCancelar.Click
        Me.Close()
    End Sub
End Class
