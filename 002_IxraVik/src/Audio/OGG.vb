' Reads stream details and Vorbis comments from an Ogg file and can write edited comments back
' into it. GetFileInformation checks the capture string and reads the Vorbis identification
' fields. With Includetag set, it also hands the reader to ReadVorbisComment, which fills tags. It
' records the path that SaveTag later reuses. Callers edit tags through the named properties and
' the AddTag, SetTag and RemoveTag methods, all of which trim and uppercase the name. SaveTag
' packs tags with PackVorbisComment, rebuilds the page that holds the comment packet with new
' lacing values and a new CRC, and swaps the file through a temporary copy. Byty is Shared, so
' reads on different instances must not overlap.
Option Compare Text
Imports System
Imports System.IO
Imports System.Text
Imports System.Collections.Generic
Imports System.Collections.ObjectModel
Namespace Audio

Public Class OGG

#Region "type Varibles"

    Public enum OggCodec
        Vorbis
        FLAC
        Speex
    End enum

    Public enum SpeexBand
        NarrowBand = 8000
        WideBand = 16000
        UltraWideband = 32000
    End enum

#End Region

#Region "Structures"

    Public Structure OGGAudioProperties
        Public CBR_Custom as String
        Public CBR_Bitrate as integer
        Public CBR_Frequency as integer
        Public CBR_Channel as Short
        Public VBR_Custom as String
        Public VBR_Quality As Integer
        Public VBR_Frequency As Integer
        Public VBR_Channel as Short
        Public VBR_MinBitrate As Integer
        Public VBR_MaxBitrate As Integer
        Public Mode as String
        Public Expert as String
    End Structure

#End Region

#Region " Variables and properties"

    Public Properties as OGGAudioProperties

    ''' <summary>
    ''' Last block of bytes read from a file; CvtByteToString always decodes this buffer, so it must
    ''' be filled just before each call.
    ''' </summary>
    Private Shared Byty() As Byte  'byty do odczytu
    ''' <summary>
    ''' Maps an uppercase, trimmed tag name to its values in the order they were added; a name can
    ''' hold several values.
    ''' </summary>
    Private tags As New SortedList(Of string, List(Of string) )
    ''' <summary>
    ''' Set by GetFileInformation before anything is read; SaveTag reopens and replaces this path.
    ''' </summary>
    private m_filename as string
    private sample_rate as integer
    private m_vendor as string
    ''' <summary>
    ''' Chooses the header layout SaveTag rebuilds.
    ''' </summary>
    private m_codec As OggCodec
    Private m_samples as long
    Private bits_per_sample as byte
    Private bitrate_maximum as integer
    Private bitrate_minimum as integer
    Private speexVBR as boolean
    Private band as SpeexBand

    Private bitrate_nominal as integer

    private readonly OggS() as Byte = new Byte() {&h4F, &h67, &h67, &h53}
    private readonly vorbis1() as Byte = new Byte() {&h1, &h76, &h6F, &h72, &h62, &h69, &h73}
    ''' <summary>
    ''' Compared against the 7 bytes that start the comment packet, and written back as the first 7
    ''' bytes of the packet SaveTag builds.
    ''' </summary>
    Private readonly vorbis3() as Byte = new Byte() {&h3, &h76, &h6F, &h72, &h62, &h69, &h73}
    private readonly fLaC() as Byte = new Byte() {&h66, &h4C, &h61, &H43}
    private readonly Speex___() as Byte = new Byte() {&h53, &h70, &h65, &h65, &h78, &h20, &H20, &H20}

