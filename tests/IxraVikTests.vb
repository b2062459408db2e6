Imports System.IO
Imports DirectShowLib
Imports IxraVik
Imports Xunit

''' <summary>Each test writes its media files into a folder of its own.</summary>
Public Class IxraVikTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test writes into its own randomly named
    ''' folder, which Dispose removes with its contents.
    ''' </summary>
    Private ReadOnly Work As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        Directory.CreateDirectory(Work)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Work, True)
    End Sub

    ''' <summary>
    ''' Always writes tone.wav in the work folder, so a second call in the same test would overwrite
    ''' the first file.
    ''' </summary>
    Private Function WavFile(ByVal Milliseconds As Integer) As String
        Dim FilePath As String = Path.Combine(Work, "tone.wav")
        MediaFiles.Wav(FilePath, Milliseconds)
        Return FilePath
    End Function

    ''' <summary>
    ''' An Ogg Vorbis file of its two header pages: identification (58 bytes in all) and comments.
    ''' </summary>
    Private Function OggFile(ByVal Vendor As String, ByVal NominalBitrate As Integer, ParamArray Comments() As String) As String
        ' Builds one Ogg page: "OggS", ten zero bytes (version, header type and granule position),
        ' serial number 1, the sequence number, a zeroed checksum, the segment count, the lacing
        ' table, then the packet.
        Dim Page = Function(Packet() As Byte, Sequence As Integer) As Byte()
                       ' Lacing splits the packet into 255-byte segments plus one for the rest. A
                       ' 300-byte packet gives {255, 45}, a 30-byte packet gives {30}, and exactly
                       ' 255 bytes gives {255, 0}.
                       Dim Lacing As New List(Of Byte)(Enumerable.Repeat(CByte(255), Packet.Length \ 255))
                       Lacing.Add(CByte(Packet.Length Mod 255))
                       Return Text.Encoding.ASCII.GetBytes("OggS").Concat(New Byte(9) {}).Concat(BitConverter.GetBytes(1)).Concat(BitConverter.GetBytes(Sequence)).Concat(New Byte(3) {}) _
                                  .Concat({CByte(Lacing.Count)}).Concat(Lacing).Concat(Packet).ToArray()
                   End Function
        ' The identification header is type 1, "vorbis", a zero version and 2 channels. Then come
        ' sample rate 44100, maximum 0, the nominal bitrate and minimum 0 as little-endian
        ' integers, and finally the blocksize byte and framing bit. That is 30 bytes, so its page
        ' is 27 + 1 + 30 = 58.
        Dim Identification As New List(Of Byte)({1})
        Identification.AddRange(Text.Encoding.ASCII.GetBytes("vorbis").Concat(New Byte(3) {}).Concat({CByte(2)}))
        For Each Value As Integer In {44100, 0, NominalBitrate, 0}
            Identification.AddRange(BitConverter.GetBytes(Value))
        Next
        Identification.AddRange({CByte(&HB8), CByte(1)})
        ' The comment header is type 3, "vorbis", then the vendor as a length-prefixed UTF-8
        ' string, then the comment count. Each comment follows in the same form, and the framing
        ' bit comes last.
        Dim CommentPacket As New List(Of Byte)({3})
        CommentPacket.AddRange(Text.Encoding.ASCII.GetBytes("vorbis"))
        Dim AddField = Sub(Field As String)
                           CommentPacket.AddRange(BitConverter.GetBytes(Text.Encoding.UTF8.GetByteCount(Field)))
                           CommentPacket.AddRange(Text.Encoding.UTF8.GetBytes(Field))
                       End Sub
        AddField(Vendor)
        CommentPacket.AddRange(BitConverter.GetBytes(Comments.Length))
        Array.ForEach(Comments, AddField)
        CommentPacket.Add(1)
        Dim FilePath As String = Path.Combine(Work, Path.GetRandomFileName() & ".ogg")
        ' Page 0 holds the identification header and page 1 the comments. The file name is random,
        ' so several such files can sit in one work folder.
        File.WriteAllBytes(FilePath, Page(Identification.ToArray(), 0).Concat(Page(CommentPacket.ToArray(), 1)).ToArray())
        Return FilePath
    End Function

    <Fact>
    Public Sub AudioPlayerOpensPlaysPausesAndResumesTheFile()
        Dim Wav As String = WavFile(5000)
        Dim Player As New MCI.AudioMCIPlayer With {.Filename = Wav}
        ' The file is opened under the Jako alias. Opening fills the shared MediaInfo.MediaInfos,
        ' which is read here straight after.
        Assert.True(Player.OpenAudio(Wav, Player.Jako))
        Assert.Equal(5000, MediaInfo.MediaInfos.Duration)
        Assert.Equal("WAV - Bitrate: 256000 Channel: Stereo Frequency: 8000 Time: 00:00:05", MediaInfo.MediaInfos.FormString)
        Assert.Equal(New FileInfo(Wav).Length, MediaInfo.MediaInfos.Size)
        ' 9000 ms lies past the end of the 5000 ms file, so the call fails and leaves the range
        ' error in LastError.
        Assert.False(Player.PlayAudio(9000))
        Assert.Equal("The value is outside the range this device accepts.", MediaInfo.MediaInfos.LastError)
        ' Plays from 1 s to 4 s. The position is read while playing, so it lies between the two.
        Assert.True(Player.PlayAudio(1000, 4000))
        Assert.True(Player.IsDevicePlaying)
        Assert.InRange(Player.PositionInMS, 1000, 3999)
        ' Only the end is given here, and the call is expected to be accepted while playing.
        Assert.True(Player.PlayAudio(EndWithMillisec:=4500))
        ' Opened under another alias only for its info, the file is closed again; the player's own stays.
        Assert.True(Player.OpenAudio(Wav, "info"))
        Assert.True(Player.OpenAudio(Wav, "info"))
        Assert.True(Player.IsDevicePlaying)
        Player.Pause()
        ' Status strings are matched by their start only.
        Assert.StartsWith("paused", Player.GetPlayingStatus)
        Assert.True(Player.ResumePlay())
        Player.VolumeLevel = 600
        Assert.Equal(600, Player.VolumeLevel)
        ' Muting is expected to show in AudioStatus as "off".
        Player.MuteSoundOutput = True
        Assert.StartsWith("off", Player.AudioStatus)
        Assert.True(Player.IsDeviceReady)
        Player.ClosePlayback()
        ' A missing file fails and leaves its own text in LastError.
        Assert.False(Player.OpenAudio(Path.Combine(Work, "missing.wav"), "missing"))
        Assert.Equal("The file cannot be found.", MediaInfo.MediaInfos.LastError)
    End Sub

    <Fact>
    Public Sub BalanceSplitsTheChannelsAndSecondsRoundHalfToEven()
        Dim Wav As String = WavFile(5000)
        Dim Player As New MCI.AudioMCIPlayer With {.Filename = Wav}
        Player.OpenAudio(Wav, Player.Jako)
        ' Each case is {balance, left, right} on a 0–1000 scale. The channel away from the balance
        ' drops by balance / 10. So 3000 gives 1000 − 300 = 700 on the left, and -2500 gives 1000
        ' − 250 = 750 on the right. Even 10 takes one step, to 999.
        For Each Case1 As Integer() In {New Integer() {3000, 700, 1000}, New Integer() {-2500, 1000, 750}, New Integer() {0, 1000, 1000}, New Integer() {10, 999, 1000}}
            Player.SetPlayerBalance = Case1(0)
            Assert.Equal({Case1(1), Case1(2)}, {Player.LeftChannelVolume, Player.RightChannelVolume})
        Next
        ' Seconds round half to even: 2500 ms gives 2 and 3500 ms gives 4.
        Player.PositionInMS = 2500
        Assert.Equal(2, Player.PositionInSec)
        Player.PositionInMS = 3500
        Assert.Equal(4, Player.PositionInSec)
        Player.PositionInSec = 1
        Assert.Equal(1000, Player.PositionInMS)
        Player.CloseAllPlayback()
    End Sub

    <Fact>
    Public Sub VideoPlayerReadsTheMovieAndPlaysIt()
        Dim Avi As String = Path.Combine(Work, "clip.avi")
        ' The file is 3135 frames at 25 frames per second: 3135 / 25 = 125.4 s. So Duration is
        ' 125400 ms, the time shows 00:02:05, and Frequency carries the rate times 1000, which is
        ' 25000.
        MediaFiles.Avi(Avi, 640, 480, 25, 3135)
        Dim Player As New MCI.VideoMCIPlayer With {.Filename = Avi}
        Assert.True(Player.OpenMovie(Avi, Player.Jako, 0, False))
        Assert.Equal(125400, MediaInfo.MediaInfos.Duration)
        Assert.Equal("AVI - W: 640 H: 480 - 00:02:05", MediaInfo.MediaInfos.FormString)
        Assert.Equal(25000, MediaInfo.MediaInfos.Frequency)
        ' 200000 ms is past the movie's end, so the call fails.
        Assert.False(Player.PlayMovie(200000))
        ' After 700 ms the 400 ms span from 1000 to 1400 has played out, so playback has stopped
        ' at its end.
        Assert.True(Player.PlayMovie(1000, 1400))
        Threading.Thread.Sleep(700)
        Assert.False(Player.IsDevicePlaying)
        Assert.Equal(1400, Player.PositionInMS)
        Assert.True(Player.PlayMovie(EndWithMillisec:=2000))
        Assert.True(Player.PlayMovie(1000))
        Assert.Equal(3135, Player.DurationInFrames)
        Player.SetMovieSizeLocation(0, 0, 320, 240)
        ' Restart plays from the start, so the position read at once is near 0.
        Player.RestartMovie()
        Assert.True(Player.IsDevicePlaying)
        Assert.InRange(Player.PositionInMS, 0, 100)
        ' Opening twice under "info" succeeds only if the info-only open closes again, and the
        ' player's own playback goes on meanwhile.
        Assert.True(Player.OpenMovie(Avi, "info", 0, False))
        Assert.True(Player.OpenMovie(Avi, "info", 0, False))
        Assert.True(Player.IsDevicePlaying)
        Player.CloseAllPlayback()
        ' A missing movie fails to open.
        Assert.False(Player.OpenMovie(Path.Combine(Work, "missing.avi"), "gone", 0, False))
        ' In a window the movie is opened under the player's own alias, whatever alias is given.
        Dim InWindow As New MCI.VideoMCIPlayer With {.Filename = Avi}
        Assert.True(InWindow.OpenMovie(Avi, "caller", 0, True))
        Assert.Equal(125400, MediaInfo.MediaInfos.Duration)
        Assert.True(InWindow.PlayMovie())
        InWindow.CloseAllPlayback()
    End Sub

    <Fact>
    Public Sub CDPlayerPlaysATrackWithPositionsRelativeToIt()
        Dim Player As New MCI.CDMCIPlayer
        ' The track number comes from the .cda name. Both the 5000 ms start and the position read
        ' back count from the start of the track.
        Assert.True(Player.PlayCDTrack("d:\Track03.cda", 5000))
        Assert.InRange(Player.PositionCDInMS, 5000, 5999)
        Player.PausePlayback()
        Assert.StartsWith("paused", Player.GetPlayingStatus)
        Player.ResumePlayback()
        Assert.True(Player.IsDevicePlaying)
        Player.PlayerStop()
        ' LastError is cleared first, so the Equal after it proves that playing track 1 recorded
        ' no error.
        MediaInfo.MediaInfos.LastError = ""
        Assert.True(New MCI.CDMCIPlayer().PlayCDTrack("d:\Track01.cda"))
        Assert.Equal("", MediaInfo.MediaInfos.LastError)
        Player.PlayerStop()
    End Sub

    <Fact>
    Public Sub MediaInfoReadsLengthBitsChannelsAndFrequency()
        Dim Wav As String = Path.Combine(Work, "voice.wav")
        MediaFiles.Wav(Wav, 3700, 1, 8, 22050)
        Dim Info As New MCI.MCIMediaInfo
        ' MCIMediaInfo takes the alias first and the file second, the reverse of the players'
        ' OpenAudio.
        Assert.True(Info.OpenAudio("info", Wav))
        Info.GetAudioInfo("info", Wav)
        Assert.Equal(3700, MediaInfo.MediaInfos.Duration)
        Assert.Equal(22050, MediaInfo.MediaInfos.Frequency)
        ' The bitrate is rate × channels × bits: 22050 × 1 × 8 = 176400. The 3700 ms file shows as
        ' 00:00:04.
        Assert.Equal("WAV - Bitrate: 176400 Channel: Mono Frequency: 22050 Time: 00:00:04", MediaInfo.MediaInfos.FormString)
        Info.ClosePlaybackAlias("info")
        Assert.False(Info.OpenAudio("text", Path.Combine(Work, "missing.wav")))
    End Sub

    <Fact>
    Public Sub MixerKeepsTheSpeakersVolumeAndMute()
        ' Volume is given as a percent and read back on a 0–65535 scale: 50 % gives 32768 and 100
        ' % gives 65535.
        Mixer.SetVolume(50)
        Assert.Equal(32768, Mixer.GetVolume())
        Mixer.SetMute(True)
        Assert.True(Mixer.GetMute())
        Mixer.SetMute(False)
        Assert.False(Mixer.GetMute())
        ' Each call gives its mixer handle back, so calls go on working.
        For Round As Integer = 1 To 10
            Mixer.SetVolume(100)
            Mixer.SetMute(False)
            Assert.False(Mixer.GetMute())
            Assert.Equal(65535, Mixer.GetVolume())
        Next
    End Sub

    <Fact>
    Public Sub DirectShowPlaybackAsksTheBalanceAndKeepsRateAndVolume()
        Dim Wav As String = WavFile(5400)
        Dim Asked As New List(Of String)
        ' The player asks its host questions through this event. Answering the "Balance" question
        ' sets AddData to -2000, which SetPlayerBalance later reports.
        Dim Handler As DXShow.AudioPlayback.ConnectionEventHandler =
            Sub(ID, S1, S2, S3, PlainText, ByRef AddData)
                Asked.Add(ID.ToString & " " & PlainText)
                If PlainText = "Balance" Then AddData = -2000
            End Sub
        AddHandler DXShow.AudioPlayback.Connection, Handler
        Try
            Dim Player As New DXShow.AudioPlayback
            ' Times are kept in whole seconds, rounded half to even. The 5400 ms file has Duration
            ' 5000, the start at 2600 reads back as 3000, and setting 2500 reads back as 2000.
            Assert.True(Player.PlayerStart(Wav, 2600))
            Assert.Equal(5000, MediaInfo.MediaInfos.Duration)
            Assert.Equal("WAV - Time: 00:00:05", MediaInfo.MediaInfos.FormString)
            Assert.Equal(3000, Player.PositionInMS)
            Player.PlayerPause()
            Assert.True(Player.PlayerResume())
            Player.PlayerPause()
            Player.PositionInMS = 2500
            Assert.Equal(2000, Player.PositionInMS)
            Assert.Equal(-2000, Player.SetPlayerBalance)
            ' ModifyRate adds to the current rate of 1.0 and returns 0. A negative rate given to
            ' SetRate is refused with a negative result and leaves the rate at 1.25.
            Assert.Equal(0, Player.ModifyRate(0.25))
            Assert.Equal(1.25, Player.currentPlaybackRate)
            Assert.True(Player.SetRate(-1) < 0)
            Assert.Equal(1.25, Player.currentPlaybackRate)
            ' Mute toggles between the shared silence and full-volume values.
            Assert.Equal(0, Player.ToggleMute())
            Assert.Equal(DXShow.DXShowAudioPlaybackShared.VolumeSilence, Player.currentVolume)
            Player.ToggleMute()
            Assert.Equal(DXShow.DXShowAudioPlaybackShared.VolumeFull, Player.currentVolume)
            Player.PlayerStop()
            Assert.False(Player.PlayerResume())
            ' A player given a fresh filter graph with nothing rendered cannot resume, and it
            ' names the cause in LastError.
            Assert.False(New DXShow.AudioPlayback With {.mediaControl = New FilterGraph}.PlayerResume())
            Assert.Equal("No file has been rendered in this filter graph.", MediaInfo.MediaInfos.LastError)
            Assert.False(Player.PlayerStart(Path.Combine(Work, "missing.wav")))
            File.WriteAllText(Path.Combine(Work, "notes.txt"), "text")
            ' A plain text file is refused as unsupported.
            Assert.False(Player.PlayerStart(Path.Combine(Work, "notes.txt")))
            Assert.Contains("not supported", MediaInfo.MediaInfos.LastError)
        Finally
            RemoveHandler DXShow.AudioPlayback.Connection, Handler
        End Try
        ' Only the first two events are checked: the balance question, then the error for the
        ' missing file. Any later events are ignored.
        Assert.Equal({"WindowsMedia Balance", "VideoRenderer The system cannot find the file specified."}, Asked.Take(2))
    End Sub

    <Fact>
    Public Sub DirectShowMediaInfoReadsTheDurationOfTheRenderedFile()
        Dim Info As New DXShow.DXMediaInfo
        ' The graph is built by hand: a FilterGraph renders the WAV, and the same object serves as
        ' the IMediaPosition that GetAudioProperties reads.
        Info.graphBuilder = CType(New FilterGraph, IGraphBuilder)
        Info.graphBuilder.RenderFile(WavFile(7600), Nothing)
        Info.mediaPosition = CType(Info.graphBuilder, IMediaPosition)
        Info.GetAudioProperties("tone.wav")
        ' 7600 ms reads as 8000, rounded to whole seconds as in the playback test.
        Assert.Equal(8000, MediaInfo.MediaInfos.Duration)
        Assert.Equal("00:00:08", MediaInfo.MediaInfos.TimeLength)
        ' With no sound card here, the list is empty and nothing is taken from it.
        Call New DXShow.Devices().GetSoundCards()
    End Sub

    <Fact>
    Public Sub OggCommentsAreReadEditedSavedAndReadBack()
        Dim Ogg As String = Path.Combine(Work, "tone.ogg")
        ' tone.ogg must sit in the test assembly's folder. The test edits a copy, so the original
        ' stays the same for later runs.
        File.Copy(Path.Combine(Path.GetDirectoryName(GetType(IxraVikTests).Assembly.Location), "tone.ogg"), Ogg)
        Dim Reader As New Global.IxraVik.Audio.OGG
        Assert.True(Reader.GetFileInformation(Ogg, True))
        Assert.Equal(44100, Reader.SampleRate)
        Assert.Equal(64000, Reader.VorbisSpeexBitrateNominal)
        Assert.StartsWith("Xiph.Org libVorbis", Reader.Vendor)
        ' Reader(name) gives all the values of a tag, which is how "mood", having no property of
        ' its own, is read.
        Assert.Equal({"Tone", "Tester", "calm", "first"}, {Reader.Title, Reader.Artist, Reader("mood")(0), Reader.Comment})
        Reader.Title = "New title"
        Reader.Album = "Album"
        Reader.AddTag("comment", "second")
        ' Clearing the tags that are not official removes MOOD. TITLE, ALBUM, ARTIST and both
        ' COMMENT values remain, which makes the 5 counted after saving.
        Reader.ClearNonOfficialTag()
        Reader.SaveTag()
        Dim Again As New Global.IxraVik.Audio.OGG
        Assert.True(Again.GetFileInformation(Ogg, True))
        Assert.Equal({"New title", "Album", "Tester"}, {Again.Title, Again.Album, Again.Artist})
        Assert.Equal({"first", "second"}, Again("COMMENT"))
        Assert.Null(Again("MOOD"))
        Assert.Equal(5, Again.TagsCount)
        Assert.Equal(Reader.Vendor, Again.Vendor)
        ' Every saved page must carry a valid checksum. A page is 27 header bytes, plus the
        ' segment count held at byte 26, plus the sum of the lacing values; one 30-byte segment
        ' makes 27 + 1 + 30 = 58.
        Dim Saved() As Byte = File.ReadAllBytes(Ogg), At As Integer = 0
        Do While At < Saved.Length
            Dim Page() As Byte = Saved.Skip(At).Take(27 + Saved(At + 26) + Saved.Skip(At + 27).Take(Saved(At + 26)).Sum(Function(b) CInt(b))).ToArray()
            Dim Stored As UInteger = BitConverter.ToUInt32(Page, 22)
            ' The stored checksum sits at bytes 22–25 and is computed with those bytes set to
            ' zero.
            Array.Clear(Page, 22, 4)
            Assert.Equal(Stored, OggCrc(Page))
            At += Page.Length
        Loop
    End Sub

    ''' <summary>Ogg's page checksum: CRC-32, polynomial 0x04C11DB7, MSB first, from 0, no final XOR.</summary>
    Private Shared Function OggCrc(ByVal Page() As Byte) As UInteger
        ' Each byte enters the top 8 bits of Crc. Then each of eight shifts folds in the
        ' polynomial whenever the top bit was set, so no lookup table is needed.
        Dim Crc As UInteger = 0
        For Each b As Byte In Page
            Crc = Crc Xor (CUInt(b) << 24)
            For Bit As Integer = 1 To 8
                Crc = If((Crc And &H80000000UI) <> 0, (Crc << 1) Xor &H4C11DB7UI, Crc << 1)
            Next
        Next
        Return Crc
    End Function

    <Fact>
    Public Sub OggRecognisesOnlyVorbisAndReadsTagsWhenAsked()
        Dim Plain As String = Path.Combine(Work, "plain.ogg")
        File.WriteAllText(Plain, "not an ogg file at all")
        ' A text file is not recognised. Rewriting it right away checks that the failed read left
        ' the file writable.
        Assert.False(New Global.IxraVik.Audio.OGG().GetFileInformation(Plain, True))
        File.WriteAllText(Plain, "the reader has let the file go")
        ' "TITLE=a=b" splits at the first "=", giving the title "a=b". The comment without "=" is
        ' dropped, leaving one tag.
        Dim Ogg As String = OggFile("vendor", 128000, "TITLE=a=b", "no equals sign")
        Dim WithoutTags As New Global.IxraVik.Audio.OGG
        ' Without True as the second argument, no tags are read.
        Assert.True(WithoutTags.GetFileInformation(Ogg))
        Assert.Equal(0, WithoutTags.TagsCount)
        Dim Reader As New Global.IxraVik.Audio.OGG
        Reader.GetFileInformation(Ogg, True)
        Assert.Equal("a=b", Reader.Title)
        Assert.Equal(1, Reader.TagsCount)
    End Sub

    <Fact>
    Public Sub VorbisQualityAndCodecVersionComeFromTheirTables()
        Dim Quality = Function(Nominal As Integer) As Single
                          Dim Reader As New Global.IxraVik.Audio.OGG
                          Reader.GetFileInformation(OggFile("v", Nominal))
                          Return Reader.VorbisQuality
                      End Function
        ' 128000, 64500 and 500000 are expected to map to 0.4, 0.0 and 1.0, while 130000 matches
        ' no entry and gives -1.
        Assert.Equal(0.4F, Quality(128000))
        Assert.Equal(-1.0F, Quality(130000))
        Assert.Equal(0.0F, Quality(64500))
        Assert.Equal(1.0F, Quality(500000))
        Dim Version = Function(Vendor As String) As String
                          Dim Reader As New Global.IxraVik.Audio.OGG
                          Reader.GetFileInformation(OggFile(Vendor, 0), True)
                          Return Reader.CodecVersion
                      End Function
        ' The date in the vendor string picks the version, matched without regard to case. An
        ' unknown vendor string comes back unchanged.
        Assert.Equal("1.2.0", Version("Xiph.Org libVorbis I 20070622"))
        Assert.Equal("1.0.0", Version("XIPH.ORG LIBVORBIS I 20020717"))
        Assert.Equal("Other encoder 1.0", Version("Other encoder 1.0"))
    End Sub

    <Fact>
    Public Sub OggTagsCountValuesAndKeepTheirIndexBounds()
        Dim Reader As New Global.IxraVik.Audio.OGG, Ogg As String = OggFile("v", 0, "ARTIST=a", "artist=b", "Mood=calm")
        Reader.GetFileInformation(Ogg, True)
        ' Reading the same file twice must not double the tags, so three remain.
        Reader.GetFileInformation(Ogg, True)
        Assert.Equal(3, Reader.TagsCount)
        ' Tag names are matched ignoring case and surrounding spaces. A tag can hold several
        ' values, kept in order.
        Assert.Equal({"a", "b"}, Reader(" Artist "))
        ' Indexes count from 0 within one tag. ARTIST holds values 0 and 1, so index 2 fails;
        ' after removing 1, only index 0 is left to set.
        Assert.False(Reader.RemoveTag("ARTIST", 2))
        Assert.True(Reader.RemoveTag("ARTIST", 1))
        Assert.False(Reader.SetTag("ARTIST", "x", 1))
        Assert.True(Reader.SetTag("ARTIST", "x", 0))
        ' SetTag does not create a tag that is absent, and a value is stored trimmed.
        Assert.False(Reader.SetTag("NONE", "x"))
        Assert.True(Reader.SetTag("mood", "  quiet "))
        Assert.Equal("quiet", Reader("MOOD")(0))
        ' Setting the Artist property replaces all of that tag's values with one.
        Reader.Artist = "c"
        Assert.Equal({"c"}, Reader("ARTIST"))
        Assert.True(Reader.RemoveTag("mood"))
        Reader.ClearAllTag()
        Assert.Equal(0, Reader.TagsCount)
    End Sub

    <Fact>
    Public Sub SetID3v1TagMarksTheTagOnce()
        Dim Mp3 As String = Path.Combine(Work, "song.mp3"), Tagged As String = Path.Combine(Work, "tagged.mp3")
        MediaFiles.Mp3(Mp3, False)
        MediaFiles.Mp3(Tagged, True)
        Dim Tags As New Global.IxraVik.Audio.MP3
        ' The tag is written only once. Two calls on the plain file and one on the already tagged
        ' file all leave 1000 + 128 = 1128 bytes, with "TAG" at offset 1000.
        Tags.SetID3v1Tag(Mp3)
        Tags.SetID3v1Tag(Mp3)
        Tags.SetID3v1Tag(Tagged)
        ' Reading the tag back must leave the file's length unchanged.
        Tags.GetID3v1Tag(Mp3)
        Assert.Equal(1128, New FileInfo(Mp3).Length)
        Assert.Equal("TAG", File.ReadAllText(Mp3).Substring(1000, 3))
        Assert.Equal(1128, New FileInfo(Tagged).Length)
    End Sub

    <Fact>
    Public Sub SwfHeaderGivesVersionFrameSizeRateAndCount()
        Dim Swf As String = Path.Combine(Work, "movie.swf")
        MediaFiles.Swf(Swf, 550, 400, 24, 300)
        Dim Flash As New Global.IxraVik.Video.Flash
        ' The header gives version 10, the 550 × 400 frame, 24 frames per second and 300 frames,
        ' the last three stored in MediaInfo.MediaInfos.
        Assert.True(Flash.SWF_Info.GetHeaderData(Swf))
        Assert.Equal(10, Flash.SWF_Info.Version)
        Assert.Equal(New Drawing.Size(550, 400), MediaInfo.MediaInfos.MediaRectangle.Size)
        Assert.Equal(24, MediaInfo.MediaInfos.FrameRate)
        Assert.Equal(300, MediaInfo.MediaInfos.FrameCount)
        ' A compressed "CWS" file is refused, yet isCompressed is set. The next "FWS" read sets it
        ' back to False, so the flag reflects the last file read.
        MediaFiles.Swf(Swf, 550, 400, 24, 300, "CWS")
        Assert.False(Flash.SWF_Info.GetHeaderData(Swf))
        Assert.True(Flash.SWF_Info.isCompressed)
        ' With the extra argument, a rate written as 23 is expected to read back as 24.
        MediaFiles.Swf(Swf, 550, 400, 23, 300, "FWS", 250)
        Assert.True(Flash.SWF_Info.GetHeaderData(Swf))
        Assert.False(Flash.SWF_Info.isCompressed)
        Assert.Equal(24, MediaInfo.MediaInfos.FrameRate)
        Assert.False(Flash.SWF_Info.GetHeaderData(Path.Combine(Work, "missing.swf")))
        MediaFiles.Swf(Swf, 550, 400, 24, 300, "FXS")
        ' An unknown signature is refused by a fresh reader as well.
        Assert.False(New Global.IxraVik.Video.Flash().SWF_Info.GetHeaderData(Swf))
    End Sub

    <Fact>
    Public Sub FlvDurationIsTheLastTagsTimestamp()
        Dim Flv As String = Path.Combine(Work, "clip.flv")
        Dim Flash As New Global.IxraVik.Video.Flash
        MediaFiles.Flv(Flv, 15000)
        ' The duration is the last tag's timestamp in seconds: 15000 ms gives 15.0 and 1500 ms
        ' gives 1.5. A missing file gives 0.
        Assert.Equal(15.0, Flash.getFLVDuration(Flv))
        MediaFiles.Flv(Flv, 1500)
        Assert.Equal(1.5, Flash.getFLVDuration(Flv))
        Assert.Equal(0.0, Flash.getFLVDuration(Path.Combine(Work, "missing.flv")))
    End Sub

    <Fact>
    Public Sub ResetMediaInfosClearsAllButTheRectanglesPlace()
        ' MediaInfos is shared by all the players and readers, which is why each test reads it
        ' right after the call that fills it.
        MediaInfo.MediaInfos.Duration = 5
        MediaInfo.MediaInfos.FrameCount = 300
        MediaInfo.MediaInfos.FormString = "x"
        MediaInfo.MediaInfos.MediaRectangle = New Drawing.Rectangle(3, 4, 5, 6)
        MediaInfo.ResetMediaInfos()
        Assert.Equal({0, 0}, {MediaInfo.MediaInfos.Duration, MediaInfo.MediaInfos.FrameCount})
        Assert.Equal("", MediaInfo.MediaInfos.FormString)
        Assert.Equal("00:00:00", MediaInfo.MediaInfos.TimeLength)
        ' The reset zeroes the rectangle's size but keeps its place at (3, 4), and TimeLength goes
        ' back to 00:00:00.
        Assert.Equal(New Drawing.Rectangle(3, 4, 0, 0), MediaInfo.MediaInfos.MediaRectangle)
    End Sub

End Class
