' Machine and shell utilities: four methods read hardware identifiers through WMI (processor ID,
' MAC address of an IP-enabled adapter, volume serial, baseboard serial) and return them as
' strings. One method builds a mailto URL and hands it to the shell, one opens the Windows
' programs control panel, and SignFile reads signing settings. Every method starts with On Error
' Resume Next, so a failed query or launch does not throw; the caller gets whatever value was set
' before the failure, often an empty string.
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Management

Public Class Functions

    Function CompGetProcessorId() As String

        On Error Resume Next

        Dim query As SelectQuery = New SelectQuery("Win32_processor")
        Dim search As ManagementObjectSearcher = New ManagementObjectSearcher(query)
        Dim info As ManagementObject

        Dim ProcessorId As String = String.Empty
        ' With several processors the loop keeps the ID of the last one returned.
        For Each info In search.Get

            ProcessorId = info("processorId").ToString
        Next

        Return ProcessorId

    End Function

    Function CompGetMACAddress() As String
        On Error Resume Next
        Dim mc As ManagementClass = New ManagementClass("Win32_NetworkAdapterConfiguration")
        Dim moc As ManagementObjectCollection = mc.GetInstances()
        Dim MACAddress As String = String.Empty
        ' Takes the MAC of the first adapter whose IPEnabled is true; once found, later adapters
        ' are skipped and only the colon removal repeats, so "AA:BB:CC" becomes "AABBCC".
        For Each mo As ManagementObject In moc
            If (MACAddress.Equals(String.Empty)) Then
                If CBool(mo("IPEnabled")) Then MACAddress = mo("MacAddress").ToString()
                mo.Dispose()
            End If
            MACAddress = MACAddress.Replace(":", String.Empty)
        Next
        Return MACAddress
    End Function
    Function CompGetVolumeSerial(Optional ByVal strDriveLetter As String = "C") As String

        On Error Resume Next
        ' Only the drive letter is passed and the colon is added here, so "D" queries
        ' win32_logicaldisk.deviceid="D:".
        Dim disk As ManagementObject = New ManagementObject(String.Format("win32_logicaldisk.deviceid=""{0}:""", strDriveLetter))
        disk.Get()
        Dim VolumeSerial As String = disk("VolumeSerialNumber").ToString()
        Return VolumeSerial

    End Function
    Function CompGetMotherBoardID() As String

        On Error Resume Next

        Dim query As SelectQuery = New SelectQuery("Win32_BaseBoard")
        Dim search As ManagementObjectSearcher = New ManagementObjectSearcher(query)
        Dim info As ManagementObject

        Dim serial As String = String.Empty
        ' As with the processor query, the serial of the last board returned is the one kept.
        For Each info In search.Get

            serial = info("SerialNumber").ToString
        Next

        Return serial

    End Function

    Sub CreateMailMessage(ByRef RecipientAddress As String,
Optional ByRef CCRecipientAddress As String = Nothing, Optional ByRef Subject As String = Nothing,
Optional ByRef vBody As String = "Hi Ixvonix Software")
        On Error Resume Next
        Dim EmailBuilder As New Text.StringBuilder

        EmailBuilder.Append("mailto:" & RecipientAddress)
        ' The subject part is always added, even when Subject is Nothing; cc appears only when a
        ' CC address is given.
        EmailBuilder.Append("?subject= " & Subject)
        If Not String.IsNullOrEmpty(CCRecipientAddress) Then EmailBuilder.Append("&cc=" & CCRecipientAddress)
        EmailBuilder.Append("&body=" & vBody)

        Dim mailproc As New Process()

        'Create the mailto url

        With mailproc

            .StartInfo.FileName = EmailBuilder.ToString()
            ' Shell execution lets Windows pass the mailto URL to the registered mail handler
            ' instead of treating it as an executable path.
            .StartInfo.UseShellExecute = True
            .StartInfo.RedirectStandardOutput = False
            .Start()
            .Dispose()
        End With


    End Sub

    Function OpenAddRemovePrograms() As Boolean
        On Error Resume Next
        ' Val reads the major and minor version, "6.1.7601" as 6.1: Windows 7 or later.
        If Val(My.Computer.Info.OSVersion) >= 6.1 Then
            Shell("control.exe appwiz.cpl")

            Exit Function
        End If

    End Function

    Function SignFile(ByVal FileToSign As String) As Boolean
        On Error Resume Next
        'sign
        Dim Certificate, Description, Pvk As String
        Dim TimeStamp, Url As String

        ' Each value comes from the "Sign" section via ValraBex.Reg.GetValue and is converted with
        ' CStr, which turns Nothing into an empty string.
        Pvk = CStr(ValraBex.Reg.GetValue(True, "Sign", "Pvk", Nothing))
        Description = CStr(ValraBex.Reg.GetValue(True, "Sign", "Description", Nothing))
        Certificate = CStr(ValraBex.Reg.GetValue(True, "Sign", "Certificate", Nothing))
        TimeStamp = CStr(ValraBex.Reg.GetValue(True, "Sign", "TimeStamp", Nothing))
        Url = CStr(ValraBex.Reg.GetValue(True, "Sign", "Url", Nothing))
    End Function

    Function SplitFile(ByVal FileToSplit As String, ByVal SegSize As Long, ByVal Presets As String, ByVal SameLoc As Boolean, ByVal DestLoc As String) As Boolean
        On Error Resume Next
        'make disk segments (arhive split)
    End Function

    Function MergeFile(ByVal FileToMerge As String, ByVal SegmentName As String, ByVal SameLoc As Boolean, ByVal DestLoc As String) As Boolean

        On Error Resume Next
        'merge

    End Function


End Class
