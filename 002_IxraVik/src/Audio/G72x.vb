Option Compare Text

Namespace Audio
Public Class G72X

    ' Audio codecs under development
    Public Properties As G72XAudioproperties

    ''' <summary>
    ''' None of these fields is initialised. The Integers start at 0 and the Strings at Nothing, and
    ''' because this is a structure, copying Properties copies every value.
    ''' </summary>
    Public Structure G72XAudioproperties
        ' G.729 codec supports the following properties

        ' - Sampling Frequency: 8000 Hz
        Dim G729_Frequency As Integer
        ' - Possible input frequencies: 8000 Hz (no additional converting)
        ' - Bitrate: 8 k bits/second
        Dim G729_InputFrq As String

        ' G.726 codec supports the following properties

        Dim G726_Frequency As Integer
        ' - Bits per sample: 4
        Dim G726_BitsPerSample As Integer

        ' - Possible input frequencies: 44100 Hz, 22050 Hz, 11025 Hz, 8000 Hz and 2000 Hz (no additional converting)
        ' - Bitrates: 32 k bits/second for 8000 Hz
        Dim G726_InputFrq As String

        ' G.723 codec (not operational)
        Dim G723_Frequency As Integer
        Dim G723_BitsPerSample As Integer
        ' - Possible input frequencies: 44100 Hz, 22050 Hz, 11025 Hz, 8000 Hz and 2000 Hz (no additional converting)
        Dim G723_InputFrq As String

        ' G.721 codec (under development)
        Dim G721_Frequency As Integer
        ' - Possible input frequencies: 44100 Hz, 22050 Hz, 11025 Hz, 8000 Hz and 2000 Hz (no additional converting)
        Dim G721_InputFrq As String

    End Structure



End Class
End Namespace
