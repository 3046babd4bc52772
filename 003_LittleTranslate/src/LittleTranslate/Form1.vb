' Runs the main window of a mail translation tool: it hands text typed on screen, or a mail open
' in an Outlook window, to an EditItem for translation, sends mail over SMTP, and opens the
' history, inbox, settings and zoom dialogs. Form1_Load fills the two selection lists, loads
' Settings, runs the trial check and steps an older settings file through its migrations, then
' decrypts the stored sent and received records into SendedMailsTemp and ReceivedMailsTemp.
' Sending parses To and CC with one regex, shows them for confirmation, and after a successful
' send appends an encrypted record to Settings.SendedMails and a plain one to SendedMailsTemp.
' trialOver, set by 登録チェック, blocks translating, sending and receiving.
Imports System.Collections.Specialized
Imports System.ComponentModel
Imports System.IO
Imports System.Net.Mail
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports Microsoft.Office.Interop
Imports TKMP

Namespace LittleTranslate
Public Class Form1

    ''' <summary>
    ''' Close_Common runs here and again from Form1_FormClosing, which Me.Close raises, so with this
    ''' button both of its steps happen twice.
    ''' </summary>
    Private Sub btn終了_Click(sender As Object, e As EventArgs) Handles btn終了.Click
        Close_Common()
        Me.Close()
    End Sub
    ''' <summary>
    ''' Every way of closing the window reaches this handler, including the title-bar button, so the
    ''' disconnect and save in Close_Common still run without btn終了.
    ''' </summary>
    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Close_Common()
        ' Closing always goes ahead, whatever happened in Close_Common.
        e.Cancel = False
    End Sub
    ''' <summary>
    ''' Shared shutdown. It closes the kept POP connection if there is one, then writes Settings to
    ''' its XML file. Each step sets ProgressStop to True around a ProgressBar.Main call with its
    ''' status text, then sets it back to False.
    ''' </summary>
    Public Sub Close_Common()
        ProgressStop = True
        ProgressBar.Main("　　サーバ接続を切断しています...")
        ' popSaved is Nothing when no receive session was kept, and the Close is skipped then.
        If (popSaved IsNot Nothing) Then popSaved.Close()
        ProgressStop = False

        ProgressStop = True
        ProgressBar.Main("　　メール情報を保存しています...")
        Settings.SaveToXmlFile()
        ProgressStop = False
    End Sub

    Private Sub btn中止_Click(sender As Object, e As EventArgs) Handles btn中止.Click
        ' Only raises the breakLoop flag; nothing is stopped directly here.
        breakLoop = True
    End Sub

    ''' <summary>
    ''' Passes reading = False, while btn翻訳Voice_Click_1 passes True. Both are refused once
    ''' trialOver is set.
    ''' </summary>
    Private Sub btn翻訳Silent_Click(sender As Object, e As EventArgs) Handles btn翻訳Silent.Click
        If trialOver Then
            MsgBox("試用期間が超過しました。", vbOKOnly, "注意")
        Else
            Translate(sender, e, False)
        End If
    End Sub
    ''' <summary>
    ''' Checks both selection lists, clears the fields and may fetch an Outlook mail item, then
    ''' fills a new EditItem's fields and calls its main. Any exception, including one from
    ''' EditItem.main, ends in a single error box, and the fields stay as far as they had been
    ''' cleared.
    ''' </summary>
    Private Sub Translate(sender As Object, e As EventArgs, reading As Boolean)
        Dim editor As New EditItem
        Try
            Dim langNo As Integer
            ' langNo is an index into the twelve pairs added in Form1_Load. Even indices translate
            ' into Japanese and odd ones out of it; for example, 3 is Japanese to Korean.
            If cbLang.SelectedIndex <> -1 Then
                langNo = cbLang.SelectedIndex
                cbLang.BackColor = Color.White
            Else
                ' Cyan marks a list that still needs a choice, and a valid choice resets it to
                ' White.
                cbLang.BackColor = Color.Cyan
                MsgBox("翻訳方法を選択してください。" & vbNewLine & "Please select how to translate.", vbOKOnly, "注意")
                Exit Sub
            End If
            Dim WayOfTranslate As Integer
            ' Index 0 is screen input and 1 is an open Outlook mail, matching the two items added
            ' in Form1_Load.
            If cbTargetsOfTranslate.SelectedIndex <> -1 Then
                WayOfTranslate = cbTargetsOfTranslate.SelectedIndex
                cbTargetsOfTranslate.BackColor = Color.White
            Else
                cbTargetsOfTranslate.BackColor = Color.Cyan
                MsgBox("翻訳対象を選択してください。" & vbNewLine &
                       "Please select the way of translate.", vbOKOnly, "注意")
                Exit Sub
            End If

            Dim itemMail As Outlook.MailItem = Nothing
            If cbTargetsOfTranslate.SelectedIndex = 1 Then
                If vbCancel = MsgBox("Outlook で翻訳するメールを選択後開いた状態にしてください。", vbOKCancel, "注意") Then Exit Sub

                ' For mail input every header and text field is emptied first, so values from an
                ' earlier mail cannot mix with the new one.
                txRecipient.Clear()
                txCC.Clear()
                txSender.Clear()
                txDeliveryTime.Clear()
                txSubject.Clear()
                txOrgnSubj.Clear()
                txBody.Clear()
                txOrgn.Clear()

                ' Outlook must already be running, because GetActiveObject only attaches to a
                ' running instance. Its failure is reported as Outlook not running as
                ' administrator.
                If Process.GetProcessesByName("OUTLOOK").Count > 0 Then
                    Dim app As Outlook.Application
                    Try
                        app = Marshal.GetActiveObject("Outlook.Application")
                    Catch ex As Exception
                        MsgBox("Outlook が管理者として実行されていません。", vbOKOnly, "注意")
                        Exit Sub
                    End Try

                    ' ActiveInspector is the mail window currently open in Outlook. A mail that is
                    ' only selected in a list has no inspector, which is why the prompt asks for
                    ' it to be opened.
                    Dim inspector As Outlook.Inspector = app.ActiveInspector()
                    If inspector Is Nothing Then
                        MsgBox("翻訳するメールが選択後開かれていません。", vbOKOnly, "注意")
                        Exit Sub
                    End If
                    ' TryCast gives Nothing when the open item is not a MailItem, and that Nothing
                    ' is passed on in objItem.
                    itemMail = TryCast(inspector.CurrentItem, Outlook.MailItem)
                    editor.objItem = itemMail
                Else
                    MsgBox("Outlook(classic) が起動されていません。", vbOKOnly, "注意")
                    Exit Sub
                End If
            Else
                ' Screen input keeps txOrgnSubj and txOrgn and clears only txSubject and txBody.
                ' txOrgn is the box sized by TBtransOrg, and txBody the one sized by TBtranslated.
                txSubject.Clear()
                txBody.Clear()
            End If

            ' All four settings are assigned before main, which is called once per click.
            editor.form = Me
            editor.lang = langNo
            editor.wayOfTranslate = WayOfTranslate
            editor.reading = reading

            editor.main()
            itemMail = Nothing
        Catch ex As Exception
            MsgBox("エラー[" & ex.Message & "]", vbOKOnly, "翻訳中の異常発生")
            Exit Try
        End Try
    End Sub
    ''' <summary>
    ''' Reads the send settings, parses the sender, To and CC fields, shows a confirmation box and,
    ''' on OK, sends through SmtpClient and records the mail. Each failed check shows a message and
    ''' returns before anything is sent.
    ''' </summary>
    Private Sub btn送信_Click(sender As Object, e As EventArgs) Handles btn送信.Click
        Dim formSettings As Settings
        Dim sendHost, sendPort, sendAcount, sendPassword As String
        Dim pattern = "([^<>;:,]*)<([^>]+)>"
        Dim addressRegex As New Regex(pattern)
        Dim senderMatch As Match
        Dim matches As MatchCollection
        Dim senderName, SenderMail As String
        Dim nameList As New ArrayList
        Dim mailList As New ArrayList
        Dim RecipientList As String
        Dim nameCCList As New ArrayList
        Dim mailCCList As New ArrayList
        Dim CCList As String

        If trialOver Then
            MsgBox("試用期間が超過しました。", vbOKOnly, "注意")
            Exit Sub
        End If

        Try
            formSettings = Settings.Instance
            sendHost = formSettings.SendHost
            sendPort = formSettings.SendPort
            sendAcount = formSettings.SendSrvCredAccount
            ' The stored password is encrypted, and it is decrypted only when non-empty. An empty
            ' one then fails the check below.
            If formSettings.SendSrvCredPassword.Length <> 0 Then
                sendPassword = DecryptString(formSettings.SendSrvCredPassword, "study")
            Else
                sendPassword = ""
            End If
            formSettings = Nothing
            ' The port is not checked here, because an empty port falls back to 587 further down.
            If sendHost = "" Or sendAcount = "" Or sendPassword = "" Then
                MsgBox(
                  "送信メールサーバー、認証アカウント、認証パスワードのいずれかが設定されていません。" & vbNewLine &
                  "設定ボタンで設定してください。", vbOKOnly, "入力エラー")
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox("設定ファイルの読み込みエラー", vbOKOnly, "送信中の異常発生")
            Exit Sub
        End Try
        If txSender.Text = "" Then
            MsgBox("送信者は省略できません。" & vbNewLine & "設定例： 田中<tanaka@mail.example>, tanaka@mail.example", vbOKOnly, "入力エラー")
            Exit Sub
        End If
        senderMatch = addressRegex.Match(txSender.Text)
        If senderMatch.Success Then
            senderName = senderMatch.Groups(1).Value
            SenderMail = senderMatch.Groups(2).Value
        Else
            senderName = ""
            SenderMail = txSender.Text.Trim
        End If
        If txRecipient.Text = "" Then
            MsgBox(
               "宛先は省略できません。" & vbNewLine &
               "設定例： 山田<yamada@mail.example>; <suzuki@mail.example>;", vbOKOnly, "入力エラー")
            Exit Sub
        End If
        ' Only bracketed addresses match, so a recipient typed without '<' and '>' is dropped. A
        ' field with no bracketed address leaves nameList empty and triggers the error below.
        matches = addressRegex.Matches(txRecipient.Text)
        For Each m2 In matches
            nameList.Add(m2.Groups(1).Value)
            mailList.Add(m2.Groups(2).Value)
        Next m2
        If nameList.Count = 0 Then
            MsgBox(
               "宛先の設定を確認してください。" & vbNewLine &
               "設定例： 山田<yamada@mail.example>; <suzuki@mail.example>;", vbOKOnly, "入力エラー")
            Exit Sub
        End If
        RecipientList = ""
        ' Builds the text used in the confirmation box and in the history record. Each entry is
        ' [name]<address>, followed by ', ' and a line break.
        For i = 1 To nameList.Count
            If nameList(i - 1) = "" Then
                RecipientList = RecipientList & "<" & mailList(i - 1) & ">, " & vbNewLine
            Else
                RecipientList = RecipientList & nameList(i - 1) & "<" & mailList(i - 1) & ">, " & vbNewLine
            End If
        Next
        ' ', ' plus the two-character vbNewLine is four characters, so this cuts the separator
        ' after the last entry. nameList is non-empty here, so the string always has those four
        ' characters.
        RecipientList = RecipientList.Substring(0, RecipientList.Length - 4)
        '------------------------------------------------------------------'
        matches = addressRegex.Matches(txCC.Text)
        ' CC is parsed with the same pattern and the same bracket rule as the recipients.
        For Each m2c In matches
            nameCCList.Add(m2c.Groups(1).Value)
            mailCCList.Add(m2c.Groups(2).Value)
        Next m2c
        CCList = ""
        For i = 1 To nameCCList.Count
            If nameCCList(i - 1) = "" Then
                CCList = CCList & "<" & mailCCList(i - 1) & ">, " & vbNewLine
            Else
                CCList = CCList & nameCCList(i - 1) & "<" & mailCCList(i - 1) & ">, " & vbNewLine
            End If
        Next
        ' CC is optional. When nothing matched, CCList stays empty and the trim is skipped, so
        ' Substring never gets a negative length.
        If CCList <> "" Then
            CCList = CCList.Substring(0, CCList.Length - 4)
        End If

        ' Sending happens only on OK. Cancel leaves every field and attachment as it is.
        If vbOK = MsgBox("以下のメールを送信しますか？" & vbNewLine & vbNewLine &
                              "送信者 ==> " & IIf(senderName <> "", senderName & "<" & SenderMail & ">", SenderMail) & vbNewLine & vbNewLine &
                              "宛先　  ==> " & RecipientList & vbNewLine & vbNewLine &
                              "ＣＣ 　   ==> " & IIf(CCList <> "", CCList, "(省略)") & vbNewLine & vbNewLine &
                              "件名　  ==> " & txSubject.Text.Trim & vbNewLine & vbNewLine &
                              "添付ファイル ==> " & IIf(lb添付ファイル.Items.Count <> 0, "添付あり", "添付なし"), vbOKCancel, "設定内容の確認") Then
            Try
                Dim message As New System.Net.Mail.MailMessage
                Dim encoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("UTF-8")
                ' UTF-8 is given for the display names so that Japanese names are encoded in the
                ' headers.
                message.From = New System.Net.Mail.MailAddress(SenderMail, senderName, encoding)
                Dim i, count As Integer
                count = nameList.Count
                For i = 1 To count
                    ' An entry written as '<address>' has an empty name and gives a MailAddress
                    ' with no display name.
                    message.To.Add(New System.Net.Mail.MailAddress(mailList(i - 1), nameList(i - 1), encoding))
                Next
                count = nameCCList.Count
                For i = 1 To count
                    message.CC.Add(New System.Net.Mail.MailAddress(mailCCList(i - 1), nameCCList(i - 1), encoding))
                Next
                message.Subject = txSubject.Text.Trim
                message.Body = txBody.Text

                'SmtpClientオブジェクトを作成
                Dim client As New System.Net.Mail.SmtpClient()
                'SMTPサーバ名
                client.Host = sendHost
                'SMTPサーバポート
                If sendPort <> "" Then
                    ' Integer.Parse throws on a non-numeric port, and that exception ends in the
                    ' send-error box below.
                    client.Port = Integer.Parse(sendPort)
                Else
                    client.Port = 587
                End If
                '送信オプション(内容)
                client.DeliveryMethod = SmtpDeliveryMethod.Network
                'SMTPサーバへの要求時のユーザ名とパスワード
                client.Credentials = New System.Net.NetworkCredential(sendAcount, sendPassword)
                '添付ファイルのセット
                For Each obj In lb添付ファイル.Items
                    ' Each list item is a full path added by drag-drop or the file dialog. A file
                    ' deleted since then makes the Attachment constructor throw into the same
                    ' error box.
                    message.Attachments.Add(New System.Net.Mail.Attachment(obj))
                Next
                ' Read from Settings.Instance again, because formSettings was set to Nothing
                ' above.
                If Settings.Instance.SslSendUse Then
                    client.EnableSsl = True
                End If
                'タイムアウトの設定（ミリ秒）
                client.Timeout = 3000

                'SMTPサーバへ送信
                client.Send(message)
                ' Reached only after Send has returned without an exception.
                message.Dispose()
                client.Dispose()

                ' Only a successful send is recorded. The yyyyMMddHHmmss stamp becomes the first
                ' field of the record, and the subject and body are trimmed.
                SaveSendedMails(DateTime.Now.ToString("yyyyMMddHHmmss"),
                                IIf(senderName <> "", senderName & "<" & SenderMail & ">", SenderMail),
                                RecipientList, CCList, txSubject.Text.Trim, txBody.Text.Trim)

                MsgBox("メール送信しました。", vbOKOnly, "メール送信完了")
            Catch ex As Exception
                ' Every failure, whether in parsing, connecting, authenticating or sending, shows
                ' this same box, and ex.Message is not shown.
                MsgBox("メール送信エラー", vbOKOnly, "送信中の異常発生")
                Exit Try
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Appends one sent-mail record to two stores. The encrypted copy goes to Settings.SendedMails,
    ''' which is saved to XML at once. The plain copy goes to SendedMailsTemp, which Form1_Load
    ''' fills by decrypting the saved entries, so both lists grow in the same order.
    ''' </summary>
    Private Sub SaveSendedMails(送信日時 As String, 送信者 As String, 宛先 As String, ＣＣ As String, 件名 As String, 本文 As String)
        Dim formSettings As Settings
        formSettings = Settings.Instance
        ' When the loaded settings have no SendedMails collection, one is created on first use.
        If formSettings.SendedMails Is Nothing Then formSettings.SendedMails = New StringCollection()
        Dim s件名 As String
        ' Chr(58) is ":". Nothing is the Char Chr(0) here, so each colon is kept as Chr(0), which
        ' Form4 turns back into ":".
        If IsNothing(件名) Then s件名 = "" Else s件名 = 件名.Replace(Chr(58), Nothing)
        Dim s本文 As String
        If IsNothing(本文) Then s本文 = "" Else s本文 = 本文.Replace(Chr(58), Nothing)
        ' One history record is six colon-joined fields: time (yyyyMMddHHmmss), sender, To, CC,
        ' subject, body. Colons in subject and body are replaced above so they cannot add fields.
        ' The address fields are stored as built.
        Dim buf = 送信日時 & ":" & 送信者 & ":" & 宛先 & ":" & ＣＣ & ":" & s件名 & ":" & s本文
        ' Uses the same fixed key as the password and every other record, so Form1_Load can
        ' decrypt it again.
        Dim encBuf = EncryptString(buf, "study")
        formSettings.SendedMails.Add(encBuf)
        SendedMailsTemp.Add(buf)
        Settings.SaveToXmlFile()
        formSettings = Nothing
    End Sub
    Private Sub btn送信履歴_Click(sender As Object, e As EventArgs) Handles btn送信履歴.Click
        ' Form4 is shown modeless, so several history windows can be open while the main form
        ' stays usable.
        Dim mailHistoryForm As New Form4
        mailHistoryForm.StartPosition = FormStartPosition.CenterScreen
        mailHistoryForm.Show()
    End Sub

    ''' <summary>
    ''' Checks the stored receive host, account and password, then opens the inbox as a modal Form5.
    ''' </summary>
    Private Sub btn受信_Click(sender As Object, e As EventArgs) Handles btn受信.Click
        If trialOver Then
            MsgBox("試用期間が超過しました。", vbOKOnly, "注意")
            Exit Sub
        End If
        Dim formSettings As Settings
        formSettings = Settings.Instance
        ' The password is compared in its stored, encrypted form, so only whether it is empty
        ' matters here. The account checked is SendSrvCredAccount, the same field the send path
        ' uses.
        If formSettings.ReceiveHost = "" Or formSettings.SendSrvCredAccount = "" Or formSettings.SendSrvCredPassword = "" Then
            MsgBox(
                "受信メールサーバー、認証アカウント、認証パスワードのいずれかが設定されていません。" & vbNewLine &
                "設定ボタンで設定してください。", vbOKOnly, "入力エラー")
            Exit Sub
        End If
        formSettings = Nothing
        ' 受信ボックスを表示
        Dim mailReceived As New Form5
        mailReceived.StartPosition = FormStartPosition.CenterScreen
        ' ShowDialog blocks this form until the inbox is closed.
        mailReceived.ShowDialog()
    End Sub
    Private Sub btn翻訳Voice_Click_1(sender As Object, e As EventArgs) Handles btn翻訳Voice.Click
        If trialOver Then
            MsgBox("試用期間が超過しました。", vbOKOnly, "注意")
        Else
            Translate(sender, e, True)
        End If
    End Sub

    Private Sub btn設定_Click_1(sender As Object, e As EventArgs) Handles btn設定.Click
        ' Form3Front is used as the default form instance, so repeated clicks show the same
        ' settings window instead of a new one.
        Form3Front.StartPosition = FormStartPosition.CenterScreen
        Form3Front.Show()
    End Sub

    ''' <summary>
    ''' The order matters here. The lists are filled first, and Settings is loaded before the trial
    ''' check and the migrations read it. The temp lists are filled last, from the migrated data.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        With cbTargetsOfTranslate
            .Items.Clear()
            .Items.Add("画面入力から翻訳する")
            .Items.Add("メールから翻訳する")
            .Text = "翻訳対象を選択してください"
        End With
        With cbLang
            .Items.Clear()
            .Items.Add("英語     → 日本")
            .Items.Add("日本     → 英語")
            .Items.Add("韓国     → 日本")
            .Items.Add("日本     → 韓国")
            .Items.Add("中国     → 日本")
            .Items.Add("日本     → 中国")
            .Items.Add("フランス → 日本")
            .Items.Add("日本     → フランス")
            .Items.Add("ドイツ   → 日本")
            .Items.Add("日本     → ドイツ")
            .Items.Add("ロシア   → 日本")
            .Items.Add("日本     → ロシア")
            .Text = "翻訳方法を選択してください"
        End With
        txメール引用文字列.Text = ">"
        ' Mono gives each TextBox an edit menu of its own, shown on a right click before the ContextMenuStrip.
        txOrgnSubj.ContextMenu = Nothing : txSubject.ContextMenu = Nothing : txOrgn.ContextMenu = Nothing : txBody.ContextMenu = Nothing
        '
        Settings.LoadFromXmlFile()
        登録チェック()
        ' The three migration blocks run in this order and build on each other. An empty VersionUp
        ' passes all three, '移行完了' the last two, and '移行完了_マルチアカウント対応' only the last. The last
        ' block sets the final marker, so none of them runs again.
        With Settings.Instance
            If .VersionUp.Length = 0 Then
                ' With an empty VersionUp, the password and the sent records are taken as plain
                ' text and encrypted in place with the fixed key.
                If .SendSrvCredPassword.Length <> 0 Then
                    .SendSrvCredPassword = EncryptString(.SendSrvCredPassword, "study")
                End If
                If Not .SendedMails Is Nothing Then
                    Dim iCount As Integer
                    For iCount = 0 To .SendedMails.Count - 1
                        .SendedMails(iCount) = EncryptString(.SendedMails(iCount), "study")
                    Next
                End If
            End If

            '------------------------------------------------------------------
            If (.VersionUp.Length = 0 Or .VersionUp = "移行完了") AndAlso
               .ReceiveHost <> "" Then
                '以下、初期設定値を基にマルチアカウントへの移行　2023.06.15'
                .CurrentAcount = "1"
                ' Copies the single-account values into slot 1. When VersionUp was empty, the
                ' password copied is the one just encrypted above. Slot 1 starts with empty mail
                ' lists, so earlier records stay in the unnumbered collections.
                .AcountName1 = "アカウント1（移行）"
                .ReceiveHost1 = .ReceiveHost
                .ReceivePort1 = .ReceivePort
                .SendHost1 = .SendHost
                .SendPort1 = .SendPort
                .SendSrvCredAccount1 = .SendSrvCredAccount
                .SendSrvCredPassword1 = .SendSrvCredPassword
                .SendedMails1 = New StringCollection
                .ReceivedMails1 = New StringCollection
            End If
            '------------------------------------------------------------------'
            If .VersionUp.Length = 0 Or
               .VersionUp = "移行完了" Or
               .VersionUp = "移行完了_マルチアカウント対応" Then
                '以下、スパムメール対応'
                Dim CurrentSettings = Settings.Instance
                ' Each received record is decrypted, given a leading ':' and encrypted again,
                ' which adds an empty first field; for example, 'a:b' becomes ':a:b'. A second run
                ' would add another field, which the VersionUp marker prevents.
                If Not CurrentSettings.ReceivedMails Is Nothing Then
                    Dim iCount As Integer
                    For iCount = 0 To CurrentSettings.ReceivedMails.Count - 1
                        CurrentSettings.ReceivedMails(iCount) =
                            EncryptString(":" & DecryptString(CurrentSettings.ReceivedMails(iCount), "study"), "study")
                    Next
                End If
                If Not CurrentSettings.ReceivedMails1 Is Nothing Then
                    Dim iCount As Integer
                    For iCount = 0 To CurrentSettings.ReceivedMails1.Count - 1
                        CurrentSettings.ReceivedMails1(iCount) =
                            EncryptString(":" & DecryptString(CurrentSettings.ReceivedMails1(iCount), "study"), "study")
                    Next
                End If
                If Not CurrentSettings.ReceivedMails2 Is Nothing Then
                    Dim iCount As Integer
                    For iCount = 0 To CurrentSettings.ReceivedMails2.Count - 1
                        CurrentSettings.ReceivedMails2(iCount) =
                            EncryptString(":" & DecryptString(CurrentSettings.ReceivedMails2(iCount), "study"), "study")
                    Next
                End If
                CurrentSettings = Nothing
                ' The marker is set before saving, so the block above runs only once for this
                ' file.
                .VersionUp = "移行完了_スパムメールチェック対応"
                Settings.SaveToXmlFile()
            End If
        End With
        '以下、送受信メールのリストをXMLファイルからリロードし、一時保存領域に保持する'
        ProgressStop = True
        ProgressBar.Main("送受信済みメールを復元しています...")
        ' Only the unnumbered ReceivedMails and SendedMails are loaded into the temp lists; the
        ' numbered slots are not read here.
        ReceivedMailsTemp = New StringCollection()
        Dim formSettings As Settings = Settings.Instance
        If Not formSettings.ReceivedMails Is Nothing Then
            Dim enumerator As StringEnumerator = formSettings.ReceivedMails.GetEnumerator()
            While enumerator.MoveNext()
                ' Despite its name, encBuf holds the decrypted plain record.
                Dim encBuf As String = DecryptString(enumerator.Current, "study")
                ReceivedMailsTemp.Add(encBuf)
            End While
        End If
        SendedMailsTemp = New StringCollection()
        If Not formSettings.SendedMails Is Nothing Then
            Dim enumerator As StringEnumerator = formSettings.SendedMails.GetEnumerator()
            While enumerator.MoveNext()
                Dim encBuf As String = DecryptString(enumerator.Current, "study")
                SendedMailsTemp.Add(encBuf)
            End While
        End If
        ProgressStop = False
        formSettings = Nothing
    End Sub
    ''' <summary>
    ''' Runs the trial check. A missing start date td, or a ver other than '1_21', stores today's
    ''' date and that ver as a new start. Otherwise, when lic is empty, the trial runs for 30 days
    ''' from td. trialOver becomes True only when the trial is over and the user declines Form2.
    ''' </summary>
    Private Sub 登録チェック()
        Dim currentSettings As Settings = Settings.Instance
        trialOver = False
        Dim td As String = currentSettings.td
        Dim ver As String = currentSettings.ver
        ' このコードを修正する場合、プログラム全体をチェックのこと。　'
        If td = "" Or ver <> "1_21" Then
            currentSettings.td = Now.ToString("yyyyMMdd")
            currentSettings.ver = "1_21"
        Else
            If currentSettings.lic = "" Then
                ' td is yyyyMMdd: characters 1-4 are the year, 5-6 the month and 7-8 the day. The
                ' date is built at midnight, so the deadline is midnight 30 days later. The day
                ' count below drops partial days, so 2.5 days left shows as 2.
                Dim yymmdd As DateTime = DateTime.Parse(New DateTime(CInt(Mid(td, 1, 4)), CInt(Mid(td, 5, 2)), CInt(Mid(td, 7, 2))))
                yymmdd = yymmdd.AddDays(30)
                If Now.CompareTo(yymmdd) > 0 Then
                    If MsgBox("試用期間が過ぎています。ライセンス登録しますか？", vbYesNo, "確認") = vbYes Then
                        Dim formLicence As New Form2
                        ' Form2 is told whether the trial has run out. Its dialog result is not
                        ' read here, so trialOver stays False afterwards.
                        formLicence.set試用期間超過("超過している")
                        formLicence.Owner = Me
                        formLicence.ShowDialog()
                    Else
                        trialOver = True
                    End If
                Else
                    If MsgBox("試用期間内はすべての機能を利用できます。" & vbNewLine &
                              "期間は、あと " & yymmdd.Subtract(Now).Days & "日です。" &
                               "ライセンス登録しますか？", vbYesNo, "確認") = vbYes Then
                        Dim formLicence As New Form2
                        formLicence.set試用期間超過("超過していない")
                        formLicence.Owner = Me
                        formLicence.ShowDialog()
                    End If
                End If
            End If
        End If
        currentSettings = Nothing
    End Sub
    Private Sub lb添付ファイル_DragDrop(sender As Object, e As DragEventArgs) Handles lb添付ファイル.DragDrop
        ' Directories and paths that no longer exist fail File.Exists and are skipped, while the
        ' same file can be added more than once.
        Dim fileNames As String() = e.Data.GetData(DataFormats.FileDrop, False)
        For Each path As String In fileNames
            If File.Exists(path) Then
                Me.lb添付ファイル.Items.Add(path)
            End If
        Next
    End Sub
    Private Sub lb添付ファイル_DragEnter(sender As Object, e As DragEventArgs) Handles lb添付ファイル.DragEnter
        ' Only file drops get the Copy cursor, so anything else is refused before DragDrop runs.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' Also bound to the menu item tsmiファイルを選択する. The chosen paths pass through the same
    ''' File.Exists filter as drag-drop.
    ''' </summary>
    Private Sub btn添付ファイル_Click(sender As Object, e As EventArgs) Handles btn添付ファイル.Click, tsmiファイルを選択する.Click
        Dim fileNames = ファイル名選択ダイアログ()
        For Each path As String In fileNames
            If File.Exists(path) Then
                Me.lb添付ファイル.Items.Add(path)
            End If
        Next
    End Sub

    Private Sub tsmi選択を取り消し_Click(sender As Object, e As EventArgs) Handles tsmi選択を取り消し.Click
        ' Walks the selected indices from last to first, so removing one item does not shift the
        ' indices still to be visited. Each file is confirmed separately, and Cancel keeps only
        ' that file.
        For i As Integer = lb添付ファイル.SelectedIndices.Count - 1 To 0 Step -1
            If MsgBoxResult.Ok = MsgBox("添付ファイルを取り消しますか？" & vbNewLine & lb添付ファイル.Items(lb添付ファイル.SelectedIndices(i)).ToString, MsgBoxStyle.OkCancel, "確認") Then
                lb添付ファイル.Items.RemoveAt(lb添付ファイル.SelectedIndices(i))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Despite its name, this handles Enter. Focusing any of the five bound fields opens Form7
    ''' modally, preloaded with that field's text and an input example. zoomedObj hands the focused
    ''' control to Form7.
    ''' </summary>
    Private Sub テキストBOX編集_TextChanged(sender As Object, e As EventArgs) Handles txSender.Enter,
        txRecipient.Enter, txCC.Enter, txSubject.Enter, txOrgnSubj.Enter
        Dim frmInputCtrl As New Form7
        Select Case CType(sender, Control).Name
            Case "txSender"
                frmInputCtrl.txズーム領域.Text = txSender.Text
                frmInputCtrl.lb入力方法ヘルプ.Text = "設定例： 田中<tanaka@mail.example>, tanaka@mail.example"
            Case "txRecipient"
                frmInputCtrl.txズーム領域.Text = txRecipient.Text
                frmInputCtrl.lb入力方法ヘルプ.Text = "設定例： 山田<yamada@mail.example>; <suzuki@mail.example>;"
            Case "txCC"
                frmInputCtrl.txズーム領域.Text = txCC.Text
                frmInputCtrl.lb入力方法ヘルプ.Text = "設定例： 山田<yamada@mail.example>; <suzuki@mail.example>;"
            Case "txSubject"
                frmInputCtrl.txズーム領域.Text = txSubject.Text
                frmInputCtrl.lb入力方法ヘルプ.Text = "設定例： 任意の文字列"
            Case "txOrgnSubj"
                frmInputCtrl.txズーム領域.Text = txOrgnSubj.Text
                frmInputCtrl.lb入力方法ヘルプ.Text = "設定例： 任意の文字列"
        End Select
        frmInputCtrl.zoomedObj = sender
        frmInputCtrl.StartPosition = FormStartPosition.CenterScreen
        frmInputCtrl.ShowDialog()
    End Sub
    Private Sub テキストBOX_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txDeliveryTime.KeyPress,
        txRecipient.KeyPress, txCC.KeyPress, txSubject.KeyPress, txOrgnSubj.KeyPress,
        txSender.KeyPress
        ' Swallows the Enter key in the header fields, so no carriage return is typed into them.
        ' txBody and txOrgn are not bound here and keep the key.
        If e.KeyChar = vbCr Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Both menu items pass reading = False. Which box gets translated comes from the menu's
    ''' SourceControl, not from the item clicked.
    ''' </summary>
    Private Sub tsmi選択範囲の翻訳_件名_Click(sender As Object, e As EventArgs) Handles tsmi選択範囲の翻訳_件名.Click
        選択範囲の翻訳(sender, e, False)
    End Sub

    Private Sub tsmi選択範囲の翻訳_本文_Click(sender As Object, e As EventArgs) Handles tsmi選択範囲の翻訳_本文.Click
        選択範囲の翻訳(sender, e, False)
    End Sub
    ''' <summary>
    ''' Translates only the selected text of the box the context menu was opened on, using the
    ''' current cbLang pair; cbTargetsOfTranslate is not consulted. A box with no selection shows
    ''' the warning and the method ends.
    ''' </summary>
    Private Sub 選択範囲の翻訳(sender As Object, e As EventArgs, reading As Boolean)
        If cbLang.SelectedIndex <> -1 Then
            cbLang.BackColor = Color.White
        Else
            cbLang.BackColor = Color.Cyan
            MsgBox("翻訳方法を選択してください。" & vbNewLine & "Please select how to translate.")
            Exit Sub
        End If
        ' SourceControl is the control that was right-clicked to open the shared ContextMenuStrip.
        Dim ctrl As Control = CType(CType(sender, ToolStripMenuItem).Owner, ContextMenuStrip).SourceControl
        Select Case ctrl.Name
            Case "txOrgnSubj"
                ' Each warning ends here, so nothing is translated without a selection.
                If txOrgnSubj.SelectionLength = 0 Then MsgBox("翻訳を試したい箇所を選択してください。" & vbNewLine &
                                                           "Please select sentences to translate.", vbOKOnly, "注意") : Exit Sub
            Case "txSubject"
                If txSubject.SelectionLength = 0 Then MsgBox("翻訳を試したい箇所を選択してください。" & vbNewLine &
                                                          "Please select sentences to translate.", vbOKOnly, "注意") : Exit Sub
            Case "txOrgn"
                If txOrgn.SelectionLength = 0 Then MsgBox("翻訳を試したい箇所を選択してください。" & vbNewLine &
                                                       "Please select sentences to translate.", vbOKOnly, "注意") : Exit Sub
            Case "txBody"
                If txBody.SelectionLength = 0 Then MsgBox("翻訳を試したい箇所を選択してください。" & vbNewLine &
                                                       "Please select sentences to translate.", vbOKOnly, "注意") : Exit Sub
        End Select

        ' Each case builds its own EditItemContext with the same two settings; only the source box
        ' differs.
        Select Case ctrl.Name
            Case "txOrgnSubj"
                Dim contextEditor As New EditItemContext
                contextEditor.lang = cbLang.SelectedIndex
                contextEditor.selectedText = txOrgnSubj.SelectedText
                contextEditor.main()
            Case "txSubject"
                Dim contextEditor As New EditItemContext
                contextEditor.lang = cbLang.SelectedIndex
                contextEditor.selectedText = txSubject.SelectedText
                contextEditor.main()
            Case "txOrgn"
                Dim contextEditor As New EditItemContext
                contextEditor.lang = cbLang.SelectedIndex
                contextEditor.selectedText = txOrgn.SelectedText
                contextEditor.main()
            Case "txBody"
                Dim contextEditor As New EditItemContext
                contextEditor.lang = cbLang.SelectedIndex
                contextEditor.selectedText = txBody.SelectedText
                contextEditor.main()
        End Select
    End Sub
    ''' <summary>
    ''' Set on hover. マウスLeave overwrites it with LightGray before restoring, so every button goes
    ''' back to LightGray whatever its earlier colour was.
    ''' </summary>
    Private oldColor As Color
    ''' <summary>
    ''' Darkens whichever of the nine bound buttons the mouse rests on, with the final Else covering
    ''' btn添付ファイル.
    ''' </summary>
    Private Sub マウスHover(sender As Object, e As EventArgs) Handles btn終了.MouseHover, btn送信.MouseHover, btn送信履歴.MouseHover,
        btn受信.MouseHover, btn中止.MouseHover, btn翻訳Silent.MouseHover, btn翻訳Voice.MouseHover,
        btn設定.MouseHover, btn添付ファイル.MouseHover
        If sender Is btn終了 Then
            oldColor = btn終了.BackColor
            btn終了.BackColor = Color.DarkGray
        ElseIf sender Is btn中止 Then
            oldColor = btn中止.BackColor
            btn中止.BackColor = Color.DarkGray
        ElseIf sender Is btn翻訳Silent Then
            oldColor = btn翻訳Silent.BackColor
            btn翻訳Silent.BackColor = Color.DarkGray
        ElseIf sender Is btn翻訳Voice Then
            oldColor = btn翻訳Voice.BackColor
            btn翻訳Voice.BackColor = Color.DarkGray
        ElseIf sender Is btn送信 Then
            oldColor = btn送信.BackColor
            btn送信.BackColor = Color.DarkGray
        ElseIf sender Is btn受信 Then
            oldColor = btn受信.BackColor
            btn受信.BackColor = Color.DarkGray
        ElseIf sender Is btn送信履歴 Then
            oldColor = btn送信履歴.BackColor
            btn送信履歴.BackColor = Color.DarkGray
        ElseIf sender Is btn設定 Then
            oldColor = btn設定.BackColor
            btn設定.BackColor = Color.DarkGray
        Else
            oldColor = btn添付ファイル.BackColor
            btn添付ファイル.BackColor = Color.DarkGray
        End If
    End Sub
    Private Sub マウスLeave(sender As Object, e As EventArgs) Handles btn終了.MouseLeave, btn送信.MouseLeave, btn送信履歴.MouseLeave,
       btn受信.MouseLeave, btn中止.MouseLeave, btn翻訳Silent.MouseLeave, btn翻訳Voice.MouseLeave,
       btn設定.MouseLeave, btn添付ファイル.MouseLeave
        oldColor = Color.LightGray
        If sender Is btn終了 Then
            btn終了.BackColor = oldColor
        ElseIf sender Is btn中止 Then
            btn中止.BackColor = oldColor
        ElseIf sender Is btn翻訳Silent Then
            btn翻訳Silent.BackColor = oldColor
        ElseIf sender Is btn翻訳Voice Then
            btn翻訳Voice.BackColor = oldColor
        ElseIf sender Is btn送信 Then
            btn送信.BackColor = oldColor
        ElseIf sender Is btn受信 Then
            btn受信.BackColor = oldColor
        ElseIf sender Is btn送信履歴 Then
            btn送信履歴.BackColor = oldColor
        ElseIf sender Is btn設定 Then
            btn設定.BackColor = oldColor
        Else
            btn添付ファイル.BackColor = oldColor
        End If
    End Sub
    ''' <summary>
    ''' Maps the trackbar value to a fixed set of point sizes for txOrgn. Each Case tests an upper
    ''' bound in order, so 13 gives 12, 40 gives 36, 70 or more gives 72, and anything below 10
    ''' gives 8.
    ''' </summary>
    Private Sub TBtransOrg_Scroll(sender As Object, e As EventArgs) Handles TBtransOrg.Scroll
        Dim fontsize As Integer
        Select Case TBtransOrg.Value
            Case Is < 10
                fontsize = 8
            Case Is < 11
                fontsize = 10
            Case Is < 12
                fontsize = 11
            Case Is < 14
                fontsize = 12
            Case Is < 16
                fontsize = 14
            Case Is < 18
                fontsize = 16
            Case Is < 20
                fontsize = 18
            Case Is < 22
                fontsize = 20
            Case Is < 24
                fontsize = 22
            Case Is < 26
                fontsize = 24
            Case Is < 28
                fontsize = 26
            Case Is < 35
                fontsize = 28
            Case Is < 47
                fontsize = 36
            Case Is < 69
                fontsize = 48
            Case Else
                fontsize = 72
        End Select
        ' The font family is fixed to MS UI Gothic; only the size follows the trackbar.
        txOrgn.Font = New Font("MS UI Gothic", fontsize, FontStyle.Regular)
    End Sub

    ''' <summary>
    ''' Uses the same table as TBtransOrg_Scroll, applied to txBody. The two tables have to change
    ''' together for both boxes to keep the same sizes.
    ''' </summary>
    Private Sub TBtranslated_Scroll(sender As Object, e As EventArgs) Handles TBtranslated.Scroll
        Dim fontsize As Integer
        Select Case TBtranslated.Value
            Case Is < 10
                fontsize = 8
            Case Is < 11
                fontsize = 10
            Case Is < 12
                fontsize = 11
            Case Is < 14
                fontsize = 12
            Case Is < 16
                fontsize = 14
            Case Is < 18
                fontsize = 16
            Case Is < 20
                fontsize = 18
            Case Is < 22
                fontsize = 20
            Case Is < 24
                fontsize = 22
            Case Is < 26
                fontsize = 24
            Case Is < 28
                fontsize = 26
            Case Is < 35
                fontsize = 28
            Case Is < 47
                fontsize = 36
            Case Is < 69
                fontsize = 48
            Case Else
                fontsize = 72
        End Select
        txBody.Font = New Font("MS UI Gothic", fontsize, FontStyle.Regular)
    End Sub

    Private Sub SplitContainer36_Panel1_Paint(sender As Object, e As PaintEventArgs) Handles SplitContainer36.Panel1.Paint

    End Sub

    Private Sub SplitContainer37_Panel2_Paint(sender As Object, e As PaintEventArgs) Handles SplitContainer37.Panel2.Paint

    End Sub

    Private Sub SplitContainer37_Panel1_Paint(sender As Object, e As PaintEventArgs) Handles SplitContainer37.Panel1.Paint

    End Sub

    Private Sub SplitContainer38_Panel1_Paint(sender As Object, e As PaintEventArgs) Handles SplitContainer38.Panel1.Paint

    End Sub

    Private Sub SplitContainer37_Panel2_Paint_1(sender As Object, e As PaintEventArgs) Handles SplitContainer37.Panel2.Paint

    End Sub

    Private Sub SplitContainer35_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SplitContainer35.SplitterMoved

    End Sub

    Private Sub SplitContainer37_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles SplitContainer37.SplitterMoved

    End Sub
End Class
End Namespace
