' Wraps a DirectShow-based sound player. The base class DirectXEffect holds the effect and
' error-code enumerations and a shared range check, and PlayerDirectSound derives from it to
' expose playback, volume, equalizer, speed and file-opening calls. Public members mostly forward
' to lower-level ones: VolumePlay goes to GetPlayerVolume and SetPlayerVolume, the speed
' properties go to the tempo, rate and pitch setters, and StartCDPlayback goes to
' StartMasterPlayback, which first runs PlayerStop. Most members run under On Error Resume Next,
' so an exception inside them is swallowed and the next statement runs. The flag set through
' EqualizerEnable decides whether SetEqualizerSettings reaches SetEqualizerBandGain.
Option Compare Text
Imports System.Runtime.InteropServices.Marshal
Imports System.IO
Imports DirectShowLib
Imports System.Runtime.InteropServices
Imports System.Runtime.CompilerServices
Public Class DXSound
	Public Class DirectXEffect
		''' <summary>
		''' IAMDirectSound is the DirectShowLib interface for DirectSound output. It is private, so
		''' only this class's own code can reach it.
		''' </summary>
		Private DS As IAMDirectSound
		''' <summary>
		''' DX_NO_EFFECT is -1 so that the real effects keep zero-based values 0 through 8, which
		''' callers can use as indexes.
		''' </summary>
		Public Enum DXEffekts
			DX_NO_EFFECT = -1
			DX_CHORUS = 0
			DX_COMPRESSOR = 1
			DX_DISTORTION = 2
			DX_ECHO = 3
			DX_FLANGER = 4
			DX_GARGLE = 5
			DX_I3DL2REVERB = 6
			DX_PARAMEQ = 7
			DX_REVERB = 8
		End Enum
		''' <summary>
		''' Zero means success and positive values are warnings. Negative values are errors,
		''' numbered downward by area. ERR_GENERIC (-100) is listed last but sits numerically
		''' between ERROR_TOO_MANY_PLAYERS (-99) and the VST block (-101). Because the enum is typed
		''' As Integer, a code can be compared or logged directly as its number.
		''' </summary>
		Public Enum enumErrorCodes As Integer
			NOERROR = 0
			WARNING_TRIGGER_REMOVED = 1
			ERR_INVALID_PLAYER = -1
			ERR_NOT_ENOUGH_MEMORY = -2
			ERR_VALUE_OUT_OF_RANGE = -3
			ERR_INVALID_WINDOW = -4
			ERR_INVALID_DS_CARD = -5
			ERR_INVALID_FILE = -6
			ERR_INVALID_PLAYLIST_FILE = -7
			ERR_CANNOT_CREATE_FILE = -8
			ERR_INVALID_SOURCE_POS = -9 '// invalid start time for source file
			ERR_INVALID_DEST_POS = -10 '// invalid destination position
			ERR_INVALID_MIXER = -11
			ERR_FX_EFFECT_UNAVAILABLE = -12
			ERR_BUFFERING = -13
			ERR_ALREADY_INITIALIZED = -14
			ERR_INTERNET_UNAVAILABLE = -15
			ERR_TIMEOUT = -16
			ERR_EAX_UNAVAILABLE = -17
			ERR_DMOFX_UNAVAILABLE = -18
			ERR_DIRECTX_OLDER = -19
			ERR_SOUND_NOT_LOADED = -20
			ERR_INVALID_FORMAT = -21
			ERR_INVALID_DRIVER = -22
			ERR_CANNOT_LOAD_FOR_MIXING = -23
			ERR_NOT_LOADED_FOR_MIXING = -24
			ERR_CHANGING_TEMPO = -25
			ERR_CHANGING_RATE = -26
			ERR_CHANGING_PITCH = -27
			ERR_EQUALIZER_BAND_UNAVAILABLE = -28
			ERR_FEEDBACK_ALREADY_AVAILABLE = -29
			ERR_FEEDBACK_NOT_CREATED = -30
			ERR_CANNOT_FADE_ON_SAME_PLAYER = -31
			ERR_FADER_NOT_READY = -32
			ERR_TRIGGER_ALREADY_EXISTS = -33
			ERR_TRIGGER_NOT_FOUND = -34
			ERR_INVALID_CD_DRIVE = -35
			ERR_CD_DRIVE_NOT_READY = -36
			ERR_CD_INVALID_TRACK = -37
			ERR_CD_INVALID_ACTION = -38
			ERR_CD_INVALID_IDENTIF_CODE = -39
			ERR_CD_IDENTIF_UNAVAIL = -40
			ERR_CD_TRACK_NOAUDIO = -41
			ERR_CD_DRIVE_BUSY = -42
			ERR_CANNOT_FADE_PLAYER_A = -43
			ERR_CANNOT_FADE_PLAYER_B = -44
			ERR_CANNOT_FADE_SMALL_SONGS = -45
			ERR_FADER_BOTH_PLAYING = -46
			ERR_CANNOT_LOAD_FOR_FADING = -47
			ERR_INFO_UNAVAILABLE = -48
			ERR_NOT_INITIALIZED = -49
			ERR_INVALID_INPUT_DEVICE = -50
			ERR_INVALID_INPUT_CHANNEL = -51
			ERR_INVALID_RECORDER = -52
			ERR_INVALID_INPUT_FORMAT = -53
			ERR_OPENING_REC_SILENCE_LOGFILE = -54
			ERR_CD_COVER_URL_NOT_AVAILABLE = -55
			ERR_CD_COVER_FILE_NOT_AVAILABLE = -56
			ERR_CDDB_QUERY_FAILED = -57
			ERR_CDDB_INFO_NOT_AVAIL = -58
			ERR_CDDB_DATA_NOT_AVAIL = -59
			ERR_CDDB_SERVERS_NOT_AVAIL = -60
			ERR_CDDB_CONNECTION_FAILURE = -61
			ERR_CD_MCI_ERROR = -62
			ERR_INTERNET_NOT_CONNECTED = -63
			ERR_RECORDER_BUSY = -64
			ERR_SOUND_WAVEFORM_NOT_ANALYSED = -65
			ERR_SPEAKERS_DISABLED = -66
			ERR_SPEAKER_REAR_UNSUPPORTED = -67
			ERR_SPEAKER_CENTER_LFE_UNSUPPORTED = -68
			ERR_SPEAKER_REAR_CENTER_UNSUPPORTED = -69
			ERR_SPEAKER_NEEDS_MONO = -70
			ERR_INVALID_SPEAKERS_CONFIG = -71
			ERR_SOUND_WAV_NOT_IN_MEMORY = -72
			ERR_RECORDER_EMPTY = -73   '// nothing to save
			ERR_REVERSED_SOUND_NOT_AVAIL = -74   '// sound unavailable for reverse playback
			ERR_INVALID_EQUALIZER_FILE = -75 '// invalid format of XML file containing equalizer settings
			ERR_EQUALIZER_BAND_NOT_AVAIL = -76 '// you can do that if SoundPlayers is inplamentation of IEqualize (DX8 Only)
			ERR_ACM_CODEC_FORMAT_UNSUPPORTED = -77 ' format is not compressed with ACM codec
			ERR_ACM_CODEC_CANCEL = -78 ' user click on ACM Codec list dialog Cancel button
			ERR_WAV_DATA_NOT_ENOUGH_ROOM = -79 ' no enough memory to allocate space for WAV data
			ERR_INVALID_POSITION = -80
			ERR_NO_SELECTION_AVAIL = -81
			ERR_INVALID_EXPORT_SETTINGS = -82
			ERR_ENCODER_NOT_AVAILABLE = -83
			ERR_ENCODER_ERROR = -84
			ERR_CANNOT_MIX_REMOTE_URL = -85 ' under internal protection

			' streaming socket errors
			ERR_FTP_CONNECTION_FAILED = -86
			ERR_FTP_DIRECTORY_NOT_FOUND = -87
			ERR_FTP_UPLOAD_CANCELED = -89
			ERR_FTP_UPLOAD_FAILURE = -88
			ERR_SOCKET_NOT_AVAILABLE = -90

			'DSP errors
			ERR_DSP_FUNCTION_NOT_AVAIL = -92 ' the specified function is not available in DLL
			ERR_DSP_INVALID_DLL = -91 ' not a DSP dll
			ERR_DSP_INVALID_ID = -93 ' no instance has the specified ID
			ERR_DSP_FAILURE = -94 ' the process was terminated
			ERR_DSP_IS_NOT_EXTERNAL = -95 ' not an external DSP

			ERR_REVERSE_NOT_AVAILABLE = -96 ' you cannot play a sound in reverse at 32/64 bits playback

			' memory recording-playback only
			ERR_MEMORY_REC_SESSION = -97 ' memory recording-playback used

			ERR_UNAVAIL_EDITION = -98 ' unavailable functionality

			ERROR_TOO_MANY_PLAYERS = -99

			'// VST errors
			ERR_VST_FILE_NOT_FOUND = -101
			ERR_VST_INVALID_ID = -102
			ERR_VST_FAILURE = -103
			ERR_VST_NOT_LOADED = -104
			ERR_VST_NOT_COMPATIBLE = -105
			ERR_VST_NO_EDITOR_AVAIL = -106
			ERR_VST_EDITOR_IS_VISIBLE = -107
			ERR_VST_INVALID_PROGRAM = -108

			' / MIDI editor errors
			ERR_INVALID_EDITOR = -109
			ERR_EDITOR_BUSY = -110
			ERR_EDITOR_EMPTY = -111

			' general errors
			ERR_ALREADY_EXISTS = -112 '/ duplicate
			ERR_NOT_FOUND = -113 '/ object/value was not found
			ERR_PLAYER_BUSY = -114 '/ for some operations, player must be stopped
			ERR_DELAYED_PLAYBACK_OVERLAP = -115 ' when delayed play mode is on, a new playback happens before previous one
			ERR_NO_UNDO_AVAILABLE = -116 ' there are no past/future operations to be undone/redone
			ERR_RAW_PCM_WITHOUT_HEADER = -117 ' you want to get Wave_HDR, but SaveHeader=FALSE , if your input is data buffer

			ERR_INCOHERENT_REC_SESSION = -118 ' the user specified to append to the file, but the format of its content is different than set

			ERR_INVALID_FILTER_NAME = -119 ' the filter name does not match any known filter
			ERR_INVALID_FILTER_TYPE = -120  ' the filter name is not from the appropriate filter type

			ERR_GENERIC = -100 '// whatever/generic - GLOBAL catch all/or NEW unknown!
		End Enum
		Public Shared Sub GetEffectProperties(ByVal ef As DirectXEffect.DXEffekts)

		End Sub
		''' <summary>
		''' Both bounds are inclusive, so a value equal to minValue or maxValue passes. A NaN value
		''' fails both comparisons and is let through. Example: CheckParam("Wet", 1.5, 0, 1) throws
		''' an ArgumentException reading "The value of Wet (1.5) must be in the range 0 - 1".
		''' </summary>
		Friend Shared Sub CheckParam(ByVal ParamName As String, ByVal value As Single, ByVal minValue As Single, ByVal maxValue As Single)
			If value < minValue OrElse value > maxValue Then
				Throw New ArgumentException("The value of " & ParamName & " (" & value & ") must be in the range " & minValue & " - " & maxValue)
			End If
		End Sub
	End Class

	''' <summary>
	''' Inherits DirectXEffect, so the effect and error-code enumerations are in scope here without
	''' qualification.
	''' </summary>
	Public Class PlayerDirectSound
		Inherits DirectXEffect
		''' <summary>
		''' The ByRef parameters on PlayError and Connection let a handler change the variables the
		''' raiser passed, and the raiser sees those changes after RaiseEvent returns.
		''' </summary>
		Public Event PlaybackProgress(ByVal pPercent As Short, ByVal CurrentMilisec As Long, ByVal LeftMilisec As Long)
		Public Event PlayError(ByRef Description As String)
		Public Event Connection(ByRef ID As Byte, ByRef Data1 As String, ByRef Data2 As Integer)
		''' <summary>
		''' The values are not in declaration order. Stereo is 0, quadraphonic 1, 5.1 is 2 and 7.1
		''' is 3, so they rise with the channel count.
		''' </summary>
		Public Enum enumSpeakersConfig
			SPEAKERS_5_1 = 2
			SPEAKERS_7_1 = 3
			SPEAKERS_QUADRAPHONIC = 1
			SPEAKERS_STEREO = 0
		End Enum
		Private bEqualizerEnabled As Boolean
		Private bEAXEnabled As Boolean
		Private bDirectXEnabled As Boolean
		''' <summary>
		''' Protected, so derived players can read or set it. EnableTimer reads it.
		''' </summary>
		Protected NumerTimer As Byte
		''' <summary>
		''' Stops whatever is playing before the new file starts, then resets the volume to 100
		''' through the VolumePlay setter.
		''' </summary>
		Public Function StartMasterPlayback(ByVal MediaFile As String) As Boolean
			On Error Resume Next
			PlayerStop()
			VolumePlay = 100
			' Inside a Function, the function's own name without parentheses is its implicit
			' return variable, not a recursive call. The value returned is whatever that variable
			' holds at this point.
			Return StartMasterPlayback
		End Function
		Public Property BufferLength() As Short
			Get
			End Get
			Set(ByVal Value As Short)

			End Set
		End Property
		Public Property PlaybackPosition() As Integer
			Get
			End Get
			Set(ByVal Value As Integer)

			End Set
		End Property
		Private Sub SeekSound(ByVal Position As Integer)
		End Sub
		Private Function LastError() As Short
			On Error Resume Next
			Return 1
		End Function
		Private Function PlaySound() As Short
			On Error Resume Next
		End Function
		Private Sub CloseSound()
			On Error Resume Next
		End Sub
		Private Sub StopSound()
			On Error Resume Next

		End Sub
		Public Function SetPlayerOutputDevice(ByVal nOutputIndex As Short) As enumErrorCodes
		End Function
		Public Function PauseSound() As enumErrorCodes
		End Function
		Public Function ResumeSound() As enumErrorCodes
		End Function
		Public Function SetEqualizerBand(ByVal nBandIndex As Short, ByVal dwFrequency As UInteger, ByVal nBandwidthHz As Short, ByVal bSet As Boolean) As enumErrorCodes
		End Function
		Public Function SetEqualizerBandGain(ByVal nBandIndex As Short, ByVal nGainDecibel As Short) As enumErrorCodes
		End Function
		Public Function SetOutputSpeakersConfig(ByVal nNewConfig As enumSpeakersConfig) As enumErrorCodes
		End Function
		Public Function SetRatePerc(ByVal fRatePerc As Single) As enumErrorCodes
		End Function
		Public Function SetPitch(ByVal nPitch As Short) As enumErrorCodes
		End Function
		Public Function SetPlayerBalance(ByVal nValue As Integer) As Short
		End Function
		Public Function SetTempoPerc(ByVal fTempoPerc As Single) As enumErrorCodes
		End Function
		Private Function GetSoundDuration() As Integer
		End Function
		Public Function ReadSoundInfo() As Short
		End Function
		Public Function SetPlayerVolume(ByVal vValue As Short) As Integer

		End Function
		Public Function GetPlayerVolume() As Integer
		End Function
		''' <summary>
		''' Routes CD playback through StartMasterPlayback, so it inherits the same
		''' stop-then-reset-volume sequence and the same Boolean result.
		''' </summary>
		Public Function StartCDPlayback(ByVal MediaFile As String, Optional ByRef SeekTo As Integer = -1) As Boolean
			On Error Resume Next
			Return StartMasterPlayback(MediaFile)
		End Function
		Public Function StartInternetPlayback(ByVal MediaFile As String, Optional ByRef SeekTo As Integer = -1) As Boolean
			On Error Resume Next
		End Function
		Public Function GetStreamFileData() As Boolean
			On Error Resume Next

		End Function
		Public Function StartStreamPlayback(ByVal MediaFile As String) As Boolean

		End Function
		''' <summary>
		''' Converts between the Short used here and the Integer returned by GetPlayerVolume. Under
		''' On Error Resume Next, a failed read returns the Short default instead of throwing.
		''' </summary>
		Public Property VolumePlay() As Short
			Get
				On Error Resume Next
				Return GetPlayerVolume()
			End Get
			Set(ByVal Value As Short)
				On Error Resume Next
				SetPlayerVolume(Value)
			End Set
		End Property
		Public Property VolumeBalance() As Short
			Get
				On Error Resume Next
				' The getter reports 50 whatever the setter last received.
				Return 50
			End Get
			Set(ByVal Value As Short)
				On Error Resume Next
				SetPlayerBalance(Value)
			End Set
		End Property
		''' <summary>
		''' StopSound runs before CloseSound, so playback is halted before the sound is released.
		''' </summary>
		Public Sub PlayerStop(Optional ByVal ClearSeek As Boolean = True)
			On Error Resume Next
			StopSound()
			CloseSound()
		End Sub
		Public Sub DisableTimer()
		End Sub
		Public Sub EnableTimer()
			On Error Resume Next
			Dim l As Byte = NumerTimer
		End Sub

		''' <summary>
		''' The timer is disabled first, so progress updates cannot fire during the position change.
		''' </summary>
		Public Sub SeekTo(ByRef Percent As Integer)
			On Error Resume Next
			DisableTimer()
		End Sub
		''' <summary>
		''' Gains are forwarded only while bEqualizerEnabled is True. Calls made while it is False
		''' are dropped, not queued, so they must be repeated after the equalizer is enabled.
		''' </summary>
		Public Sub SetEqualizerSettings(ByVal NrEq As Short, ByRef Dane As Short)
			On Error Resume Next
			If bEqualizerEnabled Then
				SetEqualizerBandGain(NrEq, Dane)
			End If
		End Sub
		''' <summary>
		''' Pausing and then resuming the sound is how a switch of output device is carried through
		''' on a playing sound.
		''' </summary>
		Public Sub ChangeSoundCard()
			On Error Resume Next
			PauseSound()
			ResumeSound()
		End Sub
		Public Sub ChangeSpeakers()
			On Error Resume Next

		End Sub

		''' <summary>
		''' Overridable, so a derived player can add device work when the flag changes. The base
		''' setter only stores the value that SetEqualizerSettings checks.
		''' </summary>
		Public Overridable Property EqualizerEnable() As Boolean
			Get
				On Error Resume Next
				Return bEqualizerEnabled
			End Get
			Set(ByVal Value As Boolean)
				On Error Resume Next
				bEqualizerEnabled = Value

			End Set
		End Property
		Public Sub EAXEnable(ByVal NrEffect As Object, ByVal vReverb As Single, ByVal vDecay As Single, ByVal vRatio As Single, ByVal vWet As Single)
		End Sub
		Public Sub EnableDXEffect(ByVal NrEffect As DXEffekts)

		End Sub

		Public Sub PlayerPause()
		End Sub
		''' <summary>
		''' WriteOnly: the Short is widened to Single and passed as a tempo percentage.
		''' SetPlaybackRate and SetPlaybackPitch below follow the same pattern for rate and pitch.
		''' </summary>
		Public WriteOnly Property SetPlaybackSpeed() As Short
			Set(ByVal Value As Short)
				SetTempoPerc(Value)
			End Set
		End Property
		Public WriteOnly Property SetPlaybackRate() As Short
			Set(ByVal Value As Short)
				SetRatePerc(Value)
			End Set
		End Property
		Public WriteOnly Property SetPlaybackPitch() As Short
			Set(ByVal Value As Short)
				SetPitch(Value)
			End Set
		End Property

		''' <summary>
		''' FillFileData runs only after ReadDJData returns True, and the True result is returned
		''' only after that fill. A False from ReadDJData returns False without touching file data.
		''' </summary>
		Public Function OpenAudioFileForProcess(ByVal FileToRead As String, ByVal OpenFor As Byte) As Boolean
			On Error Resume Next
			If ReadDJData(FileToRead, OpenFor) Then
				FillFileData(FileToRead)
				Return True
			Else
				Return False
			End If
		End Function
		''' <summary>
		''' CloseFile defaults to True, so callers that omit it, such as OpenAudioFileForProcess,
		''' ask for the file to be closed after reading.
		''' </summary>
		Public Function ReadDJData(ByVal FileToRead As String, ByVal OpenFor As Byte, Optional ByVal CloseFile As Boolean = True) As Boolean
			On Error Resume Next
			Return True

		End Function
		Public Sub FillFileData(ByVal AudioFilePath As String)

		End Sub
	End Class
End Class