#End Region

    Public Sub GetVorbisTag(byval FileName as string)

    end Sub
    Public Sub SetVorbisTag(byval FileName as string)
    end Sub

    ''' <summary>
    ''' Decodes Byty as ASCII and drops NUL characters; with Dlugosc 0 the whole buffer is used, and
    ''' with On Error Resume Next a failure returns Nothing.
    ''' </summary>
    Private Shared Function CvtByteToString(Optional SkadStart As Integer = 0, Optional Dlugosc As Integer = 0) As String
        On Error Resume Next
        If Dlugosc > 0 Then
            Return System.Text.Encoding.ASCII.GetString(Byty, SkadStart, Dlugosc).Replace(ChrW(0), "")
        Else
            Return System.Text.Encoding.ASCII.GetString(Byty).Replace(ChrW(0), "")
        End If
    End Function

    ''' <summary>
    ''' Returns True only after a Vorbis stream has been read; any other path ends with the default
    ''' False, and the Finally block closes the stream in every case.
    ''' </summary>
    Public Function GetFileInformation(ByVal AudioFilePath As String, Optional Includetag as boolean = false, Optional SomeTagVersion as Byte = 0) As Boolean
        Dim Str As FileStream 'strumien
        'Pomocniczo
        Dim br As BinaryReader 'strumien binarny

        Str = New FileStream(AudioFilePath, FileMode.Open, FileAccess.Read, FileShare.Read) 'inicjalizacja struumienia
        br = New BinaryReader(Str) 'inicjalizacja strumienia binarnego
        m_filename = AudioFilePath
        Try

        Byty = br.ReadBytes(4)
        Nstr = CvtByteToString
        ' Option Compare Text makes this comparison case-insensitive; Exit Function leaves the
        ' result False.
        If Nstr <> "OggS" Then
            Exit Function
        End If

        Str.Position = 29

        '## Read Vorbis Section ##
        Byty = br.ReadBytes(9)
        ' The 9 bytes read from offset 29 are tested with String.Contains, which stays
        ' case-sensitive regardless of Option Compare Text.
        Nstr = CvtByteToString
        ' Vorbis
        If Nstr.Contains("vorbis") Then
            m_codec = OggCodec.Vorbis

            Str.Position = 39

            '## READ SAMPLE LOAD AND FREQUENCY PARAMETR FROM TAG VORBIS 1 ##
            NByte = br.ReadByte 'channels
            ' BinaryReader reads these four 32-bit fields little-endian, in the order they sit in
            ' the identification header.
            sample_rate = br.ReadInt32
            bitrate_maximum = br.ReadInt32
            bitrate_nominal = br.ReadInt32
            bitrate_minimum = br.ReadInt32
            ' With a 58-byte first page (the size SaveTag copies for Vorbis), offset &H54 = 58 +
            ' 26 is the second page's segment-count byte, which SaveTag also reads after a 26-byte
            ' header.
            Str.Position = &H54
            NByte = br.ReadByte 'Vendor Size 32 odczyt
            ' Skipping as many bytes as the count byte holds passes over the segment table and
            ' lands on the start of the comment packet.
            Str.Position += NByte 'przejscie

            Byty = br.ReadBytes(7) 'Tag vorbis3
            ' The comment fields are only read when both the packet signature matches and the
            ' caller asked for tags.
            If EqualArray(Byty, vorbis3) Then
                If includetag = True Then
                    ReadVorbisComment(br)
                End If 'includetag = True
            End If

            Str.Close()
            Byty = Nothing
            Return True

            ' FLAC
        ElseIf Nstr.Contains("FLAC") Then
            ' No return value is set on this branch, so the call ends with False.
            Str.Position = &H25 '8+9+12+4+4
        End If

        Finally
            ' Also runs after the explicit Close on the Vorbis path; closing a FileStream twice
            ' does nothing more.
            Str.Close()
        End Try
    End Function


    ''' <summary>
    ''' Looks for the last page header near the end of the file and returns the 64-bit value that
    ''' follows it.
    ''' </summary>
    Private Function GetSamples(byval br As BinaryReader) As Long
        On Error Resume Next
        br.BaseStream.Position = br.BaseStream.Length - 65307
        Byty = br.ReadBytes(65307)
        Dim i As Integer
        ' Scans backward for the byte sequence held in OggS; starting at 65279 leaves 27 bytes
        ' after a match, enough for the 8-byte read at i + 3.
        For i = 65279 To 0 Step -1
            If Byty(i) = &h53 Then
                If Byty(i - 3) = &h4F AndAlso Byty(i - 2) = &h67 AndAlso Byty(i - 1) = &h67 Then
                    ' Here i is on the pattern's fourth byte, so i + 3 is six bytes past its
                    ' start, where the page header holds its 64-bit granule position.
                    return  BitConverter.ToInt64(Byty, i + 3)
                End If
            End If
        Next
        return 0
    End Function

    ''' <summary>
    ''' Reads an Int32 count and rejects it unless the stream can still hold that many units; for
    ''' example, 1000 comments with unitSize 4 need at least 4000 bytes left.
    ''' </summary>
    Private Shared Function ReadCheckedLength(ByVal br As BinaryReader, ByVal unitSize As Integer) As Integer
        Dim value As Integer = br.ReadInt32()
        Dim remaining As Long = br.BaseStream.Length - br.BaseStream.Position
        ' CLng keeps the multiplication from overflowing Integer before the comparison.
        If value < 0 OrElse CLng(value) * unitSize > remaining Then
            Throw New InvalidDataException("Invalid Vorbis comment header length.")
        End If
        Return value
    End Function

    ''' <summary>
    ''' Parses vendor length and text, then the comment count and each length-prefixed UTF-8 entry,
    ''' replacing whatever tags held before.
    ''' </summary>
    Private Sub ReadVorbisComment(ByVal br As BinaryReader)
        Dim bytes() As Byte
        tags.Clear()
        Dim length As Integer = ReadCheckedLength(br, 1)
        ReDim bytes(length - 1)
        bytes = br.ReadBytes(length)
        Dim uni As New System.Text.UTF8Encoding

        m_vendor = uni.GetString(bytes)

        ' Each comment needs at least its own 4-byte length, so the count is checked against 4
        ' bytes per entry.
        Dim ncomments As Integer = ReadCheckedLength(br, 4)

        Dim i As Integer
        For i = 0 To ncomments - 1
            ' String length
            Dim clength As Integer = ReadCheckedLength(br, 1)

            ' Read comment and split into name/value
            ReDim bytes(clength - 1)
            bytes = br.ReadBytes(clength)
            Dim commentText As String = uni.GetString(bytes)
            ' Splits at the first "=" only, so "ARTIST=A=B" gives name ARTIST and value "A=B";
            ' entries without "=" are dropped.
            Dim delim As Integer = commentText.IndexOf("="c)
            If delim < 0 Then
                Continue For
            End If
            Dim name As String = commentText.Substring(0, delim)
            Dim value As String = commentText.Substring(delim + 1)
            AddTag(name, value)
        Next
    End Sub

    ''' <summary>
    ''' Needs a prior GetFileInformation call with Includetag True, since m_vendor is only set by
    ''' ReadVorbisComment and PackVorbisComment encodes it.
    ''' </summary>
    Public Sub SaveTag()
        Dim s2 As FileStream = Nothing
        Dim s As FileStream = Nothing

        Try
            ' FileShare.None keeps other handles off the source file until it is replaced.
            s2 = New FileStream( m_filename ,FileMode.Open, FileAccess.Read, FileShare.None)
            Dim r As BinaryReader = New BinaryReader(s2)
            Dim rawData() as Byte
            Dim pageHeader() as Byte
            Dim rawSel() as Byte
            Dim newData() as Byte = nothing
            Dim rawComment() as Byte = PackVorbisComment()

            ' build new comments header
            Select case me.m_codec
            case OggCodec.Vorbis
                ' Copies the leading bytes up to the comment page unchanged; for Vorbis, 58 is the
                ' first page whose end GetFileInformation also relies on.
                rawData = r.ReadBytes(58)
                newData = new Byte(rawComment.Length + 7) {}
                vorbis3.CopyTo(newData, 0)
                rawComment.CopyTo(newData, 7)
                ' The packet ends with a single byte 1 after the comment fields, so the array is
                ' rawComment.Length + 8 bytes long.
                newData(rawComment.Length + 7) = 1
            Case OggCodec.FLAC
                rawData = r.ReadBytes(79)
                newData = new byte(rawComment.Length + 3) {}
                newData(0) = 4
                ' The comment length goes into three bytes, high byte first; for 300 bytes they
                ' are 0, 1 and 44.
                newData(1) = CByte((rawComment.Length >> 16) And &HFF)
                newData(2) = CByte((rawComment.Length >> 8) And &HFF)
                newData(3) = CByte(rawComment.Length And &HFF)
                rawComment.CopyTo(newData, 4)
            case OggCodec.Speex
                rawData = r.ReadBytes(108)
                newData = rawComment
            End Select

            ' build new header
            Dim msNewHeader as MemoryStream
            Dim wNewHeader as BinaryWriter
            ' Ogg lacing splits the packet into 255-byte segments plus a last shorter one; 600
            ' bytes give segNum 3 with values 255, 255, 90.
            Dim segNum as integer = newData.Length \ 255 + 1
            Dim segTable as Integer
            Dim segOffset as Integer
            Dim segStart as Long
            Dim total as byte
            Dim endHeader as Long
            Dim i as integer
            Dim j as integer

            ' When the length is an exact multiple of 255, last is 0; 510 bytes give 255, 255, 0,
            ' and the trailing 0 marks the packet's end.
            Dim last as integer = newData.Length Mod 255
            pageHeader = r.ReadBytes(26)
            ' Header byte 26 is the number of lacing values that follow.
            total = r.ReadByte()

            Dim rawsegmentlenght as integer = 0
            Dim temp as byte
            ReDim rawSel(total-1)
            For i = 0 To rawSel.Length-1
                temp = r.ReadByte()
                rawsegmentlenght +=  temp
                rawSel(i) = temp
            Next

            ' The page body size is the sum of all lacing values, so endHeader is the offset just
            ' past this page.
            endHeader = s2.Position + rawsegmentlenght

            ' read needed segments
            segTable = 0
            segOffset = 0

            ' The old comment packet ends at the first lacing value below 255; segTable counts its
            ' entries and segOffset its byte length.
            For i = 0 to rawSel.Length-1
                segTable +=  1
                segOffset +=  rawSel(i)
                If (rawSel(i) < 255) Then
                    Exit For
                End If
            Next

            ' Position here is the start of the page body, so segStart is where the data after the
            ' old packet begins.
            segStart = s2.Position + segOffset

            msNewHeader = New MemoryStream()
            wNewHeader = New BinaryWriter(msNewHeader)

            ' write new header data
            wNewHeader.Write(pageHeader)
            ' CByte throws OverflowException if the new segment count exceeds 255, so the new
            ' packet plus the page's other segments must fit one page.
            wNewHeader.Write(CByte(total - segTable + segNum))

            ' write segment table
            For j = 0 To segNum-1
                If j = segNum-1 Then
                    wNewHeader.Write(CByte(last))
                Else
                    wNewHeader.Write(CByte(255))
                End If
            Next

            ' Lacing values of any packets that followed the old comment on this page are kept in
            ' their original order.
            For j = segTable To total - 1
                wNewHeader.Write(rawSel(j))
            Next

            ' write new data
            wNewHeader.Write(newData)


            ' copy old data
            s2.Position = segStart
            ' Copies the page data that followed the old comment packet, so other packets on the
            ' page survive.
            rawComment = r.ReadBytes(CInt(endHeader - segStart))
            wNewHeader.Write(rawComment)

            ' prepare
            rawComment = msNewHeader.ToArray()
            ' The page's CRC goes into header bytes 22-25, computed with those bytes set to 0.
            Array.Clear(rawComment, 22, 4)
            ' BitConverter writes the CRC in the machine's byte order into bytes 22 to 25.
            BitConverter.GetBytes(OggCrc(rawComment)).CopyTo(rawComment, 22)

            ' write to file
            s = New FileStream( m_filename & ".tmp" ,FileMode.Create, FileAccess.ReadWrite, FileShare.None)

            ' write header
            s.Write(rawData, 0 , rawData.Length)
            s.Write(rawComment, 0 , rawComment.Length)


            ' write rest of the data
            s2.Position = endHeader

            Dim bufferSize as Integer = &H1000
            rawComment = new Byte(bufferSize - 1) {}

            ' Copies the rest of the file in 4096-byte blocks until Read returns 0.
            Dim readCount As Integer = s2.Read(rawComment, 0 , rawComment.Length)
            Do While readCount > 0
                s.Write(rawComment, 0 , readCount)
                readCount = s2.Read(rawComment, 0 , rawComment.Length)
            Loop

            s2.Close()
            s.Close()

            ' Clearing attributes first lets File.Delete remove a read-only file.
            File.SetAttributes( m_filename, FileAttributes.Normal)

            File.Delete( m_filename)
            ' The temporary file takes the original name only after the original has been deleted.
            File.Move( m_filename &".tmp" , m_filename)

        Finally
            ' Covers exits through an exception; streams already closed above are closed again
            ' without harm.
            If s2 IsNot Nothing Then
                s2.Close()
            End If
            If s IsNot Nothing Then
                s.Close()
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Ogg's CRC-32: polynomial 0x04C11DB7, most significant bit first, initial value 0, no final XOR.
    ''' </summary>
    Private Shared Function OggCrc(ByVal page() As Byte) As UInteger
        Dim crc As UInteger = 0
        For Each b As Byte In page
            ' Each byte enters the register's top 8 bits, and the 8 shifts that follow process it
            ' most significant bit first.
            crc = crc Xor (CUInt(b) << 24)
            For k As Integer = 0 To 7
                If (crc And &H80000000UI) <> 0 Then crc = (crc << 1) Xor &H4C11DB7UI Else crc = crc << 1
            Next
        Next
        Return crc
    End Function

    ''' <summary>
    ''' Produces vendor length, vendor text, comment count and each length-prefixed entry, in the
    ''' same layout ReadVorbisComment parses.
    ''' </summary>
    Private Function PackVorbisComment()  As Byte()

        Dim rawTags As Byte()
        Dim bytes As Byte()
        Dim stream As IO.MemoryStream
        Dim writer As IO.BinaryWriter
        Dim list As List(Of string) = new List(Of string)

        ' pack as comments list
        Dim kvp As KeyValuePair(Of String, List(Of string))
        Dim s as String
        ' SortedList enumerates keys in sorted order, and each key's values keep their insertion
        ' order; ARTIST holding A and B yields "ARTIST=A" then "ARTIST=B".
        For Each kvp in tags
            For Each s in kvp.Value
                list.Add(kvp.Key & "=" & s)
            Next


        Next

        stream = New MemoryStream()
        writer = New BinaryWriter(stream)
        Dim enc As New UTF8Encoding()

        ' pack vendor
        rawTags = enc.GetBytes(m_vendor)
        ' BinaryWriter writes the length as a 4-byte little-endian Integer, matching the ReadInt32
        ' calls on the read side.
        writer.Write(rawTags.Length)
        writer.Write(rawTags)

        ' number comments
        writer.Write(list.Count)

        ' write comments
        Dim i as Integer
        For i = 0 To list.Count-1
            rawTags = enc.GetBytes(list(i))
            writer.Write(CInt(rawTags.Length))
            writer.Write(rawTags)
        Next

        ' No framing byte is written here; SaveTag appends it for Vorbis.
        Return stream.ToArray()

    End Function

#Region "Structure"
    Public ReadOnly Property SpeexBandBAND As SpeexBand
        Get
            return band
        End Get
    End Property

    Public ReadOnly Property VorbisBitrateMinimum As Integer
        Get
            return bitrate_minimum
        End Get
    End Property
    Public ReadOnly Property SampleRate() As Integer
        Get
            return sample_rate
        End Get
    End Property

    Public ReadOnly Property VorbisBitrateMaximum As Integer
        Get
            return bitrate_maximum
        End Get
    End Property
    Public ReadOnly Property VorbisSpeexBitrateNominal As Integer
        Get
            return bitrate_nominal
        End Get
    End Property
    Public ReadOnly Property isSpeexVBR As Boolean
        Get
            return speexVBR
        End Get
    End Property
    Public ReadOnly Property Vendor() As String
        Get
            return m_vendor
        End Get
    End Property

    ''' <summary>
    ''' Rounds the nominal bitrate to kbps and maps only the listed values to a quality from 0 to 1.
    ''' </summary>
    Public ReadOnly Property VorbisQuality() As Single
        Get

            ' Math.Round rounds halves to even, so 64500 gives 64.5, which becomes 64 and maps to
            ' 0; 130000 gives 130 and falls through to -1.
            Dim value as Integer = CInt(Math.Round(bitrate_nominal /1000 , 0))
            If value = 64 Then
                return 0
            ElseIf value = 72 Then
                Return 0.05
            ElseIf value = 80 Then
                Return 0.1
            ElseIf value = 88 Then
                Return 0.15
            ElseIf value = 96 Then
                Return 0.2
            ElseIf value = 104 Then
                Return 0.25
            ElseIf value = 112 Then
                Return 0.3
            ElseIf value = 120 Then
                Return 0.35
            ElseIf value = 128 Then
                Return 0.4
            ElseIf value = 144 Then
                Return 0.45
            ElseIf value = 160 Then
                Return 0.5
            ElseIf value = 176 Then
                Return 0.55
            ElseIf value = 192 Then
                Return 0.6
            ElseIf value = 208 Then
                Return 0.65
            ElseIf value = 224 Then
                Return 0.7
            ElseIf value = 240 Then
                Return 0.75
            ElseIf value = 256 Then
                Return 0.8
            ElseIf value = 288 Then
                Return 0.85
            ElseIf value = 320 Then
                Return 0.9
            ElseIf value = 410 Then
                return 0.95
            ElseIf value = 500  Then
                Return 1
            else
                return -1
            End If      

        End Get

    End Property

    ''' <summary>
    ''' Vorbis vendors in the list map to a short version string, and any other vendor is returned
    ''' as is.
    ''' </summary>
    Public ReadOnly Property CodecVersion As String
        Get 
            If m_codec = OggCodec.Vorbis then
                ' Option Compare Text makes these Case matches ignore letter case.
                select case m_vendor
                    Case "Xiph.Org libVorbis I 20020717"
                        Return "1.0.0"
                    Case "Xiph.Org libVorbis I 20030909"
                        Return "1.0.1"
                    Case "Xiph.Org libVorbis I 20040629"
                        Return "1.1.0"
                    Case "Xiph.Org libVorbis I 20050304"
                        Return "1.1.1/1.1.2"
                    Case "Xiph.Org libVorbis I 20070622"
                        Return "1.2.0"
                    Case "AO; aoTuV r1 [20051117] (based on Xiph.Org's libVorbis)"
                        Return "aoTuV R1"
                    Case "AO; aoTuV b5 [20061024] (based on Xiph.Org's libVorbis)"
                        Return "aoTuV B5"
                    Case else
                        Return m_vendor
                End select
            Elseif m_codec = OggCodec.FLAC then
                ' Returns the third space-separated word of the vendor; "a b c d" gives "c", and
                ' fewer than three words throws IndexOutOfRangeException.
                dim ss as String() = m_vendor.Split(" "c)
                Return ss(2)
            Elseif m_codec = OggCodec.Speex then
                dim ss as String() = m_vendor.Split("-"c)
                ' Returns the text between the first and second hyphen, and throws if the vendor
                ' has no hyphen.
                return ss(1)
            Else
                return nothing
            End If
        End Get
    End Property

    Public ReadOnly Property BitrateAverage As Integer
        Get
        End Get
    End Property

    Public ReadOnly Property Ratio As Single
        Get
        End Get
    End Property

    Public ReadOnly Property FLACBitsPerSample As Byte
        Get
            return bits_per_sample
        End Get
    End Property

    Public ReadOnly Property PCMFileLength As Long
        Get
            Dim b As Byte
            if m_codec = OggCodec.FLAC then
                b = bits_per_sample
            Else
                b = 16
            End If
        End Get
    End Property
