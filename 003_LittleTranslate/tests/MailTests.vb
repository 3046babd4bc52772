Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Security.Cryptography.X509Certificates
Imports System.Xml.Linq
Imports TKMP.Net

''' <summary>
''' Sending, the send history, receiving and the zoom editor, against the servers that
''' start-servers.sh runs on 127.0.0.1: SMTP on 10025 and POP3 on 10110 (user test, password
''' secret), sharing one mailbox.
''' </summary>
Public Class MailTests
    ''' <summary>
    ''' Both test servers listen on loopback. ServerSettings, Post and Mailbox all use these two
    ''' ports.
    ''' </summary>
    Private Const SmtpPort = 10025, Pop3Port = 10110

    <Fact>
    Public Sub SendWithAnAttachmentDeliversTheMailAndKeepsItEncryptedInTheHistory()
        If Ui.RanInItsOwnProcess(AddressOf SendWithAnAttachmentDeliversTheMailAndKeepsItEncryptedInTheHistory) Then Return
        ' Emptying the mailbox first makes the single mail asserted later the one this test sends.
        Mailbox(empty:=True)
        ' Both files are dropped on the list and the one at index 1 is removed, so only kept.txt
        ' should travel with the mail.
        Dim kept = Path.GetFullPath("kept.txt"), dropped = Path.GetFullPath("dropped.txt")
        File.WriteAllText(kept, "添付の中身")
        File.WriteAllText(dropped, "取り消す")
        Ui.Start(ServerSettings())
        Dim main = Ui.WaitForm(Of Form1)()
        Ui.OnUi(main, Sub()
                          main.txSender.Text = "山田<yamada@mail.example>"
                          main.txRecipient.Text = "鈴木<test@mail.example>"
                          main.txSubject.Text = "打ち合わせ"
                          main.txBody.Text = "明日の件です。"
                          Drop(main.lb添付ファイル, kept, dropped)
                          main.lb添付ファイル.SelectedIndex = 1
                      End Sub)
        ' The assertion below expects text ending with the full path of dropped.txt, the selected
        ' item.
        Ui.Later(main, Sub() main.tsmi選択を取り消し.PerformClick())
        Assert.EndsWith(dropped, Ui.Answer())
        Settle(main)
        Ui.Click(main.btn送信)
        Assert.StartsWith("以下のメールを送信しますか？", Ui.Answer())
        Assert.Equal("メール送信しました。", Ui.Answer())

        ' Reading with empty:=True also clears the mailbox again.
        Dim mail = Assert.Single(Mailbox(empty:=True))
        Assert.Equal("打ち合わせ", mail.HeaderCollection("Subject"))
        Assert.Equal("kept.txt", Assert.Single(mail.FileCollection).FileName)
        ' The history is checked in the settings file itself, where SendedMails keeps one <string>
        ' element per sent mail.
        Dim stored = Assert.Single(XDocument.Load(Settings.FilePath).Root.Element("SendedMails").Elements()).Value
        ' The stored entry must not contain the subject in plain text.
        Assert.DoesNotContain("打ち合わせ", stored)
        ' Decrypted, the entry is a stamp followed by colon-separated sender, recipient, an empty
        ' address field, subject and body.
        Assert.EndsWith(":山田<yamada@mail.example>:鈴木<test@mail.example>::打ち合わせ:明日の件です。", DecryptString(stored, "study"))
    End Sub

    <Fact>
    Public Sub AHistoryPickFillsForm1AndADeleteRemovesTheEntry()
        If Ui.RanInItsOwnProcess(AddressOf AHistoryPickFillsForm1AndADeleteRemovesTheEntry) Then Return
        ' Each history entry starts with a 14-digit stamp of year, month, day, hour, minute and
        ' second.
        Dim first = "20250102030405:山田<yamada@mail.example>:鈴木<suzuki@mail.example>::件名1:本文1"
        Dim second = "20250203040506:山田<yamada@mail.example>:佐藤<sato@mail.example>::件名2:本文2"
        Ui.Start(ServerSettings(extra:=History("SendedMails", first, second)))
        Dim main = Ui.WaitForm(Of Form1)()
        Ui.Click(main.btn送信履歴)
        Dim list = Ui.WaitForm(Of Form4)()
        ' Picking row 1 must fill Form1 from the second entry, so the rows follow the stored
        ' order.
        Ui.OnUi(list, Sub() list.lv送信履歴一覧.Items(1).Selected = True)
        Ui.Click(list.btn選択)
        Ui.WaitClosed(list)
        Dim shown As String() = Nothing
        Ui.OnUi(main, Sub() shown = {main.txDeliveryTime.Text, main.txRecipient.Text, main.txSubject.Text, main.txBody.Text})
        ' The second entry's stamp is shown split into a date with slashes and a time with colons;
        ' recipient, subject and body come from its fields.
        Assert.Equal({"2025/02/03 04:05:06", "佐藤<sato@mail.example>", "件名2", "本文2"}, shown)

        Ui.Click(main.btn送信履歴)
        list = Ui.WaitForm(Of Form4)()
        ' Row 0 is the first entry. After it is deleted, one row is left and the file holds only
        ' the second entry.
        Ui.OnUi(list, Sub() list.lv送信履歴一覧.Items(0).Selected = True)
        Ui.Click(list.btn削除)
        Assert.Equal("送信履歴を削除しますか？", Ui.Answer())
        Settle(list)
        Dim rows = 0
        Ui.OnUi(list, Sub() rows = list.lv送信履歴一覧.Items.Count)
        Assert.Equal(1, rows)
        Dim stored = XDocument.Load(Settings.FilePath).Root.Element("SendedMails").Elements()
        Assert.Equal({second}, stored.Select(Function(x) DecryptString(x.Value, "study")))
    End Sub

    <Fact>
    Public Sub ReceiveFlagsSpamAndAPickFillsForm1WithBodyAndSavedAttachment()
        If Ui.RanInItsOwnProcess(AddressOf ReceiveFlagsSpamAndAPickFillsForm1WithBodyAndSavedAttachment) Then Return
        Mailbox(empty:=True)
        ' The two Received headers differ only in the parenthesised host and address that follow
        ' the first host.
        Post("from relay.other.example by mx.example.co.jp for <test@mail.example.co.jp>", "広告")
        Post("from relay.other.example (relay.other.example [192.0.2.1]) by mx.example.co.jp for <test@mail.example.co.jp>", "見積", "quote.txt")
        ' The spam check compares the Received header with the domain of the send host.
        Ui.Start(ServerSettings("smtp.example.co.jp"))
        Dim main = Ui.WaitForm(Of Form1)()
        Ui.Click(main.btn受信)
        Dim inbox = Ui.WaitForm(Of Form5)()
        Dim rows As String() = Nothing
        ' Column 0 holds the spam flag and column 3 the subject. 見積, posted last, is listed first.
        Ui.OnUi(inbox, Sub() rows = inbox.lv受信メール一覧.Items.Cast(Of ListViewItem)().Select(Function(r) r.SubItems(0).Text & ":" & r.SubItems(3).Text).ToArray())
        Assert.Equal({":見積", "spam:広告"}, rows)

        ' Row 0 is 見積, so the pick must bring its body and saved attachment into Form1.
        Ui.OnUi(inbox, Sub() inbox.lv受信メール一覧.Items(0).Selected = True)
        Ui.Click(inbox.btn選択)
        Ui.WaitClosed(inbox)
        Dim shown As String() = Nothing
        Ui.OnUi(main, Sub() shown = {main.txOrgnSubj.Text, main.txOrgn.Text, CStr(main.lb添付ファイル.Items(0))})
        Assert.Equal("見積", shown(0))
        ' Post gives each body as its subject followed by の本文.
        Assert.Equal("見積の本文", shown(1).Trim())
        Assert.Equal("C:\temp\quote.txt", shown(2))
        ' The saved attachment must keep the content Post wrote into quote.txt.
        Assert.Equal("見積の添付", File.ReadAllText(shown(2)))
    End Sub

    <Fact>
    Public Sub AnUnknownReceiveHostGivesTheReceiveErrorAndStopsTheProgress()
        If Ui.RanInItsOwnProcess(AddressOf AnUnknownReceiveHostGivesTheReceiveErrorAndStopsTheProgress) Then Return
        ' ChrW(0) stands where the time's colon would be, which keeps the entry's colon-separated
        ' fields apart.
        Dim received = History("ReceivedMails", ":Mon, 1 Dec 2025 10" & ChrW(0) & "00 +0900:tanaka@other.example:件名")
        ' The .invalid top-level domain is reserved and never resolves, so each connection to this
        ' receive host fails.
        Ui.Start(ServerSettings(extra:=received, receiveHost:="pop.mail.invalid"))
        Dim main = Ui.WaitForm(Of Form1)()
        Ui.Click(main.btn受信)
        Dim inbox = Ui.WaitForm(Of Form5)()
        ' Picking a mail of the kept list connects for its body.
        Ui.OnUi(inbox, Sub() inbox.lv受信メール一覧.Items(0).Selected = True)
        Ui.Click(inbox.btn選択)
        Assert.Equal("メール受信中にエラーが発生しました。", Ui.Answer())
        Settle(inbox)
        ' The refresh button must fail with the same text as the pick.
        Ui.Click(inbox.btn最新化)
        Assert.Equal("メール受信中にエラーが発生しました。", Ui.Answer())
        Ui.Answer()
        Settle(inbox)
        Dim progressShown = -1
        ' No Form6 may stay open once the failed receive is over.
        Ui.OnUi(inbox, Sub() progressShown = Application.OpenForms.OfType(Of Form6)().Count())
        Assert.Equal(0, progressShown)
    End Sub

    <Fact>
    Public Sub SslReceiveRefusesACertificateThatIsNotTrusted()
        If Ui.RanInItsOwnProcess(AddressOf SslReceiveRefusesACertificateThatIsNotTrusted) Then Return
        ' A self-signed certificate, which no authority of this machine vouches for.
        Dim pfx = Path.GetFullPath("self-signed.pfx")
        Using openssl = Process.Start(New ProcessStartInfo("sh", "-c 'openssl req -x509 -newkey rsa:2048 -nodes -subj /CN=127.0.0.1 -days 1 -keyout key.pem -out cert.pem && " &
                                      "openssl pkcs12 -export -in cert.pem -inkey key.pem -passout pass: -certpbe PBE-SHA1-3DES -keypbe PBE-SHA1-3DES -macalg sha1 -out self-signed.pfx'") With {
                                      .UseShellExecute = False, .RedirectStandardError = True})
            openssl.StandardError.ReadToEnd()
            openssl.WaitForExit()
        End Using
        ' Port 0 lets the system pick a free port, which is read back and handed to the settings
        ' as the receive port.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim handshake = "no connection"
        ' The thread serves a single connection and records whether the TLS handshake completed.
        Dim server As New Threading.Thread(Sub()
                                               Using connection = listener.AcceptTcpClient(), tls As New SslStream(connection.GetStream())
                                                   Try
                                                       ' The handshake throws when the client rejects the
                                                       ' certificate, and that is recorded as "refused".
                                                       tls.AuthenticateAsServer(New X509Certificate2(pfx, ""))
                                                       handshake = "accepted"
                                                   Catch ex As Exception
                                                       handshake = "refused"
                                                   End Try
                                               End Using
                                           End Sub)
        server.Start()
        Ui.Start(ServerSettings(extra:="<SslReceiveUse>true</SslReceiveUse>", receivePort:=CType(listener.LocalEndpoint, IPEndPoint).Port))
        Ui.Click(Ui.WaitForm(Of Form1)().btn受信)
        Assert.Equal("サーバ接続失敗", Ui.Answer())
        ' Join waits for the server thread, so handshake is read only after the thread has set it.
        server.Join()
        Assert.Equal("refused", handshake)
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheMailOnTheServer()
        If Ui.RanInItsOwnProcess(AddressOf DeleteRemovesTheMailOnTheServer) Then Return
        Mailbox(empty:=True)
        ' Two mails are posted so the one left behind can be told apart.
        Post("from a.example by b.example for <test@mail.example>", "残す")
        Post("from a.example by b.example for <test@mail.example>", "消す")
        Ui.Start(ServerSettings())
        Dim main = Ui.WaitForm(Of Form1)()
        Ui.Click(main.btn受信)
        Dim inbox = Ui.WaitForm(Of Form5)()
        ' Row 0 is 消す, the mail posted later, as the remaining subject shows.
        Ui.OnUi(inbox, Sub() inbox.lv受信メール一覧.Items(0).Selected = True)
        Ui.Click(inbox.btn削除)
        Assert.Equal("受信メールを削除しますか？", Ui.Answer())
        Settle(inbox)
        ' Closing the list ends the POP3 session, and the server removes the marked mail.
        Ui.Click(inbox.btn閉じる)
        Ui.WaitClosed(inbox)
        ' Mailbox() without empty reads the mails and leaves them on the server.
        Assert.Equal({"残す"}, Mailbox().Select(Function(m) m.HeaderCollection("Subject")))
    End Sub

    <Fact>
    Public Sub TheZoomEditorOffersHistoryAddressesAndOkWritesTheCheckedOnesBack()
        If Ui.RanInItsOwnProcess(AddressOf TheZoomEditorOffersHistoryAddressesAndOkWritesTheCheckedOnesBack) Then Return
        ' The sent entry fills both address fields; the received entry supplies one sender.
        Dim sent = History("SendedMails", "20250102030405:山田<yamada@mail.example>:鈴木<suzuki@mail.example>:佐藤<sato@mail.example>:件名:本文")
        Dim received = History("ReceivedMails", ":Mon, 1 Dec 2025 10" & ChrW(0) & "00 +0900:tanaka@other.example:件名")
        Ui.Start(ServerSettings(extra:=sent & received))
        Dim main = Ui.WaitForm(Of Form1)()
        Settle(main)
        ' Focusing the recipient box is what opens Form7 here.
        Ui.Later(main, Sub() main.txRecipient.Focus())
        Dim zoom = Ui.WaitForm(Of Form7)()
        Dim offered As String() = Nothing
        Ui.OnUi(zoom, Sub() offered = zoom.cb一覧.Items.Cast(Of String)().ToArray())
        ' The offered list holds the sent entry's addresses in order, then the received sender
        ' wrapped in angle brackets.
        Assert.Equal({"鈴木<suzuki@mail.example>", "佐藤<sato@mail.example>", "<tanaka@other.example>"}, offered)
        Ui.OnUi(zoom, Sub()
                          ' Items 0 and 2 are checked, which skips the second history address.
                          zoom.cb一覧.SetItemChecked(0, True)
                          zoom.cb一覧.SetItemChecked(2, True)
                      End Sub)
        Ui.Click(zoom.btn選択完了)
        Ui.Click(zoom.btOK)
        Ui.WaitClosed(zoom)
        Dim recipient = ""
        Ui.OnUi(main, Sub() recipient = main.txRecipient.Text)
        ' Each checked address is followed by a semicolon, the last one included.
        Assert.Equal("鈴木<suzuki@mail.example>;<tanaka@other.example>;", recipient)
    End Sub

    <Fact>
    Public Sub AMissingRecipientAndAnUnsetServerGiveTheirMessages()
        If Ui.RanInItsOwnProcess(AddressOf AMissingRecipientAndAnUnsetServerGiveTheirMessages) Then Return
        Ui.Start(ServerSettings())
        Dim main = Ui.WaitForm(Of Form1)()
        Ui.OnUi(main, Sub() main.txSender.Text = "山田<yamada@mail.example>")
        Ui.Click(main.btn送信)
        Assert.StartsWith("宛先は省略できません。", Ui.Answer())
        Settle(main)
        ' The hosts are cleared only on the running Instance, without rewriting the file; the
        ' following clicks must then report the unset servers.
        Settings.Instance.SendHost = ""
        Settings.Instance.ReceiveHost = ""
        Ui.Click(main.btn送信)
        Assert.StartsWith("送信メールサーバー、認証アカウント、認証パスワードのいずれかが設定されていません。", Ui.Answer())
        Settle(main)
        Ui.Click(main.btn受信)
        Assert.StartsWith("受信メールサーバー、認証アカウント、認証パスワードのいずれかが設定されていません。", Ui.Answer())
    End Sub

    ''' <summary>
    ''' Waits until the window has stayed enabled for half a second: a message box or dialog that has
    ''' just closed may still be ending its modal loop, and the code after it not yet run.
    ''' </summary>
    Private Shared Sub Settle(f As Form)
        ' quiet counts consecutive 100 ms checks with the form enabled. Five in a row end the
        ' wait, and any disabled check resets the count to zero. After 30 seconds it returns
        ' anyway without failing.
        Dim quiet = 0, until = Now.AddSeconds(30)
        While quiet < 5 AndAlso Now < until
            Threading.Thread.Sleep(100)
            Dim enabled = False
            ' Enabled is read on the form's own thread through Invoke.
            f.Invoke(Sub() enabled = f.Enabled)
            quiet = If(enabled, quiet + 1, 0)
        End While
    End Sub

    ''' <summary>A settings file pointing at the test servers, past the trial check's first start.</summary>
    Private Shared Function ServerSettings(Optional sendHost As String = "127.0.0.1", Optional extra As String = "",
                                           Optional receiveHost As String = "127.0.0.1", Optional receivePort As Integer = Pop3Port) As String
        ' The element names match the Settings properties, so XmlSerializer loads this text as the
        ' program's settings. The password is encrypted the same way the program stores it, and
        ' VersionUp carries the finished migration value.
        Return "<Settings><SendHost>" & sendHost & "</SendHost><SendPort>" & SmtpPort & "</SendPort>" &
               "<ReceiveHost>" & receiveHost & "</ReceiveHost><ReceivePort>" & receivePort & "</ReceivePort>" &
               "<SendSrvCredAccount>test</SendSrvCredAccount><SendSrvCredPassword>" & EncryptString("secret", "study") &
               "</SendSrvCredPassword><VersionUp>移行完了_スパムメールチェック対応</VersionUp>" & extra & "</Settings>"
    End Function

    ''' <summary>A mail list of the settings file, each entry encrypted as the program keeps it.</summary>
    Private Shared Function History(name As String, ParamArray entries As String()) As String
        ' Each entry becomes an encrypted <string> element, the form XmlSerializer uses for
        ' StringCollection items. For example, "SendedMails" with two entries gives a SendedMails
        ' element with two such children.
        Return "<" & name & ">" & String.Concat(entries.Select(Function(e) "<string>" & EncryptString(e, "study") & "</string>")) & "</" & name & ">"
    End Function

    ''' <summary>Drops the files on the control, as a drag from the file manager does.</summary>
    Private Shared Sub Drop(target As Control, ParamArray files As String())
        ' A file-drop data object carries the full paths, as the file manager would pass them.
        Dim e As New DragEventArgs(New DataObject(DataFormats.FileDrop, files), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
        ' OnDragDrop is protected, so it is called through reflection. This raises the control's
        ' DragDrop event without a real drag.
        GetType(Control).GetMethod("OnDragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {e})
    End Sub

    ''' <summary>Delivers a mail to the test mailbox with the Received header a relay would have added.</summary>
    Private Shared Sub Post(received As String, subject As String, Optional attachment As String = Nothing)
        ' The body is the subject followed by の本文, which the receive test checks.
        Using message As New Mail.MailMessage("sender@other.example", "test@mail.example.co.jp", subject, subject & "の本文")
            ' The header ends with "; " and the current time in the "r" format, as a header added
            ' by a relay would.
            message.Headers.Add("Received", received & "; " & Now.ToString("r"))
            If attachment IsNot Nothing Then
                ' The attachment file is written to the working folder, with the subject followed
                ' by の添付 as its content.
                File.WriteAllText(attachment, subject & "の添付")
                message.Attachments.Add(New Mail.Attachment(Path.GetFullPath(attachment)))
            End If
            Using client As New Mail.SmtpClient("127.0.0.1", SmtpPort)
                client.Send(message)
            End Using
        End Using
    End Sub

    ''' <summary>The mails in the test mailbox; removed from it when asked.</summary>
    Private Shared Function Mailbox(Optional empty As Boolean = False) As TKMP.Reader.MailReader()
        ' Connects as the test account on loopback; a failed connect fails the test.
        Dim pop As New PopClient(New BasicPopLogon("test", "secret"), IPAddress.Loopback, Pop3Port)
        Assert.True(pop.Connect())
        ' ToArray runs the Select while the session is still open; without it, the bodies would be
        ' read after Close.
        Dim mails = pop.MailDatas.Select(Function(m)
                                             Assert.True(m.ReadBody())
                                             ' Delete only marks the mail, and the server removes
                                             ' it when Close ends the session.
                                             If empty Then m.Delete()
                                             Return New TKMP.Reader.MailReader(m.DataStream)
                                         End Function).ToArray()
        pop.Close()
        Return mails
    End Function
End Class
