' Keeps one process-wide record of media statistics, which ResetMediaInfos returns to empty
' values. It also drives the system mixer through winmm to read and set the volume and mute of the
' speakers line. Each public Mixer call follows the same path: mixerOpen, then GetMixerControl to
' find the control of the requested type on the speakers destination line, then SetMixerVolume to
' write a value or MixerLineData to read one, then mixerClose. Every cbStruct field is filled
' before a winmm call, and each unmanaged buffer is allocated just before the call that fills or
' reads it and freed right after.
Imports System.Runtime.InteropServices
Public Class MediaInfo

    ''' <summary>
    ''' Codes are not contiguous: 6, 7 and 14 to 19 have no member, so an integer cast to this type
    ''' can hold a value with no name.
    ''' </summary>
    Public Enum ConnectionTypes
        Ready = 1
        Status = 2
        ErrorStop = 3
        Info = 4
        ErrorExc = 5
        MessageOK = 8
        MessageExc = 9
        MessageInfo = 10
        MessageErr = 11
        Done = 12
        Cancel = 13
        Dane = 20
        VideoRenderer = 21
        WindowsMedia = 22
        InfoString = 23
    End Enum
    Public Structure MediaInfosStruct
        Dim Bitrate As Integer
        Dim BitrateMin As Integer
        Dim BitrateMax As Integer
        Dim BitrateStr As String
        Dim FrameRate As Integer
        Dim FrameCount As Integer
        Dim Other As String
        Dim Version As Byte
        Dim Samples As Long
        Dim Duration As Integer
        Dim Frequency As Integer
        Dim StereoMode As String
        Dim StereoModeVal As Short
        Dim Size As Long
        Dim TimeLength As String
        Dim FormString As String
        Dim FormatData As String
        Dim LastError As String
        Dim MediaRectangle As Drawing.Rectangle
    End Structure
    Public Shared CurrentAudioDevice As Short
    ''' <summary>
    ''' A single shared instance. Because it is a field and not a property, the With block in
    ''' ResetMediaInfos writes into the stored structure rather than into a copy.
    ''' </summary>
    Public Shared MediaInfos As MediaInfosStruct
    ''' <summary>
    ''' Numeric members become 0 through Nothing, strings become empty rather than Nothing, and
    ''' TimeLength becomes "00:00:00". Only Width and Height of MediaRectangle are cleared, so X and
    ''' Y keep their values.
    ''' </summary>
    Public Shared Sub ResetMediaInfos()
        With MediaInfos
            .Bitrate = Nothing
            .BitrateMax = Nothing
            .BitrateMin = Nothing
            .BitrateStr = ""
            .Other = ""
            .FrameRate = Nothing
            .FrameCount = Nothing
            .Samples = Nothing
            .Duration = Nothing
            .Frequency = Nothing
            .StereoMode = ""
            .StereoModeVal = Nothing
            .Size = Nothing
            .Version = Nothing
            .TimeLength = "00:00:00"
            .LastError = ""
            .FormString = ""
            .FormatData = ""
            .MediaRectangle.Width = Nothing
            .MediaRectangle.Height = Nothing
        End With
    End Sub
End Class
''' <summary>
''' Reads and sets the speaker destination line through winmm. Every public call opens mixer 0,
''' stores the handle in CurrentMixer and closes it again before it returns.
''' </summary>
Public Class Mixer
    '*** Mixer API Declarations... ***

    Private Declare Function mixerClose Lib "winmm.dll" (ByVal hmx As Integer) As Integer
    ''' <summary>
    ''' Returns 0 on success and writes the new handle into phmx; callers pass 0 for the device id,
    ''' the callback and the flags, which opens the first device by its mixer id.
    ''' </summary>
    Private Declare Function mixerOpen Lib "winmm.dll" (ByRef phmx As Integer, _
                                          <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U4)> _
                                           ByVal uMxId As Integer, _
                                           ByVal dwCallback As Integer, _
                                           ByVal dwInstance As Integer, _
                                           ByVal fdwOpen As Integer) As Integer
    ''' <summary>
    ''' Declare defaults to ANSI marshaling, which matches the A entry point and the single-byte
    ''' ByValTStr buffers in MIXERLINE.
    ''' </summary>
    Private Declare Function mixerGetLineInfo Lib "winmm.dll" Alias "mixerGetLineInfoA" (<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.I4)> _
                                       ByVal hmxobj As Integer, _
                                       ByRef pmxl As MIXERLINE, _
                                       ByVal fdwInfo As Integer) As Integer
    Private Declare Function mixerGetLineControls Lib "winmm.dll" Alias "mixerGetLineControlsA" (<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.I4)> _
                                       ByVal hmxobj As Integer, _
                                       ByRef pmxlc As MIXERLINECONTROLS, _
                                       ByVal fdwControls As Integer) As Integer
    Private Declare Function mixerSetControlDetails Lib "winmm.dll" (<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.I4)> _
                                       ByVal hmxobj As Integer, _
                                       ByRef pmxcd As MIXERCONTROLDETAILS, _
                                       ByVal fdwDetails As Integer) As Integer
    ''' <summary>
    ''' Bound by its A name directly rather than through an Alias, unlike the two line functions
    ''' above.
    ''' </summary>
    Private Declare Function mixerGetControlDetailsA Lib "winmm.dll" (<System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.I4)> _
                                       ByVal hmxobj As Integer, _
                                       ByRef pmxcd As MIXERCONTROLDETAILS, _
                                       ByVal fdwDetails As Integer) As Integer
    Private Declare Function mixerGetNumDevs Lib "winmm.dll" () As Integer


    ''' <summary>
    ''' Also passed as the flag to mixerSetControlDetails; the value flag for setting is 0 as well,
    ''' so both calls transfer a plain value.
    ''' </summary>
    Const MIXER_GETCONTROLDETAILSF_VALUE As Integer = &H0
    Const MMSYSERR_NOERROR As Integer = 0 ' /* no error */


    'Used by MIXERLINE and MIXERCONTROL types
    Const MAXPNAMELEN As Integer = 32
    Const MIXER_LONG_NAME_CHARS As Integer = 64
    Const MIXER_SHORT_NAME_CHARS As Integer = 16

    'Control classes (high 4 bits of control types)
    Const MIXERCONTROL_CT_CLASS_FADER As Integer = &H50000000
    Const MIXERCONTROL_CT_UNITS_UNSIGNED As Integer = &H30000

    Const MIXERLINE_COMPONENTTYPE_DST_FIRST As Integer = &H0
    ''' <summary>
    ''' Evaluates to 4 and is used as dwComponentType to look up the speakers destination line.
    ''' </summary>
    Const MIXERLINE_COMPONENTTYPE_DST_SPEAKERS As Integer = (MIXERLINE_COMPONENTTYPE_DST_FIRST + 4)
    ''' <summary>
    ''' FADER is &amp;H50000000 Or &amp;H30000 = &amp;H50030000, so VOLUME is &amp;H50030001, the
    ''' type that GetMixerControl asks winmm for.
    ''' </summary>
    Const MIXERCONTROL_CONTROLTYPE_FADER As Integer = (MIXERCONTROL_CT_CLASS_FADER Or _
                                                       MIXERCONTROL_CT_UNITS_UNSIGNED)
    Const MIXERCONTROL_CONTROLTYPE_VOLUME As Integer = (MIXERCONTROL_CONTROLTYPE_FADER + 1)
    Const MIXER_GETLINEINFOF_COMPONENTTYPE As Integer = &H3

    Const MIXER_GETLINECONTROLSF_ONEBYTYPE As Integer = &H2

    Const MIXERCONTROL_CONTROLTYPE_BASS As Integer = (MIXERCONTROL_CONTROLTYPE_FADER + 2)
    Const MIXERCONTROL_CONTROLTYPE_TREBLE As Integer = (MIXERCONTROL_CONTROLTYPE_FADER + 3)
    Const MIXERCONTROL_CONTROLTYPE_EQUALIZER As Integer = (MIXERCONTROL_CONTROLTYPE_FADER + 4)
    Const MIXERCONTROL_CT_CLASS_SWITCH As Integer = &H20000000
    Const MIXERCONTROL_CT_UNITS_BOOLEAN As Integer = &H10000
    ''' <summary>
    ''' BOOLEAN is &amp;H20000000 Or &amp;H10000 = &amp;H20010000, so MUTE is &amp;H20010002.
    ''' </summary>
    Const MIXERCONTROL_CONTROLTYPE_BOOLEAN As Integer = (MIXERCONTROL_CT_CLASS_SWITCH Or _
                                                        MIXERCONTROL_CT_UNITS_BOOLEAN)
    Const MIXERCONTROL_CONTROLTYPE_MUTE As Integer = (MIXERCONTROL_CONTROLTYPE_BOOLEAN + 2)

    ''' <summary>
    ''' Laid out as 108 bytes of fields plus 11 reserved Integers, so Marshal.SizeOf gives 152
    ''' (&amp;H98). MixerLineData hard-codes that same size. Strings are fixed ANSI buffers of 16
    ''' and 64 bytes, which matches the A entry points.
    ''' </summary>
    Private Structure MIXERCONTROL
        <FieldOffset(0)> Dim cbStruct As Integer
        <FieldOffset(4)> Dim dwControlID As Integer
        <FieldOffset(8)> Dim dwControlType As Integer
        <FieldOffset(12)> Dim fdwControl As Integer
        <FieldOffset(16)> Dim cMultipleItems As Integer
        <FieldOffset(20), MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=MIXER_SHORT_NAME_CHARS)> Dim szShortName As String
        <FieldOffset(36), MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=MIXER_LONG_NAME_CHARS)> Dim szName As String
        <FieldOffset(100)> Dim lMinimum As Integer
        <FieldOffset(104)> Dim lMaximum As Integer
        <FieldOffset(108), MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=10 + 1, ArraySubType:=System.Runtime.InteropServices.UnmanagedType.AsAny)> Dim reserved() As Integer
    End Structure
    ''' <summary>
    ''' dwControlID picks the control, cChannels and cbDetails give the count and size of the value
    ''' records at paDetails, and item stays 0 for a single-item control.
    ''' </summary>
    Private Structure MIXERCONTROLDETAILS
        <FieldOffset(0)> Dim cbStruct As Integer
        <FieldOffset(4)> Dim dwControlID As Integer
        <FieldOffset(8)> Dim cChannels As Integer
        <FieldOffset(12)> Dim item As Integer
        <FieldOffset(16)> Dim cbDetails As Integer
        <FieldOffset(20)> Dim paDetails As System.IntPtr
    End Structure
    ''' <summary>
    ''' One four-byte value record, used both for the volume level and for the 0 or 1 mute state.
    ''' </summary>
    Private Structure MIXERCONTROLDETAILS_UNSIGNED
        <FieldOffset(0)> Dim dwValue As Integer
    End Structure

    'http://msdn.microsoft.com/library/default.asp?url=/library/en-us/multimed/htm/_win32_mixerline_str.asp
    Private Structure MIXERLINE
        <FieldOffset(0)> Dim cbStruct As Integer
        <FieldOffset(4)> Dim dwDestination As Integer
        <FieldOffset(8)> Dim dwSource As Integer
        <FieldOffset(12)> Dim dwLineID As Integer
        <FieldOffset(16)> Dim fdwLine As Integer
        <FieldOffset(20)> Dim dwUser As Integer
        <FieldOffset(24)> Dim dwComponentType As Integer
        <FieldOffset(28)> Dim cChannels As Integer
        <FieldOffset(32)> Dim cConnections As Integer
        <FieldOffset(36)> Dim cControls As Integer
        <FieldOffset(40), MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=MIXER_SHORT_NAME_CHARS)> Dim szShortName As String
        <FieldOffset(56), MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=MIXER_LONG_NAME_CHARS)> Dim szName As String
        <FieldOffset(120)> Dim dwType As Integer
        <FieldOffset(124)> Dim dwDeviceID As Integer
        <FieldOffset(128)> Dim wMid As Integer
        <FieldOffset(132)> Dim wPid As Integer
        <FieldOffset(136)> Dim vDriverVersion As Integer
        <FieldOffset(168), MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=MAXPNAMELEN)> Dim szPname As String
    End Structure

    'http://msdn.microsoft.com/library/default.asp?url=/library/en-us/multimed/htm/_win32_mixerlinecontrols_str.asp
    Private Structure MIXERLINECONTROLS
        <FieldOffset(0)> Dim cbStruct As Integer
        <FieldOffset(4)> Dim dwLineID As Integer
        <FieldOffset(8)> Dim dwControl As Integer
        <FieldOffset(12)> Dim cControls As Integer
        <FieldOffset(16)> Dim cbmxctrl As Integer
        <FieldOffset(20)> Dim pamxctrl As System.IntPtr
    End Structure
    ''' <summary>
    ''' The private helpers take the handle as a parameter of the same name, which hides this field
    ''' inside them.
    ''' </summary>
    Public Shared CurrentMixer As Integer
    Public Shared Function GetBalance() As Integer

    End Function

    Public Shared Function SetBalance(ByVal VolumeValue As Short) As Integer


        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the raw control value in the device's own range, not a percentage, or 0 when the
    ''' mixer cannot be opened or the control is missing. Example: with lMaximum 65535, half volume
    ''' reads back as about 32767, whereas SetVolume takes 50 for it.
    ''' </summary>
    Public Shared Function GetVolume() As Integer
        On Error Resume Next
        Dim TempMixerControl As MIXERCONTROL
        ' mixerOpen returns 0 on success, so any non-zero error code counts as True here and the
        ' function returns its default 0 before anything needs closing.
        If mixerOpen(CurrentMixer, 0, 0, 0, 0) Then
            Exit Function
        End If
        ' When the speakers line or its volume control is not found, this is False and the result
        ' stays 0.
        If GetMixerControl(CurrentMixer, MIXERLINE_COMPONENTTYPE_DST_SPEAKERS, MIXERCONTROL_CONTROLTYPE_VOLUME, TempMixerControl) Then

            ' The 0 passed as component type is not used. MixerLineData always looks up the
            ' speakers line and fetches the control again into TempMixerControl.
            GetVolume = MixerLineData(CurrentMixer, 0, MIXERCONTROL_CONTROLTYPE_VOLUME, TempMixerControl)
        Else
        End If
        ' Reached on every path after a successful open, because On Error Resume Next carries
        ' execution past any failure in between.
        mixerClose(CurrentMixer)
    End Function

    Public Shared Function GetMute() As Boolean
        On Error Resume Next
        Dim TempMixerControl As MIXERCONTROL
        If mixerOpen(CurrentMixer, 0, 0, 0, 0) Then
            Exit Function
        End If
        If GetMixerControl(CurrentMixer, MIXERLINE_COMPONENTTYPE_DST_SPEAKERS, MIXERCONTROL_CONTROLTYPE_MUTE, TempMixerControl) Then
            ' The mute value is 1 or 0; negating it gives -1 or 0, which CBool maps to True or
            ' False. A failed read returns 0 and so reports not muted.
            GetMute = CBool(-MixerLineData(CurrentMixer, 0, MIXERCONTROL_CONTROLTYPE_MUTE, TempMixerControl))
        Else
        End If
        mixerClose(CurrentMixer)
    End Function
    Public Shared Sub SetVolume(ByVal Level As Integer)
        On Error Resume Next
        Dim TempMixerControl As MIXERCONTROL
        If mixerOpen(CurrentMixer, 0, 0, 0, 0) Then
            Exit Sub
        End If
        If GetMixerControl(CurrentMixer, MIXERLINE_COMPONENTTYPE_DST_SPEAKERS, MIXERCONTROL_CONTROLTYPE_VOLUME, TempMixerControl) Then
            ' Level is a percentage scaled onto 0..lMaximum. / yields a Double, which is rounded
            ' half to even when passed as an Integer. Example: lMaximum 65535 and Level 50 give
            ' 32767.5, which is sent as 32768. lMinimum plays no part.
            SetMixerVolume(CurrentMixer, TempMixerControl, TempMixerControl.lMaximum * (Level / 100))
        End If
        mixerClose(CurrentMixer)
    End Sub
    Public Shared Sub SetMute(ByVal boolMute As Boolean)
        On Error Resume Next
        Dim TempMixerControl As MIXERCONTROL

        If mixerOpen(CurrentMixer, 0, 0, 0, 0) Then
            Exit Sub
        End If
        If GetMixerControl(CurrentMixer, MIXERLINE_COMPONENTTYPE_DST_SPEAKERS, MIXERCONTROL_CONTROLTYPE_MUTE, TempMixerControl) Then
            Dim Mute As Integer
            ' Mute goes through the same value path as volume, written as 1 for muted and 0
            ' otherwise.
            If boolMute = True Then Mute = 1 Else Mute = 0
            SetMixerVolume(CurrentMixer, TempMixerControl, Mute)
        End If
        mixerClose(CurrentMixer)
    End Sub

    ''' <summary>
    ''' Looks up the line by component type, asks winmm for one control of ctrlType on it into an
    ''' unmanaged buffer, then copies that buffer into mxc and frees it. Returns True only when both
    ''' winmm calls succeed; Return Nothing in a Boolean function gives False.
    ''' </summary>
    Private Shared Function GetMixerControl(ByVal CurrentMixer As Integer, ByVal componentType As Integer, ByVal ctrlType As Integer, ByRef mxc As MIXERCONTROL) As Boolean
        On Error Resume Next
        Dim mxl As MIXERLINE
        Dim mxlc As MIXERLINECONTROLS
        Dim ControlBuffer As System.IntPtr
        Dim lRtn As Integer
        mxlc = New MIXERLINECONTROLS
        mxl = New MIXERLINE
        ' Get the speaker line
        mxl.cbStruct = Runtime.InteropServices.Marshal.SizeOf(mxl)
        mxl.dwComponentType = componentType
        ' MIXER_GETLINEINFOF_COMPONENTTYPE makes winmm find a line of the given dwComponentType
        ' and fill in the rest of mxl, including dwLineID.
        lRtn = mixerGetLineInfo(CurrentMixer, mxl, _
        MIXER_GETLINEINFOF_COMPONENTTYPE)

        If lRtn = MMSYSERR_NOERROR Then
            ' Get all the controls on this line
            mxlc.cbStruct = System.Runtime.InteropServices.Marshal.SizeOf(mxlc)
            mxlc.dwLineID = mxl.dwLineID
            mxlc.dwControl = ctrlType
            mxlc.cControls = 1
            mxlc.cbmxctrl = System.Runtime.InteropServices.Marshal.SizeOf(mxc)
            ' Allocate a buffer for the control
            ControlBuffer = System.Runtime.InteropServices.Marshal.AllocHGlobal( _
            System.Runtime.InteropServices.Marshal.SizeOf(mxc))
            ' The buffer has the marshaled size of MIXERCONTROL, the same size given in cbmxctrl,
            ' so winmm has room for exactly one control.
            mxlc.pamxctrl = ControlBuffer
            ' Get the control
            mxc.cbStruct = System.Runtime.InteropServices.Marshal.SizeOf(mxc)
            ' The cbStruct set just above changes only the managed mxc. winmm writes into
            ' ControlBuffer, and the copy that follows replaces mxc as a whole.
            lRtn = mixerGetLineControls(CurrentMixer, mxlc, MIXER_GETLINECONTROLSF_ONEBYTYPE)

            If lRtn = MMSYSERR_NOERROR Then
                ' Copy the control into the destination structure
                mxc = Runtime.InteropServices.Marshal.PtrToStructure(mxlc.pamxctrl, GetType(MIXERCONTROL))
                System.Runtime.InteropServices.Marshal.FreeHGlobal(ControlBuffer)
                Return True
            End If
            ' The failure branch frees the buffer too, so the allocation is released whether or
            ' not the lookup succeeded.
            System.Runtime.InteropServices.Marshal.FreeHGlobal(ControlBuffer)
            Return Nothing
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Sends one value record for mxc's control through mixerSetControlDetails and returns True on
    ''' success and False otherwise; SetVolume and SetMute do not use the result.
    ''' </summary>
    Private Shared Function SetMixerVolume(ByVal CurrentMixer As Integer, ByVal mxc As MIXERCONTROL, ByVal Volume As Integer) As Boolean
        On Error Resume Next
        ' Declare the struct
        Dim mxcd As MIXERCONTROLDETAILS
        Dim lplChannelVolume As System.IntPtr
        Dim lRtn As Integer
        Dim sndvolume As MIXERCONTROLDETAILS_UNSIGNED

        ' With item 0 and cChannels 1, a single value record is sent for the control.
        mxcd.item = 0
        mxcd.dwControlID = mxc.dwControlID ' the Control ID of the output volume.
        mxcd.cbStruct = System.Runtime.InteropServices.Marshal.SizeOf(mxcd)
        mxcd.cbDetails = System.Runtime.InteropServices.Marshal.SizeOf(sndvolume)
        ' Allocate a buffer for the control value buffer
        lplChannelVolume = System.Runtime.InteropServices.Marshal.AllocHGlobal( _
        System.Runtime.InteropServices.Marshal.SizeOf(sndvolume))
        mxcd.paDetails = lplChannelVolume
        mxcd.cChannels = 1
        ' Copy the data into the control value buffer
        sndvolume.dwValue = Volume
        ' fDeleteOld is False because the freshly allocated buffer holds no earlier structure to
        ' release.
        System.Runtime.InteropServices.Marshal.StructureToPtr(sndvolume, lplChannelVolume, False)
        ' Set the control value
        lRtn = mixerSetControlDetails(CurrentMixer, mxcd, MIXER_GETCONTROLDETAILSF_VALUE)
        ' Free the buffer
        System.Runtime.InteropServices.Marshal.FreeHGlobal(lplChannelVolume)
        If lRtn = MMSYSERR_NOERROR Then
            SetMixerVolume = True
        Else
            SetMixerVolume = Nothing
        End If
    End Function

    ''' <summary>
    ''' Reads the current value of ctrlType on the speakers line and overwrites mxc with the control
    ''' it finds. Returns the first channel's DWORD, or 0 if the line lookup or the read fails.
    ''' </summary>
    Private Shared Function MixerLineData(ByVal CurrentMixer As Integer, ByVal componentType As Integer, ByVal ctrlType As Integer, ByRef mxc As MIXERCONTROL) As Integer
        On Error Resume Next
        Dim cbDetailsSize As Integer, lRtn As Integer, mxlc As MIXERLINECONTROLS, cbmxctrlSize As Integer, mxl As MIXERLINE
        Dim lplChannelVolume As System.IntPtr, cbStructSize As Integer, mxcd As MIXERCONTROLDETAILS, cVolume As MIXERCONTROLDETAILS_UNSIGNED
        mxlc = New MIXERLINECONTROLS
        mxl = New MIXERLINE
        mxcd = New MIXERCONTROLDETAILS
        cVolume = New MIXERCONTROLDETAILS_UNSIGNED
        mxl.cbStruct = System.Runtime.InteropServices.Marshal.SizeOf(mxl)
        mxl.dwComponentType = MIXERLINE_COMPONENTTYPE_DST_SPEAKERS
        lRtn = mixerGetLineInfo(CurrentMixer, mxl, MIXER_GETLINEINFOF_COMPONENTTYPE)
        If lRtn = MMSYSERR_NOERROR Then
            ' Make a buffer for the pamxctrl.
            cbmxctrlSize = &H98
            cbStructSize = System.Runtime.InteropServices.Marshal.SizeOf(GetType(MIXERCONTROL))
            ' Allocated with AllocCoTaskMem, so both branches below release it with the matching
            ' FreeCoTaskMem.
            mxlc.pamxctrl = System.Runtime.InteropServices.Marshal.AllocCoTaskMem(cbmxctrlSize)
            ' Get the info.
            mxlc.cbStruct = System.Runtime.InteropServices.Marshal.SizeOf(mxlc)
            mxlc.dwLineID = mxl.dwLineID
            mxlc.dwControl = ctrlType
            mxlc.cControls = 1
            mxlc.cbmxctrl = cbmxctrlSize
            ' Sets the size on the managed mxc only; winmm fills the unmanaged buffer, which is
            ' then copied over mxc.
            mxc.cbStruct = cbmxctrlSize
            lRtn = mixerGetLineControls(CurrentMixer, mxlc, MIXER_GETLINECONTROLSF_ONEBYTYPE)
            If lRtn = MMSYSERR_NOERROR Then
                mxc = System.Runtime.InteropServices.Marshal.PtrToStructure(mxlc.pamxctrl, GetType(MIXERCONTROL))
                System.Runtime.InteropServices.Marshal.FreeCoTaskMem(mxlc.pamxctrl)
            Else
                ' Failiure.
                ' Deallocate the unmanaged memory held by mxlc
                System.Runtime.InteropServices.Marshal.FreeCoTaskMem(mxlc.pamxctrl)
                ' After this failure the method still goes on to read the value using the mxc the
                ' caller passed in, so the result set here is replaced by what that read returns.
                MixerLineData = 0
            End If

            ' Get the memory size of the volume data.
            cbDetailsSize = System.Runtime.InteropServices.Marshal.SizeOf(GetType(MIXERCONTROLDETAILS))
            ' Make a buffer for the details data.
            cbStructSize = System.Runtime.InteropServices.Marshal.SizeOf(GetType(MIXERCONTROLDETAILS_UNSIGNED))
            ' Get the info.
            mxcd.cbStruct = cbDetailsSize
            ' dwControlID comes from the control just fetched or, when that fetch failed, from the
            ' caller's mxc.
            mxcd.dwControlID = mxc.dwControlID
            mxcd.paDetails = System.Runtime.InteropServices.Marshal.AllocCoTaskMem(cbStructSize)
            mxcd.cChannels = 1
            mxcd.item = 0
            mxcd.cbDetails = cbStructSize
            lRtn = mixerGetControlDetailsA(CurrentMixer, mxcd, MIXER_GETCONTROLDETAILSF_VALUE)
            ' If the read fails, cVolume keeps its New value with dwValue 0, so the method returns
            ' 0.
            If lRtn = MMSYSERR_NOERROR Then cVolume = System.Runtime.InteropServices.Marshal.PtrToStructure(mxcd.paDetails, GetType(MIXERCONTROLDETAILS_UNSIGNED))
            System.Runtime.InteropServices.Marshal.FreeCoTaskMem(mxcd.paDetails)
            MixerLineData = cVolume.dwValue
        Else
        End If
    End Function

End Class
