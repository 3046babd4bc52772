' Turns mail quote prefixes into marker lines before translation and back into prefixes
' afterwards. Entering a quoted block inserts the line "(○○○)", leaving one inserts "(●●●)", and
' quoted lines lose their prefix in between. Each direction keeps its mode field across calls, so
' one instance must handle consecutive pieces of one body, converting and restoring in the same
' order.
Option Compare Text

Imports System.Text.RegularExpressions

Namespace LittleTranslate
Public Class QuoteMarker
    Private 変換mode As String = "通常"
    Private 復元mode As String = "通常"
    Private reg引用符号 As Regex
    Private メール引用文字列 As String
    Private reg改行つき文字列 As Regex
    Private reg先頭に改行あり文字列 As Regex

    ''' <summary>
    ''' Uses the form's quote string, or "&gt;" when it is empty; the regex matches that string
    ''' followed by a space at line start.
    ''' </summary>
    Public Sub New(form As Form1)
        メール引用文字列 = IIf(form.txメール引用文字列.Text <> "", form.txメール引用文字列.Text, ">").ToString
        reg引用符号 = New Regex("^" + Regex.Escape(メール引用文字列) + " ")
        reg先頭に改行あり文字列 = New System.Text.RegularExpressions.Regex("^\r\n(.*)", System.Text.RegularExpressions.RegexOptions.Singleline)
    End Sub

    ''' <summary>
    ''' Example: "x\r\n&gt; y\r\nz" becomes "x\r\n(○○○)\r\ny\r\n(●●●)\r\nz". If a piece ends inside
    ''' a quote, the next piece starts in quoted mode with no new marker.
    ''' </summary>
    Public Function exec本文引用解析変換(ByRef lines As String) As String
        Dim ret As String = ""
        Dim quoteMatch As Match
        Dim line As String
        Dim ar() As String = Split(lines, vbCrLf)
        For Each line In ar
            If line = "" Then
                ret += vbCrLf
                Continue For
            End If
            quoteMatch = reg引用符号.Match(line)

            '通常時の処理
            If 変換mode = "通常" Then

                If quoteMatch.Success Then
                    変換mode = "引用中"
                    ret += vbCrLf + "(○○○)" + vbCrLf + Mid(line, メール引用文字列.Length + 2)
                Else
                    ret += vbCrLf + line
                End If

            Else    '引用中の処理
                If quoteMatch.Success Then
                    ret += vbCrLf + Mid(line, メール引用文字列.Length + 2)
                Else
                    変換mode = "通常"
                    ret += vbCrLf + "(●●●)" + vbCrLf + line
                End If
            End If
        Next
        Dim matches As MatchCollection = reg先頭に改行あり文字列.Matches(ret)
        ' Every appended line starts with CRLF, so ret always starts with one and match 0 exists;
        ' this removes that first CRLF.
        Return matches(0).Groups(1).Value
    End Function

    Public Function exec本文引用解析復元(ByRef lines As String) As String
        Dim ret As String
        Dim line As String
        ' Splitting on LF alone also handles translated text that comes back with bare LF line
        ' breaks.
        Dim ar() As String = Split(lines, vbLf)

        ret = ""
        For Each line In ar
            If line = "" Then
                ret += vbCrLf
                Continue For
            End If

            If 復元mode = "通常" Then

                '行頭に含まれる場合
                If line.StartsWith("(○○○)") Then
                    復元mode = "引用中"
                    ' At line start, the five-character marker and the next character are dropped,
                    ' so "(○○○) y" becomes "> y". A line with only the marker adds nothing.
                    If line.Length > 6 Then
                        ret += vbCrLf + メール引用文字列 + " " + Mid(line, 7)
                    End If
                ElseIf line.IndexOf("(○○○)") <> (-1) Then
                    復元mode = "引用中"
                    If line.Length > line.IndexOf("(○○○)") + 5 Then
                        ret += vbCrLf + メール引用文字列 + " " + line.Substring(line.IndexOf("(○○○)") + 5)
                    End If
                Else
                    ret += vbCrLf + line
                End If

            ElseIf line.StartsWith("(●●●)") Then
                復元mode = "通常"
                If line.Length > 6 Then
                    ret += vbCrLf + Mid(line, 7)
                End If
            ElseIf line.IndexOf("(●●●)") <> (-1) Then
                復元mode = "通常"
                If line.Length > line.IndexOf("(●●●)") + 5 Then
                    ret += vbCrLf + line.Substring(line.IndexOf("(●●●)") + 5)
                End If
            Else
                ' While in quoted mode, each plain line gets the quote string and a space back.
                ret += vbCrLf + メール引用文字列 + " " + line
            End If

        Next
        Dim matches As MatchCollection = reg先頭に改行あり文字列.Matches(ret)
        Return matches(0).Groups(1).Value
    End Function



End Class


End Namespace
