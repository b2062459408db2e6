' Stand-in for DirectShowLib, the .NET wrapper of Windows DirectShow (not served by NuGet, and
' there is no DirectShow here). Only the members IxraVik uses. A renderer is not rebuilt: the
' filter graph renders nothing, but refuses a missing or unknown file, takes the duration from the
' file's header (WAV, AVI, Ogg Vorbis), and keeps its state, position, rate, volume and balance.
Imports System.IO

Namespace DirectShowLib

    Public Interface IGraphBuilder
        Function RenderFile(ByVal lpcwstrFile As String, ByVal lpcwstrPlayList As String) As Integer
    End Interface

    Public Interface IMediaControl
        Function Run() As Integer
        Function Pause() As Integer
        Function [Stop]() As Integer
    End Interface

    Public Interface IBasicAudio
        Function put_Volume(ByVal lVolume As Integer) As Integer
        Function get_Volume(ByRef plVolume As Integer) As Integer
        Function put_Balance(ByVal lBalance As Integer) As Integer
        Function get_Balance(ByRef plBalance As Integer) As Integer
    End Interface

    Public Interface IMediaSeeking
        Function SetTimeFormat(ByVal pFormat As Guid) As Integer
        Function SetPositions(ByVal pCurrent As DsLong, ByVal dwCurrentFlags As AMSeekingSeekingFlags, ByVal pStop As DsLong, ByVal dwStopFlags As AMSeekingSeekingFlags) As Integer
    End Interface

    Public Interface IMediaPosition
        Function get_Duration(ByRef plength As Double) As Integer
        Function put_CurrentPosition(ByVal llTime As Double) As Integer
        Function get_CurrentPosition(ByRef pllTime As Double) As Integer
        Function put_Rate(ByVal dRate As Double) As Integer
        Function get_Rate(ByRef pdRate As Double) As Integer
    End Interface

    ''' <summary>
    ''' Declares no members, unlike DirectShow's IAMDirectSound, which has methods for getting the
    ''' DirectSound objects and for setting the focus window.
    ''' </summary>
    Public Interface IAMDirectSound
    End Interface

    <Flags()>
    Public Enum AMSeekingSeekingFlags
        NoPositioning = 0
        AbsolutePositioning = 1
        RelativePositioning = 2
    End Enum

    Public NotInheritable Class TimeFormat
        ''' <summary>Reference time: units of 100 nanoseconds.</summary>
        Public Shared ReadOnly MediaTime As New Guid("7b785574-8c82-11cf-bc0c-00aa00ac74f6")
    End Class

    Public NotInheritable Class FilterCategory
        Public Shared ReadOnly AudioRendererCategory As New Guid("e0f158e1-cb04-11d0-bd4e-00a0c911ce86")
    End Class

    Public Class DsLong
        Private ReadOnly Value As Long

        Public Sub New(ByVal Value As Long)
            Me.Value = Value
        End Sub

        Public Function ToInt64() As Long
            Return Value
        End Function
    End Class

    ''' <summary>There are no capture or render devices on this machine.</summary>
    Public Class DsDevice
        ''' <summary>
        ''' Returns an empty array for every category, where DirectShowLib enumerates the system's
        ''' devices of that category.
        ''' </summary>
        Public Shared Function GetDevicesOfCat(ByVal FilterCategory As Guid) As DsDevice()
            Return New DsDevice() {}
        End Function
    End Class

    Public NotInheritable Class DsError
        Friend Const E_FileNotFound As Integer = &H80070002
        Friend Const E_InvalidArg As Integer = &H80070057
        Friend Const E_Unexpected As Integer = &H8000FFFF
        Friend Const VFW_E_UnsupportedStream As Integer = &H80040265

        Public Shared Function GetErrorText(ByVal hr As Integer) As String
            Select Case hr
                Case E_FileNotFound : Return "The system cannot find the file specified."
                Case E_InvalidArg : Return "An invalid parameter was passed to the filter graph."
                Case E_Unexpected : Return "No file has been rendered in this filter graph."
                Case VFW_E_UnsupportedStream : Return "The file's format is not supported: no filter can render it."
                Case Else : Return "Unknown error 0x" & hr.ToString("X8") & "."
            End Select
        End Function
    End Class

    Public Class FilterGraph
        Implements IGraphBuilder, IMediaControl, IBasicAudio, IMediaSeeking, IMediaPosition

        Private Enum GraphState
            Stopped
            Paused
            Running
        End Enum

        Private Rendered As Boolean
        Private Duration As Double
        Private State As GraphState
        Private Rate As Double = 1.0
        Private Volume As Integer
        Private Balance As Integer
        ''' <summary>Position in seconds when the clock last started or stopped.</summary>
        Private Position As Double
        Private ReadOnly Clock As New Diagnostics.Stopwatch

        Public Function RenderFile(ByVal lpcwstrFile As String, ByVal lpcwstrPlayList As String) As Integer Implements IGraphBuilder.RenderFile
            If Not File.Exists(lpcwstrFile) Then Return DsError.E_FileNotFound
            Dim Seconds As Double = MediaFile.DurationInSeconds(lpcwstrFile)
            If Seconds < 0 Then Return DsError.VFW_E_UnsupportedStream
            Duration = Seconds
            Rendered = True
            Return 0
        End Function

        Private Function CurrentPosition() As Double
            Return Math.Min(Duration, Position + Clock.Elapsed.TotalSeconds * Rate)
        End Function

        Private Function ChangeState(ByVal NewState As GraphState) As Integer
            If Not Rendered Then Return DsError.E_Unexpected
            Position = CurrentPosition()
            Clock.Reset()
            If NewState = GraphState.Running Then Clock.Start()
            If NewState = GraphState.Stopped Then Position = 0
            State = NewState
            Return 0
        End Function

        Public Function Run() As Integer Implements IMediaControl.Run
            Return ChangeState(GraphState.Running)
        End Function

        Public Function Pause() As Integer Implements IMediaControl.Pause
            Return ChangeState(GraphState.Paused)
        End Function

        Public Function [Stop]() As Integer Implements IMediaControl.Stop
            Return ChangeState(GraphState.Stopped)
        End Function

        ''' <summary>Hundredths of a decibel, from -10000 (silence) to 0 (full).</summary>
        Public Function put_Volume(ByVal lVolume As Integer) As Integer Implements IBasicAudio.put_Volume
            If lVolume < -10000 OrElse lVolume > 0 Then Return DsError.E_InvalidArg
            Volume = lVolume
            Return 0
        End Function

        Public Function get_Volume(ByRef plVolume As Integer) As Integer Implements IBasicAudio.get_Volume
            plVolume = Volume
            Return 0
        End Function

        ''' <summary>From -10000 (left only) to 10000 (right only).</summary>
        Public Function put_Balance(ByVal lBalance As Integer) As Integer Implements IBasicAudio.put_Balance
            If lBalance < -10000 OrElse lBalance > 10000 Then Return DsError.E_InvalidArg
            Balance = lBalance
            Return 0
        End Function

        Public Function get_Balance(ByRef plBalance As Integer) As Integer Implements IBasicAudio.get_Balance
            plBalance = Balance
            Return 0
        End Function

        Public Function SetTimeFormat(ByVal pFormat As Guid) As Integer Implements IMediaSeeking.SetTimeFormat
            Return If(pFormat = TimeFormat.MediaTime, 0, DsError.E_InvalidArg)
        End Function

        ''' <summary>Positions are in the media time format, units of 100 ns.</summary>
        Public Function SetPositions(ByVal pCurrent As DsLong, ByVal dwCurrentFlags As AMSeekingSeekingFlags, ByVal pStop As DsLong, ByVal dwStopFlags As AMSeekingSeekingFlags) As Integer Implements IMediaSeeking.SetPositions
            ' pStop and dwStopFlags are ignored, and RelativePositioning returns success without
            ' moving, whereas DirectShow sets the stop position and seeks relative to the current
            ' one.
            If (dwCurrentFlags And AMSeekingSeekingFlags.AbsolutePositioning) <> 0 Then Return put_CurrentPosition(pCurrent.ToInt64() / 10000000.0)
            Return 0
        End Function

        Public Function get_Duration(ByRef plength As Double) As Integer Implements IMediaPosition.get_Duration
            If Not Rendered Then Return DsError.E_Unexpected
            plength = Duration
            Return 0
        End Function

        Public Function put_CurrentPosition(ByVal llTime As Double) As Integer Implements IMediaPosition.put_CurrentPosition
            If Not Rendered OrElse llTime < 0 OrElse llTime > Duration Then Return DsError.E_InvalidArg
            Position = llTime
            If Clock.IsRunning Then Clock.Restart()
            Return 0
        End Function

        Public Function get_CurrentPosition(ByRef pllTime As Double) As Integer Implements IMediaPosition.get_CurrentPosition
            pllTime = CurrentPosition()
            Return 0
        End Function

        Public Function put_Rate(ByVal dRate As Double) As Integer Implements IMediaPosition.put_Rate
            If dRate <= 0 Then Return DsError.E_InvalidArg
            Position = CurrentPosition()
            If Clock.IsRunning Then Clock.Restart()
            Rate = dRate
            Return 0
        End Function

        Public Function get_Rate(ByRef pdRate As Double) As Integer Implements IMediaPosition.get_Rate
            pdRate = Rate
            Return 0
        End Function
    End Class

    ''' <summary>Durations read from the headers of the formats this stand-in knows.</summary>
    Friend Module MediaFile

        ''' <summary>The duration in seconds, or -1 for a format it does not know.</summary>
        Friend Function DurationInSeconds(ByVal FilePath As String) As Double
            Dim Data() As Byte = File.ReadAllBytes(FilePath)
            If Data.Length >= 44 AndAlso Ascii(Data, 0, 4) = "RIFF" AndAlso Ascii(Data, 8, 4) = "WAVE" Then
                Dim ByteRate As Integer = BitConverter.ToInt32(Data, Find(Data, "fmt ") + 16)
                Dim DataAt As Integer = Find(Data, "data")
                If ByteRate > 0 AndAlso DataAt >= 0 Then Return BitConverter.ToInt32(Data, DataAt + 4) / ByteRate
            ElseIf Data.Length >= 64 AndAlso Ascii(Data, 0, 4) = "RIFF" AndAlso Ascii(Data, 8, 4) = "AVI " Then
                Dim Header As Integer = Find(Data, "avih") + 8
                Return BitConverter.ToInt32(Data, Header) * CDbl(BitConverter.ToInt32(Data, Header + 16)) / 1000000.0
            ElseIf Data.Length >= 58 AndAlso Ascii(Data, 0, 4) = "OggS" AndAlso Ascii(Data, 29, 6) = "vorbis" Then
                Dim SampleRate As Integer = BitConverter.ToInt32(Data, 40)
                Dim LastPage As Integer = FindLast(Data, "OggS")
                If SampleRate > 0 Then Return BitConverter.ToInt64(Data, LastPage + 6) / SampleRate
            End If
            Return -1
        End Function

        Private Function Ascii(ByVal Data() As Byte, ByVal Start As Integer, ByVal Length As Integer) As String
            Return System.Text.Encoding.ASCII.GetString(Data, Start, Length)
        End Function

        Private Function Find(ByVal Data() As Byte, ByVal Tag As String) As Integer
            For i As Integer = 0 To Data.Length - Tag.Length
                If Ascii(Data, i, Tag.Length) = Tag Then Return i
            Next
            Return -1
        End Function

        Private Function FindLast(ByVal Data() As Byte, ByVal Tag As String) As Integer
            For i As Integer = Data.Length - Tag.Length To 0 Step -1
                If Ascii(Data, i, Tag.Length) = Tag Then Return i
            Next
            Return -1
        End Function

    End Module

End Namespace
