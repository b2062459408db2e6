Option Compare Text

Imports System.Drawing

Public Class MCI
    Public MustInherit Class MCIShared
        <System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint:="GetShortPathName")> _
        Public Shared Function GetShortPathName(ByVal lpszLongPath As String, ByVal lpszShortPath As System.Text.StringBuilder, ByVal cchBuffer As Integer) As Integer
        End Function
        Protected Declare Function mciGetErrorString Lib "winmm.dll" Alias "mciGetErrorStringA" (ByVal dwError As Integer, ByVal lpstrBuffer As System.Text.StringBuilder, ByVal uLength As Integer) As Integer
        Protected Declare Function mciSendString Lib "winmm.dll" Alias "mciSendStringA" (ByVal lpstrCommand As String, ByVal lpstrReturnString As String, ByVal uReturnLength As Integer, ByVal hwndCallback As Integer) As Integer
        Protected Declare Function mciSendCommand Lib "winmm.dll" Alias "mciSendCommandA" (ByVal wDeviceID As Long, ByVal uMessage As Long, ByVal dwParam1 As Long, ByVal dwParam2 As Object) As Long
        Protected Declare Function mciSendCommand Lib "winmm.dll" Alias "mciSendCommandA" (ByVal wDeviceID As Integer, ByVal uMessage As String, ByVal dwParam1 As Integer, ByVal dwParam2 As MCI_WAVE_SET_PARMS) As Integer
        Protected Declare Function mciGetDeviceID Lib "winmm.dll" Alias "mciGetDeviceIDA" (ByVal lpstrName As String) As Long

        Protected Const MMSYSERR_NOERROR = 0
        Protected Const MCI_SET = &H80D
        Protected Const MCI_WAVE_OUTPUT = &H800000

        Structure MCI_WAVE_SET_PARMS
            Dim dwCallback As Long
            Dim dwTimeFormat As Long
            Dim dwAudio As Long
            Dim wInput As Long
            Dim wOutput As Long
            Dim wFormatTag As Integer
            Dim wReserved2 As Integer
            Dim nChannels As Integer
            Dim wReserved3 As Integer
            Dim nSamplesPerSec As Long
            Dim nAvgBytesPerSec As Long
            Dim nBlockAlign As Integer
            Dim wReserved4 As Integer
            Dim wBitsPerSample As Integer
            Dim wReserved5 As Integer
        End Structure

        ' Public variables
        Public DevID As Long
        Protected iReturn As Integer
        ''' <summary>
        ''' Shared 128-character reply buffer. The 128 passed as the reply length must not exceed
        ''' its size. Replies stay padded, so Val reads only the leading number.
        ''' </summary>
        Protected sReturn As String = Space(128)
        Protected _filename As String = Nothing

        Public Jako As String

        Public Property Filename() As String
            Get
                Return _filename
            End Get
            Set(ByVal Value As String)
                _filename = Value
                ' Each new filename gets a fresh GUID as its MCI alias, and every instance command
                ' addresses that alias. A device still open under the previous alias is no longer
                ' reached by those commands.
                Me.Jako = System.Guid.NewGuid.ToString
            End Set
        End Property

        ' -----------------------------------------------------------------------------------------
        ' Set sound card output
        ' Lib 'winmm.dll' (ByVal hwndCallback As Long, ByVal uMessage As Long, ByVal dwParam1 As Long, ByVal dwParam2 As Object) As Long
        ' -----------------------------------------------------------------------------------------
        Private Sub SetSoundCard()
            On Error Resume Next

            Dim udtParameters As MCI_WAVE_SET_PARMS

            DevID = mciGetDeviceID("waveaudio")
            udtParameters.wOutput = MediaInfo.CurrentAudioDevice
            iReturn = mciSendCommand(DevID, MCI_SET, MCI_WAVE_OUTPUT, udtParameters)
            If iReturn <> 0 Then MediaInfo.MediaInfos.LastError = GetError(iReturn)
        End Sub

        Public Sub ResumeDevice()
            On Error Resume Next
            iReturn = mciSendString("resume " & Me.Jako & "", "", 0, 0)
        End Sub

        ' -----------------------------------------------------------------------------------------
        ' Close the file in play
        ' -----------------------------------------------------------------------------------------
        Public Sub CloseAllPlayback()
            On Error Resume Next
            ' "close all" closes every MCI device this process opened, including those of other
            ' instances and aliases, not just this one.
            iReturn = mciSendString("close all", "", 0, 0)
            ' Jako stays empty until Filename is set again, or until OpenDevice sets it to "cd".
            Me.Jako = ""
        End Sub

        Public Sub ClosePlayback()
            On Error Resume Next
            iReturn = mciSendString("close " & Me.Jako & "", "", 0, 0)
            Me.Jako = ""
        End Sub

        Public Sub ClosePlaybackAlias(ByVal vAlias As String)
            On Error Resume Next
            iReturn = mciSendString("close " & vAlias & "", "", 0, 0)
        End Sub

        ' -----------------------------------------------------------------------------------------
        ' Return status report
        ' Lib "winmm.dll" (ByVal wDeviceID As Long, ByVal uMessage As Long, ByVal dwParam1 As Long, ByVal dwParam2 As Object) As Long
        ' Parameters: Device ID, MCI_STATUS, uReturn format, Length request
        ' -----------------------------------------------------------------------------------------
        Public ReadOnly Property AudioStatus() As String
            Get
                iReturn = mciSendString("status " & Me.Jako & " audio", sReturn, 128, 0)
                Return sReturn
            End Get
            'OK, works
        End Property

        Public ReadOnly Property IsDevicePlaying() As Boolean
            Get
                iReturn = mciSendString("status " & Me.Jako & " mode", sReturn, 128, 0)
                ' Option Compare Text makes this comparison ignore case. Only the first 7
                ' characters count, so padding after "playing" does not matter.
                If (Left$(sReturn, 7) = "playing") Then Return True Else Return False
            End Get
        End Property

        Public ReadOnly Property DeviceName() As String
            Get
                ' Returns the whole padded buffer, so callers should trim it.
                iReturn = mciSendString("info " & Me.Jako & " product", sReturn, 128, 0)
                Return sReturn
            End Get
        End Property

        Public ReadOnly Property DeviceVersion() As String
            Get
                iReturn = mciSendString("info " & Me.Jako & " version", sReturn, 128, 0)
                Return sReturn
            End Get
        End Property

        ' -----------------------------------------------------------------------------------------
        ' Get the length of the file in frames
        ' -----------------------------------------------------------------------------------------
        Public ReadOnly Property DurationInFrames() As Integer
            Get
                ' The time format stays at frames after this. DurationInMS, PositionInMS and the
                ' seek properties then work in frames until something sets "time format ms" again.
                iReturn = mciSendString("set " & Me.Jako & " time format frames", "", 0, 0)
                iReturn = mciSendString("status " & Me.Jako & " length", sReturn, 128, 0)
                Return Val(sReturn)
            End Get
        End Property

        ' -----------------------------------------------------------------------------------------
        ' Get the length of the file in milliseconds
        ' -----------------------------------------------------------------------------------------
        Public ReadOnly Property DurationInMS() As Integer
            Get
                On Error Resume Next
                iReturn = mciSendString("status " & Me.Jako & " length", sReturn, 128, 0)
                ' No time format is set here, so the result is in whatever format the device last
                ' had. OpenMovie, GetAudioInfo and the PlayAudio/PlayMovie seek path set ms.
                Return Val(sReturn)
            End Get
        End Property

        Public WriteOnly Property ShutDownVideo() As Boolean
            Set(ByVal Value As Boolean)
                If Value = False Then
                    ' False turns video off for every open device, and True turns it back on.
                    iReturn = mciSendString("set all video off", "", 0, 0)
                Else
                    iReturn = mciSendString("set all video on", "", 0, 0)
                End If
            End Set
        End Property

        ' -----------------------------------------------------------------------------------------
        ' Set/get position of the file in milliseconds
        ' Lib "winmm.dll" (ByVal wDeviceID As Long, ByVal uMessage As Long, ByVal dwParam1 As Long, ByVal dwParam2 As Object) As Long
        ' -----------------------------------------------------------------------------------------
        Public Property PositionInMS() As Integer
            Get
                iReturn = mciSendString("status " & Me.Jako & " position wait", sReturn, 128, 0)
                Return Val(sReturn)
            End Get
            Set(ByVal Value As Integer)
                ' While playing, "play from" keeps it playing at the new point. Otherwise "seek"
                ' moves without starting. Value is in the current time format.
                If Me.IsDevicePlaying = True Then
                    mciSendString("play " & Me.Jako & " from " & Value, "", 0, 0)
                Else
                    mciSendString("seek " & Me.Jako & " to " & Value, "", 0, 0)
                End If
            End Set
        End Property
        'OK, works

        Public Property PositionInSec() As Integer
            Get
                ' The division gives a Double, and conversion to Integer rounds half to even. 2500
                ' ms gives 2 and 3500 ms gives 4.
                Return (Me.PositionInMS / 1000)
            End Get
            Set(ByVal Value As Integer)
                ' Seconds above 2147483 overflow Integer here. There is no error handler, so the
                ' exception reaches the caller.
                Value = Value * 1000

                If Me.IsDevicePlaying = True Then
                    mciSendString("play " & Me.Jako & " from " & Value, "", 0, 0)
                Else
                    mciSendString("seek " & Me.Jako & " to " & Value, "", 0, 0)
                End If
            End Set
        End Property

        Public ReadOnly Property GetPlayingStatus() As String
            Get
                iReturn = mciSendString("status " & Me.Jako & " mode", sReturn, 128, 0)
                Return sReturn
            End Get
        End Property

        ' -----------------------------------------------------------------------------------------
        ' Set/get level for left and right channels for playing file
        ' -----------------------------------------------------------------------------------------
        ' OK, works
        Public Property VolumeLevel() As Integer
            Get
                iReturn = mciSendString("status " & Me.Jako & " volume", sReturn, 128, 0)
                Return Val(sReturn)
            End Get
            Set(ByVal Value As Integer)
                iReturn = mciSendString("setaudio " & Me.Jako & " volume to " & Value, "", 0, 0)
            End Set
        End Property

        ' -----------------------------------------------------------------------------------------
        ' Return current time format for this file
        ' -----------------------------------------------------------------------------------------
        Public ReadOnly Property GetCurrentTimeFormat() As String
            Get
                iReturn = mciSendString("status " & Me.Jako & " time format", sReturn, 128, 0) 'ms , frames, smpte 24,25,30,30 Drop, tmsf
                Return sReturn
            End Get
        End Property

        Public Property LeftChannelVolume() As Integer
            Get
                iReturn = mciSendString("status " & Me.Jako & " left volume", sReturn, 128, 0)
                Return Val(sReturn)
            End Get

            Set(ByVal Value As Integer)
                ' On failure sReturn holds the error text until the next query overwrites it.
                iReturn = mciSendString("setaudio " & Me.Jako & " left volume to " & Value, "", 0, 0)
                If iReturn <> 0 Then sReturn = GetError(iReturn)
            End Set
        End Property

        Public Property RightChannelVolume() As Integer
            Get
                iReturn = mciSendString("status " & Me.Jako & " right volume", sReturn, 128, 0)
                Return Val(sReturn)
            End Get

            Set(ByVal Value As Integer)
                iReturn = mciSendString("setaudio " & Me.Jako & " right volume to " & Value, "", 0, 0)
                If iReturn <> 0 Then sReturn = GetError(iReturn)
            End Set
        End Property

        Public WriteOnly Property MuteSoundOutput() As Boolean
            Set(ByVal Value As Boolean)
                If Value = True Then
                    ' True turns audio off and False turns it on, for this alias only.
                    iReturn = mciSendString("set " & Me.Jako & " audio all off", "", 0, 0)
                Else
                    iReturn = mciSendString("set " & Me.Jako & " audio all on", "", 0, 0)
                End If
            End Set
        End Property

        Public WriteOnly Property LeftChannelMute() As Boolean
            Set(ByVal Value As Boolean)
                If Value = True Then
                    iReturn = mciSendString("set " & Me.Jako & " audio left off", "", 0, 0)
                Else
                    iReturn = mciSendString("set " & Me.Jako & " audio left on", "", 0, 0)
                End If
            End Set
        End Property

        Public WriteOnly Property RightChannelMute() As Boolean
            Set(ByVal Value As Boolean)
                If Value = True Then
                    iReturn = mciSendString("set " & Me.Jako & " audio right off", "", 0, 0)
                Else
                    iReturn = mciSendString("set " & Me.Jako & " audio right on", "", 0, 0)
                End If
            End Set
        End Property

        Public WriteOnly Property RewindByMS() As Integer
            Set(ByVal Value As Integer)
                ' Both the position and Value are in the current time format. 30000 with 5000
                ' plays from 25000. Playback always restarts, even if the device was paused.
                iReturn = mciSendString("play " & Me.Jako & " from " & Me.PositionInMS - Value, "", 0, 0)
            End Set
        End Property

        Public WriteOnly Property ForwardByMS() As Integer
            Set(ByVal Value As Integer)
                ' As in RewindByMS, but the step is added: 30000 with 5000 plays from 35000.
                iReturn = mciSendString("play " & Me.Jako & " from " & Me.PositionInMS + Value, "", 0, 0)
            End Set
        End Property
        ' -----------------------------------------------------------------------------------------
        ' Check to see if the device is open
        ' -----------------------------------------------------------------------------------------
        ' One may also return "true"
        Public ReadOnly Property IsDeviceReady() As Boolean
            Get
                iReturn = mciSendString("status " & Me.Jako & " ready", sReturn, 128, 0)
                ' CBool accepts only text that reads as a Boolean or a number. Anything else
                ' throws, since this getter has no error handler.
                IsDeviceReady = CBool(Trim(sReturn))
            End Get
        End Property

        ' -----------------------------------------------------------------------------------------
        ' Set/get player sound balance
        ' -----------------------------------------------------------------------------------------
        Public Property SetPlayerBalance() As Integer
            Get

            End Get

            Set(ByVal Value As Integer)
                On Error Resume Next

                Dim rightLevel As Integer
                Dim leftLevel As Integer
                ' Positive values move the level toward the right channel by lowering the left,
                ' negative toward the left by lowering the right, on the 0 to 1000 channel scale.
                ' 3000 gives left 700 and right 1000. -2500 gives left 1000 and right 750. 0 gives
                ' both 1000.
                Select Case Value
                    Case Is = 0
                        LeftChannelVolume = 1000
                        RightChannelVolume = 1000
                    Case Is > 0
                        ' Assigning the Double quotient to Integer rounds it, so values from 1 to
                        ' 5 leave both channels at 1000.
                        rightLevel = Math.Abs(Value) / 10
                        LeftChannelVolume = 1000 - rightLevel
                        RightChannelVolume = 1000
                    Case Is < 0
                        leftLevel = Math.Abs(Value) / 10
                        LeftChannelVolume = 1000
                        RightChannelVolume = 1000 - leftLevel
                End Select
            End Set
        End Property

        ' -----------------------------------------------------------------------------------------
        ' Give explanation about error
        ' -----------------------------------------------------------------------------------------
        Public Function GetError(ByVal ErrorCode As Integer) As String
            On Error Resume Next

            Dim ErrorString As New System.Text.StringBuilder(256)
            mciGetErrorString(ErrorCode, ErrorString, ErrorString.Capacity)
            ' The buffer holds up to 256 characters, and its capacity is passed as the length so
            ' MCI cannot write past it.
            Return ErrorString.ToString
        End Function

        ' -----------------------------------------------------------------------------------------
        ' Get/set video image size/location
        ' Show/Hide video image
        ' -----------------------------------------------------------------------------------------
        Default Public ReadOnly Property GetDefaultSizeLocation(ByVal Aliaso As String) As Rectangle
            Get
                ' The "where source" reply is four whitespace-separated numbers: left, top, width,
                ' height. "0 0 640 480" gives a 640 by 480 rectangle at the origin.
                iReturn = mciSendString("where " & Aliaso & " source", sReturn, 128, 0)

                Dim Wrd As String() = System.Text.RegularExpressions.Regex.Split(sReturn, "\s+")

                ' The strings convert to Integer implicitly. There is no error handler here, so a
                ' reply with fewer than four numbers throws to the caller.
                Return New Rectangle(Wrd(0), Wrd(1), Wrd(2), Wrd(3))
            End Get
        End Property
        ' -----------------------------------------------------------------------------------------
        ' Pause playing file Lib 'winmm.dll' (ByVal MCIcomand As String, ByVal ReturnString As String, ByVal ReturnLength As Long, ByVal Handler As Long) As Long
        ' -----------------------------------------------------------------------------------------
        Public Sub Pause()
            On Error Resume Next
            iReturn = mciSendString("pause " & Me.Jako & "", "", 0, 0)
        End Sub

        ' -----------------------------------------------------------------------------------------
        ' Resume playing file
        ' -----------------------------------------------------------------------------------------
        Public Function ResumePlay() As Boolean
            On Error Resume Next
            iReturn = mciSendString("play " & Me.Jako & "", "", 0, 0)
            If iReturn <> 0 Then
                MediaInfo.MediaInfos.LastError = GetError(iReturn)
                CloseAllPlayback()
                ' Nothing in a Boolean function returns False.
                Return Nothing
            Else
                Return True
            End If
        End Function

    End Class
