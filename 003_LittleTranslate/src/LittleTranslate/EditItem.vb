' Translates an Outlook mail item, or text already on the form, on a worker thread and writes the
' results into the form's text boxes. main starts editItem on a new thread. When wayOfTranslate is
' 1, editItem copies the To, CC, sender and sent time from objItem into the form and then
' translates the subject and the body. Otherwise it translates the form's own original subject and
' body. TranslateText calls the DeepL library, using a glossary for the language pair if one is
' registered. Every form update goes through a SetTextTx helper that moves the write onto the UI
' thread, and outcomes travel as the integer codes SUCCESS, ERR_BREAK, ERR_COMM and ERR_TRAN.
Option Compare Text

Imports Microsoft.Office.Interop
Imports DeepL
Imports DeepL.Model
Imports System.Media
Imports System.Net
Imports System.IO
Imports System.Web

Namespace LittleTranslate
Public Class EditItem
    ''' <summary>
    ''' Read only when wayOfTranslate is 1; the header fields and the subject and body texts are
    ''' taken from this item.
    ''' </summary>
    Friend objItem As Outlook._MailItem
    Friend form As Form1
    ''' <summary>
    ''' Index passed to the language and separator tables, which map it to a source and target
    ''' language pair.
    ''' </summary>
    Friend lang As Integer
    Friend wayOfTranslate As Integer
    ''' <summary>
    ''' When True, each translated result is also spoken aloud.
    ''' </summary>
    Friend reading As Boolean
    Friend 翻訳前引用符号変換後文字列 As String
    Friend selectedText As String
    ''' <summary>
    ''' Returns at once; the new thread reads the fields directly, so they must all be set before
    ''' this is called.
    ''' </summary>
    Public Sub main()
        Dim th As System.Threading.Thread
        ' The thread is not marked as background, so the process stays alive until the translation
        ' finishes.
        th = New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf editItem))
        th.Start()
    End Sub

    ''' <summary>
    ''' Subject and body run in order, and the body is only sent when the subject returned SUCCESS,
    ''' so one failed request stops the whole run. The message boxes are raised from this worker
    ''' thread.
    ''' </summary>
    Sub editItem()
        Try
            Dim result As Integer
            'マッピングされたテキストボックスのテキストから情報を設定
            '編集アイテムの場合
            If Me.wayOfTranslate = 1 Then
                ' Header fields are only copied to the form, never translated.
                SetRecipient(Me.objItem, Me.form)
                SetCC(Me.objItem, Me.form)
                SetSender(Me.objItem, Me.form)
                SetDeliveryTime(Me.objItem, Me.form)
                result = SetSubject(Me.objItem, Me.form, Me.lang, Me.reading)
                If (result = SUCCESS) Then
                    result = SetBody(Me.objItem, Me.form, Me.lang, Me.reading)
                End If
            Else  '編集アイテムでない場合
                '件名の翻訳
                result = TranslateSubject(Me.form.txOrgnSubj.Text, Me.form, Me.lang, Me.reading)
                If (result = SUCCESS) Then
                    '本文の翻訳
                    result = TranslateBody(Me.form.txOrgn.Text, Me.form, Me.lang, Me.reading)
                End If
            End If

            '処理結果確認
            If (result = SUCCESS) Then
                ' Empty subjects and bodies also return SUCCESS, so this message appears even when
                ' nothing was sent.
                MsgBox("翻訳が終了しました。", , "通知")
            ElseIf (result = ERR_BREAK) Then
                MsgBox("翻訳を中止しました。", , "通知")
            Else
                MsgBox("通信エラーなどにより翻訳が終了しました。", , "通知")
            End If
        Catch ex As Exception
            ' Catches anything that escapes the helpers, such as COM errors while reading objItem.
            MsgBox("翻訳エラー[Translation Error]" & vbNewLine & "[詳細]" & vbNewLine & ex.Message)
        End Try

        Return
    End Sub

    ''' <summary>
    ''' Matches every SetTextTx helper, so each helper can re-invoke itself on the UI thread with
    ''' the same arguments.
    ''' </summary>
    Delegate Sub SetTextCallback(ByVal [text] As String, ByVal form As Form1)

    ''' <summary>
    ''' Builds one entry per To recipient (Outlook type 1) in the form Name&lt;address&gt;; and
    ''' joins them all without spaces. Because senderName is always empty, only recipients with an
    ''' empty Name fall to the bare address; form.
    ''' </summary>
    Private Shared Sub SetRecipient(objItem As Outlook._MailItem, ByVal form As Form1)
        Dim oRecips As Outlook.Recipients
        Dim oRecip As Outlook.Recipient
        Dim senderName As String
        Dim recips As String

        '宛先
        Dim Type_To As Integer = 1
        senderName = ""
        ' Cleared first, so the box is blank rather than showing an earlier mail's list if reading
        ' Recipients throws.
        SetTextTxRecipient("", form)

        oRecips = objItem.Recipients
        recips = ""
        For Each oRecip In oRecips
            If oRecip.Type = Type_To Then
                If oRecip.Name <> senderName Then
                    recips = recips & oRecip.Name & "<" & oRecip.Address & ">;"
                Else
                    recips = recips & oRecip.Address & ";"
                End If
            End If
        Next
        SetTextTxRecipient(recips, form)
        oRecips = Nothing
    End Sub

    ''' <summary>
    ''' Same as SetRecipient, but for CC recipients (Outlook type 2) and the CC box.
    ''' </summary>
    Private Shared Sub SetCC(objItem As Outlook._MailItem, ByVal form As Form1)
        Dim oRecips As Outlook.Recipients
        Dim oRecip As Outlook.Recipient
        Dim senderName As String
        Dim recips As String

        'CC
        Dim Type_CC As Integer = 2
        senderName = ""
        SetTextTxCC("", form)

        oRecips = objItem.Recipients
        recips = ""
        For Each oRecip In oRecips
            If oRecip.Type = Type_CC Then
                If oRecip.Name <> senderName Then
                    recips = recips & oRecip.Name & "<" & oRecip.Address & ">;"
                Else
                    recips = recips & oRecip.Address & ";"
                End If
            End If
        Next
        SetTextTxCC(recips, form)

        oRecips = Nothing
    End Sub

    ''' <summary>
    ''' Only SenderName is tested for Nothing; when it is present, the address is appended inside
    ''' angle brackets.
    ''' </summary>
    Private Shared Sub SetSender(objItem As Outlook._MailItem, ByVal form As Form1)
        If objItem.SenderName Is Nothing Then
            SetTextTxSender("", form)
        Else
            SetTextTxSender(objItem.SenderName & "<" & objItem.SenderEmailAddress & ">", form)
        End If
    End Sub

    Private Shared Sub SetDeliveryTime(objItem As Outlook._MailItem, ByVal form As Form1)
        '日付があれば設定
        If (objItem.SentOn.ToString("yyyy/MM/dd", System.Globalization.CultureInfo.InvariantCulture) <> "4501/01/01") Then
            SetTextTxDeliveryTime(objItem.SentOn.ToString("yyyy/MM/dd HH:mm:ss"), form)
        End If
    End Sub

    ''' <summary>
    ''' Shows the original subject first, then returns the result code from TranslateSubject.
    ''' </summary>
    Private Shared Function SetSubject(objItem As Outlook._MailItem, ByVal form As Form1, ByVal Lang As Integer, ByVal Reading As Boolean) As Integer
        '件名
        SetTextTxOrgnSubj(objItem.Subject, form)
        Return TranslateSubject(objItem.Subject, form, Lang, Reading)
    End Function

    ''' <summary>
    ''' The whole body goes out as a single request through TranslateBody, not through the
    ''' sentence-by-sentence path.
    ''' </summary>
    Private Shared Function SetBody(objItem As Outlook._MailItem, ByVal form As Form1, ByVal Lang As Integer, ByVal Reading As Boolean) As Integer
        '本文の設定
        SetTextTxOrgn(objItem.Body, form)
        Return TranslateBody(objItem.Body, form, Lang, Reading)
    End Function

    '原文を変換して翻訳文に書き込む
    'str:原文字列
    Private Shared Function TranslateBodyBySentence(str As String, ByVal form As Form1, ByVal Lang As Integer, ByVal Reading As Boolean) As Integer
        ' Puts each quoted sentence on its own line, then splits the body at the language's
        ' sentence separator. Each piece has its quote prefixes turned into marker lines, is
        ' translated, has its markers restored and is appended to txBody. Between pieces it waits
        ' 100 ms and checks breakLoop. The return value is the code from the last piece that was
        ' sent.
        Dim result As Integer
        Dim stmtSeparator As LittleTranslate.HTTP_TRANSE_STATEMENT_SEPARATOR = New LittleTranslate.HTTP_TRANSE_STATEMENT_SEPARATOR
        Dim langFrTo As LittleTranslate.HTTP_TRANSE_LANG_FRTO = New LittleTranslate.HTTP_TRANSE_LANG_FRTO
        Dim headerValueForReading As String
        Try
            If (str = "") Then
                Return SUCCESS    '空白の場合
            End If

            Dim TransStatementSeparator As String
            ' Shared stop flag; it is reset here and polled after each piece, and setting it True
            ' ends the loop with ERR_BREAK.
            breakLoop = False

            TransStatementSeparator = stmtSeparator(Lang)
            Dim str2 As String = 引用行の複数文分解(str, TransStatementSeparator, form)
            ' Splitting removes the separator, so it is added back before translating (see below).
            Dim strArr As String() = str2.Split(stmtSeparator(Lang))
            ' One QuoteMarker serves the whole body because it carries the quote state from one piece
            ' to the next.
            Dim ExClass As LittleTranslate.QuoteMarker = New LittleTranslate.QuoteMarker(form)
            Dim ExString1 As String
            Dim ExString2 As String
            ' Matches a piece made only of line breaks, which needs no translation.
            Dim regHeadNewLine As System.Text.RegularExpressions.Regex = New System.Text.RegularExpressions.Regex("^(\r\n)+$")
            ' Captures everything after one leading CRLF; Singleline lets the capture run across
            ' later lines.
            Dim regHeadNewLine2 As System.Text.RegularExpressions.Regex = New System.Text.RegularExpressions.Regex("^\r\n(.*)", System.Text.RegularExpressions.RegexOptions.Singleline)

            Dim cnt As Long = 0
            For Each elem1 In strArr
                cnt += 1
                ' From the second piece on, one leading CRLF is removed. For example,
                ' "Hello.\r\nWorld." split on "." gives "Hello", "\r\nWorld" and "", and the
                ' second piece becomes "World".
                If Not cnt = 1 Then
                    If regHeadNewLine2.Match(elem1).Success Then
                        elem1 = regHeadNewLine2.Matches(elem1)(0).Groups(1).Value
                    End If
                End If
                headerValueForReading = ""
                ExString1 = ""
                ExString2 = ""
                ExString1 = ExClass.exec本文引用解析変換(elem1)
                ' Blank or newline-only pieces are written as they are, and no request is made for
                ' them; result is not updated for them.
                If ExString1 = "" Or regHeadNewLine.Match(ExString1).Success Then
                    SetTextTxBody(ExString1 & vbCrLf, form)
                    GoTo Continue1
                End If

                Dim transTarget As String
                ' Every piece except the last gets its separator back. The last gets it only if
                ' str2 ended with the separator. For example, "A.B." gives "A", "B" and "": the
                ' first two get "." back, and the empty third piece was already skipped.
                If Not cnt = strArr.Length Then
                    elem1 = elem1 & stmtSeparator(Lang)
                    transTarget = ExString1 & stmtSeparator(Lang)
                Else
                    If str2.EndsWith(stmtSeparator(Lang)) Then
                        elem1 = elem1 & stmtSeparator(Lang)
                        transTarget = ExString1 & stmtSeparator(Lang)
                    Else
                        transTarget = ExString1
                    End If
                End If
                ' A failed piece is not written and the loop goes on; result is overwritten each
                ' time, so an earlier failure is not reported if a later piece succeeds.
                result = TranslateText(transTarget, ExString2, Lang, Reading, headerValueForReading)
                If result = SUCCESS Then
                    ExString2 = ExClass.exec本文引用解析復元(ExString2)
                    SetTextTxBody(ExString2 & vbCrLf, form)
                    If Reading Then
                        ' The source piece, separator included, is spoken in the source language,
                        ' then the translation in the target language; both calls block until
                        ' playback ends.
                        SoundSpeak(elem1, headerValueForReading, langFrTo.getValueFrom(Lang))
                        SoundSpeak(ExString2, headerValueForReading, langFrTo.getValueTo(Lang))
                    End If
                End If
                Pause(100) '一文の翻訳の度に０．１秒の待機
                If breakLoop Then
                    Return ERR_BREAK    '翻訳を中止した場合
                End If
continue1:
            Next
            Return result
        Catch ex As Exception
            ' Exceptions thrown here, outside TranslateText, return ERR_TRAN, which is distinct
            ' from TranslateText's ERR_COMM.
            Return ERR_TRAN
        End Try

    End Function

    '原文を変換して翻訳文に書き込む
    'str:原文字列
    Private Shared Function TranslateBody(str As String, ByVal form As Form1, ByVal Lang As Integer, ByVal Reading As Boolean) As Integer
        ' SetTextTxBody appends, so any text already in txBody stays in front of the translation.
        Dim result As Integer
        Dim langFrTo As LittleTranslate.HTTP_TRANSE_LANG_FRTO = New LittleTranslate.HTTP_TRANSE_LANG_FRTO
        If (str = "") Then
            Return SUCCESS    '空白の場合
        End If
        Dim str2 As String = ""
        Dim headerValueForReading As String = ""
        result = TranslateText(str, str2, Lang, Reading, headerValueForReading)
        If result = SUCCESS Then
            SetTextTxBody(str2, form)

            If Reading Then
                SoundSpeakNew(str2, langFrTo.getValueTo(Lang))
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' POSTs client credentials as form data to get an OAuth token, cuts the token out of the JSON
    ''' by string search, then GETs the translation with a Bearer header and reads the first string
    ''' element of the XML reply. The header is handed back through headerValueForReading for
    ''' SoundSpeak.
    ''' </summary>
    Private Shared Function TranslateText_Azure(ByVal word As String, ByRef Trans As String, ByVal lang As Integer, ByVal Reading As Boolean, ByRef headerValueForReading As String) As Integer
        Dim langFrTo As LittleTranslate.HTTP_TRANSE_LANG_FRTO = New LittleTranslate.HTTP_TRANSE_LANG_FRTO
        Dim reqStream As Stream = Nothing
        Dim reader As StreamReader = Nothing
        Dim webreq As WebResponse = Nothing
        Try
            Dim utf8Enc As Text.Encoding = Text.Encoding.GetEncoding("UTF-8")
            Dim appId As String = HttpUtility.UrlEncode("YOUR_CLIENT_ID", utf8Enc)
            Dim appSecret As String = HttpUtility.UrlEncode("YOUR_CLIENT_SECRET", utf8Enc)
            Dim gen_grant_type As String = "grant_type=client_credentials&client_id=" & appId & "&client_secret=" & appSecret & "&scope=http://api.microsofttranslator.com"

            Dim len_grant_type As Integer = Len(gen_grant_type)
            'ａｐｉに渡すパラメータの設定値が化けないようにエンコード処理
            Dim common As Byte() = System.Text.Encoding.ASCII.GetBytes(gen_grant_type)

            'アクセストークンの取得
            Dim accessTokenRequest As WebRequest = WebRequest.Create("https://datamarket.accesscontrol.windows.net/v2/OAuth2-13")
            Dim strm As Stream
            Dim at As String
            Dim reader2 As StreamReader
            accessTokenRequest.Method = "POST"
            '仕様が変わった
            'アクセストークンの取得に必要となる情報をPOSTメソッドで送ってあげないと取得できない
            accessTokenRequest.ContentType = "application/x-www-form-urlencoded"
            '送信するデータの長さ設定
            accessTokenRequest.ContentLength = common.Length
            strm = accessTokenRequest.GetRequestStream()
            'データをPOST送信するためのシステムストリームへ書き込み
            strm.Write(common, 0, common.Length)
            strm.Close()
            'POSTメソッドによるアクセストークン取得のためのリクエストを実行
            webreq = accessTokenRequest.GetResponse()
            '返却されたアクセストークン（JSON形式）を取得
            Dim htmlStream As Stream = webreq.GetResponseStream()
            reader2 = New StreamReader(htmlStream, utf8Enc)
            at = reader2.ReadToEnd()    'json格式的数据
            '取得したStreamをStreamReaderにて読み込み：JSON形式の文字列からアクセストークンの内容 ( = 翻訳を行うための情報）を抜き出す
            Dim token As String() = {"access_token", ","}
            ' Skips the key and the three characters ":" that follow it. For example, in
            ' {"access_token":"abc",...} the key starts at 3, so 3+12+3 gives 18, the "a". The
            ' first comma is at 22, so epointer is 21, and Mid(at,18,3) gives "abc". This assumes
            ' no spaces and that a comma follows the token.
            Dim mpointer As Integer = InStr(1, at, token(0), CompareMethod.Text) + Len(token(0)) + 3
            Dim epointer As Integer = InStr(mpointer, at, token(1), CompareMethod.Text) - 1
            Dim headerValue As String = "Bearer " & Mid(at, mpointer, epointer - mpointer)
            headerValueForReading = headerValue
            reader2.Close()
            reader2 = Nothing

            ' The ">" characters are escaped before URL encoding and turned back into ASCII ">"
            ' after the reply.
            word = word.Replace(">", "&gt;").Replace("＞", "&gt;")
            '翻訳前文字列のエンコード
            Dim enc_str As String = HttpUtility.UrlEncode(word, utf8Enc)
            '翻訳
            Dim transLatorRequest As WebRequest = WebRequest.Create("http://api.microsofttranslator.com/v2/Http.svc/Translate?text=" + enc_str + langFrTo(lang))
            transLatorRequest.Method = "GET"
            'Microsoft Translator APIの仕様により認証ヘッダーにて指定
            transLatorRequest.Headers.Add("Authorization", headerValue)
            webreq = transLatorRequest.GetResponse()
            reqStream = webreq.GetResponseStream()
            reader = New StreamReader(reqStream, utf8Enc)
            Dim translatorResult As String = reader.ReadToEnd()
            Dim xmldom As Object
            ' Late-bound COM call, which depends on Option Strict being off and on MSXML being
            ' registered.
            xmldom = CreateObject("MSXML2.DOMDocument")
            xmldom.LoadXML(translatorResult)
            Dim nodes As Object = xmldom.getElementsByTagName("string")
            Dim node As Object = nodes.Item(0)
            Trans = CType(node.Text, String)
            Trans = Trans.Replace("&gt;", ">")
            '一応チェック
            If Trans = word Or Trans = "" Then
                Trans = "?"
            End If
            Return SUCCESS
        Catch ex As Exception
            Return ERR_COMM
        Finally
            If Not reader Is Nothing Then
                reader.Close()
                reader = Nothing
            End If
            If Not reqStream Is Nothing Then
                reqStream.Close()
                reqStream = Nothing
            End If
            If Not webreq Is Nothing Then
                webreq.Close()
                webreq = Nothing
            End If
        End Try
    End Function

    'Transレートエンジン
    'DeepL API Document Sample Code
    '翻訳のための通信
    Private Shared Function TranslateText(ByVal word As String, ByRef Trans As String, ByVal lang As Integer, ByVal Reading As Boolean, ByRef headerValueForReading As String) As Integer
        ' Main translation engine. It builds client options (5 retries, 10 s per retry, an
        ' optional server URL from Settings), looks up a glossary for the language pair and blocks
        ' on the async DeepL call. On success it unescapes ">" and returns SUCCESS; any failure
        ' returns ERR_COMM with Trans unchanged.
        Dim langFrTo As LittleTranslate.HTTP_TRANSE_LANG_FRTO = New LittleTranslate.HTTP_TRANSE_LANG_FRTO
        Try
            ' Both ASCII and full-width '>' are sent as "&gt;" and come back as ASCII '>'.
            word = word.Replace(">", "&gt;").Replace("＞", "&gt;")

            Dim options As TranslatorOptions = New TranslatorOptions()
            Dim retryCount As Integer = 5
            Dim seconds As TimeSpan = TimeSpan.FromSeconds(10)
            options.MaximumNetworkRetries = retryCount  ' Defaults to 2
            options.PerRetryConnectionTimeout = seconds  ' Defaults to 10 seconds
            ' An empty setting keeps the library's default server.
            If Settings.Instance.DeepLServerUrl <> "" Then options.ServerUrl = Settings.Instance.DeepLServerUrl

            '用語集を取得
            '引数設定
            Dim HashKey As String() = {langFrTo.getValueFrom(lang), langFrTo.getValueTo(lang)}
            Dim GlossaryId As String = ""
            ' Keys are String arrays, which compare by reference, so a direct lookup with a new
            ' array would never match. The loop compares both elements instead, and the first
            ' match wins.
            For Each elem As Object In Module1.用語集ID管理HashTbl.Keys
                Dim elemStr As String() = CType(elem, String())
                If elemStr(0).Equals(HashKey(0)) = True And elemStr(1).Equals(HashKey(1)) = True Then
                    GlossaryId = CType(Module1.用語集ID管理HashTbl.Item(elem), String)
                    Exit For
                End If
            Next

            Dim deeplTranslator As New DeepL.Translator(DeepL_Auth_Key, options)

            '翻訳のための通信を開始
            Dim transTask As Task(Of DeepL.Model.TextResult)
            If String.IsNullOrEmpty(GlossaryId) Then    '用語集が登録されていない場合
                transTask = deeplTranslator.TranslateTextAsync(word, langFrTo.getValueFrom(lang), langFrTo.getValueTo(lang))
            Else    '用語集が登録されている場合
                ' Only the glossary ID and the ready flag are filled in; the request is tied to
                ' the glossary through this ID.
                Dim info As GlossaryInfo = New GlossaryInfo(GlossaryId, Nothing, True, Nothing, Nothing, Nothing, 0)
                transTask = deeplTranslator.TranslateTextAsync(word, langFrTo.getValueFrom(lang), langFrTo.getValueTo(lang), New TextTranslateOptions(info))
            End If
            ' Wait blocks this worker thread. A failed request surfaces as an AggregateException,
            ' which is caught below as ERR_COMM.
            transTask.Wait()
            '翻訳結果を取得
            Dim result As DeepL.Model.TextResult = transTask.Result
            Trans = result.ToString
            ' Disposed only on the success path; when an exception is thrown, the translator and
            ' the task are not disposed.
            deeplTranslator.Dispose()
            transTask.Dispose()

            Trans = Trans.Replace("&gt;", ">")
            '一応チェック
            If Trans = word Or Trans = "" Then
                Trans = "?"
            End If

            Return SUCCESS
        Catch ex As Exception
            Return ERR_COMM
        End Try
    End Function

    '件名の翻訳
    Private Shared Function TranslateSubject(str As String, ByVal form As Form1, ByVal Lang As Integer, ByVal Reading As Boolean) As Integer
        ' An empty subject returns SUCCESS with no request and leaves txSubject as it was. A
        ' translated subject replaces the box's text rather than being appended.
        Dim result As Integer
        Dim langFrTo As LittleTranslate.HTTP_TRANSE_LANG_FRTO = New LittleTranslate.HTTP_TRANSE_LANG_FRTO
        If (str = "") Then
            Return SUCCESS    '空白の場合
        End If

        Dim str2 As String = ""
        Dim headerValueForReading As String = ""
        result = TranslateText(str, str2, Lang, Reading, headerValueForReading)
        If result = SUCCESS Then
            SetTextTxSubject(str2, form)
            If Reading Then
                SoundSpeakNew(str2, langFrTo.getValueTo(Lang))
            End If
        End If
        Return result
    End Function

    '素の機能で読み上げを行う
    'str:読み上げる文字列
    Private Shared Function SoundSpeakNew(str As String, lang As String) As Integer
        Dim result As Integer = 0
        Try
            Dim ss As New System.Speech.Synthesis.SpeechSynthesizer

            ss.SetOutputToDefaultAudioDevice()

            ss.Speak(str)
            ss.Dispose()

        Catch ex As Exception
            result = 2
            Return result
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Requests WAV audio for str in the given language, using the Bearer token, and plays it
    ''' synchronously. It returns 0 once playback finishes and 1 on any failure.
    ''' </summary>
    Private Shared Function SoundSpeak(str As String, authToken As String, lang As String) As Integer
        Dim appId As String = HttpUtility.UrlEncode(str, Text.Encoding.GetEncoding("UTF-8"))
        Dim speakUriBase As String = "http://api.microsofttranslator.com/v2/Http.svc/Speak?text="
        Dim speakLanguageParam As String = "&language=" + lang
        Dim speakMp3Format As String = "&format=audio/wav"

        Dim speakEngRequest As WebRequest = WebRequest.Create(speakUriBase + appId + speakLanguageParam + speakMp3Format)
        speakEngRequest.Method = "GET"
        speakEngRequest.Headers.Add("Authorization", authToken)
        Try
            Dim speakEngResponse As WebResponse = speakEngRequest.GetResponse()
            Dim speakEngStream As Stream = speakEngResponse.GetResponseStream()

            Dim player As New SoundPlayer(speakEngStream)
            player.PlaySync()
            Return 0
        Catch ex As Exception
            Return 1
        End Try
    End Function

    ''' <summary>
    ''' Polls the clock every 10 ms until at least PauseMiriTime ms have passed; 100 ms takes about
    ''' ten sleeps. DateTime.Now is used, so a clock change can lengthen or shorten the wait.
    ''' </summary>
    Private Shared Sub Pause(ByVal PauseMiriTime As Single)     'ミリタイム体止する
        Dim EndTime As Date
        Dim NowTime As Date
        NowTime = System.DateTime.Now
        EndTime = NowTime.AddMilliseconds(PauseMiriTime)    ' 停止終了時間を設定

        Do
            System.Threading.Thread.Sleep(10)
            NowTime = System.DateTime.Now
        Loop While NowTime.CompareTo(EndTime) < 0
    End Sub

    ''' <summary>
    ''' On the worker thread, Invoke re-enters this method on the UI thread with the same arguments,
    ''' where InvokeRequired is False. Invoke waits for the write to finish, so the order of writes
    ''' is kept.
    ''' </summary>
    Private Shared Sub SetTextTxRecipient(ByVal [text] As String, ByVal form As Form1)
        ' InvokeRequiredプロパティを調べてスレッドセーフ呼び出しが必要か判断する。
        If (form.txRecipient.InvokeRequired) Then
            Dim d As New SetTextCallback(AddressOf SetTextTxRecipient)
            form.txRecipient.Invoke(d, New Object() {[text], form})
        Else
            form.txRecipient.Text = [text]
        End If
    End Sub

    ''' <summary>
    ''' Same marshalling as SetTextTxRecipient; replaces the CC box text.
    ''' </summary>
    Private Shared Sub SetTextTxCC(ByVal [text] As String, ByVal form As Form1)
        ' InvokeRequiredプロパティを調べてスレッドセーフ呼び出しが必要か判断する。
        If (form.txCC.InvokeRequired) Then
            Dim d As New SetTextCallback(AddressOf SetTextTxCC)
            form.txCC.Invoke(d, New Object() {[text], form})
        Else
            form.txCC.Text = [text]
        End If
    End Sub

    ''' <summary>
    ''' Same marshalling as SetTextTxRecipient; replaces the sender box text.
    ''' </summary>
    Private Shared Sub SetTextTxSender(ByVal [text] As String, ByVal form As Form1)
        ' InvokeRequiredプロパティを調べてスレッドセーフ呼び出しが必要か判断する。
        If (form.txSender.InvokeRequired) Then
            Dim d As New SetTextCallback(AddressOf SetTextTxSender)
            form.txSender.Invoke(d, New Object() {[text], form})
        Else
            form.txSender.Text = [text]
        End If
    End Sub

    ''' <summary>
    ''' Same marshalling as SetTextTxRecipient; replaces the sent-time box text.
    ''' </summary>
    Private Shared Sub SetTextTxDeliveryTime(ByVal [text] As String, ByVal form As Form1)
        ' InvokeRequiredプロパティを調べてスレッドセーフ呼び出しが必要か判断する。
        If (form.txDeliveryTime.InvokeRequired) Then
            Dim d As New SetTextCallback(AddressOf SetTextTxDeliveryTime)
            form.txDeliveryTime.Invoke(d, New Object() {[text], form})
        Else
            form.txDeliveryTime.Text = [text]
        End If
    End Sub

    ''' <summary>
    ''' Same marshalling as SetTextTxRecipient; replaces the original body box text.
    ''' </summary>
    Private Shared Sub SetTextTxOrgn(ByVal [text] As String, ByVal form As Form1)
        ' InvokeRequiredプロパティを調べてスレッドセーフ呼び出しが必要か判断する。
        If (form.txOrgn.InvokeRequired) Then
            Dim d As New SetTextCallback(AddressOf SetTextTxOrgn)
            form.txOrgn.Invoke(d, New Object() {[text], form})
        Else
            form.txOrgn.Text = [text]
        End If
    End Sub

    ''' <summary>
    ''' The only helper that appends instead of replacing, so successive sentences build up the
    ''' translated body.
    ''' </summary>
    Private Shared Sub SetTextTxBody(ByVal [text] As String, ByVal form As Form1)
        ' InvokeRequiredプロパティを調べてスレッドセーフ呼び出しが必要か判断する。
        If (form.txBody.InvokeRequired) Then
            Dim d As New SetTextCallback(AddressOf SetTextTxBody)
            form.txBody.Invoke(d, New Object() {[text], form})
        Else
            form.txBody.Text &= [text]  '末尾に追加
        End If
    End Sub

    ''' <summary>
    ''' Same marshalling as SetTextTxRecipient; replaces the original subject box text.
    ''' </summary>
    Private Shared Sub SetTextTxOrgnSubj(ByVal [text] As String, ByVal form As Form1)
        ' InvokeRequiredプロパティを調べてスレッドセーフ呼び出しが必要か判断する。
        If (form.txOrgnSubj.InvokeRequired) Then
            Dim d As New SetTextCallback(AddressOf SetTextTxOrgnSubj)
            form.txOrgnSubj.Invoke(d, New Object() {[text], form})
        Else
            form.txOrgnSubj.Text = [text]
        End If
    End Sub

    ''' <summary>
    ''' Same marshalling as SetTextTxRecipient; replaces the translated subject box text.
    ''' </summary>
    Private Shared Sub SetTextTxSubject(ByVal [text] As String, ByVal form As Form1)
        ' InvokeRequiredプロパティを調べてスレッドセーフ呼び出しが必要か判断する。
        If (form.txSubject.InvokeRequired) Then
            Dim d As New SetTextCallback(AddressOf SetTextTxSubject)
            form.txSubject.Invoke(d, New Object() {[text], form})
        Else
            form.txSubject.Text = [text]
        End If
    End Sub

    '１行に複数の文章が含まれた行のみ１行づつ分解し文の末尾に改行を追加する。
    '引数１：本文
    '引数２：文の末尾文字列
    Private Shared Function 引用行の複数文分解(s本文 As String, s文末文字 As String, form As Form1) As String
        Dim cnv結果 As String = ""
        ' Falls back to ">" when the quote-string box is empty.
        Dim s引用文字列 As String = IIf(form.txメール引用文字列.Text <> "", form.txメール引用文字列.Text, ">").ToString
        Dim sr As IO.StringReader = New IO.StringReader(s本文)
        Dim s行 As String = sr.ReadLine
        While Not s行 Is Nothing
            '文字列が３文字未満の場合は解析の必要なし
            If s行.Length < 3 Or Mid(s行, 1, 2) <> s引用文字列 + " " Then
                cnv結果 = cnv結果 & s行 & vbCrLf
                GoTo continue1
            End If
            '自分の文章ではない場合
            Dim cntInt As Integer = 0
            Dim genstr As String = Mid(s行, 3)
            cntInt = InStr(genstr, s文末文字)
            ' Stops when the terminator is the last character, so no empty quoted line is emitted
            ' after it.
            While (cntInt > 0) And (cntInt <> Len(genstr))
                cnv結果 = cnv結果 + s引用文字列 + " " + Left(genstr, cntInt) + vbCrLf
                genstr = Mid(genstr, cntInt + 1)
                cntInt = InStr(genstr, s文末文字)
            End While
            cnv結果 = cnv結果 + s引用文字列 + " " + genstr + vbCrLf
continue1:
            s行 = sr.ReadLine
        End While
        引用行の複数文分解 = cnv結果
    End Function


End Class
End Namespace
