' Calls each job of the IxraVik library on media files it writes (or, for Ogg Vorbis, the small
' tone.ogg shipped beside it) and prints what comes back.
Imports System.IO
Imports IxraVik

Module Program

    Sub Main()
        Dim Work As String = Path.Combine(Path.GetTempPath(), "IxraVikExample")
        ' CreateDirectory does nothing if the folder exists. The media files are rewritten each
        ' run, while files from earlier runs stay.
        Directory.CreateDirectory(Work)
        Dim WavFile As String = Path.Combine(Work, "tone.wav"), AviFile As String = Path.Combine(Work, "clip.avi")
        ' With the default 2 channels, 16 bits and 8000 Hz, 2500 ms gives 80000 data bytes.
        MediaFiles.Wav(WavFile, 2500)
        ' 3135 frames at 25 fps is 125.4 seconds, with a header frame time of 40000 microseconds.
        MediaFiles.Avi(AviFile, 640, 480, 25, 3135)

        ' MCI audio player and media info
        Dim Audio As New MCI.AudioMCIPlayer With {.Filename = WavFile}
        ' The players report through the shared MediaInfo.MediaInfos, so each printed value is
        ' whatever the latest call left there, until ResetMediaInfos at the end.
        Console.WriteLine("OpenAudio: " & Audio.OpenAudio(WavFile, Audio.Jako) & ", " & MediaInfo.MediaInfos.FormString & ", " & MediaInfo.MediaInfos.Size & " bytes")
        Console.WriteLine("PlayAudio from 500 to 2000: " & Audio.PlayAudio(500, 2000) & ", " & Reply(Audio.GetPlayingStatus) & " at " & Audio.PositionInMS)
        Audio.Pause()
        Console.WriteLine("Pause: " & Reply(Audio.GetPlayingStatus) & ", ResumePlay: " & Audio.ResumePlay() & ", playing " & Audio.IsDevicePlaying)
        Audio.SetPlayerBalance = 3000
        Audio.VolumeLevel = 600
        Console.WriteLine("Balance 3000: left " & Audio.LeftChannelVolume & ", right " & Audio.RightChannelVolume & "; volume " & Audio.VolumeLevel & ", ready " & Audio.IsDeviceReady & ", " & Reply(Audio.DeviceName) & " " & Reply(Audio.DeviceVersion))
        Audio.MuteSoundOutput = True
        Console.WriteLine("Muted, audio " & Reply(Audio.AudioStatus) & ", time format " & Reply(Audio.GetCurrentTimeFormat) & ", duration " & Audio.DurationInMS)
        Audio.ClosePlayback()
        Console.WriteLine("After close: " & Audio.OpenAudio(Path.Combine(Work, "missing.wav"), "gone") & ", " & MediaInfo.MediaInfos.LastError & " / " & Audio.GetError(261))
        Dim Info As New MCI.MCIMediaInfo
        ' Open, GetAudioInfo and ClosePlaybackAlias all use the alias "info", so they act on the
        ' same opened file.
        Console.WriteLine("OpenAudio: " & Info.OpenAudio("info", WavFile))
        Info.GetAudioInfo("info", WavFile)
        Console.WriteLine("GetAudioInfo: " & MediaInfo.MediaInfos.Duration & " ms, " & MediaInfo.MediaInfos.Bitrate & " bit/s, " & MediaInfo.MediaInfos.StereoMode & ", " & MediaInfo.MediaInfos.TimeLength)
        Info.ClosePlaybackAlias("info")

        ' MCI video player
        Dim Video As New MCI.VideoMCIPlayer With {.Filename = AviFile}
        ' At 25 fps, frames per 1000 s would be 25000.
        Console.WriteLine("OpenMovie: " & Video.OpenMovie(AviFile, Video.Jako, 0, False) & ", " & MediaInfo.MediaInfos.FormString & ", " & MediaInfo.MediaInfos.FrameRate & " fps, Frequency " & MediaInfo.MediaInfos.Frequency & " (the nominal frame rate, in frames per 1000 s)")
        Console.WriteLine("PlayMovie from 1000: " & Video.PlayMovie(1000) & ", frames " & Video.DurationInFrames)
        Video.MovieWindow(0)
        Video.SetMovieSizeLocation(0, 0, 320, 240)
        Video.RestoreOriginalMovieState()
        Video.RestartMovie()
        Console.WriteLine("RestartMovie: " & Reply(Video.GetPlayingStatus))
        Video.CloseAllPlayback()

        ' The CD device (a stand-in disc)
        Dim CD As New MCI.CDMCIPlayer
        CD.OpenDevice("d:\Track03.cda")
        Console.WriteLine("PlayCDTrack 3 from 5000: " & CD.PlayCDTrack("d:\Track03.cda", 5000) & ", position " & CD.PositionCDInMS)
        CD.PausePlayback()
        Console.WriteLine("Paused: " & Reply(CD.GetPlayingStatus))
        CD.ResumePlayback()
        CD.PlayerStop()

        ' The mixer
        Mixer.SetVolume(50)
        Mixer.SetMute(True)
        Console.WriteLine("Volume " & Mixer.GetVolume() & ", mute " & Mixer.GetMute())
        Mixer.SetMute(False)

        ' DirectShow playback and media info
        AddHandler DXShow.AudioPlayback.Connection, Sub(ID, S1, S2, S3, PlainText, ByRef AddData)
                                                         If PlainText = "Balance" Then AddData = -2000
                                                         Console.WriteLine("Connection " & ID.ToString & " " & PlainText)
                                                     End Sub
        Dim Player As New DXShow.AudioPlayback
        Dim OggFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "tone.ogg")
        Console.WriteLine("PlayerStart: " & Player.PlayerStart(WavFile, 1000) & ", " & MediaInfo.MediaInfos.FormString & ", at " & Player.PositionInMS & ", balance " & Player.SetPlayerBalance)
        Player.PlayerPause()
        Console.WriteLine("PlayerPause, PlayerResume: " & Player.PlayerResume())
        ' SetRate's return is printed in hex.
        Console.WriteLine("ModifyRate +0.25: " & Player.ModifyRate(0.25) & " rate " & Player.currentPlaybackRate & ", SetRate 0: " & Hex(Player.SetRate(0)) & ", ToggleMute: " & Player.ToggleMute() & " volume " & Player.currentVolume)
        Player.PlayerStop()
        ' No file named clip.avi.txt is ever written, so this start is on a path that does not
        ' exist.
        Console.WriteLine("Unknown file: " & Player.PlayerStart(AviFile & ".txt") & ", " & MediaInfo.MediaInfos.LastError)
        Dim DXInfo As New DXShow.DXMediaInfo
        ' The graph is built, the WAV is rendered into it, and mediaPosition is taken from the
        ' same graph, all before GetAudioProperties runs. RenderFile's result is ignored.
        DXInfo.graphBuilder = CType(New DirectShowLib.FilterGraph, DirectShowLib.IGraphBuilder)
        DXInfo.graphBuilder.RenderFile(WavFile, Nothing)
        DXInfo.mediaPosition = CType(DXInfo.graphBuilder, DirectShowLib.IMediaPosition)
        DXInfo.GetAudioProperties(WavFile)
        Console.WriteLine("GetAudioProperties: " & MediaInfo.MediaInfos.TimeLength)

        ' Ogg Vorbis comments, read, edited, saved and read again
        Dim OggCopy As String = Path.Combine(Work, "tone.ogg")
        ' Tags are edited on a copy in the work folder, so the shipped tone.ogg stays unchanged.
        ' True lets the copy replace a previous run's file.
        File.Copy(OggFile, OggCopy, True)
        Dim Ogg As New Global.IxraVik.Audio.OGG
        Console.WriteLine("GetFileInformation: " & Ogg.GetFileInformation(OggCopy, True) & ", " & Ogg.SampleRate & " Hz, nominal " & Ogg.VorbisSpeexBitrateNominal & ", quality " & Ogg.VorbisQuality & ", " & Ogg.CodecVersion)
        Console.WriteLine("Tags: " & Ogg.TagsCount & ", title " & Ogg.Title & ", artist " & Ogg.Artist & ", MOOD " & Ogg("mood")(0))
        Ogg.Title = "New title"
        Ogg.AddTag("Comment", "second")
        Ogg.ClearNonOfficialTag()
        Ogg.SaveTag()
        ' A fresh instance reads the saved file again, so the printed values come from disk rather
        ' than from the edited object.
        Dim Again As New Global.IxraVik.Audio.OGG
        Again.GetFileInformation(OggCopy, True)
        Console.WriteLine("After SaveTag: title " & Again.Title & ", comments " & String.Join("|", Again("COMMENT")) & ", mood " & (Again("MOOD") Is Nothing) & ", tags " & Again.TagsCount)

        ' ID3v1
        Dim Mp3File As String = Path.Combine(Work, "song.mp3")
        MediaFiles.Mp3(Mp3File, False)
        Dim Mp3 As New Global.IxraVik.Audio.MP3
        Mp3.SetID3v1Tag(Mp3File)
        ' After two SetID3v1Tag calls, the printed length tells the cases apart: 1128 bytes means
        ' one 128-byte tag and 1256 means two.
        Mp3.SetID3v1Tag(Mp3File)
        Mp3.GetID3v1Tag(Mp3File)
        ' The first 1000 bytes are zero, and each becomes one character, so character 1000 is byte
        ' 1000, where the first tag begins.
        Console.WriteLine("SetID3v1Tag twice: " & New FileInfo(Mp3File).Length & " bytes, tag " & File.ReadAllText(Mp3File).Substring(1000, 3))

        ' Flash headers, then the reset
        Dim SwfFile As String = Path.Combine(Work, "movie.swf"), FlvFile As String = Path.Combine(Work, "clip.flv")
        ' 550 x 400 pixels is 11000 x 8000 twips, at 24 fps for 300 frames.
        MediaFiles.Swf(SwfFile, 550, 400, 24, 300)
        ' The last tag's timestamp is 15000 ms, which is 15 seconds.
        MediaFiles.Flv(FlvFile, 15000)
        Dim Flash As New Global.IxraVik.Video.Flash
        Console.WriteLine("SWF: " & Flash.SWF_Info.GetHeaderData(SwfFile) & ", version " & Flash.SWF_Info.Version & ", " & MediaInfo.MediaInfos.MediaRectangle.Width & "x" & MediaInfo.MediaInfos.MediaRectangle.Height & ", " & MediaInfo.MediaInfos.FrameRate & " fps, " & MediaInfo.MediaInfos.FrameCount & " frames")
        Console.WriteLine("FLV duration: " & Flash.getFLVDuration(FlvFile) & " s")
        MediaInfo.ResetMediaInfos()
        Console.WriteLine("ResetMediaInfos: " & MediaInfo.MediaInfos.TimeLength & ", " & MediaInfo.MediaInfos.MediaRectangle.Width)
    End Sub

    ''' <summary>An MCI reply as a caller reads it: cut at its NUL and trimmed.</summary>
    Private Function Reply(ByVal Text As String) As String
        ' Split on NUL takes the text before the first NUL, then Trim drops spaces. "playing"
        ' followed by NULs and spaces becomes "playing", and an empty reply stays empty.
        Return Text.Split(ChrW(0))(0).Trim()
    End Function

End Module
