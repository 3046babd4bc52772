Imports System
Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Json
Imports System.Text
Imports System.Text.Encoding
Imports System.Threading.Tasks

Namespace LittleTranslate
Partial Module Module1
    ' Requestデータ要素クラス
    <DataContractAttribute()>
    Private Class RequestJson
        ''' <summary>
        ''' Backing fields of the request body. DataContractJsonSerializer writes only the
        ''' DataMember properties below, so the JSON keys are those property names, such as
        ''' source_lang and entries_format.
        ''' </summary>
        Private _name As String
        Private _source_lang As String
        Private _target_lang As String
        Private _entries As String
        Private _entries_format As String

        ''' <summary>
        ''' Each property name goes out unchanged as a JSON key, so renaming one changes the request
        ''' the server receives.
        ''' </summary>
        <DataMemberAttribute()>
        Public Property name() As String
            Get
                Return _name
            End Get
            Set(ByVal value As String)
                _name = value
            End Set
        End Property

        <DataMemberAttribute()>
        Public Property source_lang() As String
            Get
                Return _source_lang
            End Get
            Set(ByVal value As String)
                _source_lang = value
            End Set
        End Property


        <DataMemberAttribute()>
        Public Property target_lang() As String
            Get
                Return _target_lang
            End Get
            Set(ByVal value As String)
                _target_lang = value
            End Set
        End Property
        ''' <summary>
        ''' entries holds the whole glossary as one CSV text with one "source,target" pair per line;
        ''' regGlossary builds it.
        ''' </summary>
        <DataMemberAttribute()>
        Public Property entries() As String
            Get
                Return _entries
            End Get
            Set(ByVal value As String)
                _entries = value
            End Set
        End Property
        <DataMemberAttribute()>
        Public Property entries_format() As String
            Get
                Return _entries_format
            End Get
            Set(ByVal value As String)
                _entries_format = value
            End Set
        End Property
    End Class

    ' Responseデータ要素クラス
    <DataContractAttribute()>
    Private Class ResponseJson
        ''' <summary>
        ''' Only glossary_id and name are read back from the reply. regRequest keeps glossary_id and
        ''' prints both.
        ''' </summary>
        Private _glossary_id As String
        Private _name As String

        <DataMemberAttribute()>
        Public Property glossary_id() As String
            Get
                Return _glossary_id
            End Get
            Set(ByVal value As String)
                _glossary_id = value
            End Set
        End Property

        <DataMemberAttribute()>
        Public Property name() As String
            Get
                Return _name
            End Get
            Set(ByVal value As String)
                _name = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Builds one glossary from the table and registers it. Each value is a two-element array of
    ''' source term and target term. The language pair comes from the key of the first entry
    ''' enumerated, which is a two-element array of source and target language. Returns the new
    ''' glossary id, or an empty string when the table is empty or registration fails.
    ''' </summary>
    Public Function regGlossary(ByRef tbl As Hashtable) As String
        Dim glossary_id As String = ""

        Dim sl As String = ""
        Dim tl As String = ""
        Dim params As String = ""
        ' An empty table sends no request and returns the empty id.
        If (tbl.Count = 0) Then Return glossary_id

        For Each entry As DictionaryEntry In tbl
            ' Two entries {"猫","cat"} and {"犬","dog"} give "猫,cat", then LF, then "犬,dog". The LF
            ' is put only before the second and later pairs.
            Dim lngPairs As String() = entry.Value
            If (params <> "") Then
                params += vbLf & lngPairs(0) & "," & lngPairs(1)
            Else
                ' Keys of later entries are never read, so every pair is sent under the first
                ' entry's language pair.
                Dim key As String() = entry.Key
                sl = key(0)
                tl = key(1)
                params += lngPairs(0) & "," & lngPairs(1)
            End If
        Next
        ' glossary_id is passed ByRef and is filled only when the request succeeds.
        If (regRequest(sl, tl, params, glossary_id) = OK) Then
            ' Only the key stored in 用語集ID管理HashTbl changes: the request went out with "en", but
            ' the table records the pair as "en-US".
            If (tl.Equals("en")) Then
                tl = "en-US"
            End If
            用語集ID管理HashTbl.Add(New String() {sl, tl}, glossary_id)
        Else
            ' On ERR, regRequest has not written glossary_id, so this returns the empty string.
            Return glossary_id
        End If
        Return glossary_id
    End Function

    ''' <summary>
    ''' Posts one glossary as JSON and returns OK or ERR. On OK, glossary_id holds the id from the
    ''' reply. Each failure, including a non-success HTTP status, ends in a message box and ERR.
    ''' </summary>
    Public Function regRequest(source_lang As String, target_lang As String, entries As String, ByRef glossary_id As String) As Integer
        Dim info As New RequestJson
        ' For source "ja" and target "en", the glossary is named "MyGlossary_ja_en".
        info.name = "MyGlossary_" & source_lang & "_" & target_lang
        info.source_lang = source_lang
        info.target_lang = target_lang
        info.entries = entries
        info.entries_format = "csv"

        Dim reqJsonSer As New DataContractJsonSerializer(GetType(RequestJson))

        Try
            ' The request object is serialized into memory first, then decoded as UTF-8 into the
            ' string body below.
            Using msPost As New System.IO.MemoryStream()
                reqJsonSer.WriteObject(msPost, info)

                ' A new client is created and disposed on each call. It carries the auth key
                ' header on the request it sends.
                Using httpClient As New HttpClient()
                    ' HTTPヘッダに認証情報の設定
                    httpClient.DefaultRequestHeaders.Add("Authorization", "DeepL-Auth-Key " & DeepL_Auth_Key)

                    ' The body is posted next. An empty DeepLServerUrl sends it to DeepL_URL; any
                    ' other value gets /v2/glossaries appended to it.
                    Using stringContent As New StringContent(Encoding.UTF8.GetString(msPost.ToArray), Encoding.UTF8, "application/json")
                        ' Glossary api を呼び出します
                        Using httpResponse As Task(Of HttpResponseMessage) = httpClient.PostAsync(If(Settings.Instance.DeepLServerUrl = "", DeepL_URL, Settings.Instance.DeepLServerUrl & "/v2/glossaries"), stringContent)
                            ' Wait blocks the calling thread until the reply arrives. A failure
                            ' inside the task comes out wrapped in an AggregateException and is
                            ' caught below.
                            httpResponse.Wait()


                            Using httpResponseMessage As HttpResponseMessage = httpResponse.Result
                                ' A non-success status throws here, so no reply body is parsed and
                                ' the call returns ERR.
                                httpResponseMessage.EnsureSuccessStatusCode()
                                Using task As Task(Of String) = httpResponseMessage.Content.ReadAsStringAsync()
                                    task.Wait()
                                    ' 用語集登録結果を出力します
                                    Using memResponse As New MemoryStream(Encoding.UTF8.GetBytes(task.Result))

                                        ' The reply text is turned back into bytes so the JSON
                                        ' serializer can read it from a stream.
                                        Dim result As ResponseJson = New DataContractJsonSerializer(GetType(ResponseJson)).ReadObject(memResponse)
                                        Console.WriteLine($"glossary_id:{result.glossary_id},name:{result.name}")
                                        glossary_id = result.glossary_id
                                    End Using
                                End Using
                            End Using
                        End Using
                    End Using
                End Using
            End Using
        Catch ex As Exception

            ' Only ex.Message is shown and nothing is rethrown, so callers see just ERR.
            MsgBox("エラーが発生しました:（用語集登録API呼び出し）：" & ex.Message, MsgBoxStyle.OkOnly, "用語集登録中の異常発生")
            Return ERR

        End Try
        Return OK
    End Function

End Module
End Namespace
