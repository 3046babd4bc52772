Option Compare Text
Imports TKMP
Imports TKMP.Net
Imports TKMP.Reader
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text.RegularExpressions


Namespace LittleTranslate
''' <summary>
''' Lists the messages in the configured POP3 mailbox, newest first. It caches a summary of each
''' message in Settings so the list can be restored without contacting the server, and it copies a
''' chosen message's headers, body and attachments into Form1's fields.
''' </summary>
Public Class Form5
    ''' <summary>
    ''' Number of rows the list reflects. It is used to turn a list position back into a server
    ''' message index, because rows are inserted at the top in server order.
    ''' </summary>
    Private mailcount As Int32
    ''' <summary>
    ''' Set on hover, but MouseLeave always restores LightGray instead of this saved value.
    ''' </summary>
    Private oldColor As Color

    ''' <summary>
    ''' Contacts the server only when the cached summaries are Nothing or empty; otherwise the list
    ''' is rebuilt from the cache.
    ''' </summary>
    Private Sub Form5_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim setting = Settings.Instance
        If setting.ReceivedMails Is Nothing Then
            Me.ReceivedMails()
        ElseIf setting.ReceivedMails.Count = 0 Then
            Me.ReceivedMails()
        Else
            Me.DisplayReceivedMails()
        End If
        setting = Nothing
    End Sub

    ''' <summary>
    ''' Shared by the menu item, a double-click on the list and the button. It opens its own
    ''' short-lived POP session instead of reusing popSaved, which is closed first, and it closes
    ''' this form once Form1 has been filled.
    ''' </summary>
    Private Sub tsmi選択_Click(sender As Object, e As EventArgs) Handles tsmi選択.Click, lv受信メール一覧.DoubleClick, btn選択.Click
        If lv受信メール一覧.SelectedIndices.Count = 0 Then
            MsgBox("翻訳する対象を選択してください。", vbOKOnly, "注意")
            Return
        End If

        Dim sendHost As String
        Dim port As Integer
        Dim account As String
        Dim passwd As String

        Try
            With Settings.Instance
                sendHost = .ReceiveHost
                ' An empty port setting falls back to 110, the standard POP3 port. A non-numeric
                ' value throws and ends in the settings-error message.
                If .ReceivePort <> "" Then
                    port = Integer.Parse(.ReceivePort)
                Else
                    port = 110
                End If
                account = .SendSrvCredAccount
                passwd = DecryptString(.SendSrvCredPassword, "study")
            End With
        Catch ex As Exception
            MsgBox("設定ファイルの読み込みエラー", vbOKOnly, "受信中の異常発生")
            Exit Sub
        End Try

        Dim client As PopClient = Nothing
        Try
            Dim hostent = Dns.GetHostEntry(sendHost)
            ' Only the first resolved address is tried.
            Dim ipaddr = hostent.AddressList(0)

            Dim pop As BasicPopLogon = New BasicPopLogon(account, passwd)
            ' popSaved is discarded here, so a later delete asks the user to refresh first.
            If Not popSaved Is Nothing Then popSaved.Close() : popSaved = Nothing
            client = New PopClient(pop, ipaddr, port)
            If (Settings.Instance.SslReceiveUse) Then
                client.AuthenticationProtocol = AuthenticationProtocols.SSL
                AddHandler client.CertificateValidation, AddressOf pop_CertificateValidation
            End If
            If Not client.Connect Then
                MsgBox("サーバ接続失敗", vbOKOnly, "受信中の異常発生")
                Exit Sub
            End If

            ' Rows were inserted at index 0 in server order, so the list is reversed. With 5
            ' messages, row 0 maps to server message 4 and row 4 maps to message 0.
            Dim i As Integer = mailcount - lv受信メール一覧.SelectedIndices(0) - 1
            Dim mailData1 As MailData = client.MailDatas(i)

            ' Header and body are fetched separately. A header failure only warns and the body is
            ' still read, so Form1 may be only partly refreshed.
            If Not mailData1.ReadHeader() Then
                MsgBox("データ受信に失敗しました", vbOKOnly, "受信中の異常発生")
            Else
                Dim stream1 As Stream = mailData1.HeaderStream
                Dim reader1 As New TKMP.Reader.MailReader(stream1, True)
                Form1.txSender.Text = reader1.HeaderCollection("From")
                Form1.txRecipient.Text = reader1.HeaderCollection("To")
                Form1.txCC.Text = reader1.HeaderCollection("cc")
                Form1.txOrgnSubj.Text = reader1.HeaderCollection("Subject")
                Form1.txDeliveryTime.Text = reader1.HeaderCollection("Date")
                Form1.txSubject.Text = ""
            End If

            If Not mailData1.ReadBody() Then
                MsgBox("データ受信に失敗しました", vbOKOnly, "受信中の異常発生")
            Else
                Dim reader1 As New TKMP.Reader.MailReader(mailData1.DataStream)
                ' Bare LF line endings become CRLF so the multi-line text box breaks lines.
                Form1.txOrgn.Text = reader1.MainText.Replace(vbLf, vbCrLf)
                Form1.txBody.Text = ""
                Form1.lb添付ファイル.Items.Clear()
                ' Attachments are written into the fixed folder C:\temp\ under their own names,
                ' and each full path is listed in Form1.
                If reader1.FileCount <> 0 Then
                    If Not Directory.Exists("C:\temp\") Then
                        Directory.CreateDirectory("C:\temp\")
                    End If
                    For Each file1 As TKMP.Reader.File In reader1.FileCollection
                        file1.FileSave("C:\temp\")
                        Form1.lb添付ファイル.Items.Add("C:\temp\" + file1.FileName)
                    Next
                End If
            End If

            Me.Close()

        Catch ex As Exception
            MsgBox("メール受信中にエラーが発生しました。", vbOKOnly, "受信中の異常発生")
            Return
        Finally
            ' Runs on every exit from the Try, including the Exit Sub after a failed Connect, the
            ' Return in the Catch and the normal path after Me.Close.
            If Not client Is Nothing Then client.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Full resync. It clears the list, the persisted cache and the in-memory cache before
    ''' downloading again, so all three start empty and stay index-aligned.
    ''' </summary>
    Private Sub btn最新化_Click(sender As Object, e As EventArgs) Handles btn最新化.Click
        Dim setting = Settings.Instance
        lv受信メール一覧.Items.Clear()
        If Not setting.ReceivedMails Is Nothing Then setting.ReceivedMails.Clear()
        ReceivedMailsTemp.Clear()
        Me.ReceivedMails()
        setting = Nothing
    End Sub

    ''' <summary>
    ''' Downloads every header over a session kept in popSaved so that btn削除 can delete on it later.
    ''' It fills the list, rebuilds both caches and then persists Settings.
    ''' </summary>
    Private Sub ReceivedMails()
        Dim sendHost As String
        Dim port As Integer
        Dim account As String
        Dim passwd As String

        Try
            With Settings.Instance
                sendHost = .ReceiveHost
                If .ReceivePort <> "" Then
                    port = Integer.Parse(.ReceivePort)
                Else
                    port = 110
                End If
                account = .SendSrvCredAccount
                passwd = DecryptString(.SendSrvCredPassword, "study")
            End With
        Catch ex As Exception
            MsgBox("設定ファイルの読み込みエラー", vbOKOnly, "受信中の異常発生")
            Exit Sub
        End Try

        ' ProgressStop is set True before the progress display starts and is reset to False on
        ' every exit path below.
        ProgressStop = True
        LittleTranslate.ProgressBar.Main("　　メール受信しています...")

        Try
            Dim hostent = Dns.GetHostEntry(sendHost)
            Dim ipaddr = hostent.AddressList(0)

            Dim pop As BasicPopLogon = New BasicPopLogon(account, passwd)
            If Not popSaved Is Nothing Then popSaved.Close()
            popSaved = New PopClient(pop, ipaddr, port)
            If (Settings.Instance.SslReceiveUse) Then
                popSaved.AuthenticationProtocol = AuthenticationProtocols.SSL
                AddHandler popSaved.CertificateValidation, AddressOf pop_CertificateValidation
            End If
            If Not popSaved.Connect Then
                ProgressStop = False
                MsgBox("サーバ接続失敗", vbOKOnly, "受信中の異常発生")
                Return
            End If

            If popSaved.MailDatas IsNot Nothing Then
                mailcount = popSaved.MailDatas.Length
            Else
                mailcount = 0
            End If
            tbメール受信件数.Text = mailcount.ToString & " 件の着信"

            Dim i As Int64
            Dim spam As String = ""
            ' Headers are read in server order 0 to mailcount-1, and each row is inserted at the
            ' top, leaving the highest server index first. SaveReceivedMails also inserts at
            ' position 0, so cache positions match row positions.
            For i = 0 To mailcount - 1
                popSaved.MailDatas(i).ReadHeader()
                Dim reader1 As New TKMP.Reader.MailReader(popSaved.MailDatas(i).HeaderStream, True)
                ' Spam marking depends on Received hops compared against the domain of the
                ' configured SMTP host.
                spam = IIf(IsSpam(reader1, Settings.Instance.SendHost), "spam", "")
                lv受信メール一覧.Items.Insert(0, New ListViewItem(New String() {spam, reader1.HeaderCollection("Date"), reader1.HeaderCollection("From"), reader1.HeaderCollection("Subject")}))
                Call SaveReceivedMails(spam, reader1.HeaderCollection("Date"), reader1.HeaderCollection("From"), reader1.HeaderCollection("Subject"), i)
            Next
            Settings.SaveToXmlFile()

            ProgressStop = False

        Catch ex As Exception
            ProgressStop = False
            ' After a failure the session is discarded, so deleting requires a fresh refresh.
            If popSaved IsNot Nothing Then popSaved.Close() : popSaved = Nothing
            MsgBox("メール受信中にエラーが発生しました。", vbOKOnly, "受信中の異常発生")
            MsgBox(ex.Message, vbOKOnly, "受信中の異常発生")
            Return
        End Try

    End Sub

    ''' <summary>
    ''' Rejects the server certificate whenever any SSL policy error is reported.
    ''' </summary>
    Private Sub pop_CertificateValidation(sender As Object, e As CertificateValidationArgs)
        e.Cancel = e.PolicyErrors <> System.Net.Security.SslPolicyErrors.None
    End Sub

    ''' <summary>
    ''' Rebuilds the list without connecting. On first use the encrypted Settings entries are
    ''' decrypted into ReceivedMailsTemp; later calls reuse that in-memory list. Each entry is split
    ''' on ':' and Chr(0) in the date and subject columns is turned back into ':'. Entries rebuilt
    ''' from Settings have four fields; only those written by SaveReceivedMails carry the fifth,
    ''' server index, field.
    ''' </summary>
    Private Sub DisplayReceivedMails()
        ProgressStop = True
        LittleTranslate.ProgressBar.Main("受信済みメールを復元しています...")

        lv受信メール一覧.Items.Clear()
        If ReceivedMailsTemp Is Nothing Then
            ReceivedMailsTemp = New System.Collections.Specialized.StringCollection
            With Settings.Instance
                For Each mailData As String In .ReceivedMails
                    Dim mailData1 As String = DecryptString(mailData, "study")
                    ReceivedMailsTemp.Add(mailData1)
                    Dim mailData2() As String = mailData1.Split(":")
                    lv受信メール一覧.Items.Add(New ListViewItem(New String() {mailData2(0), mailData2(1).Replace(Chr(0), ":"c), mailData2(2), mailData2(3).Replace(Chr(0), ":"c)}))
                Next
                tbメール受信件数.Text = .ReceivedMails.Count.ToString & " 件の着信"
                ' mailcount comes from the cache here, so the row-to-server index mapping in
                ' tsmi選択_Click assumes the server still holds the same messages in the same order.
                mailcount = .ReceivedMails.Count
            End With
        Else
            For Each mailData As String In ReceivedMailsTemp
                Dim mailData2() As String = mailData.Split(":")
                lv受信メール一覧.Items.Add(New ListViewItem(New String() {mailData2(0), mailData2(1).Replace(Chr(0), ":"c), mailData2(2), mailData2(3).Replace(Chr(0), ":"c)}))
            Next
            tbメール受信件数.Text = ReceivedMailsTemp.Count.ToString & " 件の着信"
            mailcount = ReceivedMailsTemp.Count
        End If

        ProgressStop = False

    End Sub

    ''' <summary>
    ''' The record format is kind:date:from:subject. Colons inside the date and subject are replaced
    ''' with Chr(0) so that Split(":") yields fixed positions; for example, a date containing
    ''' '10:30:00' is stored with two Chr(0) in place of its colons. The Settings copy is encrypted.
    ''' The in-memory copy is plain and has ':' plus the server index appended as field 4.
    ''' </summary>
    Private Sub SaveReceivedMails(ByVal 種類 As String, ByVal 送信日時 As String, ByVal 送信者 As String, ByVal 件名 As String, ByVal 受信インデックス As Int64)
        With Settings.Instance
            If .ReceivedMails Is Nothing Then .ReceivedMails = New System.Collections.Specialized.StringCollection
            Dim subj As String
            If IsNothing(件名) Then
                subj = ""
            Else
                subj = 件名.Replace(":"c, Chr(0))
            End If
            Dim mailData As String = 種類 + ":" + 送信日時.Replace(":"c, Chr(0)) + ":" + 送信者 + ":" + subj
            .ReceivedMails.Insert(0, EncryptString(mailData, "study"))
            ReceivedMailsTemp.Insert(0, mailData & ":" & 受信インデックス.ToString)
        End With

    End Sub

    Private Sub マウスHover(sender As Object, e As EventArgs) Handles btn選択.MouseHover, btn最新化.MouseHover, btn削除.MouseHover, btn閉じる.MouseHover
        If sender Is btn選択 Then
            oldColor = btn選択.BackColor
            btn選択.BackColor = Color.DarkGray
        ElseIf sender Is btn最新化 Then
            oldColor = btn最新化.BackColor
            btn最新化.BackColor = Color.DarkGray
        ElseIf sender Is btn削除 Then
            oldColor = btn削除.BackColor
            btn削除.BackColor = Color.DarkGray
        Else
            oldColor = btn閉じる.BackColor
            btn閉じる.BackColor = Color.DarkGray
        End If
    End Sub

    Private Sub マウスLeave(sender As Object, e As EventArgs) Handles btn選択.MouseLeave, btn最新化.MouseLeave, btn削除.MouseLeave, btn閉じる.MouseLeave
        oldColor = Color.LightGray
        If sender Is btn選択 Then
            btn選択.BackColor = oldColor
        ElseIf sender Is btn最新化 Then
            btn最新化.BackColor = oldColor
        ElseIf sender Is btn削除 Then
            btn削除.BackColor = oldColor
        Else
            btn閉じる.BackColor = oldColor
        End If
    End Sub

    ''' <summary>
    ''' Needs the live popSaved session from ReceivedMails, because the server indexes stored in
    ''' ReceivedMailsTemp refer to that session's message list.
    ''' </summary>
    Private Sub btn削除_Click(sender As Object, e As EventArgs) Handles btn削除.Click
        If popSaved Is Nothing Then
            MsgBox("削除する前にメールサーバと同期をとる必要があります。" + vbCrLf + "最新化ボタンをクリックして最新メールを受信してから" + vbCrLf + "削除操作してください。", vbOKOnly, "注意")
            Return
        End If
        If lv受信メール一覧.SelectedIndices.Count = 0 Then
            MsgBox("削除する対象のメールをマウス選択してください。", vbOKOnly, "注意")
            Return
        End If
        If MsgBoxResult.Ok = MsgBox("受信メールを削除しますか？", vbOKCancel, "確認") Then
            Try
                ' Selected indices are walked from last to first so that removing one row does not
                ' shift the positions of the selections still to be processed. The same position
                ' is removed from Settings, ReceivedMailsTemp and the list, which must stay
                ' aligned.
                For ix As Integer = lv受信メール一覧.SelectedIndices.Count - 1 To 0 Step -1
                    Dim mailData() As String = ReceivedMailsTemp.Item(lv受信メール一覧.SelectedIndices(ix)).Split(":")
                    ' Field 4 is the server index appended by SaveReceivedMails.
                    popSaved.MailDatas(CLng(mailData(4))).Delete()
                    Settings.Instance.ReceivedMails.RemoveAt(lv受信メール一覧.SelectedIndices(ix))
                    ReceivedMailsTemp.RemoveAt(lv受信メール一覧.SelectedIndices(ix))
                    lv受信メール一覧.Items.RemoveAt(lv受信メール一覧.SelectedIndices(ix))
                Next
                Settings.SaveToXmlFile()
            Catch ex As Exception
                popSaved.Close() : popSaved = Nothing
                MsgBox("メール削除中に異常検出しました。" + vbCrLf + "しばらくしてから最新化ボタンでメールを受信しなおしてください。", vbOKOnly, "注意")
            End Try
        End If
    End Sub

    Private Sub btn閉じる_Click(sender As Object, e As EventArgs) Handles btn閉じる.Click
        If popSaved IsNot Nothing Then popSaved.Close() : popSaved = Nothing
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns True when the last Received segment accepted by a host in the SMTP server's domain
    ''' names a sending host whose comment shows neither a bracketed IPv4 address nor 127.0.0.1. A
    ''' missing To address, a short SMTP name or no matching hop gives False.
    ''' </summary>
    Private Function IsSpam(ByRef reader As TKMP.Reader.MailReader, smtpサーバ As String) As Boolean

        Dim mailAddress As String = ""
        Dim fromAddress As String = ""
        Dim lastDomain As String = ""

        Dim receivedHeader As String = reader.HeaderCollection("Received")
        Dim toHeader As String = reader.HeaderCollection("To")
        Dim matches As MatchCollection
        Dim toAddress As String = ""
        mailAddress = "([^<\s]+)@([^>\s]+)"
        Dim addressRegex As Regex = New Regex(mailAddress)
        ' Only the last address found in To is kept, and it is used only to return False when To
        ' contains none.
        matches = addressRegex.Matches(toHeader)
        For Each mat As Match In matches
            toAddress = mat.Groups(1).Value & "@" & mat.Groups(2).Value
        Next
        If toAddress = "" Then Return False

        Dim domain As String = ""
        ' Picks the organisation label of the SMTP host. 'example.jp' gives 'example'.
        ' 'smtp.example.co.jp' splits into 4 parts; index 2 is 'co', so parts(1), 'example', is
        ' taken. 'smtp.example.com' gives index 1, 'example'. Option Compare Text makes these
        ' label checks case-insensitive.
        Dim smtp_domain() As String = smtpサーバ.Split(".")
        If smtp_domain.Length < 2 Then Return False
        If smtp_domain.Length = 2 Then
            'smtpサーバが「ドメイン名.jp」の形式の場合
            domain = smtp_domain(0)
        ElseIf smtp_domain.Length >= 3 Then
            Dim index As Integer
            index = smtp_domain.Length - 2
            'smtpサーバが「ドメイン名.co.jp」の形式の場合
            If smtp_domain(index) = "co" Or smtp_domain(index) = "or" Or smtp_domain(index) = "ne" Or smtp_domain(index) = "ac" Or smtp_domain(index) = "ad" _
                Or smtp_domain(index) = "ed" Or smtp_domain(index) = "go" Or smtp_domain(index) = "gr" Or smtp_domain(index) = "lg" Then
                domain = smtp_domain(index - 1)
            Else
                domain = smtp_domain(index)
            End If
        End If

        Dim receiverHost As String = ""
        Dim keyword As String = "from"
        ' Holds up to 101 segments. Unused slots stay Nothing, which VB compares as equal to "",
        ' and that ends the loop over segments.
        Dim senders(100) As String
        Dim cntSenders As Integer = 0
        ' Splits the Received text into segments, each running up to the next case-sensitive
        ' 'from'. The first segment starts at position 0 and the last runs to the end. If there is
        ' no 'from', nothing is stored and the result is False.
        Dim idx As Integer = receivedHeader.IndexOf(keyword)
        Dim startx As Integer = 0
        While 0 <= idx
            Dim index As Integer = idx + keyword.Length
            If index >= receivedHeader.Length Then Exit While
            idx = receivedHeader.IndexOf(keyword, index)
            senders(cntSenders) = receivedHeader.Substring(startx, IIf(0 <= idx, idx, receivedHeader.Length) - startx)
            If 0 <= idx Then
                startx = idx
                cntSenders = cntSenders + 1
            End If
        End While
        For Each sender As String In senders
            If sender = "" Then Exit For '一回転してカラのまま、とまる
            ' Group 1 is the text between 'from' and 'by', which is the handing host. Group 2 is
            ' the text between 'by' and 'for', which is the accepting host.
            fromAddress = "from(.*)?\bby\b(.*)?\bfor\b.*"

            Dim regx1 As Regex = New Regex(fromAddress)
            matches = regx1.Matches(sender)

            For Each mat As Match In matches
                Dim exec_To As String = mat.Groups(1).Value
                Dim exec_Do As String = mat.Groups(2).Value
                'exec_Doの最後のドメイン名を取得する
                lastDomain = ".*?\." & domain & "\..*"
                'smtpサーバのドメインにマッチしたら受信サーバであることを記録する
                If Regex.IsMatch(mat.Groups(2).Value, lastDomain) Then
                    ' Group 2 must contain '.<domain>.', such as 'mx.example.co.jp' for domain
                    ' 'example'. A later matching segment overwrites an earlier one.
                    receiverHost = mat.Groups(1).Value
                End If
            Next

        Next
        Dim removeHosts() As String = {".*?\(.*\[(\d{1,3}\.){3}\d{1,3}\]\).*", ".*?\(127.0.0.1\).*"}
        Dim bret As Boolean = False
        If receiverHost <> "" Then
            Dim removeHost As String
            For Each removeHost In removeHosts
                '受信サーバがIPアドレスもしくはlocalhostだったら送ってないのでfalse
                If Regex.IsMatch(receiverHost, removeHost) Then
                    Return False
                End If
            Next
            bret = True
        Else
            bret = False
        End If
        Return bret
    End Function

End Class
End Namespace
