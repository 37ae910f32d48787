Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

Public Class CatchWebContent
    ''' <summary>
    ''' HTTP GET of the page, decoded by the charset that the response header or the page's meta
    ''' tag declares (UTF-8 when neither does).
    ''' </summary>
    Public Shared Function CatchWebContent(ByVal url As String) As String
        Dim req As HttpWebRequest = DirectCast(WebRequest.Create(url), HttpWebRequest)
        req.Method = "GET"
        req.Timeout = 30000
        Using rsp As HttpWebResponse = DirectCast(req.GetResponse(), HttpWebResponse)
            Dim ms As New IO.MemoryStream
            rsp.GetResponseStream().CopyTo(ms)
            Dim bytes = ms.ToArray()
            Dim charset As String = rsp.CharacterSet
            If String.IsNullOrEmpty(charset) OrElse (rsp.ContentType IsNot Nothing AndAlso rsp.ContentType.IndexOf("charset", StringComparison.OrdinalIgnoreCase) < 0) Then
                Dim m = Regex.Match(Encoding.ASCII.GetString(bytes, 0, Math.Min(bytes.Length, 2048)), "charset=[""']?([\w-]+)", RegexOptions.IgnoreCase)
                charset = If(m.Success, m.Groups(1).Value, "utf-8")
            End If
            Dim enc As Encoding
            Try
                enc = Encoding.GetEncoding(charset)
            Catch ex As ArgumentException
                enc = Encoding.UTF8
            End Try
            Return enc.GetString(bytes)
        End Using
    End Function
End Class

''' <summary>Reads the text between markers of a page.</summary>
Public Class ContentAnalyse
    ''' <summary>The text between the first strStart and the next strEnd after it; "" when a marker is missing.</summary>
    Public Shared Function ReadString(ByVal content As String, ByVal strStart As String, ByVal strEnd As String) As String
        Dim list = ReadAll(content, {strStart}, strEnd, True)
        Return If(list.Count > 0, list(0), "")
    End Function

    ''' <summary>As above, where the text starts after strStart2 that follows strStart1 (for example "&lt;td", "&gt;").</summary>
    Public Shared Function ReadString(ByVal content As String, ByVal strStart1 As String, ByVal strStart2 As String, ByVal strEnd As String) As String
        Dim list = ReadAll(content, {strStart1, strStart2}, strEnd, True)
        Return If(list.Count > 0, list(0), "")
    End Function

    ''' <summary>The text of every occurrence, each search going on after the end marker of the last.</summary>
    Public Shared Function ReadStrings(ByVal content As String, ByVal strStart As String, ByVal strEnd As String) As List(Of String)
        Return ReadAll(content, {strStart}, strEnd, False)
    End Function

    Public Shared Function ReadStrings(ByVal content As String, ByVal strStart1 As String, ByVal strStart2 As String, ByVal strEnd As String) As List(Of String)
        Return ReadAll(content, {strStart1, strStart2}, strEnd, False)
    End Function

    Private Shared Function ReadAll(ByVal content As String, ByVal starts As String(), ByVal strEnd As String, ByVal firstOnly As Boolean) As List(Of String)
        Dim list As New List(Of String)
        If content Is Nothing Then Return list
        Dim pos As Integer = 0
        Do
            For Each marker In starts
                pos = content.IndexOf(marker, pos, StringComparison.Ordinal)
                If pos < 0 Then Return list
                pos += marker.Length
            Next
            Dim last = content.IndexOf(strEnd, pos, StringComparison.Ordinal)
            If last < 0 Then Return list
            list.Add(content.Substring(pos, last - pos))
            pos = last + strEnd.Length
        Loop Until firstOnly
        Return list
    End Function
End Class

''' <summary>An address split into its path and its query parameters, kept in order.</summary>
Public Class UrlAnalyse
    Private _base As String = ""
    Private ReadOnly _params As New List(Of KeyValuePair(Of String, String))

    Public Sub Analyse(ByVal strurl As String)
        _params.Clear()
        Dim q = strurl.IndexOf("?"c)
        _base = If(q < 0, strurl, strurl.Substring(0, q))
        If q < 0 Then Return
        For Each part In strurl.Substring(q + 1).Split("&"c)
            If part.Length = 0 Then Continue For
            Dim eq = part.IndexOf("="c)
            _params.Add(If(eq < 0, New KeyValuePair(Of String, String)(part, ""), New KeyValuePair(Of String, String)(part.Substring(0, eq), part.Substring(eq + 1))))
        Next
    End Sub

    ''' <summary>Replaces the value of the parameter, or appends the parameter when the address has none of that name.</summary>
    Public Sub SetParamValue(ByVal name As String, ByVal value As String)
        Dim i = _params.FindIndex(Function(p) p.Key = name)
        Dim pair As New KeyValuePair(Of String, String)(name, value)
        If i < 0 Then _params.Add(pair) Else _params(i) = pair
    End Sub

    Public ReadOnly Property url As String
        Get
            If _params.Count = 0 Then Return _base
            Return _base & "?" & String.Join("&", _params.Select(Function(p) p.Key & "=" & p.Value))
        End Get
    End Property
End Class
