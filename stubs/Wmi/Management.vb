' Stand-in for the part of WMI (System.Management) that Form1 calls, which Mono does not implement:
' Win32_NetworkAdapterConfiguration and Win32_Processor objects read off this machine.
Imports System.IO
Imports System.Net.NetworkInformation
Imports System.Text.RegularExpressions

Namespace System.Management

    Public Class ManagementObject
        Friend ReadOnly Properties As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
            Get
                ' A property the stub never filled throws KeyNotFoundException here, whereas real
                ' WMI throws ManagementException.
                Return Properties(propertyName)
            End Get
        End Property

        Public Sub Dispose()
        End Sub
    End Class

    Public Class ManagementObjectCollection
        Inherits List(Of ManagementObject)

        ' The instances of a WMI class on this machine.
        Friend Sub New(ByVal className As String)
            ' Any other class name gives an empty collection here; real WMI reports an invalid
            ' class.
            If className.Equals("Win32_NetworkAdapterConfiguration", StringComparison.OrdinalIgnoreCase) Then
                For Each nic As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
                    Dim adapter As New ManagementObject
                    adapter.Properties("IPEnabled") = nic.OperationalStatus = OperationalStatus.Up AndAlso nic.NetworkInterfaceType <> NetworkInterfaceType.Loopback AndAlso nic.GetIPProperties().UnicastAddresses.Count > 0
                    adapter.Properties("MacAddress") = String.Join(":", nic.GetPhysicalAddress().GetAddressBytes().Select(Function(b) b.ToString("X2")))
                    Add(adapter)
                Next
            ElseIf className.Equals("Win32_Processor", StringComparison.OrdinalIgnoreCase) Then
                For Each block As String In File.ReadAllText("/proc/cpuinfo").Split({vbLf & vbLf}, StringSplitOptions.RemoveEmptyEntries)
                    Dim processor As New ManagementObject
                    processor.Properties("ProcessorId") = ProcessorId(block)
                    Add(processor)
                Next
            End If
        End Sub

        ' CPUID leaf 1 as WMI gives it: the feature bits (EDX) then the signature (EAX), in hex.
        Private Shared Function ProcessorId(ByVal cpuinfo As String) As String
            Dim fields As New Dictionary(Of String, String)
            For Each line As String In cpuinfo.Split(CChar(vbLf))
                If line.Contains(":") Then fields(line.Split(":"c)(0).Trim()) = line.Substring(line.IndexOf(":"c) + 1).Trim()
            Next
            Dim edxFlags() As String = {"fpu", "vme", "de", "pse", "tsc", "msr", "pae", "mce", "cx8", "apic", "", "sep", "mtrr", "pge", "mca", "cmov", "pat", "pse36", "pn", "clflush", "", "dts", "acpi", "mmx", "fxsr", "sse", "sse2", "ss", "ht", "tm", "ia64", "pbe"}
            Dim flags() As String = fields("flags").Split(" "c)
            Dim edx As UInteger = 0
            For bit As Integer = 0 To 31
                If edxFlags(bit) <> "" AndAlso flags.Contains(edxFlags(bit)) Then edx = edx Or (1UI << bit)
            Next
            Dim family As Integer = CInt(fields("cpu family")), model As Integer = CInt(fields("model"))
            Dim eax As Integer = CInt(fields("stepping")) Or ((model And 15) << 4) Or (Math.Min(family, 15) << 8) Or ((model >> 4) << 16) Or (Math.Max(family - 15, 0) << 20)
            Return edx.ToString("X8") & eax.ToString("X8")
        End Function
    End Class

    Public Class ManagementClass
        Private ReadOnly ClassName As String

        Public Sub New(ByVal path As String)
            ClassName = path
        End Sub

        Public Function GetInstances() As ManagementObjectCollection
            Return New ManagementObjectCollection(ClassName)
        End Function
    End Class

    Public Class ManagementObjectSearcher
        Private ReadOnly Query As String

        Public Sub New(ByVal queryString As String)
            Query = queryString
        End Sub

        ' The instances of the class that the query selects from.
        Public Function [Get]() As ManagementObjectCollection
            ' Only the class name after FROM is used, so any WHERE condition is ignored and every
            ' instance is returned, unlike real WMI.
            Return New ManagementObjectCollection(Regex.Match(Query, "\bfrom\s+(\w+)", RegexOptions.IgnoreCase).Groups(1).Value)
        End Function

        Public Sub Dispose()
        End Sub
    End Class

End Namespace