#End Region

#Region "Vorbis comments API GetSet"

    ''' <summary>
    ''' Returns only the first TITLE value, or Nothing when the key is absent.
    ''' </summary>
    Public Property Title() as string
        Get
            If tags.ContainsKey("TITLE") Then
                return tags("TITLE")(0)
            Else
                Return vbNullString
            End If
        End Get
        Set(value As String)
            ' Removes every existing TITLE value before adding the new one; the value is stored
            ' untrimmed, unlike SetTag.
            tags.Remove("TITLE")
            AddTag("TITLE", value)
        End Set
    End Property

    Public Property Version() as string
        Get
            If tags.ContainsKey("VERSION") Then
                return tags("VERSION")(0)
            Else
                Return vbNullString
            End If
        End Get
        Set(value As String)
            tags.Remove("VERSION")
            AddTag("VERSION", value)
        End Set
    End Property

#Region "Album"
    Public Property Album() as string
        Get
            If tags.ContainsKey("ALBUM") Then
                return tags("ALBUM")(0)
            Else
                Return vbNullString
            End If
        End Get
        Set(value As String)
            tags.Remove("ALBUM")
            AddTag("ALBUM", value)
        End Set
    End Property

    Public Property TrackNumber() as string
        Get
            If tags.ContainsKey("TRACKNUMBER") Then
                return tags("TRACKNUMBER")(0)
            Else
                Return vbNullString
            End If
        End Get
        Set(value As String)
            tags.Remove("TRACKNUMBER")
            AddTag("TRACKNUMBER", value)
        End Set
    End Property

    Public Property Artist() as string
        Get
            If tags.ContainsKey("ARTIST") Then
                return tags("ARTIST")(0)
            Else
                Return vbNullString
            End If
        End Get
        Set(value As String)
            tags.Remove("ARTIST")
            AddTag("ARTIST", value)
        End Set
    End Property

    Public Property Performer() as string
        Get
            If tags.ContainsKey("PERFORMER") Then
                return tags("PERFORMER")(0)
            Else
                Return vbNullString
            End If
        End Get
        Set(value As String)
            tags.Remove("PERFORMER")
            AddTag("PERFORMER", value)
        End Set
    End Property

    Public Property Copyright() as string
        Get
            If tags.ContainsKey("COPYRIGHT") Then
                return tags("COPYRIGHT")(0)
            Else
                Return vbNullString
            End If
        End Get
        Set(value As String)
            tags.Remove("COPYRIGHT")
            AddTag("COPYRIGHT", value)
        End Set
    End Property


    Public Property License() as string
        Get
            If tags.ContainsKey("LICENSE") Then
                return tags("LICENSE")(0)
            Else
                Return vbNullString
            End If
        End Get
        Set(value As String)
            tags.Remove("LICENSE")
            AddTag("LICENSE", value)
        End Set
    End Property

    Public Property Organization() as string
        Get
            If tags.ContainsKey("ORGANIZATION") Then
                return tags("ORGANIZATION")(0)
            Else
                Return vbNullString
            End If
        End Get
        Set(value As String)
            tags.Remove("ORGANIZATION")
            AddTag("ORGANIZATION", value)
        End Set
    End Property

    Public Property Description() as string
        Get
            If tags.ContainsKey("DESCRIPTION") Then
                return tags("DESCRIPTION")(0)
            Else
                Return vbNullString
            End If
        End Get
        Set(value As String)
            tags.Remove("DESCRIPTION")
            AddTag("DESCRIPTION", value)
        End Set
    End Property

    Public Property Genre() as string
        Get
            If tags.ContainsKey("GENRE") Then
                return tags("GENRE")(0)
            Else
                Return vbNullString
            End If
        End Get
        Set(value As String)
            tags.Remove("GENRE")
            AddTag("GENRE", value)
        End Set
    End Property

    Public Property [Date]() as string
        Get
            If tags.ContainsKey("DATE") Then
                return tags("DATE")(0)
            Else
                Return vbNullString
            End If
        End Get
        Set(value As String)
            tags.Remove("DATE")
            AddTag("DATE", value)
        End Set
    End Property

    Public Property Location() as string
        Get
            If tags.ContainsKey("LOCATION") Then
                return tags("LOCATION")(0)
            Else
                Return vbNullString
            End If
        End Get
        Set(value As String)
            tags.Remove("LOCATION")
            AddTag("LOCATION", value)
        End Set
    End Property

    Public Property Contact() as string
        Get
            If tags.ContainsKey("CONTACT") Then
                return tags("CONTACT")(0)
            Else
                Return vbNullString
            End If
        End Get
        Set(value As String)
            tags.Remove("CONTACT")
            AddTag("CONTACT", value)
        End Set
    End Property

    Public Property ISRC() as string
        Get
            If tags.ContainsKey("ISRC") Then
                return tags("ISRC")(0)
            Else
                Return vbNullString
            End If
        End Get
        Set(value As String)
            tags.Remove("ISRC")
            AddTag("ISRC", value)
        End Set
    End Property

    Public Property Comment() as string
        Get
            If tags.ContainsKey("COMMENT") Then
                return tags("COMMENT")(0)
            Else
                Return vbNullString
            End If
        End Get
        Set(value As String)
            tags.Remove("COMMENT")
            AddTag("COMMENT", value)
        End Set
    End Property

    ''' <summary>
    ''' Keys are collected first because removing from tags inside its For Each loop would throw
    ''' InvalidOperationException.
    ''' </summary>
    Public Sub ClearNonOfficialTag()
        Dim toRemove As New List(Of String)
        Dim kvp as KeyValuePair(Of String, List(Of string))
        For Each kvp in tags
            ' Array.IndexOf matches exactly and is case-sensitive, which works because stored keys
            ' are already uppercase.
            If Array.IndexOf(New String() {"TITLE", "VERSION", "ALBUM", "TRACKNUMBER", "ARTIST", "PERFORMER", "COPYRIGHT", "LICENSE", "ORGANIZATION", "DESCRIPTION", "GENRE", "DATE", "LOCATION", "CONTACT", "ISRC", "COMMENT"}, kvp.Key) < 0 Then toRemove.Add(kvp.Key)
        Next
        Dim s as String
        For Each s in toRemove
            tags.Remove(s)
        Next
    End Sub

    Public Sub ClearAllTag()
        tags.Clear()
    End Sub

    ''' <summary>
    ''' Counts values, not keys; ARTIST with two values plus one TITLE gives 3.
    ''' </summary>
    Public ReadOnly Property TagsCount() As Integer
        Get
            Dim count As Integer = 0
            Dim kvp as KeyValuePair(Of String, List(Of string))
            For Each kvp in tags
                count += kvp.Value.Count
            Next
            Return count
        End Get
    End Property
