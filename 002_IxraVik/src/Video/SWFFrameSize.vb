Option Compare Text
Namespace Video
Partial Public Class Flash
    Partial Public Class SWFMetaDataReader

        ''' <summary>
        ''' The frame size is a RECT: a 5-bit field size n, then Xmin, Xmax, Ymin and Ymax as signed
        ''' n-bit values in twips (1/20 pixel), padded to a whole byte. currentIndex moves past it,
        ''' and the size in pixels goes into MediaInfos.MediaRectangle. With n = 15 and a 550 by 400
        ''' movie, Xmax is 11000 and Ymax 8000.
        ''' </summary>
        Private Sub ReadFrameSize()
            On Error Resume Next
            Dim nBits As Integer = data(currentIndex) >> 3
            Dim bitPos As Integer = currentIndex * 8 + 5
            Dim values(3) As Integer
            For v As Integer = 0 To 3
                For b As Integer = 1 To nBits
                    values(v) = (values(v) << 1) Or ((data(bitPos \ 8) >> (7 - bitPos Mod 8)) And 1)
                    bitPos += 1
                Next
                If nBits > 0 AndAlso (values(v) >> (nBits - 1)) = 1 Then values(v) -= 1 << nBits
            Next
            currentIndex = (bitPos + 7) \ 8
            MediaInfo.MediaInfos.MediaRectangle = New Drawing.Rectangle(values(0) \ 20, values(2) \ 20, (values(1) - values(0)) \ 20, (values(3) - values(2)) \ 20)
        End Sub

    End Class
End Class
End Namespace
