Imports System.Collections.Specialized
Imports System.IO
Imports System.Xml.Serialization

Namespace LittleTranslate
''' <summary>
''' The program's settings, kept as an XML file in the user's application data folder. A missing
''' file gives the defaults: empty texts, no mail lists and both SSL flags off.
''' </summary>
Public Class Settings
    ''' <summary>
    ''' Holds the one shared settings object. LoadFromXmlFile or the setter replaces it as a whole.
    ''' </summary>
    Private Shared _instance As Settings

    ''' <summary>
    ''' Reading Instance before any load creates a default object, so callers never get Nothing, but
    ''' that default is not read from the file.
    ''' </summary>
    Public Shared Property Instance As Settings
        Get
            If _instance Is Nothing Then _instance = New Settings
            Return _instance
        End Get
        Set(value As Settings)
            _instance = value
        End Set
    End Property

    Public Shared ReadOnly Property FilePath As String
        Get
            ' The file sits under the current user's ApplicationData folder, in
            ' LittleTranslate\Settings.xml.
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "LittleTranslate", "Settings.xml")
        End Get
    End Property

    ''' <summary>
    ''' A missing file gives a fresh default object. A file that does not parse throws out of this
    ''' method before the assignment, so the previous Instance stays in place.
    ''' </summary>
    Public Shared Sub LoadFromXmlFile()
        If File.Exists(FilePath) Then
            Using reader As New StreamReader(FilePath, System.Text.Encoding.UTF8)
                Instance = CType(New XmlSerializer(GetType(Settings)).Deserialize(reader), Settings)
            End Using
        Else
            Instance = New Settings
        End If
    End Sub

    Public Shared Sub SaveToXmlFile()
        ' CreateDirectory does nothing when the folder already exists, so only the first save
        ' creates it.
        Directory.CreateDirectory(Path.GetDirectoryName(FilePath))
        ' False makes the writer overwrite the whole file with the current Instance.
        Using writer As New StreamWriter(FilePath, False, System.Text.Encoding.UTF8)
            Call New XmlSerializer(GetType(Settings)).Serialize(writer, Instance)
        End Using
    End Sub

    '送受信サーバーと認証（パスワードは EncryptString(…, "study") で暗号化して保持）
    Public Property SendHost As String = ""
    Public Property SendPort As String = ""
    Public Property ReceiveHost As String = ""
    Public Property ReceivePort As String = ""
    Public Property SendSrvCredAccount As String = ""
    Public Property SendSrvCredPassword As String = ""
    ''' <summary>
    ''' Both SSL flags start as False and stay so unless the file sets them.
    ''' </summary>
    Public Property SslSendUse As Boolean
    Public Property SslReceiveUse As Boolean

    '送信・受信済みメールの一覧（暗号化した1件1行）
    Public Property SendedMails As StringCollection
    ''' <summary>
    ''' Like SendedMails, this list has no initial value and stays Nothing until the file or the
    ''' code fills it.
    ''' </summary>
    Public Property ReceivedMails As StringCollection

    '試用期間の開始日（yyyyMMdd）、バージョン、ライセンスキー
    Public Property td As String = ""
    Public Property ver As String = ""
    Public Property lic As String = ""

    'DeepL のサーバーアドレス（空: DeepL 自身）
    Public Property DeepLServerUrl As String = ""

    '設定ファイルの移行状態
    Public Property VersionUp As String = ""

    'マルチアカウント
    Public Property CurrentAcount As String = ""
    ''' <summary>
    ''' These properties are numbered copies of the server, credential and mail-list properties
    ''' above.
    ''' </summary>
    Public Property AcountName1 As String = ""
    Public Property SendHost1 As String = ""
    Public Property SendPort1 As String = ""
    Public Property ReceiveHost1 As String = ""
    Public Property ReceivePort1 As String = ""
    Public Property SendSrvCredAccount1 As String = ""
    Public Property SendSrvCredPassword1 As String = ""
    Public Property SendedMails1 As StringCollection
    Public Property ReceivedMails1 As StringCollection
    Public Property ReceivedMails2 As StringCollection
End Class
End Namespace
