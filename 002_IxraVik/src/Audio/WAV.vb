' Holds WAV encoding settings in a single public structure field, with a frequency and channel
' count per encoding.
Imports System
Namespace Audio

Public Class WAV

#Region "Structures"

    ''' <summary>
    ''' PCM also carries bits per sample and a channel mask; each of the other encodings has only a
    ''' frequency and a channel count.
    ''' </summary>
    Public Structure WAVAudioProperties
        Public PCM_BitsPerSample As Integer
        Public PCM_Frequency As Integer
        Public PCM_Channel As Integer
        Public PCM_ChannelMask As Integer

        Public ALAW_Frequency As Integer
        Public ALAW_Channel As Integer
        Public ULAW_Frequency As Integer
        Public ULAW_Channel As Integer

        Public ADPCM_Frequency As Integer
        Public ADPCM_Channel As Integer
        Public GSM_Frequency As Integer
        Public GSM_Channels As Integer
        Public IMA_Frequency As Integer
        Public IMA_Channels As Integer
        Public MSADPCM_Frequency As Integer
        Public MSADPCM_Channels As Integer
    End Structure

#End Region

#Region " Variables and properties "

    Public Properties As WAVAudioProperties

#End Region

    ''' <summary>
    ''' Takes a file name and does nothing with it; the class has no code that reads its fields.
    ''' </summary>
    Public Sub GetWAVTag(byval FileName as string)
        
    End Sub
    Public Sub SetWAVTag(byval FileName as string)

    End Sub

End Class
End Namespace
