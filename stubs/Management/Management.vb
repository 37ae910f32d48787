' Stand-in for WMI (System.Management), which Mono leaves empty. It answers the one query the
' program makes, SELECT * FROM Win32_Processor, from /proc/cpuinfo: one object per physical
' processor, whose ProcessorId is made of that processor's identification fields.
Namespace System.Management
    Public Class ManagementBaseObject
        Private ReadOnly _props As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        ''' <summary>
        ''' A property name that was never set gives Nothing here, unlike WMI, which throws a
        ''' ManagementException for a property the class does not have.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
            Get
                Dim value As Object = Nothing
                _props.TryGetValue(propertyName, value)
                Return value
            End Get
        End Property

        Friend Sub SetValue(ByVal name As String, ByVal value As Object)
            _props(name) = value
        End Sub
    End Class

    Public Class ManagementObject
        Inherits ManagementBaseObject
    End Class

    Public Class ManagementObjectCollection
        Friend ReadOnly Items As New List(Of ManagementObject)

        Public Function GetEnumerator() As ManagementObjectEnumerator
            Return New ManagementObjectEnumerator(Items)
        End Function

        Public Class ManagementObjectEnumerator
            Implements IDisposable
            Private ReadOnly _items As List(Of ManagementObject)
            Private _index As Integer = -1

            Friend Sub New(ByVal items As List(Of ManagementObject))
                _items = items
            End Sub

            Public Function MoveNext() As Boolean
                _index += 1
                Return _index < _items.Count
            End Function

            Public ReadOnly Property Current As ManagementBaseObject
                Get
                    Return _items(_index)
                End Get
            End Property

            Public Sub Dispose() Implements IDisposable.Dispose
            End Sub
        End Class
    End Class

    Public Class ManagementObjectSearcher
        Private ReadOnly _query As String

        Public Sub New(ByVal queryString As String)
            _query = queryString
        End Sub

        Public Function [Get]() As ManagementObjectCollection
            Dim result As New ManagementObjectCollection
            ' This stub throws for any query but this one, while the real searcher runs any WQL
            ' query. Only DeviceID, ProcessorId and Name are filled in, so every other
            ' Win32_Processor property reads as Nothing.
            If Not Text.RegularExpressions.Regex.IsMatch(_query, "^\s*select\s+\*\s+from\s+Win32_Processor\s*$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                Throw New ManagementException("Invalid query: " & _query)
            End If
            ' Blocks of /proc/cpuinfo are logical processors; those sharing a "physical id" are one
            ' physical processor. Without that field (as on Arm) the machine has one.
            Dim seen As New HashSet(Of String)
            For Each block In IO.File.ReadAllText("/proc/cpuinfo").Split({vbLf & vbLf}, StringSplitOptions.RemoveEmptyEntries)
                Dim f As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                For Each line In block.Split(ControlChars.Lf)
                    Dim i = line.IndexOf(":"c)
                    If i > 0 Then f(line.Substring(0, i).Trim()) = line.Substring(i + 1).Trim()
                Next
                If Not f.ContainsKey("processor") Then Continue For
                Dim physical = If(f.ContainsKey("physical id"), f("physical id"), "0")
                If Not seen.Add(physical) Then Continue For
                Dim o As New ManagementObject
                o.SetValue("DeviceID", "CPU" & physical)
                o.SetValue("ProcessorId", ProcessorId(f))
                If f.ContainsKey("model name") Then o.SetValue("Name", f("model name"))
                result.Items.Add(o)
            Next
            Return result
        End Function

        ' x86: the CPUID signature (family, model, stepping) and the vendor; Arm: implementer,
        ' variant, part and revision.
        Private Shared Function ProcessorId(ByVal f As Dictionary(Of String, String)) As String
            Dim n = Function(key As String) As Integer
                        If Not f.ContainsKey(key) Then Return 0
                        Dim v = f(key)
                        Return If(v.StartsWith("0x"), Convert.ToInt32(v.Substring(2), 16), If(IsNumeric(v), CInt(v), 0))
                    End Function
            If f.ContainsKey("cpu family") Then
                Dim family = n("cpu family"), model = n("model")
                Dim signature = (n("stepping") And &HF) Or ((model And &HF) << 4) Or ((Math.Min(family, 15) And &HF) << 8) Or (((model >> 4) And &HF) << 16) Or ((Math.Max(family - 15, 0) And &HFF) << 20)
                Dim vendor = If(f.ContainsKey("vendor_id"), f("vendor_id"), "")
                Dim vendorHash = vendor.Aggregate(0, Function(h, c) (h * 31 + AscW(c)) And &HFFFFFF)
                Return vendorHash.ToString("X8") & signature.ToString("X8")
            End If
            Return n("CPU implementer").ToString("X2") & n("CPU variant").ToString("X2") & n("CPU part").ToString("X4") & n("CPU revision").ToString("X4") & n("CPU architecture").ToString("X4")
        End Function
    End Class

    Public Class ManagementException
        Inherits Exception

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class
End Namespace
