' Holds WMA stream settings, such as bitrate, channels, profile and duration, in a public
' structure field, beside empty tag methods.
Imports System
Imports System.IO

Namespace Audio

Public Class WMA

#Region "Structures"

    Public Structure WMAAudioProperties
        Public Bitrate As Integer
        Public Frequency As Integer
        Public Channel As Integer
        Public ChannelStr As String

        Public ProfileNum As Integer
        Public ProfileCount As Integer
        Public ProfileName As String
        Public Duration As Integer
    End Structure

#End Region


#Region " Variables and properties "

    Public Properties As WMAAudioProperties

#End Region


    Public Sub GetWMATag(byval FileName as string)
    End Sub
    Public Sub SetWMATag(byval FileName as string)
    End Sub


#Region "File Information"

    ''' <summary>
    ''' Returns a Boolean for any path given.
    ''' </summary>
    Public Function GetFileInformation(ByVal AudioFilePath As String, Optional Includetag as boolean = false) As Boolean
        
        Try


        Catch ex As Exception


        Finally
            ' Setting the function's return value in Finally makes every call return True, and the
            ' Catch above swallows any exception.
            GetFileInformation = True

        End Try


    End Function
#End Region


End Class
End Namespace