#End Region

#Region "Get Sets Tagi"

    ''' <summary>
    ''' Returns a read-only wrapper over the live list, so later changes to that tag show through
    ''' it; an unknown name gives Nothing.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal key As String) As ReadOnlyCollection(Of String)
        Get
            key = key.Trim().ToUpperInvariant()
            If tags.ContainsKey(key) Then
                Return tags(key).AsReadOnly()
            Else
                Return Nothing
            End If
        End Get
    End Property
        
    ''' <summary>
    ''' Appends without checking for duplicates, so adding the same value twice stores it twice.
    ''' </summary>
    Public Sub AddTag(byval name as String, byval content as string)
        name = name.Trim().ToUpperInvariant()
        If Not tags.ContainsKey(name) Then tags.Add(name, New List(Of String))
        tags(name).Add(content)
    End Sub

    ''' <summary>
    ''' Removes the name with all of its values.
    ''' </summary>
    Public Function RemoveTag(ByVal name As String) As Boolean
        Return tags.Remove( name.Trim().ToUpperInvariant() )
    End Function

    ''' <summary>
    ''' Removes one value; the key stays in tags even when its list becomes empty.
    ''' </summary>
    Public Function RemoveTag(ByVal name As String, ByVal index As Integer) As Boolean
        name = name.Trim().ToUpperInvariant()
        If tags.ContainsKey(name) AndAlso (index >= 0) AndAlso (index < tags(name).Count) Then
            tags(name).RemoveAt(index)
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Only replaces a name that already exists, leaving it with one trimmed value; an unknown name
    ''' returns False and adds nothing.
    ''' </summary>
    Public Function SetTag(ByVal name As String, ByVal content  As String) As Boolean
        name = name.Trim().ToUpperInvariant()
        If tags.ContainsKey(name) Then
            tags(name) = New List(Of String)( new String() {content.Trim() } )
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Replaces one value in place when the index is within that name's list.
    ''' </summary>
    Public Function SetTag(ByVal name As string, ByVal content As String, ByVal index As Integer) As Boolean
        name = name.Trim().ToUpperInvariant()
        If tags.ContainsKey(name) AndAlso (index >= 0) AndAlso (index < tags(name).Count) Then
            tags(name)(index) = content.Trim()
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Copies the key-to-list pairs into a new SortedList, but the lists themselves are shared, so
    ''' changing one changes this object's tags.
    ''' </summary>
    Public Function GetAllTags() As SortedList(Of String, List(Of String))
        Return New SortedList(Of String, List(Of String))(Me.tags)
    End Function

#End Region

#End Region

    ''' <summary>
    ''' Returns False as soon as the lengths differ or any byte position differs.
    ''' </summary>
    Private Function EqualArray( byval array1() as Byte , byval array2 As Byte()) As Boolean
        If array1.Length <> array2.Length Then
            Return False
        End If
        Dim i as Integer
        For i = 0 To array1.Length-1
            If array1(i) <> array2(i) Then
                Return False
            End If
        Next
        Return True
    End Function

End Class
End Namespace
