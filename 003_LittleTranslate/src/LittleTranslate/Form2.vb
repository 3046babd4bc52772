' A dialog that takes a license key, checks it, and may flag that the trial has ended. The caller
' first passes the trial state through set試用期間超過. OK checks the key: an eight-digit key whose two
' four-digit halves each appear in one shared table is valid and is stored in
' Settings.Instance.lic. If the key fails, or Cancel is pressed, trialOver is set only when the
' trial state is exactly "超過している". The form closes in every case.
Option Compare Text
Namespace LittleTranslate
Public Class Form2
    Const チェックＯＫ As Boolean = True
    Const 超過している As Boolean = True
    Dim 試用期間 As String
    Dim oldColor As Color
    ''' <summary>
    ''' Any value other than "超過していい" is ignored by both buttons, and so is never calling this
    ''' method; trialOver is then left unchanged.
    ''' </summary>
    Public Sub set試用期間超過(ByVal 超過有無 As String)
        試用期間 = 超過有無
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If ライセンスチェック(TextBox1.Text) = チェックＯＫ Then
            Settings.Instance.lic = TextBox1.Text
            MsgBox("ライセンス登録ありがとうございます。", , "登録完了")
        Else
            MsgBox("正しいライセンスキーを入力してください。", , "注意")
            If 試用期間 = "超過している" Then
                trialOver = True
            End If
        End If
        ' Closing runs even after a failed check, so each opening of the form allows one attempt.
        Me.Close()
    End Sub

    Private Function ライセンスチェック(ByVal ライセンスキー As String) As Boolean
        Dim 数字(39) As String
        Dim i As Integer
        数字 = {"0011", "0013", "0017", "0019", "0101", "0103", "0107", "0109", "0191", "0193",
    "0197", "0199", "0821", "0823", "0827", "0829", "1481", "1483", "1487", "1489", "1871",
    "1873", "1877", "1879", "2081", "2083", "2087", "2089", "3251", "3253", "3257", "3259",
    "3461", "3463", "3467", "3469", "5651", "5653", "5657", "5659"}
        ライセンスチェック = False
        Dim ss_regular As New System.Text.RegularExpressions.Regex(
                               "^[0-9]{8}$")
        ' Non-digit or wrong-length input returns False before any table lookup.
        If ss_regular.Match(ライセンスキー).Success = True Then
        Else
            Exit Function
        End If
        ' Each half is looked up on its own and may match any entry, including the same one. For
        ' example, "00110013" passes because "0011" and "0013" are both in the table.
        For i = 0 To 39
            If 数字(i) = Mid(ライセンスキー, 1, 4) Then
                Dim k As Integer
                For k = 0 To 39
                    If 数字(k) = Mid(ライセンスキー, 5, 4) Then
                        ライセンスチェック = True
                        Exit Function
                    End If
                Next
            Else
            End If
        Next
    End Function

    Private Sub マウスHover(sender As Object, e As EventArgs) Handles btnOK.MouseHover, btnキャンセル.MouseHover
        If sender Is btnOK Then
            oldColor = btnOK.BackColor
            btnOK.BackColor = Color.DarkGray
        Else
            oldColor = btnキャンセル.BackColor
            btnキャンセル.BackColor = Color.DarkGray
        End If
    End Sub

    Private Sub マウスLeave(sender As Object, e As EventArgs) Handles btnOK.MouseLeave, btnキャンセル.MouseLeave
        ' Leaving a button always resets it to LightGray rather than to the colour saved on hover.
        oldColor = Color.LightGray
        If sender Is btnOK Then
            btnOK.BackColor = oldColor
        Else
            btnキャンセル.BackColor = oldColor
        End If
    End Sub

    Private Sub btnキャンセル_Click(sender As Object, e As EventArgs) Handles btnキャンセル.Click
        If 試用期間 = "超過している" Then
            MsgBox("ご試用していただき、ありがとうございました。", , "注意")
            trialOver = True
        End If

        Me.Close()
    End Sub

    Private Sub Form2_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
End Namespace
