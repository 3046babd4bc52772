Imports System
Imports System.Net.Mail
Imports System.Security.Cryptography
Imports System.IO
Imports System.Text

Namespace LittleTranslate
Partial Module Module1
    Public Const VERSION = "1_21"

    Public Const DeepL_Auth_Key As String = "YOUR_DEEPL_AUTH_KEY"
    Public Const DeepL_URL As String = "https://api-free.deepl.com/v2/glossaries"

    Public trialOver As Boolean
    Public breakLoop As Boolean
    Public ProgressStop As Boolean

    Public popSaved As TKMP.Net.PopClient
    Public ReceivedMailsTemp As System.Collections.Specialized.StringCollection
    Public SendedMailsTemp As System.Collections.Specialized.StringCollection


    Public Const メール引用文字列省略値 As String = ">"

    ''' <summary>
    ''' Result codes SUCCESS to ERR_BREAK are a separate set from OK and ERR, which the glossary
    ''' functions return.
    ''' </summary>
    Public Const SUCCESS = 0
    Public Const ERR_COMM = 1
    Public Const ERR_TRAN = 2
    Public Const ERR_BREAK = 3
    
    ''' <summary>
    ''' Each language is paired with Japanese: even indexes translate into Japanese and the next odd
    ''' index translates out of it. For example, 4 is Chinese to Japanese and 5 is Japanese to
    ''' Chinese.
    ''' </summary>
    Public Const INDX_LANG_EN_TO_JP = 0
    Public Const INDX_LANG_JP_TO_EN = 1
    Public Const INDX_LANG_KO_TO_JP = 2
    Public Const INDX_LANG_JP_TO_KO = 3
    Public Const INDX_LANG_CH_TO_JP = 4
    Public Const INDX_LANG_JP_TO_CH = 5
    Public Const INDX_LANG_FR_TO_JP = 6
    Public Const INDX_LANG_JP_TO_FR = 7
    Public Const INDX_LANG_DE_TO_JP = 8
    Public Const INDX_LANG_JP_TO_DE = 9
    Public Const INDX_LANG_RU_TO_JP = 10
    Public Const INDX_LANG_JP_TO_RU = 11

    Public Const OK As Integer = 0
    Public Const ERR As Integer = 1

    ''' <summary>
    ''' There is one table per direction. The key is {source code, target code} and the value is
    ''' {source term, target term}, as ハッシュテーブル登録 fills them and dispHashTbl reads them.
    ''' </summary>
    Public 日英HashTbl As Hashtable = New Hashtable
    Public 英日HashTbl As Hashtable = New Hashtable

    Public 日韓HashTbl As Hashtable = New Hashtable
    Public 韓日HashTbl As Hashtable = New Hashtable

    Public 日中HashTbl As Hashtable = New Hashtable
    Public 中日HashTbl As Hashtable = New Hashtable

    Public 日仏HashTbl As Hashtable = New Hashtable
    Public 仏日HashTbl As Hashtable = New Hashtable

    Public 日独HashTbl As Hashtable = New Hashtable
    Public 独日HashTbl As Hashtable = New Hashtable

    Public 日露HashTbl As Hashtable = New Hashtable
    Public 露日HashTbl As Hashtable = New Hashtable

    ''' <summary>
    ''' Keys are two-string arrays and values are ID strings, as dispIdHashTbl reads them.
    ''' ハッシュテーブル要素削除 clears this table together with the term tables.
    ''' </summary>
    Public 用語集ID管理HashTbl As New Hashtable
    ''' <summary>
    ''' Returns every chosen path. If the dialog is cancelled it returns an empty array, never
    ''' Nothing, so callers can loop over the result without checking.
    ''' </summary>
    Function ファイル名選択ダイアログ() As String()
        Dim fileNames As String()
        Dim ofd As New OpenFileDialog

        ' ダイアログのタイトル
        ofd.Title = "添付ファイルを選択してください。"
        ' 初期表示するディレクトリ
        ofd.InitialDirectory = "C:\"
        ' 初期表示するファイル名
        ofd.FileName = "添付ファイル名"

        ' [ファイルの種類]に表示するフィルター
        ' 形式：[表示するテキスト]|[表示するファイルの選択パターン]
        ofd.Filter = _
            "テキスト ファイル|*.txt;*.log|" & _
            "すべてのファイル|*.*"
        ' [ファイルの種類]の初期表示インデックス (未指定の場合は 1 となる)
        ofd.FilterIndex = 2
        ' ダイアログを閉じる時に、カレントディレクトリを元に戻す
        ofd.RestoreDirectory = True

        '複数のファイルを選択する
        ofd.Multiselect = True

        ' [ヘルプ] ボタンを表示 (未指定の場合は False)
        ofd.ShowHelp = True
        ' [読み取り専用ファイルとして開く] チェックボックスを選択状態にする
        ofd.ShowReadOnly = True
        ' This only sets the dialog's checkbox; the chosen names are returned the same way whether
        ' it is ticked or not.
        ofd.ReadOnlyChecked = True

        'ダイアログを表示する
        If ofd.ShowDialog() = DialogResult.OK Then
            fileNames = ofd.FileNames
        Else
            fileNames = {}
        End If

        ' FileNames was copied out before Dispose, so the returned array is still usable
        ' afterwards.
        ofd.Dispose()

        Return fileNames
    End Function

    ''' <summary>
    ''' Key and IV come from the password alone, so the same password and text always produce the
    ''' same Base64 output. RijndaelManaged defaults to a 256-bit key, a 128-bit block, CBC and
    ''' PKCS7 padding. For example, a 5-byte UTF-8 text pads to one 16-byte block, which becomes 24
    ''' Base64 characters.
    ''' </summary>
    Public Function EncryptString(sourceString As String, ByVal password As String) As String
        'RijndaelManagedオブジェクトを作成
        Dim rijndael As New System.Security.Cryptography.RijndaelManaged()
        ' These one-byte arrays are placeholders; GenerateKeyFromPassword replaces both through
        ' ByRef before they are used.
        Dim key As Byte() = New Byte(0) {}
        Dim iv As Byte() = New Byte(0) {}
        'パスワードから共有鍵と初期化ベクタを作成
        GenerateKeyFromPassword(password, rijndael.KeySize, key, rijndael.BlockSize, iv)
        '共有鍵と初期化ベクタを設定
        rijndael.Key = key
        rijndael.IV = iv

        '文字列をバイト型配列に変換する
        Dim strBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(sourceString)
        '暗号化する
        Dim encryptor As System.Security.Cryptography.ICryptoTransform = rijndael.CreateEncryptor()
        ' TransformFinalBlock encrypts the whole input and adds the padding in a single call.
        Dim encrypted As Byte() = encryptor.TransformFinalBlock(strBytes, 0, strBytes.Length)
        'リソースを解放する
        encryptor.Dispose()
        '文字列に変換
        Return Convert.ToBase64String(encrypted)
    End Function

    ''' <summary>
    ''' This is the reverse of EncryptString and needs the same password. A different password
    ''' derives a different key, and the padding check then typically fails with a
    ''' CryptographicException.
    ''' </summary>
    Public Function DecryptString(sourceString As String, ByVal password As String) As String
        'RijndaelManagedオブジェクトを作成
        Dim rijndael As New System.Security.Cryptography.RijndaelManaged()
        Dim key As Byte() = New Byte(0) {}
        Dim iv As Byte() = New Byte(0) {}
        'パスワードから共有鍵と初期化ベクタを作成
        GenerateKeyFromPassword(password, rijndael.KeySize, key, rijndael.BlockSize, iv)
        '共有鍵と初期化ベクタを設定
        rijndael.Key = key
        rijndael.IV = iv

        '文字列をバイト型配列に変換する
        Dim strBytes As Byte() = System.Convert.FromBase64String(sourceString)
        '復号化する
        Dim decryptor As System.Security.Cryptography.ICryptoTransform = rijndael.CreateDecryptor()
        Dim decrypted As Byte() = decryptor.TransformFinalBlock(strBytes, 0, strBytes.Length)
        'リソースを解放する
        decryptor.Dispose()
        '文字列に変換
        Return System.Text.Encoding.UTF8.GetString(decrypted)
    End Function

    'パスワードから共有鍵と初期化ベクタを生成する
    Private Sub GenerateKeyFromPassword(password As String, keySize As Integer, ByRef key As Byte(), blockSize As Integer, ByRef iv As Byte())
        'saltを決める
        Dim salt As Byte() = System.Text.Encoding.UTF8.GetBytes("QWERT123")

        'Rfc2898DeriveBytesオブジェクトを作成する
        Dim deriveBytes As New System.Security.Cryptography.Rfc2898DeriveBytes(password, salt)
        ' The key and the IV are read in this order from one derived stream: 256 \ 8 = 32 bytes
        ' for the key, then 128 \ 8 = 16 bytes for the IV. Swapping the two reads would change
        ' both values, and text encrypted before could no longer be decrypted.
        deriveBytes.IterationCount = 1000

        '鍵を生成する
        key = deriveBytes.GetBytes(keySize \ 8)
        'IVを生成する
        iv = deriveBytes.GetBytes(blockSize \ 8)
    End Sub

    ''' <summary>
    ''' Builds a region with rounded corners of radius 10. The four quarter-pies fill the corners,
    ''' one rectangle covers the full-height middle, and two strips cover the sides between the
    ''' corners. For example, on a 200×100 form the middle runs from x 10 to 190 and the strips from
    ''' y 10 to 90. None of the pieces overlap, which matters because a path fills with the
    ''' alternate rule and overlaps would cancel out.
    ''' </summary>
    Public Sub shapeFormRound(ByRef obj)
        Dim r As Integer = 10
        Dim CustomForm As New System.Drawing.Drawing2D.GraphicsPath
        CustomForm.AddPie(0, 0, r * 2, r * 2, 180, 90)
        CustomForm.AddPie(obj.Width - (r * 2), 0, r * 2, r * 2, 270, 90)
        CustomForm.AddPie(obj.Width - (r * 2), obj.Height - (r * 2), r * 2, r * 2, 0, 90)
        CustomForm.AddPie(0, obj.Height - (r * 2), r * 2, r * 2, 90, 90)
        CustomForm.AddRectangle(New Rectangle(r, 0, obj.Width - (r * 2), obj.Height))
        CustomForm.AddRectangle(New Rectangle(0, r, r, obj.Height - (r * 2)))
        CustomForm.AddRectangle(New Rectangle(obj.Width - r, r, r, obj.Height - (r * 2)))
        obj.Region = New System.Drawing.Region(CustomForm)
    End Sub
    ''' <summary>
    ''' The square is radian + 15 pixels wide, and radian is used as the diameter of a circle inset
    ''' 7 pixels. For example, radian 40 gives a 55×55 control with the visible circle from 7 to 47.
    ''' </summary>
    Public Sub shapeボタン丸く(ByRef obj As Object, ByVal x As Integer, ByVal y As Integer, ByVal radian As Integer)
        With obj
            .SetBounds(x, y, radian + 15, radian + 15)
            .BackColor = Color.LightGray

            Dim path As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath()
            path.AddEllipse(New Rectangle(7, 7, radian, radian))
            .Region = New Region(path)
        End With
    End Sub
    ''' <summary>
    ''' Returns ERR at the first refused line, after its message box, and leaves earlier lines in
    ''' the tables. Errors while opening or parsing the file are shown in a message box and return
    ''' ERR. An empty file returns OK and adds nothing.
    ''' </summary>
    Public Function 用語集登録情報読み込み(filePath As String) As Integer
        Try
            Using parser As New FileIO.TextFieldParser(filePath)
                parser.TextFieldType = FileIO.FieldType.Delimited
                parser.SetDelimiters(",")

                While (Not parser.EndOfData)
                    Dim fields As String() = parser.ReadFields()
                    If (ハッシュテーブル登録(fields) <> OK) Then Return ERR
                End While
            End Using
        Catch ex As Exception
            MsgBox("エラーが発生しました:（用語集登録情報読み込み）：" & ex.Message, MsgBoxStyle.OkOnly, "用語集登録中の異常発生")
            Return ERR
        End Try

        Return OK
    End Function

    Public Sub ハッシュテーブル要素削除()
        日英HashTbl.Clear()
        英日HashTbl.Clear()
        日韓HashTbl.Clear()
        韓日HashTbl.Clear()
        日中HashTbl.Clear()
        中日HashTbl.Clear()
        日仏HashTbl.Clear()
        仏日HashTbl.Clear()
        日独HashTbl.Clear()
        独日HashTbl.Clear()
        日露HashTbl.Clear()
        露日HashTbl.Clear()

        用語集ID管理HashTbl.Clear()

    End Sub

    ''' <summary>
    ''' A line is accepted only if it has exactly four fields, none of them empty, and a supported
    ''' language pair. Each failing check shows the line in a message box and returns ERR.
    ''' </summary>
    Public Function ハッシュテーブル登録(fields As String()) As Integer

        If (fields.Length <> 4) Then
            Dim csvList As List(Of String) = New List(Of String)(fields)

            MsgBox("エラーが発生しました。（用語集CSVファイルの指定に誤りがあります。" & Environment.NewLine &
                   "「前言語種別,後言語種別,前用語,後用語」で指定してください。）" & Environment.NewLine &
                   $"{String.Join(",", csvList)}", MsgBoxStyle.OkOnly, "用語集登録中の異常発生")
            Return ERR
        End If
        For Each field As String In fields
            If (String.IsNullOrEmpty(field)) Then
                Dim csvList As List(Of String) = New List(Of String)(fields)
                MsgBox("エラーが発生しました。（用語集CSVファイルの指定に誤りがあります。" & Environment.NewLine &
                   "「前言語種別,後言語種別,前用語,後用語」で省略しないでください。）" & Environment.NewLine &
                   $"{String.Join(",", csvList)}", MsgBoxStyle.OkOnly, "用語集登録中の異常発生")
                Return ERR
            End If
        Next
        ' The two codes are joined and compared case-sensitively. For example, "ja,en,契約,contract"
        ' gives "jaen" and goes to 日英HashTbl, while "en,ja,…" goes to 英日HashTbl. "JA,en" or
        ' "en,ko" falls to Case Else.
        Dim lang As String = fields(0) & fields(1)
        Select Case (lang)
            Case "jaen", "enja"
                ' Every Add uses a new array as the key, and Hashtable compares arrays by
                ' reference, so a repeated language pair adds another entry instead of throwing.
                If (fields(0).Equals("ja")) Then
                    日英HashTbl.Add(New String() {fields(0), fields(1)}, New String() {fields(2), fields(3)})
                Else
                    英日HashTbl.Add(New String() {fields(0), fields(1)}, New String() {fields(2), fields(3)})
                End If
            Case "jako", "koja"
                If (fields(0).Equals("ja")) Then
                    日韓HashTbl.Add(New String() {fields(0), fields(1)}, New String() {fields(2), fields(3)})
                Else
                    韓日HashTbl.Add(New String() {fields(0), fields(1)}, New String() {fields(2), fields(3)})
                End If
            Case "jazh", "zhja"
                If (fields(0).Equals("ja")) Then
                    日中HashTbl.Add(New String() {fields(0), fields(1)}, New String() {fields(2), fields(3)})
                Else
                    中日HashTbl.Add(New String() {fields(0), fields(1)}, New String() {fields(2), fields(3)})
                End If
            Case "jafr", "frja"
                If (fields(0).Equals("ja")) Then
                    日仏HashTbl.Add(New String() {fields(0), fields(1)}, New String() {fields(2), fields(3)})
                Else
                    仏日HashTbl.Add(New String() {fields(0), fields(1)}, New String() {fields(2), fields(3)})
                End If
            Case "jade", "deja"
                If (fields(0).Equals("ja")) Then
                    日独HashTbl.Add(New String() {fields(0), fields(1)}, New String() {fields(2), fields(3)})
                Else
                    独日HashTbl.Add(New String() {fields(0), fields(1)}, New String() {fields(2), fields(3)})
                End If
            Case "jaru", "ruja"
                If (fields(0).Equals("ja")) Then
                    日露HashTbl.Add(New String() {fields(0), fields(1)}, New String() {fields(2), fields(3)})
                Else
                    露日HashTbl.Add(New String() {fields(0), fields(1)}, New String() {fields(2), fields(3)})
                End If
            Case Else
                MsgBox($"エラーが発生しました。（用語集CSVファイルで言語種別誤り）:{fields(0)},{fields(1)},{fields(2)},{fields(3)}", MsgBoxStyle.OkOnly, "用語集登録中の異常発生")
                Return ERR
        End Select

        Return OK

    End Function

    ''' <summary>
    ''' Prints each table to the console and passes it to regGlossary in a fixed order,
    ''' Japanese→English first and Russian→Japanese last, then prints the ID table. The function
    ''' returns OK in every case.
    ''' </summary>
    Public Function 用語集登録() As Integer

        dispHashTbl(日英HashTbl)
        regGlossary(日英HashTbl)
        dispHashTbl(英日HashTbl)
        regGlossary(英日HashTbl)

        dispHashTbl(日韓HashTbl)
        regGlossary(日韓HashTbl)
        dispHashTbl(韓日HashTbl)
        regGlossary(韓日HashTbl)

        dispHashTbl(日中HashTbl)
        regGlossary(日中HashTbl)
        dispHashTbl(中日HashTbl)
        regGlossary(中日HashTbl)

        dispHashTbl(日仏HashTbl)
        regGlossary(日仏HashTbl)
        dispHashTbl(仏日HashTbl)
        regGlossary(仏日HashTbl)

        dispHashTbl(日独HashTbl)
        regGlossary(日独HashTbl)
        dispHashTbl(独日HashTbl)
        regGlossary(独日HashTbl)

        dispHashTbl(日露HashTbl)
        regGlossary(日露HashTbl)
        dispHashTbl(露日HashTbl)
        regGlossary(露日HashTbl)

        dispIdHashTbl(用語集ID管理HashTbl)

        Return OK

    End Function

    ''' <summary>
    ''' Writes each entry as source code, target code, source term and target term to the console.
    ''' Hashtable order is not defined, so the output need not follow the file's order.
    ''' </summary>
    Public Sub dispHashTbl(ByRef tbl As Hashtable)
        'iteratorを取得
        Dim ie As IDictionaryEnumerator = tbl.GetEnumerator()
        While ie.MoveNext()
            'Hashtableの要素はDictionaryEntry型
            Dim entry As DictionaryEntry = DirectCast(ie.Current, DictionaryEntry)
            Dim lngKey As String() = entry.Key
            Dim lngPairs As String() = entry.Value

            Console.WriteLine($"{lngKey(0)},{lngKey(1)},{lngPairs(0)},{lngPairs(1)}")
        End While

    End Sub

    ''' <summary>
    ''' Writes each language pair and its ID string to the console, in Hashtable order.
    ''' </summary>
    Public Sub dispIdHashTbl(ByRef tbl As Hashtable)
        'iteratorを取得
        Dim ie As IDictionaryEnumerator = tbl.GetEnumerator()
        While ie.MoveNext()
            'Hashtableの要素はDictionaryEntry型
            Dim entry As DictionaryEntry = DirectCast(ie.Current, DictionaryEntry)
            Dim lngKey As String() = entry.Key
            Dim id As String = entry.Value

            Console.WriteLine($"{lngKey(0)},{lngKey(1)},{id}")
        End While

    End Sub

End Module
End Namespace
