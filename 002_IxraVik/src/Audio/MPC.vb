' Holds a public MPCAudioproperties record of Frequency, Channel and Quality, alongside tag read
' and write methods that each take a file name.
Namespace Audio
Public Class MPC

    Public Properties As MPCAudioproperties
    Public Structure MPCAudioproperties
        Dim Frequency As Int32
        Dim Channel As Int32
        Dim Quality As Single
    End Structure
#Region "Tagi"

    Public Sub GetMPCTag(ByVal FileName As String)

    End Sub

    Public Sub SetMPCTag(ByVal FileName As String)

    End Sub
#End Region
End Class
End Namespace
