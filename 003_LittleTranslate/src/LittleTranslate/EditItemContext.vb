' Runs a trial translation of the selected text on a worker thread and shows either the result or
' the error in a message box. main starts the thread, and editItemContext calls TranslateText and
' reports the outcome. TranslateText escapes ">" characters, asks DeepL synchronously, restores
' them, and returns "?" when nothing useful came back. Because of Option Compare Text, string
' comparisons in this file ignore case.
Option Compare Text

Imports Microsoft.Office.Core
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports System.Runtime.InteropServices.Marshal
Imports System.Windows.Forms
Imports System.Speech.Synthesis
Imports System.Threading
Imports mshtml

Namespace LittleTranslate
Public Class EditItemContext
    Friend objItem As Microsoft.Office.Interop.Outlook._MailItem
    Friend lang As Integer
    Friend wayOfTranslate As Integer
    Friend reading As Boolean
    Friend 翻訳前引用符号変換後文字列 As String
    ''' <summary>
    ''' selectedText and lang must be set before main is called, since the worker thread reads them.
    ''' </summary>
    Friend selectedText As String
    Public Sub main()
        Dim sr As Thread

        ' main returns at once, and the message box appears later from the new thread.
        sr = New Thread(AddressOf Me.editItemContext)
        sr.Start()
    End Sub
    Private Sub editItemContext()
        Dim trans As String = ""
        Dim ret As String = ""
        Try
            If TranslateText(selectedText, trans, lang, False, ret) = SUCCESS Then
                MsgBox(trans, MsgBoxStyle.OkOnly, "試し翻訳の結果(Result)")
            End If
        Catch ex As Exception
            MsgBox("翻訳エラー[Translation Error]" & vbCrLf & "[詳細]" & vbCrLf & ex.Message)
        End Try
    End Sub
    Private Shared Function TranslateText(ByVal word As String, ByRef Trans As String, lang As Integer, reading As Boolean, ByRef headerValueForReading As String) As Integer
        ' 0 means success. Any exception is passed on to the caller, which shows its message.
        TranslateText = ERR_COMM
        Dim v As New HTTP_TRANSE_LANG_FRTO
        Try
            ' Both ">" and full-width "＞" become "&gt;"; only half-width ">" is restored
            ' afterwards, so "＞" comes back as ">".
            word = word.Replace(">", "&gt;")
            word = word.Replace("＞", "&gt;")

            Dim ret As DeepL.Model.TextResult
            Dim options As New DeepL.TranslatorOptions() With {
                .MaximumNetworkRetries = 5,
                .PerRetryConnectionTimeout = TimeSpan.FromSeconds(10)
            }
            If Settings.Instance.DeepLServerUrl <> "" Then options.ServerUrl = Settings.Instance.DeepLServerUrl
            Dim translator As New DeepL.Translator(DeepL_Auth_Key, options)
            ' Wait blocks this thread until DeepL answers. A failed call surfaces as an
            ' AggregateException, and its message is what the caller displays.
            Dim ret2 As Task(Of DeepL.Model.TextResult) = translator.TranslateTextAsync(
    word,
    v.getValueFrom(lang),
    v.getValueTo(lang))

            ' 待機（同期化）
            ret2.Wait()

            ' スレッドセーフに結果を取得
            ret = ret2.Result
            Trans = ret.ToString

            translator.Dispose()
            ret2.Dispose()

            Trans = Trans.Replace("&gt;", ">")

            ' The comparison ignores case and uses the still-escaped input, so "Hello" returned as
            ' "HELLO" yields "?".
            If Trans = word Or Trans = "" Then
                Trans = "?"
            End If
            TranslateText = SUCCESS
        Catch ex As Exception
            TranslateText = ERR_COMM
            Throw
        End Try
    End Function

End Class
End Namespace
