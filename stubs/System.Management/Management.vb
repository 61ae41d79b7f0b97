' Stand-in for System.Management (WMI), written from the calls in frmRegister: the two classes
' it asks for, Win32_DiskDrive and Win32_Processor, answered from /sys/block and /proc/cpuinfo.
Imports System.Collections
Imports System.Collections.Generic
Imports System.IO

Namespace System.Management

    Public Class ManagementClass
        Private ReadOnly className As String

        Public Sub New(ByVal path As String)
            className = path
        End Sub

        Public Function GetInstances() As ManagementObjectCollection
            Dim list As New List(Of ManagementObject)
            Select Case className.ToUpperInvariant()
                Case "WIN32_DISKDRIVE"
                    AddDiskDrives(list)
                Case "WIN32_PROCESSOR"
                    AddProcessors(list)
            End Select
            Return New ManagementObjectCollection(list)
        End Function

        Private Shared Sub AddDiskDrives(ByVal list As List(Of ManagementObject))
            If Not Directory.Exists("/sys/block") Then Return
            For Each dir As String In Directory.GetDirectories("/sys/block")
                Dim name As String = Path.GetFileName(dir)
                ' Loop, RAM and optical devices have no place among the disk drives.
                If Not Directory.Exists(dir & "/device") OrElse name.StartsWith("sr") Then Continue For
                Dim obj As New ManagementObject()
                ' Windows reports each drive's own interface type here (IDE, SCSI, USB and
                ' others). This stub gives USB for every removable block device and IDE for every
                ' other.
                obj.Properties("InterfaceType") = If(ReadValue(dir & "/removable") = "1", "USB", "IDE")
                obj.Properties("Model") = ReadValue(dir & "/device/model")
                Dim serial As String = ReadValue(dir & "/serial")
                If serial = "" Then serial = ReadValue(dir & "/device/serial")
                ' Where a device exposes no serial, this stub falls back to the machine id, so all
                ' such drives share one value. Windows reports each drive's own serial instead.
                If serial = "" Then serial = ReadValue("/etc/machine-id")
                obj.Properties("SerialNumber") = serial
                list.Add(obj)
            Next
        End Sub

        Private Shared Sub AddProcessors(ByVal list As List(Of ManagementObject))
            Dim info As New Dictionary(Of String, String)
            If File.Exists("/proc/cpuinfo") Then
                For Each line As String In File.ReadAllLines("/proc/cpuinfo")
                    Dim i As Integer = line.IndexOf(":"c)
                    If i < 0 Then
                        If info.Count > 0 Then Exit For
                        Continue For
                    End If
                    Dim key As String = line.Substring(0, i).Trim()
                    If Not info.ContainsKey(key) Then info(key) = line.Substring(i + 1).Trim()
                Next
            End If
            Dim obj As New ManagementObject()
            obj.Properties("Name") = Value(info, "model name")
            obj.Properties("ProcessorId") = ProcessorId(info)
            list.Add(obj)
        End Sub

        ' WMI gives the CPUID leaf 1 feature bits (EDX) and signature (EAX) in hex.
        Private Shared Function ProcessorId(ByVal info As Dictionary(Of String, String)) As String
            If info.ContainsKey("Serial") Then Return info("Serial")
            If Not info.ContainsKey("cpu family") Then Return ReadValue("/etc/machine-id")
            Dim family As Integer = CInt(Val(Value(info, "cpu family")))
            Dim model As Integer = CInt(Val(Value(info, "model")))
            Dim stepping As Integer = CInt(Val(Value(info, "stepping")))
            Dim eax As Integer = stepping Or ((model And &HF) << 4) Or ((model >> 4) << 16)
            If family > 15 Then
                eax = eax Or (15 << 8) Or ((family - 15) << 20)
            Else
                eax = eax Or (family << 8)
            End If
            Dim bits() As String = {"fpu", "vme", "de", "pse", "tsc", "msr", "pae", "mce", "cx8", "apic", "", "sep", "mtrr", "pge", "mca", "cmov",
                                    "pat", "pse36", "pn", "clflush", "", "dts", "acpi", "mmx", "fxsr", "sse", "sse2", "ss", "ht", "tm", "ia64", "pbe"}
            Dim flags As New List(Of String)(Value(info, "flags").Split(" "c))
            Dim edx As UInteger = 0
            For i As Integer = 0 To 31
                If bits(i) <> "" AndAlso flags.Contains(bits(i)) Then edx = edx Or (1UI << i)
            Next
            Return edx.ToString("X8") & eax.ToString("X8")
        End Function

        Private Shared Function Value(ByVal info As Dictionary(Of String, String), ByVal key As String) As String
            If info.ContainsKey(key) Then Return info(key)
            Return ""
        End Function

        Private Shared Function ReadValue(ByVal file As String) As String
            Try
                If IO.File.Exists(file) Then Return IO.File.ReadAllText(file).Trim()
            Catch ex As Exception
            End Try
            Return ""
        End Function
    End Class

    Public Class ManagementObjectCollection
        Implements IEnumerable

        Private ReadOnly items As List(Of ManagementObject)

        Friend Sub New(ByVal items As List(Of ManagementObject))
            Me.items = items
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return items.GetEnumerator()
        End Function
    End Class

    Public Class ManagementObject
        Friend ReadOnly Properties As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
            Get
                ' A property name that was never set gives Nothing in this stub, unlike
                ' System.Management, whose indexer throws a ManagementException.
                If Properties.ContainsKey(propertyName) Then Return Properties(propertyName)
                Return Nothing
            End Get
        End Property
    End Class

End Namespace
