' Animates a progress bar on a 200 ms timer for as long as the shared ProgressStop flag stays
' True. Once the flag is False, it stops the timer and closes itself.
Namespace LittleTranslate
Public Class Form6
    Private timer As Timer
    Private i As Integer = 0

    Private Sub Form6_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '最小値と最大値を設定する
        Me.pbメール受信中.Minimum = 0
        Me.pbメール受信中.Maximum = 100

        '値を設定する
        Me.pbメール受信中.Value = 0

        timer = New Timer
        AddHandler timer.Tick, AddressOf 受信プログレスバー更新
        timer.Interval = 200
        timer.Enabled = True
    End Sub

    ''' <summary>
    ''' Advances the value by 10 and wraps past the maximum. For example, 100 becomes 110, which
    ''' exceeds 100 and is reset to 0.
    ''' </summary>
    Private Function プログレスバー値管理() As Integer

        i = i + 10

        If i > 100 Then
            i = 0
        End If

        Return i

    End Function

    Public Sub 受信プログレスバー更新(sender As Object, e As EventArgs)
        If ProgressStop = True Then
            Me.pbメール受信中.Value = プログレスバー値管理()
        Else
            timer.Enabled = False
            Me.Close()
            Me.Dispose()
        End If
    End Sub

    Public Sub settxMessage(msg As String)
        Me.lbメッセージ.Text = msg
    End Sub

End Class
End Namespace
