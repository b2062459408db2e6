' Holds audio details in one structure: a frequency, a channel value and an input frequency kept
' as text.
Option Strict On
Option Explicit On

Namespace Audio

Public Class AUH

    Public Properties As AUAudioProperties

    Public Structure AUAudioProperties
        Dim Frequency As Int32
        Dim Channel As Int32
        Dim InputFrequency As String
    End Structure
End Class
End Namespace
