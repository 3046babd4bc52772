Imports System.Diagnostics
Imports System.Reflection
Imports Microsoft.Office.Interop.Outlook

''' <summary>
''' Translation from Form1 and EditItem through the DeepL stand-in (stubs/DeepLServer), which marks
''' the text with the target language and applies a registered glossary.
''' </summary>
Public Class TranslationTests

    ''' <summary>The DeepL stand-in on a free port of 127.0.0.1, stopped when disposed.</summary>
    Private Class DeepLStandIn
        Implements IDisposable
        ''' <summary>
        ''' Output is redirected so the constructor can block on the server's first line.
        ''' </summary>
        Private ReadOnly server As Process
        Public ReadOnly Url As String

        Public Sub New()
            Dim port = Ui.FreePort()
            Url = "http://127.0.0.1:" & port
            Dim exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DeepLServer.exe")
            ' DeepLServer.exe runs under mono with the port as its only argument, from the test
            ' assembly's folder.
            server = Process.Start(New ProcessStartInfo("mono", """" & exe & """ " & port) With {
                .UseShellExecute = False, .RedirectStandardOutput = True})
            ' The first output line is taken as the sign that the server listens; without this
            ' wait the program could call it before it accepts connections.
            server.StandardOutput.ReadLine()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Waiting for exit after Kill releases the process before the test goes on.
            server.Kill()
            server.WaitForExit()
        End Sub
    End Class

    ''' <summary>Starts the program pointed at the stand-in and returns its main window.</summary>
    Private Function StartWith(server As DeepLStandIn) As Form1
        ' Only DeepLServerUrl is set, so all other settings start from defaults and translations
        ' go to this server.
        Ui.Start("<Settings><DeepLServerUrl>" & server.Url & "</DeepLServerUrl></Settings>")
        Return Ui.WaitForm(Of Form1)()
    End Function

    ''' <summary>Chooses the language and the typed text, then presses the button and answers the end message.</summary>
    Private Sub TranslateTyped(main As Form1, lang As Integer, subject As String, body As String, button As Button)
        Ui.OnUi(main, Sub()
                          main.cbLang.SelectedIndex = lang
                          ' Target index 0 is the first of the two targets filled at load.
                          main.cbTargetsOfTranslate.SelectedIndex = 0
                          main.txOrgnSubj.Text = subject
                          main.txOrgn.Text = body
                      End Sub)
        ' Click returns as soon as the button is pressed; Answer then waits for the end message,
        ' so the result boxes are filled when Translated reads them.
        Ui.Click(button)
        Assert.Equal("翻訳が終了しました。", Ui.Answer())
    End Sub

    ''' <summary>
    ''' Opens the box's context menu as a right click does (WM_CONTEXTMENU) and clicks the item, once
    ''' the box takes clicks (no modal window such as the progress window is up).
    ''' </summary>
    Private Sub ContextClick(box As TextBox, item As ToolStripMenuItem)
        ' Control.WndProc is not public, so reflection is used to deliver the message as the
        ' window would receive it.
        Dim wndProc = GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim clicked = False, until = Now.AddMinutes(1)
        Do
            Dim tried = False
            ' Each round posts a check and waits for it to run; CanSelect is False while a modal
            ' window keeps the box disabled.
            box.BeginInvoke(Sub()
                                clicked = box.CanSelect
                                tried = True
                                If clicked Then
                                    ' &H7B is WM_CONTEXTMENU; an lParam of -1 asks for the menu at
                                    ' the control rather than at a mouse position.
                                    wndProc.Invoke(box, New Object() {Message.Create(box.Handle, &H7B, box.Handle, New IntPtr(-1))})
                                    item.PerformClick()
                                End If
                            End Sub)
            While Not tried
                Threading.Thread.Sleep(20)
            End While
            ' The loop gives up after one minute, checked after each round whether or not the box
            ' took the click.
            If Now > until Then Throw New TimeoutException(box.Name & " took no click")
        Loop Until clicked
    End Sub

    Private Function Translated(main As Form1) As String()
        Dim result As String() = Nothing
        ' Both texts are read inside one Invoke; result is filled before Invoke returns.
        Ui.OnUi(main, Sub() result = {main.txSubject.Text, main.txBody.Text})
        Return result
    End Function

    <Fact>
    Public Sub TypedSubjectAndBodyAreTranslated()
        If Ui.RanInItsOwnProcess(AddressOf TypedSubjectAndBodyAreTranslated) Then Return
        Using server As New DeepLStandIn
            Dim main = StartWith(server)
            ' The server prefixes the target language code, so a ja to en translation gives EN-US
            ' before each field.
            TranslateTyped(main, INDX_LANG_JP_TO_EN, "会議の件", "明日会いましょう。", main.btn翻訳Silent)
            Assert.Equal({"[EN-US] 会議の件", "[EN-US] 明日会いましょう。"}, Translated(main))
        End Using
    End Sub

    <Fact>
    Public Sub VoiceSpeaksTheTranslatedSubjectAndBody()
        If Ui.RanInItsOwnProcess(AddressOf VoiceSpeaksTheTranslatedSubjectAndBody) Then Return
        ' The spoken lines end up in speech.txt under ApplicationData; it is deleted first so only
        ' this test's lines are read.
        Dim spoken = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "speech.txt")
        File.Delete(spoken)
        Using server As New DeepLStandIn
            Dim main = StartWith(server)
            TranslateTyped(main, INDX_LANG_EN_TO_JP, "Meeting", "See you tomorrow.", main.btn翻訳Voice)
            Assert.Equal({"[JA] Meeting", "[JA] See you tomorrow."}, Translated(main))
        End Using
        ' The file holds the spoken subject and body as two lines, checked after the server has
        ' stopped.
        Assert.Equal({"[JA] Meeting", "[JA] See you tomorrow."}, File.ReadAllLines(spoken))
    End Sub

    <Fact>
    Public Sub SelectionIsTranslatedFromTheContextMenu()
        If Ui.RanInItsOwnProcess(AddressOf SelectionIsTranslatedFromTheContextMenu) Then Return
        Using server As New DeepLStandIn
            Dim main = StartWith(server)
            Ui.OnUi(main, Sub()
                              main.cbLang.SelectedIndex = INDX_LANG_EN_TO_JP
                              main.txOrgn.Text = "Good morning. See you tomorrow."
                              ' Select(0, 13) covers exactly the 13 characters of the first
                              ' sentence, so only that is translated; the result is shown in a
                              ' message box.
                              main.txOrgn.Select(0, 13)
                          End Sub)
            ContextClick(main.txOrgn, main.tsmi選択範囲の翻訳_本文)
            Assert.Equal("[JA] Good morning.", Ui.Answer())
        End Using
    End Sub

    <Fact>
    Public Sub RegisteredGlossaryIsUsedByTheNextTranslationOfItsPair()
        If Ui.RanInItsOwnProcess(AddressOf RegisteredGlossaryIsUsedByTheNextTranslationOfItsPair) Then Return
        Dim csv = Path.Combine(Path.GetTempPath(), "glossary.csv")
        ' Two ja to en pairs; the server replaces each term it finds in its output.
        File.WriteAllText(csv, "ja,en,会議,meeting" & vbLf & "ja,en,明日,tomorrow" & vbLf)
        Using server As New DeepLStandIn
            Dim main = StartWith(server)
            Ui.Click(main.btn設定)
            Dim screen = Ui.WaitForm(Of Form3Front)()
            Ui.OnUi(screen, Sub()
                                ' Registration runs inside Invoke here, so its successful path
                                ' must open no message box, or the test thread would block.
                                screen.用語集ファイル登録(csv)
                                screen.Close()
                            End Sub)
            TranslateTyped(main, INDX_LANG_JP_TO_EN, "明日の会議", "会議は明日です。", main.btn翻訳Silent)
            ' Worked case: the subject with 明日 and 会議 comes back with both terms replaced by
            ' tomorrow and meeting, then prefixed with EN-US.
            Assert.Equal({"[EN-US] tomorrowのmeeting", "[EN-US] meetingはtomorrowです。"}, Translated(main))
            ' The other direction has no glossary.
            TranslateTyped(main, INDX_LANG_EN_TO_JP, "会議", "明日", main.btn翻訳Silent)
            Assert.Equal({"[JA] 会議", "[JA] 明日"}, Translated(main))
        End Using
    End Sub

    <Fact>
    Public Sub AFailedSelectionTranslationShowsItsError()
        If Ui.RanInItsOwnProcess(AddressOf AFailedSelectionTranslationShowsItsError) Then Return
        ' A port where no service listens, as when the network is down.
        Dim port = Ui.FreePort()
        ' Nothing is started on the FreePort port, so the connection is refused when the selection
        ' is translated.
        Ui.Start("<Settings><DeepLServerUrl>http://127.0.0.1:" & port & "</DeepLServerUrl></Settings>")
        Dim main = Ui.WaitForm(Of Form1)()
        Ui.OnUi(main, Sub()
                          main.cbLang.SelectedIndex = INDX_LANG_EN_TO_JP
                          main.txOrgn.Text = "Good morning."
                          ' The whole text is selected, so the empty-selection message shown in
                          ' MistakesKeepTheirMessages does not come first.
                          main.txOrgn.SelectAll()
                      End Sub)
        ContextClick(main.txOrgn, main.tsmi選択範囲の翻訳_本文)
        Assert.StartsWith("翻訳エラー[Translation Error]", Ui.Answer())
    End Sub

    <Fact>
    Public Sub AQuoteMarkWithARegexCharacterMarksOnlyTheQuotedLines()
        If Ui.RanInItsOwnProcess(AddressOf AQuoteMarkWithARegexCharacterMarksOnlyTheQuotedLines) Then Return
        Ui.Start()
        Dim main = Ui.WaitForm(Of Form1)()
        Dim marked = ""
        Ui.OnUi(main, Sub()
                          ' The bar is a regex alternation character; the marker must take it
                          ' literally, or lines without it would count as quoted too.
                          main.txメール引用文字列.Text = "|"
                          Dim body = "Hi" & vbCrLf & "| ok" & vbCrLf & "Bye"
                          marked = New QuoteMarker(main).exec本文引用解析変換(body)
                      End Sub)
        ' Only the quoted line changes: it is wrapped in the (○○○) and (●●●) marker lines and
        ' loses its mark and the following space.
        Assert.Equal("Hi" & vbCrLf & "(○○○)" & vbCrLf & "ok" & vbCrLf & "(●●●)" & vbCrLf & "Bye", marked)
    End Sub

    <Fact>
    Public Sub OutlookMailIsReadAndTranslatedByEditItem()
        If Ui.RanInItsOwnProcess(AddressOf OutlookMailIsReadAndTranslatedByEditItem) Then Return
        Dim eml = Path.Combine(Path.GetTempPath(), "translate.eml")
        ' The headers include an address without a display name and a date in UTC, both shaped by
        ' EditItem below.
        File.WriteAllText(eml, "From: Tanaka <tanaka@mail.example>" & vbCrLf &
                               "To: Yamada <yamada@mail.example>, suzuki@mail.example" & vbCrLf &
                               "Cc: Sato <sato@mail.example>" & vbCrLf &
                               "Date: Mon, 02 Jun 2025 10:20:30 +0000" & vbCrLf &
                               "Subject: Meeting" & vbCrLf & vbCrLf &
                               "See you tomorrow." & vbCrLf)
        Using server As New DeepLStandIn
            Dim main = StartWith(server)
            Dim mail = RunningOutlook.LoadMail(eml)
            ' EditItem's fields are set directly, with Form1 as the form whose boxes it fills.
            Dim editor As New EditItem With {.objItem = mail, .form = main, .lang = INDX_LANG_EN_TO_JP, .wayOfTranslate = 1}
            editor.main()
            Assert.Equal("翻訳が終了しました。", Ui.Answer())
            Dim boxes As String() = Nothing
            Ui.OnUi(main, Sub() boxes = {main.txSender.Text, main.txRecipient.Text, main.txCC.Text, main.txDeliveryTime.Text,
                                         main.txOrgnSubj.Text, main.txSubject.Text, main.txOrgn.Text, main.txBody.Text})
            ' Names are joined to their addresses without a space, a bare address is repeated as
            ' its own name, each recipient ends with a semicolon, and the date is shown in local
            ' time as yyyy/MM/dd HH:mm:ss.
            Assert.Equal({"Tanaka<tanaka@mail.example>",
                          "Yamada<yamada@mail.example>;suzuki@mail.example<suzuki@mail.example>;",
                          "Sato<sato@mail.example>;",
                          New DateTime(2025, 6, 2, 10, 20, 30, DateTimeKind.Utc).ToLocalTime().ToString("yyyy/MM/dd HH:mm:ss"),
                          "Meeting", "[JA] Meeting", mail.Body, "[JA] " & mail.Body}, boxes)
        End Using
    End Sub

    <Fact>
    Public Sub MistakesKeepTheirMessages()
        If Ui.RanInItsOwnProcess(AddressOf MistakesKeepTheirMessages) Then Return
        Ui.Start()
        Dim main = Ui.WaitForm(Of Form1)()
        ' With no language chosen the message asks for one and cbLang is coloured Cyan.
        Ui.Click(main.btn翻訳Silent)
        Assert.StartsWith("翻訳方法を選択してください。", Ui.Answer())
        Assert.Equal(Color.Cyan, main.cbLang.BackColor)

        Ui.OnUi(main, Sub() main.cbLang.SelectedIndex = INDX_LANG_EN_TO_JP)
        ' Once a language is chosen the next missing choice is reported, cbLang goes back to White
        ' and the target box becomes Cyan, so the checks run in that order.
        Ui.Click(main.btn翻訳Silent)
        Assert.StartsWith("翻訳対象を選択してください。", Ui.Answer())
        Assert.Equal(Color.White, main.cbLang.BackColor)
        Assert.Equal(Color.Cyan, main.cbTargetsOfTranslate.BackColor)

        Ui.OnUi(main, Sub() main.txOrgn.Text = "Good morning.")
        ' The selection menu item does not ask for a target; with nothing selected it asks for a
        ' selection.
        ContextClick(main.txOrgn, main.tsmi選択範囲の翻訳_本文)
        Assert.StartsWith("翻訳を試したい箇所を選択してください。", Ui.Answer())
    End Sub
End Class
