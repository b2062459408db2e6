' Declares a public structure field holding a frequency, as a number and as text, with no methods.
Imports System
Namespace Audio

Public Class VOX

#Region "Structures"

    Public Structure VOXAudioproperties
        Public Frequency as Integer
        Public InputFrequency as string
    End Structure

#End Region

#Region " Variables and properties"

    Public Properties as VOXAudioproperties

#End Region

End Class
End Namespace
