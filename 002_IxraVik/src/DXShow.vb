Option Compare Text
Option Explicit On
Imports DirectShowLib

Public Class DXShow

    ''' <summary>
    ''' Holds the DirectShow interfaces and the volume and rate state that both derived classes
    ''' share; every interface field is Nothing until a graph is built.
    ''' </summary>
    Public MustInherit Class DXShowAudioPlaybackShared

        Public Const WMGraphNotify As Integer = &H400 + 13
        Public Const WM_RBUTTONUP As Integer = &H205
        ''' <summary>
        ''' IBasicAudio volume is in hundredths of a decibel: 0 is full level and -10000 is
        ''' effectively silent, and ToggleMute switches between exactly these two values.
        ''' </summary>
        Public Const VolumeFull As Integer = 0
        Public Const VolumeSilence As Integer = -10000

        Public graphBuilder As IGraphBuilder
        Public mediaControl As IMediaControl
        Public basicAudio As IBasicAudio
        Public mediaSeeking As IMediaSeeking
        Public mediaPosition As IMediaPosition

        Public mFilename As String = String.Empty
        Public currentVolume As Integer = VolumeFull
        Public currentPlaybackRate As Double = 1.0#

        ''' <summary>
        ''' On Error Resume Next swallows the exception raised when mediaControl is Nothing, so
        ''' pausing without a graph does nothing, and the HRESULT is discarded.
        ''' </summary>
        Public Sub PlayerPause()
            On Error Resume Next
            Dim hr As Integer = mediaControl.Pause
        End Sub

        Public Function PlayerResume() As Boolean
            On Error Resume Next
            Dim hr As Integer = mediaControl.Run

            ' A failing HRESULT stores its text in LastError and falls out of the function, which
            ' returns the default False.
            If hr < 0 Then
                MediaInfo.MediaInfos.LastError = DsError.GetErrorText(hr)
            Else
                ' With no graph, Run raised and was skipped: that is no resume either.
                Return Err.Number = 0
            End If
        End Function

        Public Function ToggleMute() As Integer
            Dim hr As Integer = 0

            If graphBuilder Is Nothing OrElse basicAudio Is Nothing Then
                Return 0
            End If

            ' The live volume is read into currentVolume first, so a level that was changed
            ' elsewhere is seen before toggling.
            hr = basicAudio.get_Volume(currentVolume)
            If hr = -1 Then
                Return 0
            End If

            If hr < 0 Then
                Return hr
            End If


            ' Only exactly 0 goes to silence; any other level, e.g. -2500, counts as not full and
            ' is restored to full.
            If (currentVolume = VolumeFull) Then
                currentVolume = VolumeSilence
            Else
                currentVolume = VolumeFull
            End If


            hr = basicAudio.put_Volume(currentVolume)


            Return hr
        End Function

        ''' <summary>
        ''' Adds dRateAdjust to the graph's current rate, e.g. a rate of 1.0 with an adjust of 0.25
        ''' asks for 1.25. currentPlaybackRate follows only when both get and put return exactly 0,
        ''' and an adjust of 0 or a missing graph returns 0 without any call.
        ''' </summary>
        Public Function ModifyRate(ByVal dRateAdjust As Double) As Integer
            Dim hr As Integer = 0
            Dim dRate As Double

            If (Not (mediaPosition) Is Nothing) Then
                If (Not (dRateAdjust = 0)) Then
                    hr = mediaPosition.get_Rate(dRate)

                    If (hr = 0) Then
                        Dim newRate As Double = (dRate + dRateAdjust)

                        hr = mediaPosition.put_Rate(newRate)

                        If (hr = 0) Then
                            currentPlaybackRate = newRate
                        End If
                    End If
                End If
            End If

            Return hr
        End Function

        ''' <summary>
        ''' Unlike ModifyRate, any non-negative HRESULT updates currentPlaybackRate, including
        ''' success codes other than 0.
        ''' </summary>
        Public Function SetRate(ByVal rate As Double) As Integer
            Dim hr As Integer = 0

            If (Not (mediaPosition) Is Nothing) Then
                hr = mediaPosition.put_Rate(rate)

                If (hr >= 0) Then
                    currentPlaybackRate = rate
                End If
            End If

            Return hr
        End Function

        ''' <summary>
        ''' Balance in IBasicAudio runs from -10000 (left only) through 0 (centred) to 10000 (right
        ''' only). The getter calls basicAudio directly and needs a started graph, while the setter
        ''' does nothing without one.
        ''' </summary>
        Public Property SetPlayerBalance() As Integer
            Get
                Dim lBalance As Integer
                basicAudio.get_Balance(lBalance)
                Return lBalance
            End Get
            Set(ByVal value As Integer)
                If Not graphBuilder Is Nothing Then
                    If basicAudio Is Nothing Then Exit Property
                    basicAudio.put_Balance(value)
                End If
            End Set
        End Property


    End Class

    Public Class AudioPlayback
        Inherits DXShowAudioPlaybackShared

        ''' <summary>
        ''' The event is Shared, so one set of handlers serves every instance. AddData is ByRef so
        ''' handlers can hand a value back, as PlayerStart does for the bookmark go-ahead and for
        ''' the balance.
        ''' </summary>
        Public Shared Event Connection(ByVal ID As MediaInfo.ConnectionTypes, ByVal SIData1 As Short, ByVal SIData2 As Short, ByVal SIData3 As Short, ByVal PlainText As String, ByRef AddData As Object)


        ''' <summary>
        ''' SeekTo and EndWithMillisec are in milliseconds, with -1 meaning unset. It returns True
        ''' only when the graph was built and Run gave a non-negative HRESULT; otherwise it returns
        ''' the default False.
        ''' </summary>
        Public Function PlayerStart(ByVal FileName As String, Optional ByVal SeekTo As Integer = -1, Optional ByVal EndWithMillisec As Integer = -1) As Boolean
            On Error Resume Next
            Dim Balance As Integer
            Dim PosDouble As Double
            Dim hr As Integer = 0

            graphBuilder = CType(New FilterGraph, IGraphBuilder)
            hr = graphBuilder.RenderFile(FileName, Nothing)

            ' Exit if we could not open the clip
            If hr < 0 Then
                MediaInfo.MediaInfos.LastError = DsError.GetErrorText(hr) 'Get the text for the error
                RaiseEvent Connection(MediaInfo.ConnectionTypes.VideoRenderer, 15, 0, 0, MediaInfo.MediaInfos.LastError, 0)
                ' The half-built graph is released here so that a failed open does not hold the
                ' COM object until garbage collection.
                System.Runtime.InteropServices.Marshal.ReleaseComObject(graphBuilder)
                graphBuilder = Nothing
                Return False
            Else

            End If

            ' All four interfaces are casts of the one graph object, so CloseInterfaces releases
            ' only graphBuilder. TryCast leaves basicAudio Nothing when the graph has no audio
            ' control, which the mute and balance members check for.
            mediaControl = CType(graphBuilder, IMediaControl)
            mediaSeeking = CType(graphBuilder, IMediaSeeking)
            mediaPosition = CType(graphBuilder, IMediaPosition)
            basicAudio = TryCast(graphBuilder, IBasicAudio)

            Dim tempDuration As Double
            MediaInfo.ResetMediaInfos()
            mediaPosition.get_Duration(tempDuration)

            ' The duration is read in seconds and rounded to a whole second before scaling, e.g.
            ' 3.6 s gives 4000 ms. CInt rounds halves to even, so 2.5 s gives 2000.
            MediaInfo.MediaInfos.Duration = CInt(tempDuration) * 1000
            MediaInfo.MediaInfos.TimeLength = TimeSpan.FromMilliseconds(MediaInfo.MediaInfos.Duration).ToString
            ' A name with no extension makes Remove throw; On Error Resume Next carries on past
            ' it.
            ' Bitrate, channel and frequency parts appear only when they hold a value.
            MediaInfo.MediaInfos.FormString = UCase(IO.Path.GetExtension(FileName)).Remove(0, 1) & IIf(MediaInfo.MediaInfos.Bitrate > 0, " - Bitrate: " & MediaInfo.MediaInfos.BitrateStr, " -") & IIf(MediaInfo.MediaInfos.StereoMode > "", " Channel: " & MediaInfo.MediaInfos.StereoMode, "") & IIf(MediaInfo.MediaInfos.Frequency > 0, " Frequency: " & CStr(MediaInfo.MediaInfos.Frequency), "") & " Time: " & MediaInfo.MediaInfos.TimeLength

            currentPlaybackRate = 1.0R


            If SeekTo > 0 Then
                Dim Seconds As New DsLong(CLng(SeekTo / 1000))
                mediaSeeking.SetTimeFormat(TimeFormat.MediaTime)
                mediaSeeking.SetPositions(Seconds, AMSeekingSeekingFlags.AbsolutePositioning, Nothing, AMSeekingSeekingFlags.NoPositioning)
                PositionInMS = SeekTo
                ' The read-back position is also rounded to whole seconds, so this branch runs
                ' when the seek lands below half a second, e.g. a SeekTo of 400 reads back as 0.
                If PositionInMS = 0 Then
                    Dim OkToGo As Boolean = True
                    RaiseEvent Connection(MediaInfo.ConnectionTypes.WindowsMedia, 0, 0, 0, "Bookmarks", OkToGo)
                    If Not OkToGo Then
                        PlayerStop()
                        RaiseEvent Connection(MediaInfo.ConnectionTypes.WindowsMedia, 58, 0, 0, "MainError", 0)
                        RaiseEvent Connection(MediaInfo.ConnectionTypes.InfoString, 58, 0, 0, "", 0)
                        Return False
                    Else
                        RaiseEvent Connection(MediaInfo.ConnectionTypes.WindowsMedia, 58, 0, 0, "BarInfo", 0)
                    End If
                End If
            End If


            ' Balance starts at 0 and is passed ByRef. A handler that sets it to a non-zero value
            ' has it applied before Run, while 0 leaves the graph's balance unchanged.
            RaiseEvent Connection(MediaInfo.ConnectionTypes.WindowsMedia, 0, 0, 0, "Balance", Balance)
            If Not Balance = 0 Then
                SetPlayerBalance = Balance
            End If

            hr = mediaControl.Run()

            If hr >= 0 Then
                Return True
            Else

            End If
        End Function


        Public Sub PlayerStop()
            On Error Resume Next
            Dim hr As Integer = 0

            ' Without a control interface there is no graph to tear down, so CloseInterfaces is
            ' skipped as well.
            If mediaControl Is Nothing Then
                Exit Sub
            End If

            hr = mediaControl.Stop
            CloseInterfaces()
        End Sub

        Public Property PositionInMS() As Integer
            Get
                Dim currentPosDouble As Double
                mediaPosition.get_CurrentPosition(currentPosDouble)
                ' This uses the same whole-second rounding as the duration, so 12.7 s reads as
                ' 13000 ms; the setter keeps the fraction, turning 1500 into 1.5 s.
                Return CInt(currentPosDouble) * 1000
            End Get
            Set(ByVal MillSecValue As Integer)
                Dim currentPosDouble As Double = MillSecValue / 1000
                mediaPosition.put_CurrentPosition(currentPosDouble)
            End Set
        End Property

        Private Sub CloseInterfaces()
            ' Relase DirectShow interfaces

            Try
                If Not (mediaSeeking) Is Nothing Then
                    mediaSeeking = Nothing
                End If

                If Not (mediaPosition) Is Nothing Then
                    mediaPosition = Nothing
                End If

                If Not (mediaControl) Is Nothing Then
                    mediaControl.Stop()
                    mediaControl = Nothing
                End If

                If Not (basicAudio) Is Nothing Then
                    basicAudio = Nothing
                End If

                ' ReleaseComObject drops the runtime wrapper's reference to the graph; the other
                ' fields are only cleared because they point at that same object.
                If Not (graphBuilder) Is Nothing Then
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(graphBuilder)
                End If

                graphBuilder = Nothing


                ' The forced collection reclaims the now unreachable wrappers at once rather than
                ' at some later collection.
                GC.Collect()

            Catch
            End Try
        End Sub

    End Class

    Public Class DXMediaInfo
        Inherits DXShowAudioPlaybackShared

        ''' <summary>
        ''' The duration is read through the inherited mediaPosition field and rounded to whole
        ''' seconds as in PlayerStart. If mediaPosition is Nothing, the call raises and is skipped,
        ''' leaving D at 0 and the Duration at 0.
        ''' </summary>
        Public Sub GetAudioProperties(ByVal FileName As String)
            On Error Resume Next

            MediaInfo.ResetMediaInfos()

            'Get Duration
            Dim D As Double
            mediaPosition.get_Duration(D)
            MediaInfo.MediaInfos.Duration = CInt(D) * 1000
            MediaInfo.MediaInfos.TimeLength = TimeSpan.FromMilliseconds(MediaInfo.MediaInfos.Duration).ToString

        End Sub


    End Class


    Public Class Devices
        ''' <summary>
        ''' Lists audio renderer devices through the DirectShow filter category and takes the first
        ''' one when any exist; when there are none, tempDevice stays Nothing.
        ''' </summary>
        Public Sub GetSoundCards()

            Dim devices() As DsDevice = DsDevice.GetDevicesOfCat(FilterCategory.AudioRendererCategory)
            Dim tempDevice As DsDevice = Nothing
            If devices.Length > 0 Then tempDevice = devices(0)

        End Sub
    End Class

End Class
