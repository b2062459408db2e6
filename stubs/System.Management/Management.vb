' Stand-in for System.Management (WMI), whose Mono build throws NotImplementedException. Only the
' members and the four WMI classes that GaltaRel's Functions asks for, answered from this
' machine's own data: Win32_Processor from /proc/cpuinfo, Win32_NetworkAdapterConfiguration from
' /sys/class/net, Win32_LogicalDisk (C: is the root file system) from statvfs, Win32_BaseBoard
' from /sys/class/dmi/id.
Imports System.IO
Imports System.Runtime.InteropServices

Namespace System.Management

    Public Class ManagementException
        Inherits Exception

        Public Sub New(ByVal Message As String)
            MyBase.New(Message)
        End Sub
    End Class

    Public Class SelectQuery
        Public Sub New(ByVal ClassName As String)
            Me.ClassName = ClassName
        End Sub

        Public ReadOnly Property ClassName As String
    End Class

    Public Class ManagementObjectCollection
        Implements IEnumerable(Of ManagementObject)

        Private ReadOnly Items As List(Of ManagementObject)

        Friend Sub New(ByVal Items As List(Of ManagementObject))
            Me.Items = Items
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of ManagementObject) Implements IEnumerable(Of ManagementObject).GetEnumerator
            Return Items.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator()
        End Function
    End Class

    Public Class ManagementObjectSearcher
        Private ReadOnly Query As SelectQuery

        Public Sub New(ByVal Query As SelectQuery)
            Me.Query = Query
        End Sub

        Public Function [Get]() As ManagementObjectCollection
            ' Any class name other than the four that Machine.Instances answers gives an empty
            ' collection here, while WMI throws a ManagementException for an invalid class.
            Return New ManagementObjectCollection(Machine.Instances(Query.ClassName))
        End Function
    End Class

    Public Class ManagementObject
        Implements IDisposable

        Protected ReadOnly Path As String
        Private Properties As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        ''' <summary>A class name, or one instance as Class.Key="Value".</summary>
        Public Sub New(ByVal Path As String)
            Me.Path = Path
        End Sub

        Friend Sub New(ByVal Properties As Dictionary(Of String, Object))
            Me.Properties = Properties
        End Sub

        Default Public ReadOnly Property Item(ByVal PropertyName As String) As Object
            Get
                If Not Properties.ContainsKey(PropertyName) Then Throw New ManagementException("Not found")
                Return Properties(PropertyName)
            End Get
        End Property

        ''' <summary>Loads the instance the path names; throws when there is none.</summary>
        Public Sub [Get]()
            Dim Dot As Integer = Path.IndexOf("."c), EqualSign As Integer = Path.IndexOf("="c)
            If Dot < 0 OrElse EqualSign < Dot Then Throw New ManagementException("Invalid object path")
            Dim Key As String = Path.Substring(Dot + 1, EqualSign - Dot - 1)
            Dim Value As String = Path.Substring(EqualSign + 1).Trim(""""c)
            For Each Instance As ManagementObject In Machine.Instances(Path.Substring(0, Dot))
                If String.Equals(CStr(Instance(Key)), Value, StringComparison.OrdinalIgnoreCase) Then
                    Properties = Instance.Properties
                    Return
                End If
            Next
            Throw New ManagementException("Not found")
        End Sub

        ''' <summary>
        ''' Releases nothing here, while the library's Dispose frees the underlying WMI object.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class ManagementClass
        Inherits ManagementObject

        Public Sub New(ByVal Path As String)
            MyBase.New(Path)
        End Sub

        Public Function GetInstances() As ManagementObjectCollection
            Return New ManagementObjectCollection(Machine.Instances(Path))
        End Function
    End Class

    ''' <summary>The instances of a WMI class, read from this machine.</summary>
    Friend Module Machine

        <DllImport("libc", EntryPoint:="statvfs")>
        Private Function StatVfs(ByVal Path As String, <Out()> ByVal Buffer As Long()) As Integer
        End Function

        Private Function Instance(ParamArray NamesAndValues() As Object) As ManagementObject
            Dim Properties As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            For i As Integer = 0 To NamesAndValues.Length - 1 Step 2
                Properties(CStr(NamesAndValues(i))) = NamesAndValues(i + 1)
            Next
            Return New ManagementObject(Properties)
        End Function

        Friend Function Instances(ByVal ClassName As String) As List(Of ManagementObject)
            Dim Found As New List(Of ManagementObject)
            Select Case ClassName.ToLowerInvariant()
                Case "win32_processor"
                    For Each Cpu As Dictionary(Of String, String) In Processors()
                        Found.Add(Instance("ProcessorId", ProcessorId(Cpu)))
                    Next
                Case "win32_networkadapterconfiguration"
                    Dim Adapters = From Dir In Directory.GetDirectories("/sys/class/net")
                                   Where File.ReadAllText(Dir & "/type").Trim() <> "772"
                                   Order By CInt(File.ReadAllText(Dir & "/ifindex"))
                    For Each Adapter As String In Adapters
                        Dim Flags As Integer = Convert.ToInt32(File.ReadAllText(Adapter & "/flags").Trim(), 16)
                        Found.Add(Instance("IPEnabled", (Flags And 1) <> 0,
                                           "MacAddress", File.ReadAllText(Adapter & "/address").Trim().ToUpperInvariant()))
                    Next
                Case "win32_logicaldisk"
                    Dim Buffer(15) As Long
                    If StatVfs("/", Buffer) = 0 Then
                        Found.Add(Instance("DeviceID", "C:", "VolumeSerialNumber", (Buffer(8) And &HFFFFFFFFL).ToString("X8")))
                    End If
                Case "win32_baseboard"
                    If File.Exists("/sys/class/dmi/id/board_serial") Then
                        Found.Add(Instance("SerialNumber", File.ReadAllText("/sys/class/dmi/id/board_serial").Trim()))
                    End If
            End Select
            Return Found
        End Function

        ''' <summary>The first logical CPU's fields of each physical processor in /proc/cpuinfo.</summary>
        Private Function Processors() As List(Of Dictionary(Of String, String))
            Dim Result As New List(Of Dictionary(Of String, String))
            Dim Seen As New HashSet(Of String)
            Dim Current As New Dictionary(Of String, String)
            For Each Line As String In File.ReadAllLines("/proc/cpuinfo").Concat({""})
                If Line.Contains(":") Then
                    Current(Line.Substring(0, Line.IndexOf(":"c)).Trim()) = Line.Substring(Line.IndexOf(":"c) + 1).Trim()
                ElseIf Current.Count > 0 Then
                    If Seen.Add(If(Current.ContainsKey("physical id"), Current("physical id"), "0")) Then Result.Add(Current)
                    Current = New Dictionary(Of String, String)
                End If
            Next
            Return Result
        End Function

        ''' <summary>
        ''' As Windows gives it: CPUID leaf 1's feature bits (EDX) then its signature (EAX), each as
        ''' eight hex digits, rebuilt from the family, model, stepping and flags the kernel reports.
        ''' </summary>
        Private Function ProcessorId(ByVal Cpu As Dictionary(Of String, String)) As String
            Dim EdxFlags() As String = {"fpu", "vme", "de", "pse", "tsc", "msr", "pae", "mce", "cx8", "apic", "", "sep", "mtrr",
                "pge", "mca", "cmov", "pat", "pse36", "pn", "clflush", "", "dts", "acpi", "mmx", "fxsr", "sse", "sse2", "ss", "ht",
                "tm", "ia64", "pbe"}
            Dim Flags As New HashSet(Of String)(If(Cpu.ContainsKey("flags"), Cpu("flags"), "").Split(" "c))
            Dim Edx As Long = 0
            For Bit As Integer = 0 To 31
                If Flags.Contains(EdxFlags(Bit)) Then Edx = Edx Or (1L << Bit)
            Next
            Dim Family As Integer = CInt(Cpu("cpu family")), Model As Integer = CInt(Cpu("model")), Stepping As Integer = CInt(Cpu("stepping"))
            Dim Eax As Long = Stepping Or ((Model And &HF) << 4) Or (Math.Min(Family, 15) << 8) Or ((Model >> 4) << 16) Or (Math.Max(Family - 15, 0) << 20)
            Return Edx.ToString("X8") & Eax.ToString("X8")
        End Function

    End Module

End Namespace
