' Supplies a sentence separator string for each translation direction, looked up by a numeric
' index. The constructor fills a list with 22 strings, two per language paired with Japanese, and
' the default indexed property reads them back. The index a caller passes must match the order in
' which the constructor adds the entries.
Option Explicit On

Namespace LittleTranslate
Public Class HTTP_TRANSE_STATEMENT_SEPARATOR
    ''' <summary>
    ''' Holds the 22 separators in insertion order, so each position is fixed by the order of the
    ''' Add calls.
    ''' </summary>
    Dim c As ArrayList
    Private Const HTTP_TRANSE_LANG_FROM_EN_TO_JP As String = "."
    Private Const HTTP_TRANSE_LANG_FROM_JP_TO_EN As String = "。"
    Private Const HTTP_TRANSE_LANG_FROM_KO_TO_JP As String = "."
    Private Const HTTP_TRANSE_LANG_FROM_JP_TO_KO As String = "。"
    ''' <summary>
    ''' Unlike the other entries that translate into Japanese, this one uses the ideographic full
    ''' stop rather than a period.
    ''' </summary>
    Private Const HTTP_TRANSE_LANG_FROM_CH_TO_JP As String = "。"
    Private Const HTTP_TRANSE_LANG_FROM_JP_TO_CH As String = "。"
    Private Const HTTP_TRANSE_LANG_FROM_FR_TO_JP As String = "."
    Private Const HTTP_TRANSE_LANG_FROM_JP_TO_FR As String = "。"
    Private Const HTTP_TRANSE_LANG_FROM_DE_TO_JP As String = "."
    Private Const HTTP_TRANSE_LANG_FROM_JP_TO_DE As String = "。"
    Private Const HTTP_TRANSE_LANG_FROM_RU_TO_JP As String = "."
    Private Const HTTP_TRANSE_LANG_FROM_JP_TO_RU As String = "。"
    Private Const HTTP_TRANSE_LANG_FROM_ES_TO_JP As String = "."
    Private Const HTTP_TRANSE_LANG_FROM_JP_TO_ES As String = "。"
    Private Const HTTP_TRANSE_LANG_FROM_IT_TO_JP As String = "."
    Private Const HTTP_TRANSE_LANG_FROM_JP_TO_IT As String = "。"
    Private Const HTTP_TRANSE_LANG_FROM_EL_TO_JP As String = "."
    Private Const HTTP_TRANSE_LANG_FROM_JP_TO_EL As String = "。"
    Private Const HTTP_TRANSE_LANG_FROM_HU_TO_JP As String = "."
    Private Const HTTP_TRANSE_LANG_FROM_JP_TO_HU As String = "。"
    Private Const HTTP_TRANSE_LANG_FROM_ID_TO_JP As String = "."
    Private Const HTTP_TRANSE_LANG_FROM_JP_TO_ID As String = "。"

    ''' <summary>
    ''' The k-th language pair takes index 2k for the direction into Japanese and 2k+1 for the
    ''' direction out of it. For example, index 2 gives "." and index 5 gives "。".
    ''' </summary>
    Public Sub New()
        c = New ArrayList
        c.Add(HTTP_TRANSE_LANG_FROM_EN_TO_JP)
        c.Add(HTTP_TRANSE_LANG_FROM_JP_TO_EN)

        c.Add(HTTP_TRANSE_LANG_FROM_KO_TO_JP)
        c.Add(HTTP_TRANSE_LANG_FROM_JP_TO_KO)

        c.Add(HTTP_TRANSE_LANG_FROM_CH_TO_JP)
        c.Add(HTTP_TRANSE_LANG_FROM_JP_TO_CH)

        c.Add(HTTP_TRANSE_LANG_FROM_FR_TO_JP)
        c.Add(HTTP_TRANSE_LANG_FROM_JP_TO_FR)

        c.Add(HTTP_TRANSE_LANG_FROM_DE_TO_JP)
        c.Add(HTTP_TRANSE_LANG_FROM_JP_TO_DE)

        c.Add(HTTP_TRANSE_LANG_FROM_RU_TO_JP)
        c.Add(HTTP_TRANSE_LANG_FROM_JP_TO_RU)

        c.Add(HTTP_TRANSE_LANG_FROM_ES_TO_JP)
        c.Add(HTTP_TRANSE_LANG_FROM_JP_TO_ES)

        c.Add(HTTP_TRANSE_LANG_FROM_IT_TO_JP)
        c.Add(HTTP_TRANSE_LANG_FROM_JP_TO_IT)

        c.Add(HTTP_TRANSE_LANG_FROM_EL_TO_JP)
        c.Add(HTTP_TRANSE_LANG_FROM_JP_TO_EL)

        c.Add(HTTP_TRANSE_LANG_FROM_HU_TO_JP)
        c.Add(HTTP_TRANSE_LANG_FROM_JP_TO_HU)

        c.Add(HTTP_TRANSE_LANG_FROM_ID_TO_JP)
        c.Add(HTTP_TRANSE_LANG_FROM_JP_TO_ID)

    End Sub

    ''' <summary>
    ''' Because this is the default property, an instance can be indexed directly. Valid indexes run
    ''' from 0 to 21, and ArrayList.Item throws outside that range.
    ''' </summary>
    Default Public ReadOnly Property getValue(ByVal index As Integer) As String
        Get
            Return c.Item(index)
        End Get
    End Property

End Class
End Namespace
