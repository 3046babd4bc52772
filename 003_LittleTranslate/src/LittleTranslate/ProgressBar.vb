Namespace LittleTranslate
''' <summary>
''' Shows Form6 beside the caller's window, on the caller's thread: under Mono a second window thread
''' shares the one X connection with the first and can hang either. Form6's timer closes it once
''' ProgressStop is False.
''' </summary>
Public Class ProgressBar
    Public Shared Sub Main(msg As String)
        showProgressBar(msg)
    End Sub

    Private Shared Sub showProgressBar(ByVal msg As Object) '実行するコード
        Dim f As New Form6
        f.settxMessage(msg)
        f.StartPosition = FormStartPosition.CenterScreen
        f.Show()

    End Sub
End Class
End Namespace
