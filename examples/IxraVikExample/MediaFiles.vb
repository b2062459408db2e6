' Writes the small media files the IxraVik example (and its tests) read: just the headers the
' readers look at, and silence.
Imports System.IO

''' <summary>
''' BinaryWriter writes Short and Integer values little-endian, which the RIFF and SWF headers built
''' here depend on. The FLV bytes are spelled out by hand, so their order is exactly what the arrays
''' give.
''' </summary>
Public Module MediaFiles

    ''' <summary>
    ''' A chunk is its four-byte ASCII Id, the body length as a four-byte Integer, then the body.
    ''' The Id must be four ASCII characters for the length to land where a reader looks.
    ''' </summary>
    Private Sub Chunk(ByVal w As BinaryWriter, ByVal Id As String, ByVal Body() As Byte)
        w.Write(Text.Encoding.ASCII.GetBytes(Id))
        w.Write(Body.Length)
        w.Write(Body)
    End Sub

    ''' <summary>
    ''' Bodies are built in memory first, so Chunk knows their length before writing it; nested
    ''' calls build chunks inside chunks. Flush pushes any buffered bytes into the stream before
    ''' ToArray copies them.
    ''' </summary>
    Private Function Bytes(ByVal Fill As Action(Of BinaryWriter)) As Byte()
        Using Stream As New MemoryStream(), w As New BinaryWriter(Stream)
            Fill(w)
            w.Flush()
            Return Stream.ToArray()
        End Using
    End Function

    ''' <summary>A PCM WAV file of silence.</summary>
    Public Sub Wav(ByVal FilePath As String, ByVal Milliseconds As Integer, Optional ByVal Channels As Short = 2, Optional ByVal Bits As Short = 16, Optional ByVal Rate As Integer = 8000)
        ' This is the bytes per sample frame, (Channels * Bits) \ 8. With the defaults, 2 * 16 \ 8
        ' = 4.
        Dim BlockAlign As Short = CShort(Channels * Bits \ 8)
        File.WriteAllBytes(FilePath, Bytes(Sub(w)
                                                w.Write(Text.Encoding.ASCII.GetBytes("RIFFxxxxWAVE"))
                                                Chunk(w, "fmt ", Bytes(Sub(f)
                                                                           ' The fmt body is 16 bytes: format 1 (PCM), channel
                                                                           ' count, sample rate, bytes per second (Rate *
                                                                           ' BlockAlign, 32000 with the defaults), block align
                                                                           ' and bits.
                                                                           f.Write(CShort(1)) : f.Write(Channels) : f.Write(Rate)
                                                                           f.Write(Rate * BlockAlign) : f.Write(BlockAlign) : f.Write(Bits)
                                                                       End Sub))
                                                ' CLng keeps the product from overflowing Integer
                                                ' before the division: 44100 * 4 * 60000 would not
                                                ' fit. With the defaults, 2500 ms gives 8000 * 4 *
                                                ' 2500 \ 1000 = 80000 zero bytes. Zero Milliseconds
                                                ' gives New Byte(-1) {}, an empty data chunk.
                                                Chunk(w, "data", New Byte(CInt(CLng(Rate) * BlockAlign * Milliseconds \ 1000) - 1) {})
                                            End Sub))
    End Sub

    ''' <summary>An AVI file with its main header only: frame time, frame count and size.</summary>
    Public Sub Avi(ByVal FilePath As String, ByVal Width As Integer, ByVal Height As Integer, ByVal FramesPerSecond As Integer, ByVal Frames As Integer)
        Dim MainHeader() As Byte = Bytes(Sub(h)
                                             ' These are the 14 four-byte fields of the AVI main
                                             ' header: microseconds per frame first, then the
                                             ' total frame count, the stream count of 1, width and
                                             ' height. At 25 fps the first field is 1000000 \ 25 =
                                             ' 40000. A FramesPerSecond of 0 throws
                                             ' DivideByZeroException.
                                             For Each Value As Integer In {1000000 \ FramesPerSecond, 0, 0, 0, Frames, 0, 1, 0, Width, Height, 0, 0, 0, 0}
                                                 h.Write(Value)
                                             Next
                                         End Sub)
        File.WriteAllBytes(FilePath, Bytes(Sub(w)
                                                w.Write(Text.Encoding.ASCII.GetBytes("RIFFxxxxAVI "))
                                                ' The LIST body is "hdrl" followed by the avih
                                                ' chunk, 4 + 8 + 56 = 68 bytes.
                                                Chunk(w, "LIST", Bytes(Sub(l)
                                                                           l.Write(Text.Encoding.ASCII.GetBytes("hdrl"))
                                                                           Chunk(l, "avih", MainHeader)
                                                                       End Sub))
                                            End Sub))
    End Sub

    ''' <summary>
    ''' An uncompressed SWF header: the frame size RECT in twips, frame rate (whole frames and 256ths)
    ''' and count.
    ''' </summary>
    Public Sub Swf(ByVal FilePath As String, ByVal Width As Integer, ByVal Height As Integer, ByVal FrameRate As Byte, ByVal Frames As Short, Optional ByVal Signature As String = "FWS", Optional ByVal FrameRate256ths As Byte = 0)
        Const FieldBits As Integer = 15
        Dim Bits As New List(Of Integer)
        ' The RECT opens with a 5-bit count of bits per field, here 15, written most significant
        ' bit first.
        For Bit As Integer = 4 To 0 Step -1
            Bits.Add((FieldBits >> Bit) And 1)
        Next
        ' The four fields are Xmin, Xmax, Ymin and Ymax in twips, at 20 per pixel; 550 pixels is
        ' 11000. Only the low 15 bits are kept, so 1639 pixels (32780 twips) or more loses its
        ' high bits.
        For Each Value As Integer In {0, Width * 20, 0, Height * 20}
            For Bit As Integer = FieldBits - 1 To 0 Step -1
                Bits.Add((Value >> Bit) And 1)
            Next
        Next
        ' 5 + 4 * 15 = 65 bits round up to (65 + 7) \ 8 = 9 bytes. Bit i goes into byte i \ 8 at
        ' position 7 - i Mod 8, and the last 7 bits stay zero.
        Dim Rect((Bits.Count + 7) \ 8 - 1) As Byte
        For i As Integer = 0 To Bits.Count - 1
            Rect(i \ 8) = CByte(Rect(i \ 8) Or (Bits(i) << (7 - i Mod 8)))
        Next
        File.WriteAllBytes(FilePath, Bytes(Sub(w)
                                                w.Write(Text.Encoding.ASCII.GetBytes(Signature))
                                                ' The version byte is 10. Write(0) takes an Integer,
                                                ' so it writes four zero bytes before the RECT.
                                                w.Write(CByte(10)) : w.Write(0) : w.Write(Rect)
                                                ' The frame rate is written fraction byte first,
                                                ' then whole frames, so 24 fps is the bytes 0 and
                                                ' 24. Frames is a Short and takes two bytes.
                                                w.Write(FrameRate256ths) : w.Write(FrameRate) : w.Write(Frames)
                                            End Sub))
    End Sub

    ''' <summary>An FLV file whose last tag carries the given timestamp.</summary>
    Public Sub Flv(ByVal FilePath As String, ByVal LastTimestampMs As Integer)
        File.WriteAllBytes(FilePath, Bytes(Sub(w)
                                                w.Write(New Byte() {&H46, &H4C, &H56, 1, 1, 0, 0, 0, 9, 0, 0, 0, 0})
                                                ' This 12-byte tag puts the timestamp in three
                                                ' bytes, most significant first. 15000 is &H3A98,
                                                ' giving the bytes 0, 58 and 152. Bits above the
                                                ' 24th are dropped.
                                                w.Write(New Byte() {9, 0, 0, 1, CByte(LastTimestampMs >> 16 And 255), CByte(LastTimestampMs >> 8 And 255), CByte(LastTimestampMs And 255), 0, 0, 0, 0, 0})
                                                ' These four bytes hold 12, most significant first,
                                                ' which matches the length of the tag written just
                                                ' before.
                                                w.Write(New Byte() {0, 0, 0, 12})
                                            End Sub))
    End Sub

    ''' <summary>Bytes standing for MPEG audio frames, with or without an ID3v1 tag at the end.</summary>
    Public Sub Mp3(ByVal FilePath As String, ByVal WithTag As Boolean)
        File.WriteAllBytes(FilePath, Bytes(Sub(w)
                                                w.Write(New Byte(999) {})
                                                ' The tag is "TAG" plus 125 spaces, 128 bytes, so a
                                                ' tagged file is 1128 bytes and an untagged one is
                                                ' 1000.
                                                If WithTag Then w.Write(Text.Encoding.ASCII.GetBytes("TAG" & New String(" "c, 125)))
                                            End Sub))
    End Sub

End Module
