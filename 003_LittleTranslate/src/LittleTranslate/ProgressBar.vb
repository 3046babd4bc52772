Namespace LittleTranslate
''' <summary>
''' Shows Form6 on its own thread. ShowDialog runs that thread's message loop, so the bar keeps
''' drawing while the caller works.
''' </summary>
Public Class ProgressBar
    Public Shared Sub Main(msg As String)
        Dim th As System.Threading.Thread
        th = New System.Threading.Thread(New System.Threading.ParameterizedThreadStart(AddressOf showProgressBar))
        th.Start(msg)
    End Sub

    Private Shared Sub showProgressBar(ByVal msg As Object) '実行するコード
        Dim f As New Form6
        f.settxMessage(msg)
        f.StartPosition = FormStartPosition.CenterScreen
        f.ShowDialog()

    End Sub
End Class
End Namespace
