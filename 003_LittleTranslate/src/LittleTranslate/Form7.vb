' Provides a dialog that fills a sender, recipient or CC text box from mail history, plus a table
' of translation language pairs. zoomedObj must be set before the form loads. Load copies its text
' into the zoom area and fills the checked list from the shared SendedMailsTemp and
' ReceivedMailsTemp records. The select button turns the checked entries into text, OK writes that
' text back to zoomedObj, and Cancel discards it. HTTP_TRANSE_LANG_FRTO builds three parallel
' lists, so one index yields a query fragment with its source and target codes. Option Compare
' Text makes the = and <> string tests here case-insensitive.
Option Compare Text
Imports System.Text.RegularExpressions

Namespace LittleTranslate
Public Class Form7

    Const 未入力 As String = ""
    ''' <summary>
    ''' Field positions within one colon-separated sent-history record: 1 is the sender, 2 the
    ''' recipient list and 3 the CC list, each list being semicolon-separated.
    ''' </summary>
    Const INDX差出人 As Integer = 1
    Const INDX宛先リスト As Integer = 2
    Const INDXＣＣリスト As Integer = 3
    ''' <summary>
    ''' Written on hover, but the leave handler overwrites it with LightGray before applying it, so
    ''' the saved colour is never restored.
    ''' </summary>
    Dim oldColor As Color

    ''' <summary>
    ''' The caller's text box, accessed late-bound; its Name picks which history fields are listed
    ''' and its Text is read on load and written on OK.
    ''' </summary>
    Public zoomedObj

    Private Sub Form7_Load(sender As Object, e As EventArgs) Handles Me.Load
        '送信履歴チックの同動作をコントロール＆ブックマークキーで実現
        cb一覧.Enabled = True
        cb一覧.BackColor = Color.White

        lb補助メッセージ.Text = "直接入力するか、以下の送信履歴メールアドレスから選択してください。"

        ' Copy first, because the fill routines compare each entry with this text to decide which
        ' items start checked.
        txズーム領域.Text = zoomedObj.text
        '差出人テキスト欄の抽出 ※差出人テキスト欄クリックのケース差出人テキスト欄の文字を送信履歴の差出人で置き換える
        Select Case zoomedObj.Name
            Case "txSender"
                ' An empty sender box is prefilled with the sender field of the last sent record,
                ' e.g. "x:me<a>:..." gives "me<a>".
                If txズーム領域.Text = 未入力 And SendedMailsTemp IsNot Nothing And SendedMailsTemp.Count <> 0 Then
                    txズーム領域.Text = SendedMailsTemp(SendedMailsTemp.Count - 1).Split(":")(INDX差出人)
                End If
                If SendedMailsTemp.Count <> 0 Then
                    展開_送信履歴データTOコンボBOX(INDX差出人)
                End If
            ' Recipients are filled before CC here and after it in the CC case; since duplicates
            ' are skipped, the first list to add an address decides its position.
            Case "txRecipient"
                If SendedMailsTemp.Count <> 0 Then
                    展開_送信履歴データTOコンボBOX(INDX宛先リスト)
                    展開_送信履歴データTOコンボBOX(INDXＣＣリスト)
                End If
                If ReceivedMailsTemp.Count <> 0 Then
                    展開_受信履歴データTOコンボBOX()
                End If
            Case "txCC"
                If SendedMailsTemp.Count <> 0 Then
                    展開_送信履歴データTOコンボBOX(INDXＣＣリスト)
                    展開_送信履歴データTOコンボBOX(INDX宛先リスト)
                End If
                If ReceivedMailsTemp.Count <> 0 Then
                    展開_受信履歴データTOコンボBOX()
                End If
        End Select

        ' With no history at all the list is disabled and recoloured, and the hint is cleared
        ' because there is nothing to pick.
        If cb一覧.Items.Count = 0 Then
            cb一覧.Enabled = False
            cb一覧.BackColor = Color.LightBlue
            lb補助メッセージ.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Converts the checked items into the zoom text without touching zoomedObj; OK must still be
    ''' pressed to apply it.
    ''' </summary>
    Private Sub 選択完了_Click(sender As Object, e As EventArgs) Handles btn選択完了.Click
        '一覧の抽出※"チェックのケース ツールチップテキストの文字をズーム領域にコピーする
        Select Case zoomedObj.Name
            Case "txSender"
                ' A sender allows one address, so two or more checks leave the zoom text
                ' unchanged; with no checks the loop finds nothing and the text also stays as it
                ' was.
                If cb一覧.CheckedItems.Count > 1 Then
                    MsgBox("差出人のチェックは１つのみです", , "注意")
                    Exit Sub
                End If
                For index As Integer = cb一覧.Items.Count - 1 To 0 Step -1
                    If cb一覧.GetItemChecked(index) = True Then
                        txズーム領域.Text = cb一覧.Items(index)
                        Exit Sub
                    End If
                Next
            ' Rebuilds the text from scratch in list order, appending ";" after each checked item,
            ' e.g. checked "b<c>" and "d<e>" give "b<c>;d<e>;"; no checks give an empty string.
            Case "txRecipient", "txCC"
                txズーム領域.Text = 未入力
                For index As Integer = 0 To cb一覧.Items.Count - 1 Step 1
                    If cb一覧.GetItemChecked(index) = True Then
                        txズーム領域.Text = txズーム領域.Text & cb一覧.Items(index) & ";"
                    End If
                Next
        End Select
    End Sub

    ''' <summary>
    ''' Only this path writes the edited text back to the caller's control.
    ''' </summary>
    Private Sub OKボタン_Click(sender As Object, e As EventArgs) Handles btOK.Click
        zoomedObj.Text = txズーム領域.Text
        Me.Close()
    End Sub

    Private Sub キャンセルボタン_Click(sender As Object, e As EventArgs) Handles btキャンセル.Click
        Me.Close()
    End Sub

    Private Sub マウスHover(sender As Object, e As EventArgs) Handles btOK.MouseHover, btキャンセル.MouseHover, btn選択完了.MouseHover
        If sender Is btn選択完了 Then
            oldColor = btn選択完了.BackColor
            btn選択完了.BackColor = Color.DarkGray
        ElseIf sender Is btOK Then
            oldColor = btOK.BackColor
            btOK.BackColor = Color.DarkGray
        ElseIf sender Is btキャンセル Then
            oldColor = btキャンセル.BackColor
            btキャンセル.BackColor = Color.DarkGray
        End If
    End Sub

    ''' <summary>
    ''' Every button ends up LightGray on leave, whatever colour it had before the hover.
    ''' </summary>
    Private Sub マウスLeave(sender As Object, e As EventArgs) Handles btOK.MouseLeave, btキャンセル.MouseLeave, btn選択完了.MouseLeave
        oldColor = Color.LightGray
        If sender Is btn選択完了 Then
            btn選択完了.BackColor = oldColor
        ElseIf sender Is btOK Then
            btOK.BackColor = oldColor
        ElseIf sender Is btキャンセル Then
            btキャンセル.BackColor = oldColor
        End If
    End Sub

    ''' <summary>
    ''' Adds each distinct non-empty entry from the given field of every sent record, in record
    ''' order. For field 2 of a record "x:me&lt;a&gt;:b&lt;c&gt;;d&lt;e&gt;;:..." the split gives
    ''' "b&lt;c&gt;", "d&lt;e&gt;" and "", and the empty piece is skipped.
    ''' </summary>
    Private Sub 展開_送信履歴データTOコンボBOX(ByVal INDEX履歴IN暗号データ As Integer)

        For Each 履歴1件 As String In SendedMailsTemp
            For Each 履歴1件の指定データ独自形式 As String In 履歴1件.Split(":")(INDEX履歴IN暗号データ).Split(";")
                If 履歴1件の指定データ独自形式 <> "" Then    '配列作成に伴い末尾２つが「""」要素となっているため
                    ' Items.Contains uses ordinary equality, so entries differing only in letter
                    ' case are both added, though the = tests in this form ignore case.
                    If Not cb一覧.Items.Contains(履歴1件の指定データ独自形式) Then
                        ' Only sender entries can start checked, and only when they equal the
                        ' current zoom text; recipient and CC entries always start unchecked here.
                        If INDEX履歴IN暗号データ = INDX差出人 And 履歴1件の指定データ独自形式 = txズーム領域.Text Then
                            cb一覧.Items.Add(履歴1件の指定データ独自形式, True)
                        Else
                            cb一覧.Items.Add(履歴1件の指定データ独自形式, False)
                        End If
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Adds the sender field (position 2) of each received record, in record order, as a list
    ''' entry, skipping entries already present.
    ''' </summary>
    Private Sub 展開_受信履歴データTOコンボBOX()

        Dim _regex As Regex
        ' Matches any text holding an angle-bracketed part, optionally preceded by a name free of
        ' <, >, ;, : and commas.
        _regex = New Regex("([^<>;:,]*)<([^>]+)>")
        For Each 履歴1件 As String In ReceivedMailsTemp

            Dim 暗号_差出人 As String
            暗号_差出人 = 履歴1件.Split(":")(2)
            ' A bare value is wrapped so it takes the same bracketed shape as other entries, e.g.
            ' "abc" becomes "<abc>".
            If Not _regex.Match(暗号_差出人).Success Then  '< > で囲われていない場合は対応
                暗号_差出人 = "<" & 暗号_差出人 & ">"
            End If

            If Not cb一覧.Items.Contains(暗号_差出人) Then
                ' Starts checked only when the whole zoom text equals this one entry; a
                ' multi-entry text such as "a;b;" never matches.
                If 暗号_差出人 = txズーム領域.Text Then
                    cb一覧.Items.Add(暗号_差出人, True)
                Else
                    cb一覧.Items.Add(暗号_差出人, False)
                End If
            End If
        Next
    End Sub

End Class


''' <summary>
''' Lookup table of twenty-two translation directions, filled once in the constructor; getValue,
''' getValueFrom and getValueTo with the same index describe the same direction.
''' </summary>
Public Class HTTP_TRANSE_LANG_FRTO
    ''' <summary>
    ''' Query-string fragment per direction; even indexes translate into Japanese and odd indexes
    ''' out of it.
    ''' </summary>
    Private HTTP_TRANSE_FRTO_APPEND As ArrayList
    Const HTTP_TRANSE_LANG_FROM_EN_TO_JP As String = "&from=ento=ja"
    Const HTTP_TRANSE_LANG_FROM_JP_TO_EN As String = "&from=jato=en"
    Const HTTP_TRANSE_LANG_FROM_KO_TO_JP As String = "&from=koto=ja"
    Const HTTP_TRANSE_LANG_FROM_JP_TO_KO As String = "&from=jato=ko"
    Const HTTP_TRANSE_LANG_FROM_CH_TO_JP As String = "&from=zhto=ja"
    Const HTTP_TRANSE_LANG_FROM_JP_TO_CH As String = "&from=jato=zh"
    Const HTTP_TRANSE_LANG_FROM_FR_TO_JP As String = "&from=frto=ja"
    Const HTTP_TRANSE_LANG_FROM_JP_TO_FR As String = "&from=jato=fr"
    Const HTTP_TRANSE_LANG_FROM_DE_TO_JP As String = "&from=deto=ja"
    Const HTTP_TRANSE_LANG_FROM_JP_TO_DE As String = "&from=jato=de"
    Const HTTP_TRANSE_LANG_FROM_RU_TO_JP As String = "&from=ruto=ja"
    Const HTTP_TRANSE_LANG_FROM_JP_TO_RU As String = "&from=jato=ru"
    Const HTTP_TRANSE_LANG_FROM_ES_TO_JP As String = "&from=esto=ja"
    Const HTTP_TRANSE_LANG_FROM_JP_TO_ES As String = "&from=jato=es"
    Const HTTP_TRANSE_LANG_FROM_IT_TO_JP As String = "&from=itto=ja"
    Const HTTP_TRANSE_LANG_FROM_JP_TO_IT As String = "&from=jato=it"
    Const HTTP_TRANSE_LANG_FROM_EL_TO_JP As String = "&from=elto=ja"
    Const HTTP_TRANSE_LANG_FROM_JP_TO_EL As String = "&from=jato=el"
    Const HTTP_TRANSE_LANG_FROM_HU_TO_JP As String = "&from=huto=ja"
    Const HTTP_TRANSE_LANG_FROM_JP_TO_HU As String = "&from=jato=hu"
    Const HTTP_TRANSE_LANG_FROM_ID_TO_JP As String = "&from=idto=ja"
    Const HTTP_TRANSE_LANG_FROM_JP_TO_ID As String = "&from=jato=id"


    ''' <summary>
    ''' Source language code per index, parallel to HTTP_TRANSE_FRTO_APPEND, so every odd index
    ''' holds "ja".
    ''' </summary>
    Private HTTP_TRANSE_LANG_FR As ArrayList

    Const HTTP_TRANSE_LANG_FROM_EN As String = "en"
    Const HTTP_TRANSE_LANG_FROM_JP As String = "ja"
    Const HTTP_TRANSE_LANG_FROM_KO As String = "ko"
    Const HTTP_TRANSE_LANG_FROM_CH As String = "zh"
    Const HTTP_TRANSE_LANG_FROM_FR As String = "fr"
    Const HTTP_TRANSE_LANG_FROM_DE As String = "de"
    Const HTTP_TRANSE_LANG_FROM_RU As String = "ru"
    Const HTTP_TRANSE_LANG_FROM_ES As String = "es"
    Const HTTP_TRANSE_LANG_FROM_IT As String = "it"
    Const HTTP_TRANSE_LANG_FROM_EL As String = "el"
    Const HTTP_TRANSE_LANG_FROM_HU As String = "hu"
    Const HTTP_TRANSE_LANG_FROM_ID As String = "id"


    ''' <summary>
    ''' Target language code per index; even indexes hold "ja" and odd ones the partner language,
    ''' with English as "en-US" rather than "en".
    ''' </summary>
    Private HTTP_TRANSE_LANG_TO As ArrayList

    Const HTTP_TRANSE_LANG_TO_EN As String = "en-US"
    Const HTTP_TRANSE_LANG_TO_JP As String = "ja"
    Const HTTP_TRANSE_LANG_TO_KO As String = "ko"
    Const HTTP_TRANSE_LANG_TO_CH As String = "zh"
    Const HTTP_TRANSE_LANG_TO_FR As String = "fr"
    Const HTTP_TRANSE_LANG_TO_DE As String = "de"
    Const HTTP_TRANSE_LANG_TO_RU As String = "ru"
    Const HTTP_TRANSE_LANG_TO_ES As String = "es"
    Const HTTP_TRANSE_LANG_TO_IT As String = "it"
    Const HTTP_TRANSE_LANG_TO_EL As String = "el"
    Const HTTP_TRANSE_LANG_TO_HU As String = "hu"
    Const HTTP_TRANSE_LANG_TO_ID As String = "id"

    ''' <summary>
    ''' Default property, so table(i) returns the fragment; valid indexes are 0 to 21 and anything
    ''' outside makes the ArrayList throw.
    ''' </summary>
    Default ReadOnly Property getValue(ByVal index As Integer) As String
        Get
            Return HTTP_TRANSE_FRTO_APPEND(index)
        End Get
    End Property

    ReadOnly Property getValueFrom(ByVal index As Integer) As String
        Get
            Return HTTP_TRANSE_LANG_FR(index)
        End Get
    End Property

    ReadOnly Property getValueTo(ByVal index As Integer) As String
        Get
            Return HTTP_TRANSE_LANG_TO(index)
        End Get
    End Property

    ''' <summary>
    ''' The three lists must keep the same order and length, because callers pair them by index
    ''' alone.
    ''' </summary>
    Public Sub New()
        Me.HTTP_TRANSE_FRTO_APPEND = New ArrayList()

        Me.HTTP_TRANSE_LANG_FR = New ArrayList()
        Me.HTTP_TRANSE_LANG_TO = New ArrayList()

        Me.HTTP_TRANSE_FRTO_APPEND.Add(HTTP_TRANSE_LANG_FROM_EN_TO_JP)
        Me.HTTP_TRANSE_FRTO_APPEND.Add(HTTP_TRANSE_LANG_FROM_JP_TO_EN)
        Me.HTTP_TRANSE_FRTO_APPEND.Add(HTTP_TRANSE_LANG_FROM_KO_TO_JP)
        Me.HTTP_TRANSE_FRTO_APPEND.Add(HTTP_TRANSE_LANG_FROM_JP_TO_KO)
        Me.HTTP_TRANSE_FRTO_APPEND.Add(HTTP_TRANSE_LANG_FROM_CH_TO_JP)
        Me.HTTP_TRANSE_FRTO_APPEND.Add(HTTP_TRANSE_LANG_FROM_JP_TO_CH)
        Me.HTTP_TRANSE_FRTO_APPEND.Add(HTTP_TRANSE_LANG_FROM_FR_TO_JP)
        Me.HTTP_TRANSE_FRTO_APPEND.Add(HTTP_TRANSE_LANG_FROM_JP_TO_FR)
        Me.HTTP_TRANSE_FRTO_APPEND.Add(HTTP_TRANSE_LANG_FROM_DE_TO_JP)
        Me.HTTP_TRANSE_FRTO_APPEND.Add(HTTP_TRANSE_LANG_FROM_JP_TO_DE)
        Me.HTTP_TRANSE_FRTO_APPEND.Add(HTTP_TRANSE_LANG_FROM_RU_TO_JP)
        Me.HTTP_TRANSE_FRTO_APPEND.Add(HTTP_TRANSE_LANG_FROM_JP_TO_RU)
        Me.HTTP_TRANSE_FRTO_APPEND.Add(HTTP_TRANSE_LANG_FROM_ES_TO_JP)
        Me.HTTP_TRANSE_FRTO_APPEND.Add(HTTP_TRANSE_LANG_FROM_JP_TO_ES)
        Me.HTTP_TRANSE_FRTO_APPEND.Add(HTTP_TRANSE_LANG_FROM_IT_TO_JP)
        Me.HTTP_TRANSE_FRTO_APPEND.Add(HTTP_TRANSE_LANG_FROM_JP_TO_IT)
        Me.HTTP_TRANSE_FRTO_APPEND.Add(HTTP_TRANSE_LANG_FROM_EL_TO_JP)
        Me.HTTP_TRANSE_FRTO_APPEND.Add(HTTP_TRANSE_LANG_FROM_JP_TO_EL)
        Me.HTTP_TRANSE_FRTO_APPEND.Add(HTTP_TRANSE_LANG_FROM_HU_TO_JP)
        Me.HTTP_TRANSE_FRTO_APPEND.Add(HTTP_TRANSE_LANG_FROM_JP_TO_HU)
        Me.HTTP_TRANSE_FRTO_APPEND.Add(HTTP_TRANSE_LANG_FROM_ID_TO_JP)
        Me.HTTP_TRANSE_FRTO_APPEND.Add(HTTP_TRANSE_LANG_FROM_JP_TO_ID)

        ' Pairs alternate partner then "ja", e.g. index 0 gives "en" and index 1 gives "ja",
        ' matching the EN-to-JP and JP-to-EN fragments.
        Me.HTTP_TRANSE_LANG_FR.Add(HTTP_TRANSE_LANG_FROM_EN)
        Me.HTTP_TRANSE_LANG_FR.Add(HTTP_TRANSE_LANG_FROM_JP)
        Me.HTTP_TRANSE_LANG_FR.Add(HTTP_TRANSE_LANG_FROM_KO)
        Me.HTTP_TRANSE_LANG_FR.Add(HTTP_TRANSE_LANG_FROM_JP)
        Me.HTTP_TRANSE_LANG_FR.Add(HTTP_TRANSE_LANG_FROM_CH)
        Me.HTTP_TRANSE_LANG_FR.Add(HTTP_TRANSE_LANG_FROM_JP)
        Me.HTTP_TRANSE_LANG_FR.Add(HTTP_TRANSE_LANG_FROM_FR)
        Me.HTTP_TRANSE_LANG_FR.Add(HTTP_TRANSE_LANG_FROM_JP)
        Me.HTTP_TRANSE_LANG_FR.Add(HTTP_TRANSE_LANG_FROM_DE)
        Me.HTTP_TRANSE_LANG_FR.Add(HTTP_TRANSE_LANG_FROM_JP)
        Me.HTTP_TRANSE_LANG_FR.Add(HTTP_TRANSE_LANG_FROM_RU)
        Me.HTTP_TRANSE_LANG_FR.Add(HTTP_TRANSE_LANG_FROM_JP)
        Me.HTTP_TRANSE_LANG_FR.Add(HTTP_TRANSE_LANG_FROM_ES)
        Me.HTTP_TRANSE_LANG_FR.Add(HTTP_TRANSE_LANG_FROM_JP)
        Me.HTTP_TRANSE_LANG_FR.Add(HTTP_TRANSE_LANG_FROM_IT)
        Me.HTTP_TRANSE_LANG_FR.Add(HTTP_TRANSE_LANG_FROM_JP)
        Me.HTTP_TRANSE_LANG_FR.Add(HTTP_TRANSE_LANG_FROM_EL)
        Me.HTTP_TRANSE_LANG_FR.Add(HTTP_TRANSE_LANG_FROM_JP)
        Me.HTTP_TRANSE_LANG_FR.Add(HTTP_TRANSE_LANG_FROM_HU)
        Me.HTTP_TRANSE_LANG_FR.Add(HTTP_TRANSE_LANG_FROM_JP)
        Me.HTTP_TRANSE_LANG_FR.Add(HTTP_TRANSE_LANG_FROM_ID)
        Me.HTTP_TRANSE_LANG_FR.Add(HTTP_TRANSE_LANG_FROM_JP)

        ' Mirror of the source list: index 0 gives "ja" and index 1 gives "en-US".
        Me.HTTP_TRANSE_LANG_TO.Add(HTTP_TRANSE_LANG_TO_JP)
        Me.HTTP_TRANSE_LANG_TO.Add(HTTP_TRANSE_LANG_TO_EN)
        Me.HTTP_TRANSE_LANG_TO.Add(HTTP_TRANSE_LANG_TO_JP)
        Me.HTTP_TRANSE_LANG_TO.Add(HTTP_TRANSE_LANG_TO_KO)
        Me.HTTP_TRANSE_LANG_TO.Add(HTTP_TRANSE_LANG_TO_JP)
        Me.HTTP_TRANSE_LANG_TO.Add(HTTP_TRANSE_LANG_TO_CH)
        Me.HTTP_TRANSE_LANG_TO.Add(HTTP_TRANSE_LANG_TO_JP)
        Me.HTTP_TRANSE_LANG_TO.Add(HTTP_TRANSE_LANG_TO_FR)
        Me.HTTP_TRANSE_LANG_TO.Add(HTTP_TRANSE_LANG_TO_JP)
        Me.HTTP_TRANSE_LANG_TO.Add(HTTP_TRANSE_LANG_TO_DE)
        Me.HTTP_TRANSE_LANG_TO.Add(HTTP_TRANSE_LANG_TO_JP)
        Me.HTTP_TRANSE_LANG_TO.Add(HTTP_TRANSE_LANG_TO_RU)
        Me.HTTP_TRANSE_LANG_TO.Add(HTTP_TRANSE_LANG_TO_JP)
        Me.HTTP_TRANSE_LANG_TO.Add(HTTP_TRANSE_LANG_TO_ES)
        Me.HTTP_TRANSE_LANG_TO.Add(HTTP_TRANSE_LANG_TO_JP)
        Me.HTTP_TRANSE_LANG_TO.Add(HTTP_TRANSE_LANG_TO_IT)
        Me.HTTP_TRANSE_LANG_TO.Add(HTTP_TRANSE_LANG_TO_JP)
        Me.HTTP_TRANSE_LANG_TO.Add(HTTP_TRANSE_LANG_TO_EL)
        Me.HTTP_TRANSE_LANG_TO.Add(HTTP_TRANSE_LANG_TO_JP)
        Me.HTTP_TRANSE_LANG_TO.Add(HTTP_TRANSE_LANG_TO_HU)
        Me.HTTP_TRANSE_LANG_TO.Add(HTTP_TRANSE_LANG_TO_JP)
        Me.HTTP_TRANSE_LANG_TO.Add(HTTP_TRANSE_LANG_TO_ID)
    End Sub
End Class
End Namespace
