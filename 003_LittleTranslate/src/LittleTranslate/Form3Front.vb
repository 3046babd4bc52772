Namespace LittleTranslate
''' <summary>
''' The settings screen: send and receive servers, the account and its password, the SSL flags, and
''' the glossary registration.
''' </summary>
Public Class Form3Front
    ''' <summary>
    ''' Hover stores the button's color here, but Leave always overwrites it with LightGray before
    ''' restoring, so every button returns to LightGray.
    ''' </summary>
    Dim oldColor As Color

    ''' <summary>
    ''' Copies the saved settings into the boxes and checkboxes. Ports are assigned straight to
    ''' Text.
    ''' </summary>
    Private Sub Form3Front_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        With Settings.Instance
            tx送信メールサーバー.Text = .SendHost
            tx送信ポート.Text = .SendPort
            tx受信メールサーバー.Text = .ReceiveHost
            tx受信ポート.Text = .ReceivePort
            tx認証アカウント.Text = .SendSrvCredAccount
            ' The password is kept encrypted, as the send and receive jobs read it.
            If .SendSrvCredPassword <> "" Then
                ' Decrypts with the same "study" password that btnOK uses to encrypt. A stored
                ' value that is not Base64 output of EncryptString makes the decryption throw.
                tx認証パスワード.Text = DecryptString(.SendSrvCredPassword, "study")
            End If
            cbSSL送信.Checked = .SslSendUse
            cbSSL受信.Checked = .SslReceiveUse
        End With
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        With Settings.Instance
            .SendHost = tx送信メールサーバー.Text
            .SendPort = tx送信ポート.Text
            .ReceiveHost = tx受信メールサーバー.Text
            .ReceivePort = tx受信ポート.Text
            .SendSrvCredAccount = tx認証アカウント.Text
            ' An empty box is stored as an empty string, not encrypted, which matches Load
            ' skipping decryption when the stored value is empty.
            If tx認証パスワード.Text <> "" Then
                .SendSrvCredPassword = EncryptString(tx認証パスワード.Text, "study")
            Else
                .SendSrvCredPassword = ""
            End If
            .SslSendUse = cbSSL送信.Checked
            .SslReceiveUse = cbSSL受信.Checked
        End With
        ' Only OK saves the settings file. Cancel closes the form without saving, so any edits in
        ' the boxes are lost.
        Settings.SaveToXmlFile()
        Me.Close()
    End Sub

    Private Sub btnキャンセル_Click(sender As Object, e As EventArgs) Handles btnキャンセル.Click
        Me.Close()
    End Sub

    Private Sub btn用語集登録_Click(sender As Object, e As EventArgs) Handles btn用語集登録.Click
        Dim ofd As New OpenFileDialog
        ofd.Title = "用語集CSVファイルを選択してください。"
        ofd.Filter = "CSV ファイル|*.csv|すべてのファイル|*.*"
        ' The tables are touched only when a file is chosen; cancelling the dialog leaves them as
        ' they were.
        If ofd.ShowDialog() = DialogResult.OK Then
            用語集ファイル登録(ofd.FileName)
        End If
        ofd.Dispose()
    End Sub

    ''' <summary>
    ''' Each line of the file is 前言語種別,後言語種別,前用語,後用語. The tables are cleared first, and
    ''' nothing is registered when a line is refused.
    ''' </summary>
    Friend Sub 用語集ファイル登録(filePath As String)
        ハッシュテーブル要素削除()
        ' 用語集登録 runs only when every line was accepted. After a refused line, the tables keep the
        ' lines read before it until the next load clears them.
        If 用語集登録情報読み込み(filePath) = OK Then
            用語集登録()
        End If
    End Sub

    ''' <summary>
    ''' Only these three buttons are wired to this handler, so the Else branch is btn用語集登録.
    ''' </summary>
    Private Sub マウスHover(sender As Object, e As EventArgs) Handles btnOK.MouseHover, btnキャンセル.MouseHover, btn用語集登録.MouseHover
        If sender Is btnOK Then
            oldColor = btnOK.BackColor
            btnOK.BackColor = Color.DarkGray
        ElseIf sender Is btnキャンセル Then
            oldColor = btnキャンセル.BackColor
            btnキャンセル.BackColor = Color.DarkGray
        Else
            oldColor = btn用語集登録.BackColor
            btn用語集登録.BackColor = Color.DarkGray
        End If
    End Sub

    Private Sub マウスLeave(sender As Object, e As EventArgs) Handles btnOK.MouseLeave, btnキャンセル.MouseLeave, btn用語集登録.MouseLeave
        ' LightGray is the color shapeボタン丸く gives buttons, so leaving restores that color whatever
        ' the button showed before the hover.
        oldColor = Color.LightGray
        If sender Is btnOK Then
            btnOK.BackColor = oldColor
        ElseIf sender Is btnキャンセル Then
            btnキャンセル.BackColor = oldColor
        Else
            btn用語集登録.BackColor = oldColor
        End If
    End Sub
End Class
End Namespace
