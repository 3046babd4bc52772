Imports System.Net

''' <summary>The settings screen (Form3Front) opened with Form1's 設定 button.</summary>
Public Class SettingsScreenTests

    ''' <summary>
    ''' Click does not wait for what the button opens, so this waits for Form3Front to be visible
    ''' with Shown raised before its boxes are used.
    ''' </summary>
    Private Function OpenSettings(main As Form1) As Form3Front
        Ui.Click(main.btn設定)
        Return Ui.WaitForm(Of Form3Front)()
    End Function

    <Fact>
    Public Sub SavedValuesComeBackAndCancelKeepsThem()
        ' In the test runner this reruns the test in a new process and returns True, so the body
        ' below only runs in that process, with a program thread and settings file of its own.
        If Ui.RanInItsOwnProcess(AddressOf SavedValuesComeBackAndCancelKeepsThem) Then Return
        ' Start with no argument deletes the settings file, so the screen begins from the
        ' program's defaults.
        Ui.Start()
        Dim main = Ui.WaitForm(Of Form1)()
        Dim screen = OpenSettings(main)
        ' The boxes belong to the program's STA thread, so they are set through Invoke, which
        ' blocks until done; that is allowed here because setting text opens no message box.
        Ui.OnUi(screen, Sub()
                            screen.tx送信メールサーバー.Text = "smtp.mail.example"
                            screen.tx送信ポート.Text = "10025"
                            screen.tx受信メールサーバー.Text = "pop.mail.example"
                            screen.tx受信ポート.Text = "10110"
                            screen.tx認証アカウント.Text = "test"
                            screen.tx認証パスワード.Text = "secret"
                            screen.cbSSL送信.Checked = True
                        End Sub)
        Ui.Click(screen.btnOK)
        ' Waiting for the close makes OK's work finish before the screen is opened again to read
        ' the values back.
        Ui.WaitClosed(screen)

        screen = OpenSettings(main)
        Dim shownPassword = ""
        Ui.OnUi(screen, Sub()
                            ' The password box must show the plain text again, although the file
                            ' holds it encrypted.
                            shownPassword = screen.tx認証パスワード.Text
                            screen.tx送信メールサーバー.Text = "other.mail.example"
                        End Sub)
        ' Cancel must drop the changed sending host, which the SendHost assertion below checks
        ' against the value saved earlier.
        Ui.Click(screen.btnキャンセル)
        Ui.WaitClosed(screen)
        ' Quit closes Form1 and joins the program thread, so the program has ended before the file
        ' is reloaded here.
        Ui.Quit()
        Assert.Equal("secret", shownPassword)

        ' Loading from the file, not trusting the in-memory instance, checks what OK actually
        ' wrote.
        Settings.LoadFromXmlFile()
        With Settings.Instance
            Assert.Equal("smtp.mail.example", .SendHost)
            Assert.Equal("10025", .SendPort)
            Assert.Equal("pop.mail.example", .ReceiveHost)
            Assert.Equal("10110", .ReceivePort)
            Assert.Equal("test", .SendSrvCredAccount)
            ' The raw file must not contain the plain password, yet decrypting the stored value
            ' with the key passed here must return it.
            Assert.DoesNotContain("secret", File.ReadAllText(Settings.FilePath))
            Assert.Equal("secret", DecryptString(.SendSrvCredPassword, "study"))
            Assert.True(.SslSendUse)
            ' Only the send SSL box was ticked, so the receive flag stays False.
            Assert.False(.SslReceiveUse)
        End With
    End Sub

    <Fact>
    Public Sub GlossaryLinesWithAnUnknownLanguageOrAnEmptyFieldAreRefused()
        If Ui.RanInItsOwnProcess(AddressOf GlossaryLinesWithAnUnknownLanguageOrAnEmptyFieldAreRefused) Then Return
        Ui.Start()
        Dim screen = OpenSettings(Ui.WaitForm(Of Form1)())
        Dim csv = Path.Combine(Path.GetTempPath(), "glossary.csv")

        ' The second line has an unknown language code, so the whole file is refused although its
        ' first line is valid, and no glossary ID is kept.
        File.WriteAllText(csv, "ja,en,猫,cat" & vbLf & "ja,xx,犬,dog" & vbLf)
        ' Later posts with BeginInvoke because registration opens a modal message box; with Invoke
        ' the test thread would block and Answer could never press it.
        Ui.Later(screen, Sub() screen.用語集ファイル登録(csv))
        Assert.Contains("言語種別誤り", Ui.Answer())
        Assert.Equal(0, 用語集ID管理HashTbl.Count)

        ' A line with an empty source term is refused before anything reaches either table.
        File.WriteAllText(csv, "ja,en,,cat" & vbLf)
        Ui.Later(screen, Sub() screen.用語集ファイル登録(csv))
        Assert.Contains("省略しないでください", Ui.Answer())
        Assert.Equal(0, 日英HashTbl.Count)
        Assert.Equal(0, 用語集ID管理HashTbl.Count)
    End Sub

    <Fact>
    Public Sub AGlossaryTheServiceRefusesIsReportedAndNoIdIsKept()
        If Ui.RanInItsOwnProcess(AddressOf AGlossaryTheServiceRefusesIsReportedAndNoIdIsKept) Then Return
        Dim url = "http://127.0.0.1:" & Ui.FreePort() & "/"
        ' The service answers as DeepL does to a key it does not accept.
        Dim service As New HttpListener
        service.Prefixes.Add(url)
        service.Start()
        ' The listener answers exactly one request with 403 and a JSON message; BeginGetContext is
        ' not called again, so a second request gets no answer.
        service.BeginGetContext(Sub(request)
                                    Dim answer = service.EndGetContext(request).Response
                                    Dim body = Text.Encoding.UTF8.GetBytes("{""message"":""Authorization failure""}")
                                    answer.StatusCode = 403
                                    answer.OutputStream.Write(body, 0, body.Length)
                                    answer.Close()
                                End Sub, Nothing)
        ' The listener prefix needs the trailing slash, but the program is given the bare scheme,
        ' host and port.
        Ui.Start("<Settings><DeepLServerUrl>" & url.TrimEnd("/"c) & "</DeepLServerUrl></Settings>")
        Dim screen = OpenSettings(Ui.WaitForm(Of Form1)())
        Dim csv = Path.Combine(Path.GetTempPath(), "glossary.csv")
        File.WriteAllText(csv, "ja,en,猫,cat" & vbLf)
        Ui.Later(screen, Sub() screen.用語集ファイル登録(csv))
        ' The failure message names the registration API call, and the ID table stays empty.
        Assert.Contains("用語集登録API呼び出し", Ui.Answer())
        Assert.Equal(0, 用語集ID管理HashTbl.Count)
    End Sub
End Class
