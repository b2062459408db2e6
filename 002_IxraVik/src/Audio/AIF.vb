' Holds AIFC and AIFF audio details in one structure: frequency and channel for each, plus an AIFC
' mode and an AIFF BPS value.
Option Strict On
Option Explicit On

Namespace Audio

Public Class AIF

    Public Properties As AIFAudioProperties

    Public Structure AIFAudioProperties
        Dim AIFC_Frequency As Int32
        Dim AIFC_Channel As Int32
        Dim AIFC_Mode As Int32

        Dim AIFF_Frequency As Int32
        Dim AIFF_Channel As Int32
        Dim AIFF_BPS As Int32
    End Structure

End Class
End Namespace