#Region "AudioPlayer"
    Public Class AudioMCIPlayer
        Inherits MCIShared

#Region "Events"

        ''' <summary>
        ''' The handler receives an ID and two values. Only Data2 is ByRef, so only it can return a
        ''' value to this class.
        ''' </summary>
        Event Connection(ByVal ID As Byte, ByVal Data1 As Object, ByRef Data2 As Object)

#End Region

#Region "Procedures & Methods"

        ' -----------------------------------------------------------------------------------------
        ' Open file
        ' -----------------------------------------------------------------------------------------
        ' lib "winmm.dll" (ByVal MCIcomand As String, ByVal ReturnString As String, ByVal ReturnLength As Long, ByVal Handler As Long) As Long

        Public Function OpenAudio(ByVal FileToOpen As String, ByVal Aliaso As String) As Boolean
            On Error Resume Next

            Dim sb As New System.Text.StringBuilder(260)
            ' If GetShortPathName fails, sb stays empty and the open command gets an empty quoted
            ' path.
            GetShortPathName(FileToOpen, sb, sb.Capacity)
            Dim ShortPath As String = sb.ToString

            Dim PlayBal As Integer

            ' This is not helping much in anything, let' go back to basic.
            ' Instead, have this small checking to make sure that only the
            ' correct file extension is used for the correct opening method.

            Select Case LCase(System.IO.Path.GetExtension(FileToOpen))
                Case ".avi"
                    iReturn = mciSendString("open """ & ShortPath & """ type aviaudio alias " & Aliaso, "", 0, 0)

                Case ".wav"
                    iReturn = mciSendString("open """ & ShortPath & """ type waveaudio alias " & Aliaso, "", 0, 0)

                Case ".mid", ".midi"
                    iReturn = mciSendString("open """ & ShortPath & """ type sequencer alias " & Aliaso, "", 0, 0)

                Case Else 'MpegVideo can handle: MPG, MPEG, MLV, AVI, AVS, DAT. Played with Windows Media Player
                    iReturn = mciSendString("open """ & ShortPath & """ type mpegvideo alias " & Aliaso, "", 0, 0)
            End Select
            If iReturn <> 0 Then
                MediaInfo.MediaInfos.LastError = GetError(iReturn)
                CloseAllPlayback()
                Return Nothing
            End If
            ' this (mciGetDeviceID) superfluous.
            DevID = mciGetDeviceID(Aliaso)

            ' get the audio info.
            Dim AudInfo As New MCIMediaInfo
            ' Fills the shared MediaInfo fields from the alias just opened. The helper has its own
            ' reply buffer, so this instance's sReturn is untouched.
            AudInfo.GetAudioInfo(Aliaso, FileToOpen)
            AudInfo = Nothing


            ' If the file was opened under a different alias, only its info was wanted, so that
            ' device is closed again; Jako and its device are left as they are.
            If Aliaso <> Jako Then ClosePlaybackAlias(Aliaso)

            ' A handler for ID 2 can write a balance into the ByRef Data2. Any nonzero value is
            ' applied through SetPlayerBalance.
            RaiseEvent Connection(2, 0, PlayBal)
            If PlayBal <> 0 Then SetPlayerBalance = PlayBal
            Return True

        End Function

        ' -----------------------------------------------------------------------------------------
        ' Play audio from file (optional: seek to)
        ' -----------------------------------------------------------------------------------------
        Public Function PlayAudio(Optional ByVal SeekTo As Integer = -1, Optional ByVal EndWithMillisec As Integer = -1) As Boolean
            On Error Resume Next
            Dim cppResumePos As Boolean
            ' -1 is the default meaning "not given". Either argument alone takes the ms time
            ' format path.
            If SeekTo > -1 Or EndWithMillisec > -1 Then
                ' set the timing of the audio file in milliseconds.
                iReturn = mciSendString("set " & Me.Jako & " time format ms", "", 0, 0)
                ' play from position in milliseconds - appropriate for internal labels
                If EndWithMillisec > -1 Then
                    iReturn = mciSendString("play " & Me.Jako & IIf(SeekTo > -1, " from " & SeekTo, "") & " to " & EndWithMillisec, "", 0, 0)
                Else
                    iReturn = mciSendString("play " & Me.Jako & " from " & SeekTo, "", 0, 0)
                End If

                If iReturn <> 0 Then MediaInfo.MediaInfos.LastError = GetError(iReturn)
                Dim playReturn As Integer = iReturn
                ' A position of 0 right after asking to start past 0 means the start point did not
                ' take effect. This raises the ID 0 event before going on.
                If (Me.PositionInMS = 0) And (SeekTo > 0) Then
                    cppResumePos = True
                    RaiseEvent Connection(&H0, cppResumePos, 0)


                    If cppResumePos = False Then
                        CloseAllPlayback()
                        RaiseEvent Connection(&H1, 58, 0)
                        Return Nothing
                    End If
                End If
                iReturn = playReturn
            Else
                iReturn = mciSendString("play " & Me.Jako & "", "", 0, 0)
            End If

            If iReturn <> 0 Then
                MediaInfo.MediaInfos.LastError = GetError(iReturn)
                Return Nothing
            Else
                Return True
            End If
        End Function

        ' -----------------------------------------------------------------------------------------

#End Region

    End Class

#End Region

#Region "VideoPlayer"
    Public Class VideoMCIPlayer
        Inherits MCIShared

#Region "Events"

        Event Connection(ByVal ID As Byte, ByVal Data1 As Object, ByRef Data2 As Object)

#End Region

#Region "Procedures & Methods"

        ' -----------------------------------------------------------------------------------------
        ' Add if necessary to the player's movie to window.
        ' -----------------------------------------------------------------------------------------
        Public Sub MovieWindow(ByVal hWnd As Integer)
            On Error Resume Next
            ' "wait" makes the call block until MCI has attached the window. Nothing is passed
            ' because no reply is read.
            iReturn = mciSendString("window " & Me.Jako & " handle " & hWnd & " wait", Nothing, 0, 0)
            If iReturn <> 0 Then MediaInfo.MediaInfos.LastError = GetError(iReturn)
        End Sub
        ' -----------------------------------------------------------------------------------------
        ' Open file
        Public Function OpenMovie(ByVal FileToOpen As String, ByVal Aliaso As String, ByVal hWnd As Integer, ByVal InWindow As Boolean) As Boolean
            On Error Resume Next
            MediaInfo.ResetMediaInfos() ' remove currently loaded media infos.
            Dim PlayBal As Integer

            Dim sb As New System.Text.StringBuilder(260)
            GetShortPathName(FileToOpen, sb, sb.Capacity)
            Dim ShortPath As String = sb.ToString

            ' Here the device is opened under Jako, with hWnd as parent and "style child", so the
            ' video draws inside that window, and its info is read from Jako. Otherwise it is
            ' opened under the caller's alias.
            If InWindow Then
                Aliaso = Me.Jako
                Select Case LCase(System.IO.Path.GetExtension(FileToOpen)) 'cannot use the same alias
                    Case ".avi"
                        iReturn = mciSendString("open """ & ShortPath & """ type avivideo alias " & Me.Jako & " parent " & hWnd & " style child ", "", 0, 0)
                    Case Else 'MpegVideo can handle: MPG, MPEG, MLV, AVI, AVS, DAT. Played with Windows Media Player
                        iReturn = mciSendString("open """ & ShortPath & """ type mpegvideo alias " & Me.Jako & " parent " & hWnd & " style child ", "", 0, 0)
                End Select
            Else
                Select Case LCase(System.IO.Path.GetExtension(FileToOpen))
                    Case ".avi"
                        iReturn = mciSendString("open """ & ShortPath & """ type avivideo alias " & Aliaso, "", 0, 0)
                    Case Else 'MpegVideo can handle: MPG, MPEG, MLV, AVI, AVS, DAT. Played with Windows Media Player
                        iReturn = mciSendString("open """ & ShortPath & """ type mpegvideo alias " & Aliaso, "", 0, 0)
                End Select
            End If

            If iReturn <> 0 Then
                MediaInfo.MediaInfos.LastError = GetError(iReturn)
                CloseAllPlayback()
                Return Nothing
            End If
            ' The ID is taken for Jako, whichever alias the file was opened under.
            DevID = mciGetDeviceID(Me.Jako)
            ' Get the media Infos such as Size, location, and stuff.

            iReturn = mciSendString("set " & Aliaso & " time format ms", "", 0, 0) 'ms , frames, smpte 24,25,30,30 Drop, tmsf
            iReturn = mciSendString("status " & Aliaso & " length", sReturn, 128, 0)
            MediaInfo.MediaInfos.Duration = Val(sReturn)
            ' Rounded to whole seconds, half to even. 125400 ms gives "00:02:05", and 2500 ms
            ' gives "00:00:02".
            MediaInfo.MediaInfos.TimeLength = TimeSpan.FromSeconds(Math.Round(MediaInfo.MediaInfos.Duration / 1000)).ToString

            ' MCI gives the frame rate in frames per 1000 s: 25000 is 25 frames a second.
            iReturn = mciSendString("status " & Aliaso & " frame rate", sReturn, 128, 0)
            MediaInfo.MediaInfos.FrameRate = Val(sReturn) / 1000

            iReturn = mciSendString("status " & Aliaso & " nominal frame rate wait", sReturn, 128, 0)
            MediaInfo.MediaInfos.Frequency = Val(sReturn)

            MediaInfo.MediaInfos.MediaRectangle = GetDefaultSizeLocation(Aliaso)

            ' A path with no extension makes Remove throw. On Error Resume Next then skips the
            ' assignment, and FileType stays Nothing, which joins as empty text.
            Dim FileType As String = UCase(System.IO.Path.GetExtension(FileToOpen)).Remove(0, 1)

            ' For example "AVI - W: 640 H: 480 - 00:02:05".
            MediaInfo.MediaInfos.FormString = FileType & " - W: " & MediaInfo.MediaInfos.MediaRectangle.Width & " H: " & MediaInfo.MediaInfos.MediaRectangle.Height & " - " & MediaInfo.MediaInfos.TimeLength

            ' if we are looking for simple info, then pretty much the opening of the file is probably just for info and then
            ' closing it.  Not always mind you, but to not run of out of the alias numbers with so 100 medias on screen, then lets 
            ' close and move on.
            If Aliaso <> Me.Jako Then ClosePlaybackAlias(Aliaso)

            RaiseEvent Connection(2, 0, PlayBal)
            If PlayBal <> 0 Then SetPlayerBalance = PlayBal
            Return True
        End Function

        ' -----------------------------------------------------------------------------------------
        ' Play movie (optional: seek to)
        ' -----------------------------------------------------------------------------------------
        Public Function PlayMovie(Optional ByVal SeekTo As Integer = -1, Optional ByVal EndWithMillisec As Integer = -1) As Boolean
            On Error Resume Next
            Dim cppResumePos As Boolean
            If SeekTo > -1 Or EndWithMillisec > -1 Then
                ' set the timing of the audio file in milliseconds.
                iReturn = mciSendString("set " & Me.Jako & " time format ms", "", 0, 0)
                ' play from position in milliseconds - appropriate for internal labels
                If EndWithMillisec > -1 Then
                    iReturn = mciSendString("play " & Me.Jako & IIf(SeekTo > -1, " from " & SeekTo, "") & " to " & EndWithMillisec, "", 0, 0)
                Else
                    iReturn = mciSendString("play " & Me.Jako & " from " & SeekTo, "", 0, 0)
                End If
            Else
                iReturn = mciSendString("play " & Me.Jako & "", "", 0, 0)
            End If
            Dim playReturn As Integer = iReturn
            If (Me.PositionInMS = 0) And (SeekTo > 0) Then
                cppResumePos = True
                RaiseEvent Connection(&H0, cppResumePos, 0)


                If cppResumePos = False Then
                    CloseAllPlayback()
                    RaiseEvent Connection(&H1, 58, 0)
                    Return Nothing
                End If
            End If
            iReturn = playReturn

            If iReturn <> 0 Then
                MediaInfo.MediaInfos.LastError = GetError(iReturn)
                Return Nothing
            Else
                Return True
            End If
        End Function

        ' -----------------------------------------------------------------------------------------
        ' Restore original state
        ' -----------------------------------------------------------------------------------------
        Public Sub RestoreOriginalMovieState()
            On Error Resume Next
            iReturn = mciSendString("window " & Me.Jako & " state restore", "", 0, 0)
        End Sub

        ' -----------------------------------------------------------------------------------------
        ' Restart playing file
        ' -----------------------------------------------------------------------------------------
        Public Sub RestartMovie()
            On Error Resume Next
            iReturn = mciSendString("seek " & Me.Jako & " to start", "", 0, 0)
            ' With default arguments PlayMovie skips the seek branch and sends a plain play, so
            ' playback starts from the position just set.
            PlayMovie()
        End Sub

        ' -----------------------------------------------------------------------------------------
        ' Set media window location (don't want to add anything).
        ' Lib 'winmm.dll' (ByVal MCIcomand As String, ByVal ReturnString As String, ByVal ReturnLength As Long, ByVal Handler As Long) As Long
        ' -----------------------------------------------------------------------------------------
#End Region

        ' lets remove the wait command from the function.
        Public Sub SetMovieSizeLocation(ByVal LeftPos As Integer, ByVal Top As Integer, ByVal Width As Integer, ByVal Height As Integer)
            On Error Resume Next

            ' Left, top, width and height are in pixels of the parent window. The command returns
            ' without waiting.
            iReturn = mciSendString("put " & Me.Jako & " window at " & LeftPos & " " & Top & " " & Width & " " & Height, "", 0, 0)
        End Sub

    End Class

#End Region

#Region "CDAudioPlayer"
    Public Class CDMCIPlayer
        Inherits MCIShared

#Region "Events"

        Event Connection(ByVal ID As Byte, ByVal Data1 As Object, ByRef Data2 As Object)

#End Region

#Region "Procedures & Methods"

        Private Enum TimeFormat
            MS      ' milliseconds
            MSF     ' frames
            TMSF    ' tracks, minutes, seconds, and frames.
        End Enum
        ''' <summary>
        ''' Disc position in ms where the current track starts. It makes PositionCDInMS relative to
        ''' the track: if the track starts at 183000 and the disc reads 190000, the property returns
        ''' 7000.
        ''' </summary>
        Private Offset As Integer

        ' -----------------------------------------------------------------------------------------
        Public Sub OpenDevice(ByVal FileToOpen As String)
            On Error Resume Next
            ' No alias for this, we always have only one CDRom so...
            ' we will hard code it.

            iReturn = mciSendString("open " & Chr(34) & LCase(Left(FileToOpen, 3)) & Chr(34) & " type cdaudio alias cd wait shareable", "", 0, 0)

            If iReturn <> 0 Then MediaInfo.MediaInfos.LastError = GetError(iReturn)
            Me.Jako = "cd"

            Dim PlayBal As Integer
            RaiseEvent Connection(2, 0, PlayBal)

            If PlayBal <> 0 Then SetPlayerBalance = PlayBal


        End Sub

        Public Function PlayCDTrack(ByVal FileToOpen As String, Optional ByVal SeekTo As Integer = -1, Optional ByVal EndWithMillisec As Integer = -1) As Boolean
            On Error Resume Next
            ' openning a device will ensure that another device is closed.
            OpenDevice(FileToOpen)

            ' String.Replace is case-sensitive whatever Option Compare Text says, so only "Track"
            ' is stripped: "Track05.cda" gives 5. Any other name makes CShort throw, the error is
            ' skipped, and TrackNum stays 0.
            Dim TrackNum As Short = CShort(System.IO.Path.GetFileNameWithoutExtension(FileToOpen).Replace("Track", ""))
            ' Seeking in TMSF to a bare track number moves to the start of that track. The ms
            ' position read next is where that track begins on the disc, and it is kept as Offset.
            SetTimeFormat(TimeFormat.TMSF)
            iReturn = mciSendString("seek cd to " & TrackNum.ToString, "", 0, 0)

            SetTimeFormat(TimeFormat.MS)
            ' The reply length is taken from the buffer's current length, so sReturn must still be
            ' at least that long here.
            iReturn = mciSendString("status cd position", sReturn, sReturn.Length, 0)
            Offset = Val(sReturn)

            ' SeekTo 0 or the default -1 plays from the current position, which after the seek
            ' above is the start of the track.
            If SeekTo > 0 Then
                PositionCDInMS = SeekTo

                If (PositionCDInMS = 0) And (SeekTo > 0) Then
                    Dim cppResumePos As Boolean = True
                    RaiseEvent Connection(&H0, cppResumePos, 0)

                    If cppResumePos = False Then
                        CloseAllPlayback()
                        RaiseEvent Connection(&H1, 58, 0)
                        Return Nothing
                    End If
                End If
                ' With a positive SeekTo the result is True whatever the play command returned.
                ' Any error is only stored in LastError by the setter.
                Return True
            Else
                iReturn = mciSendString("play cd", "", 0, 0)

                If iReturn <> 0 Then
                    MediaInfo.MediaInfos.LastError = GetError(iReturn)
                    Return Nothing
                Else
                    Return True
                End If

            End If


        End Function


        ' -----------------------------------------------------------------------------------------
        ' Pause and resume playing CD track
        ' -----------------------------------------------------------------------------------------
        Public Sub PausePlayback()
            On Error Resume Next
            iReturn = mciSendString("pause cd", "", 0, 0)
        End Sub

        Public Sub ResumePlayback()
            On Error Resume Next
            iReturn = mciSendString("resume cd", "", 0, 0)
        End Sub

        ' -----------------------------------------------------------------------------------------
        ' Stop playing CD track
        ' -----------------------------------------------------------------------------------------
        Public Sub PlayerStop()
            On Error Resume Next
            iReturn = mciSendString("stop cd", "", 0, 0)
            ' Stops the CD, then closes every device this process has open.
            CloseAllPlayback()
        End Sub
        ' -----------------------------------------------------------------------------------------
        ' Set/get position of the file in milliseconds
        ' Lib "winmm.dll" (ByVal wDeviceID As Long, ByVal uMessage As Long, ByVal dwParam1 As Long, ByVal dwParam2 As Object) As Long
        ' Parameters: Device ID, MCI_SET, Class variable, udtParameters
        ' -----------------------------------------------------------------------------------------

        Public Property PositionCDInMS() As Integer
            Get
                iReturn = mciSendString("status cd position", sReturn, sReturn.Length, 0)
                Return CInt(Val(sReturn)) - Offset
            End Get
            Set(ByVal Value As Integer)
                ' Turns a track-relative time into an absolute disc time. This needs the ms time
                ' format that PlayCDTrack sets just before.
                Value = Value + Offset
                iReturn = mciSendString("play cd from " & Value, "", 0, 0)

                If iReturn <> 0 Then
                    MediaInfo.MediaInfos.LastError = GetError(iReturn)
                End If
            End Set
        End Property

        ' -----------------------------------------------------------------------------------------
        ' Set time format for playing file
        ' -----------------------------------------------------------------------------------------
        Private Function SetTimeFormat(ByVal TF As TimeFormat) As Integer
            On Error Resume Next
            Dim TimeFormatText As String

            Select Case TF
                ' Set time format to milliseconds
                '(ByVal MCIcomand As String, ByVal ReturnString As String, ByVal ReturnLength As Long, ByVal Handler As Long) As Long
                Case TimeFormat.MS
                    TimeFormatText = "milliseconds"
                    ' Set time format to frames
                Case TimeFormat.MSF
                    TimeFormatText = "msf wait"
                    ' Set time format as TMSF
                Case TimeFormat.TMSF
                    TimeFormatText = "tmsf wait"
                Case Else 'Set time format as TMSF
                    TimeFormatText = "tmsf wait"
            End Select

            ' Always addresses alias "cd", so it affects only the device opened by OpenDevice.
            Return mciSendString("set cd time format " & " " & TimeFormatText, sReturn, sReturn.Length, 0)
        End Function
#End Region

    End Class
#End Region
    Public Class MCIMediaInfo
        Inherits MCIShared

        ' extract the audio media infos

        Public Function OpenAudio(ByVal Aliaso As String, ByVal FileToOpen As String) As Boolean
            On Error Resume Next

            Dim sb As New System.Text.StringBuilder(260)
            GetShortPathName(FileToOpen, sb, sb.Capacity)
            Dim ShortPath As String = sb.ToString
            ' This is not helping much in anything, let' go back to basic.

            ' Instead, have this small checking to make sure that only the

            ' correct file extension is used for the correct opening method.
            Select Case LCase(System.IO.Path.GetExtension(FileToOpen))
                Case ".avi"
                    iReturn = mciSendString("open """ & ShortPath & """ type aviaudio alias " & Aliaso, "", 0, 0)
                Case ".wav"
                    iReturn = mciSendString("open """ & ShortPath & """ type waveaudio alias " & Aliaso, "", 0, 0)
                Case ".mid", ".midi"
                    iReturn = mciSendString("open """ & ShortPath & """ type sequencer alias " & Aliaso, "", 0, 0)
                Case Else  'MpegVideo can handle: MPG, MPEG, MLV, AVI, AVS, DAT. Played with Windows Media Player
                    iReturn = mciSendString("open """ & ShortPath & """ type mpegvideo alias " & Aliaso, "", 0, 0)
            End Select
            If iReturn <> 0 Then
                MediaInfo.MediaInfos.LastError = GetError(iReturn)
                ClosePlaybackAlias(Aliaso)
                Return Nothing
            End If
            Return True
        End Function

        Public Sub GetAudioInfo(ByVal Aliaso As String, ByVal FileToOpen As String) 'return media infos.
            On Error Resume Next
            MediaInfo.ResetMediaInfos() ' remove currently loaded media infos.
            iReturn = mciSendString("set " & Aliaso & " time format ms", "", 0, 0) 'ms , frames, smpte 24,25,30,30 Drop, tmsf
            iReturn = mciSendString("status " & Aliaso & " length", sReturn, 128, 0)
            MediaInfo.MediaInfos.Duration = Val(sReturn)
            iReturn = mciSendString("status " & Aliaso & " bytespersec", sReturn, 128, 0)
            MediaInfo.MediaInfos.Bitrate = Val(sReturn) * 8
            MediaInfo.MediaInfos.BitrateStr = CStr(MediaInfo.MediaInfos.Bitrate)
            iReturn = mciSendString("status " & Aliaso & " channels", sReturn, 128, 0)
            ' Channel counts other than 0, 1 or 2 leave StereoMode as ResetMediaInfos left it.
            MediaInfo.MediaInfos.StereoModeVal = CShort(Val(sReturn))
            Select Case MediaInfo.MediaInfos.StereoModeVal
                Case 0
                    MediaInfo.MediaInfos.StereoMode = ""
                Case 1
                    MediaInfo.MediaInfos.StereoMode = "Mono"
                Case 2
                    MediaInfo.MediaInfos.StereoMode = "Stereo"
            End Select
            ' File size in bytes, read from disk, not from MCI.
            MediaInfo.MediaInfos.Size = My.Computer.FileSystem.GetFileInfo(FileToOpen).Length

            MediaInfo.MediaInfos.TimeLength = TimeSpan.FromSeconds(Math.Round(MediaInfo.MediaInfos.Duration / 1000)).ToString
            ' Samples is set to the duration in ms, not to a sample count.
            MediaInfo.MediaInfos.Samples = MediaInfo.MediaInfos.Duration
            iReturn = mciSendString("status " & Aliaso & " samplespersec", sReturn, 128, 0)
            MediaInfo.MediaInfos.Frequency = Val(sReturn)

            ' IIf evaluates both branches before choosing. The StereoMode test is true for any
            ' non-empty text.
            MediaInfo.MediaInfos.FormString = UCase(System.IO.Path.GetExtension(FileToOpen)).Remove(0, 1) & IIf(MediaInfo.MediaInfos.Bitrate > 0, " - Bitrate: " & MediaInfo.MediaInfos.BitrateStr, " -") & IIf(MediaInfo.MediaInfos.StereoMode > "", " Channel: " & MediaInfo.MediaInfos.StereoMode, "") & IIf(MediaInfo.MediaInfos.Frequency > 0, " Frequency: " & CStr(MediaInfo.MediaInfos.Frequency), "") & " Time: " & MediaInfo.MediaInfos.TimeLength

        End Sub


    End Class
End Class
