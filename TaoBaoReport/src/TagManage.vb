' Builds a machine tag from processor IDs and reads a licence file into a tag and an expiry date.
' GetTag joins every non-empty ProcessorId with commas, and CheckTag compares two such lists.
' GetLic parses space-separated fields from the file, falling back to an empty tag and the current
' date whenever an exception occurs.
Imports System.Management
Public Class TagManage
    Public Shared Function GetTag() As String
        Dim args As String = ""
        Dim searcher As ManagementObjectSearcher = New ManagementObjectSearcher("SELECT * FROM Win32_Processor")
        Dim processor As ManagementObject
        For Each processor In searcher.Get()
            If Not processor("ProcessorId") Is Nothing AndAlso _
                 Not processor("ProcessorId").ToString() Is Nothing AndAlso _
                 processor("ProcessorId").ToString().Length > 0 Then
                ' Each ID is prefixed with a comma, and the leading comma is dropped at the end;
                ' for example, two processors give "A,B".
                args = args & "," & processor("ProcessorId")
            End If
        Next
        ' With no usable ID a fixed value is used, so the result is never empty.
        If args.Length = 0 Then
            args = ",9876543210"
        End If
        Return args.Substring(1).Trim
    End Function
    ''' <summary>
    ''' Returns True if any entry of one list equals any entry of the other, ignoring case; for
    ''' example, "a,B" and "b" match.
    ''' </summary>
    Public Shared Function CheckTag(ByVal tag1 As String, ByVal tag2 As String) As Boolean
        Dim t1() As String = tag1.Split(","c)
        Dim t2() As String = tag2.Split(","c)
        Dim i, j As Integer
        For i = 0 To t1.Length - 1
            For j = 0 To t2.Length - 1
                If t1(i).ToLower = t2(j).ToLower Then
                    Return True
                End If
            Next
        Next
        Return False
    End Function
    ''' <summary>
    ''' Fields in order are a tag beginning with AAAA (the rest is returned), a year from 2009 to
    ''' 2015, a day field, a month field and two divisors. The day field is divided by the first
    ''' divisor (2 to 8) and the month field by the second (2 to 20); for example, a day field of 30
    ''' with divisor 3 gives day 10.
    ''' </summary>
    Public Shared Sub GetLic(ByVal strpath As String, ByRef tag As String, ByRef lastdate As Date)
        Try
            tag = ""
            lastdate = Date.Now
            Dim buff() As Byte = FileBuild.GetLicData(strpath)
            Dim s As String = System.Text.ASCIIEncoding.Default.GetString(buff)
            Dim i As Integer = s.IndexOf(" ")
            If i < 0 Then Return
            tag = s.Substring(0, i).Trim
            ' Early returns keep whatever tag has been set so far and leave lastdate at the
            ' current time.
            If tag.Length < 5 Then Return
            If tag.Substring(0, 4) <> "AAAA" Then Return
            tag = tag.Substring(4)
            Dim y As Integer = 0
            Dim m As Integer = 0
            Dim d As Integer = 0
            s = s.Substring(i + 1).Trim
            i = s.IndexOf(" ")
            If i < 0 Then Return
            Dim tmp As String = s.Substring(0, i).Trim
            If Not IsNumeric(tmp) Then Return
            y = CInt(tmp)
            If y < 2009 Or y > 2015 Then Return
            s = s.Substring(i + 1)
            i = s.IndexOf(" ")
            If i < 0 Then Return
            tmp = s.Substring(0, i).Trim
            If Not IsNumeric(tmp) Then Return
            d = CInt(tmp)
            s = s.Substring(i + 1)
            i = s.IndexOf(" ")
            If i = 0 Then Return
            tmp = s.Substring(0, i).Trim
            If Not IsNumeric(tmp) Then Return
            m = CInt(tmp)
            s = s.Substring(i + 1)
            i = s.IndexOf(" ")
            If i < 0 Then Return
            tmp = s.Substring(0, i).Trim
            Dim jm As Integer
            If Not IsNumeric(tmp) Then Return
            jm = CInt(tmp)
            If jm < 2 Or jm > 8 Then Return
            ' CInt rounds ties to even, so 25 / 2 gives 12.
            d = CInt(d / jm)
            If d < 0 Or d > 31 Then Return
            tmp = s.Substring(i + 1)
            If Not IsNumeric(tmp) Then Return
            jm = CInt(tmp)
            If jm < 2 Or jm > 20 Then Return
            m = CInt(m / jm)
            If m < 0 Or m > 12 Then Return
            ' Built as y-m-d text; an impossible date, such as day 0 or day 31 in a 30-day month,
            ' throws and is caught below.
            lastdate = CDate(y & "-" & m & "-" & d)
        Catch ex As Exception
            tag = ""
            lastdate = Date.Now
        End Try
    End Sub
End Class
