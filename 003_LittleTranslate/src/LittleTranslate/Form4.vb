' Shows the sent-mail history in a list view and lets the user load one entry back into Form1's
' fields or delete entries. Each history record is a colon-separated string in SendedMailsTemp.
' Its order must match the list view rows and Settings.Instance.SendedMails, because selection
' reads SendedMailsTemp by the list view index and deletion removes that index from all three.
Namespace LittleTranslate
Public Class Form4
    Dim oldColor As Color
    Private Sub Form4_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If Settings.Instance.SendedMails Is Nothing = False Then
            ' ProgressStop stays True while the rows are rebuilt and goes back to False
            ' afterwards; Form6's timer watches this same flag.
            ProgressStop = True
            ProgressBar.Main("送信済みメールを復元しています...")
            For Each itm In SendedMailsTemp
                Dim mail = itm.Split(":"c)
                ' Field 0 holds yyyyMMddHHmmss digits, which Substring reformats as yyyy/MM/dd
                ' HH:mm:ss. The subject's colons were stored as Chr(0) so that the ':' split
                ' leaves it whole, and they are put back here.
                lv送信履歴一覧.Items.Add(New ListViewItem(New String() {mail(0).Substring(0, 4) & "/" & mail(0).Substring(4, 2) & "/" & mail(0).Substring(6, 2) & " " & mail(0).Substring(8, 2) & ":" & mail(0).Substring(10, 2) & ":" & mail(0).Substring(12, 2), mail(1), mail(2), mail(3), mail(4).Replace(Chr(0), ":")}))
            Next
            ProgressStop = False
        End If
    End Sub

    ''' <summary>
    ''' Both a double-click on a row and the select button are handled here.
    ''' </summary>
    Private Sub 選択処理(sender As Object, e As EventArgs) Handles lv送信履歴一覧.DoubleClick, btn選択.Click
        If lv送信履歴一覧.SelectedIndices.Count <> 1 Then
            MsgBox("翻訳する対象を1件選択してください。", vbOKOnly, "注意")
            Exit Sub
        End If

        ' The list view index is applied directly to SendedMailsTemp, which relies on both holding
        ' the same records in the same order.
        Dim itm() As String = SendedMailsTemp(lv送信履歴一覧.SelectedIndices(0)).Split(":"c)

        Form1.txDeliveryTime.Text = itm(0).Substring(0, 4) & "/" & itm(0).Substring(4, 2) & "/" & itm(0).Substring(6, 2) & " " & itm(0).Substring(8, 2) & ":" & itm(0).Substring(10, 2) & ":" & itm(0).Substring(12, 2)
        Form1.txSender.Text = itm(1)
        Form1.txRecipient.Text = itm(2)
        Form1.txCC.Text = itm(3)
        Form1.txSubject.Text = itm(4).Replace(Chr(0), ":")


        ' A record has a sixth field only when the sent body was stored; five-field records get a
        ' placeholder message instead.
        If itm.Length = 6 Then
            Form1.txBody.Text = itm(5).Replace(Chr(0), ":")
        Else
            Form1.txBody.Text = "送信した本文は履歴にありません。"
        End If
        Me.Close()
    End Sub

    Private Sub 選択項目の削除_Click(sender As Object, e As EventArgs) Handles btn削除.Click, tsmi選択項目の削除.Click
        If lv送信履歴一覧.SelectedIndices.Count = 0 Then
            MsgBox("削除する対象を選択してください。", vbOKOnly, "注意")
        Else
            If MsgBoxResult.Ok = MsgBox("送信履歴を削除しますか？", vbOKCancel, "確認") Then
                ' The selected indices are walked from highest to lowest, so removing one row does
                ' not shift the indices still waiting to be removed. Each index is taken out of
                ' all three lists to keep them aligned.
                For i = lv送信履歴一覧.SelectedIndices.Count - 1 To 0 Step -1
                    Settings.Instance.SendedMails.RemoveAt(lv送信履歴一覧.SelectedIndices(i))
                    SendedMailsTemp.RemoveAt(lv送信履歴一覧.SelectedIndices(i))
                    lv送信履歴一覧.Items.RemoveAt(lv送信履歴一覧.SelectedIndices(i))
                Next
                ' The settings are written to disk only after a confirmed deletion.
                Settings.SaveToXmlFile()
            End If
        End If

    End Sub


    ''' <summary>
    ''' oldColor records the hovered button's color, but the leave handler resets the button to
    ''' LightGray rather than reading it.
    ''' </summary>
    Private Sub マウスHover(sender As Object, e As EventArgs) Handles btn選択.MouseHover, btn削除.MouseHover, btn閉じる.MouseHover
        If sender Is btn選択 Then
            oldColor = btn選択.BackColor
            btn選択.BackColor = Color.DarkGray
        ElseIf sender Is btn削除 Then
            oldColor = btn削除.BackColor
            btn削除.BackColor = Color.DarkGray
        Else
            oldColor = btn閉じる.BackColor
            btn閉じる.BackColor = Color.DarkGray
        End If
    End Sub

    Private Sub マウスLeave(sender As Object, e As EventArgs) Handles btn閉じる.MouseLeave, btn削除.MouseLeave, btn選択.MouseLeave
        oldColor = Color.LightGray
        If sender Is btn選択 Then
            btn選択.BackColor = oldColor
        ElseIf sender Is btn削除 Then
            btn削除.BackColor = oldColor
        Else
            btn閉じる.BackColor = oldColor
        End If
    End Sub

    Private Sub btn閉じる_Click(sender As Object, e As EventArgs) Handles btn閉じる.Click
        Me.Close()
    End Sub
End Class
End Namespace
