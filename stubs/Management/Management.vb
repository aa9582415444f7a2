' Stand-in for Windows Management Instrumentation (System.Management), which this machine lacks. It answers the two queries
' that ErrorReporter makes from this machine: Win32_Processor from /proc/cpuinfo, Win32_BIOS from /sys/class/dmi/id.
' A value the machine does not show is absent (Nothing).
Imports System.IO

Namespace System.Management

    Public Class ManagementObjectSearcher

        Private ReadOnly _className As String

        ' "SELECT ... FROM class": the class after FROM picks what is read.
        Public Sub New(ByVal query As String)
            Dim words() As String = query.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
            _className = words(Array.FindIndex(words, Function(word) word.Equals("FROM", StringComparison.OrdinalIgnoreCase)) + 1).ToLowerInvariant()
        End Sub

        Public Function [Get]() As List(Of ManagementObject)
            Dim found As New List(Of ManagementObject)
            Select Case _className
                Case "win32_processor"
                    ' One object per processor block of /proc/cpuinfo; its id from the fields that identify the processor.
                    For Each block As String In ReadText("/proc/cpuinfo").Replace(vbCr, "").Split({vbLf & vbLf}, StringSplitOptions.RemoveEmptyEntries)
                        Dim fields As New Dictionary(Of String, String)
                        For Each line As String In block.Split(CChar(vbLf))
                            Dim colon As Integer = line.IndexOf(":"c)
                            If colon > 0 Then fields(line.Substring(0, colon).Trim()) = line.Substring(colon + 1).Trim()
                        Next
                        Dim processor As New ManagementObject
                        Dim idParts As New List(Of String)
                        For Each name As String In {"vendor_id", "cpu family", "model", "stepping", "CPU implementer", "CPU architecture", "CPU variant", "CPU part", "CPU revision"}
                            If fields.ContainsKey(name) Then idParts.Add(fields(name))
                        Next
                        If idParts.Count > 0 Then processor.Values("ProcessorId") = String.Join("-", idParts)
                        found.Add(processor)
                    Next
                Case "win32_bios"
                    Dim bios As New ManagementObject
                    bios.Values("Manufacturer") = ReadValue("/sys/class/dmi/id/bios_vendor")
                    bios.Values("SerialNumber") = ReadValue("/sys/class/dmi/id/product_serial")
                    found.Add(bios)
            End Select
            Return found
        End Function

        Private Shared Function ReadText(ByVal path As String) As String
            Try
                Return File.ReadAllText(path)
            Catch ex As Exception
                Return ""
            End Try
        End Function

        Private Shared Function ReadValue(ByVal path As String) As Object
            Dim text As String = ReadText(path).Trim()
            Return If(text = "", Nothing, text)
        End Function

    End Class

    Public Class ManagementObject

        Friend ReadOnly Values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
            Get
                Dim value As Object = Nothing
                Values.TryGetValue(propertyName, value)
                Return value
            End Get
        End Property

    End Class

End Namespace
