' Finds the first MPEG audio frame header in a file and keeps the 24 bits that follow its 0xFF
' sync byte in m_objHeaderBits. MPEGVersion and ChannelMode decode fields from those bits, and
' MP3Headers uses them to locate and parse the info block that follows the side information. The
' ID3v1 methods separately read or write the three-byte marker at the start of the last 128 bytes,
' passing bytes through the shared Byty buffer to CvtByteToString. The version and channel mode
' only reflect a file after MP3Headers has copied its header bits; before that, every bit is
' False. Option Compare Text makes each = comparison of strings here ignore case.
Option Compare Text
Imports System.Collections
Imports System.IO
Imports System.Text
Namespace Audio
Public Class MP3

    Private Structure XingHeaderStructure
        Dim Flags As Integer
        Dim FrameCount As Integer
        Dim FileLenght As Integer
        Dim TOC() As Integer
        Dim Quality As Integer
    End Structure
    Public Structure HeadersInfo
        Dim MPEGVersion As String
        Dim HasCRC As Boolean
        Dim HasVBR As Boolean
        Dim IsCopyrighted As Boolean
        Dim IsOriginal As Boolean
        Dim HasEmphasis As Boolean
        Dim Length As Integer
        Dim ID3v1Version As Integer
        Dim ID3v2Version As Integer
    End Structure
    Public Structure LameSets
        Dim WritingVBRHeader As Boolean
        Dim StrictlyEnforceMinBitrate As Boolean
        Dim StrictISOCompliance As Boolean
        Dim BlockTypeControl As Boolean
        Dim ErrorProtection As Boolean
        Dim ShortBlocks As Boolean
        Dim BitReservoir As Boolean
    End Structure
    Public Structure Mp3AudioProperties
        Dim Preset As Short
        Dim Mode As String
        Dim ABR_Custom As String
        Dim ABR_Channel As Integer
        Dim CBR_Frequency As Long
        Dim CBR_Bitrate As Integer
        Dim CBR_Custom As String
        Dim CBR_Channel As Short
        Dim VBR_Custom As String
        Dim VBR_Channel As Short
        Dim Expert As String
        Dim UseVBR As Boolean
        Dim HeadInfo As HeadersInfo
        Dim Lame As LameSets
    End Structure
    Private m_objXingHeader As XingHeaderStructure
    ''' <summary>
    ''' Values equal the two-bit version field read as a binary number, so 11 maps to 3 (MPEG1) and
    ''' 00 maps to 0 (MPEG25).
    ''' </summary>
    Private Enum MPEGVersionEnum As Byte
        MPEG25 = 0
        Reserved = 1
        MPEG2 = 2
        MPEG1 = 3
    End Enum
    ''' <summary>
    ''' Reads header bits 3 and 4, which after the reversal in MP3Headers are the fourth and fifth
    ''' most significant bits of the byte after 0xFF. Example: a byte of 0xFB (11111011) gives "11",
    ''' MPEG1, and 0xF3 (11110011) gives "10", MPEG2.
    ''' </summary>
    Private ReadOnly Property MPEGVersion() As MPEGVersionEnum
        Get
            Dim strVersion As String
            strVersion = BitsToString(m_objHeaderBits, 3, 4)
            If strVersion = "11" Then
                Return MPEGVersionEnum.MPEG1
            ElseIf strVersion = "10" Then
                Return MPEGVersionEnum.MPEG2
            ElseIf strVersion = "00" Then
                Return MPEGVersionEnum.MPEG25
            ElseIf strVersion = "01" Then
                Return MPEGVersionEnum.Reserved
            End If

        End Get
    End Property
    Public Enum ChannelModeEnum As Byte
        Stereo = 0
        JointStereo = 1
        DualChannel = 2
        SingleChannel = 3
    End Enum
    Public Properties As Mp3AudioProperties

    ''' <summary>
    ''' Reads bits 16 and 17, the top two bits of the third byte after 0xFF. Example: 0xC4
    ''' (11000100) gives "11", SingleChannel, and 0x44 gives "01", JointStereo.
    ''' </summary>
    Private ReadOnly Property ChannelMode() As ChannelModeEnum
        Get
            Dim strChannel As String = BitsToString(m_objHeaderBits, 16, 17)
            If strChannel = "00" Then
                Return ChannelModeEnum.Stereo
            ElseIf strChannel = "01" Then
                Return ChannelModeEnum.JointStereo
            ElseIf strChannel = "10" Then
                Return ChannelModeEnum.DualChannel
            ElseIf strChannel = "11" Then
                Return ChannelModeEnum.SingleChannel
            End If

        End Get
    End Property
    Public Sub ReadMP3()

    End Sub
    Public Sub GetID3v2Tag(ByVal FileName As String)

    End Sub
    Public Sub SetID3v2Tag(ByVal FileName As String)

    End Sub
    ''' <summary>
    ''' Opens the file read-only, moves to the start of its last 128 bytes where an ID3v1 tag
    ''' begins, and reads the three marker bytes into Byty for CvtByteToString.
    ''' </summary>
    Public Sub GetID3v1Tag(ByVal FileName As String)
        ' Any failure, such as a missing file or a file shorter than 128 bytes that makes the seek
        ' invalid, is skipped and execution moves to the next line, so the method does not throw.
        On Error Resume Next
        Dim fs As New FileStream(FileName, FileMode.Open, FileAccess.Read, FileShare.Read)
        Dim tagreader As New BinaryReader(fs)
        fs.Seek(-128, SeekOrigin.End)
        Byty = tagreader.ReadBytes(3)
        Tempstring = CvtByteToString()
        If Tempstring.ToUpper = "TAG" Then
        End If
        tagreader.Close()
        fs.Close()
    End Sub
    ''' <summary>
    ''' Overwrites the marker of an existing tag, or appends a 128-byte tag of zeros at the end, so
    ''' that the next call finds it. Only the three marker bytes are written.
    ''' </summary>
    Public Sub SetID3v1Tag(ByVal FileName As String)
        ' There is no error trap here, so a missing file, or a file shorter than 128 bytes, makes
        ' the open or the seek throw out of the method, and Using still closes the stream.
        Using fs As New FileStream(FileName, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)
        Dim tagreader As New BinaryReader(fs)
        fs.Seek(-128, SeekOrigin.End)
        Byty = tagreader.ReadBytes(3)
        Tempstring = CvtByteToString()
        If Tempstring.ToUpper = "TAG" Then
            ' After three bytes are read, the position sits just past the marker; stepping back
            ' three puts the writer on the marker itself.
            fs.Seek(-3, SeekOrigin.Current)
        Else
            ' The position is left at the old end, so after SetLength grows the file the writer
            ' starts at the first new byte. Example: a 5000-byte file grows to 5128 and "TAG"
            ' lands at offsets 5000 to 5002.
            fs.Seek(0, SeekOrigin.End)
            fs.SetLength(fs.Length + 128)
        End If

        Dim tagwriter As New BinaryWriter(fs)
        tagwriter.Write("TAG".ToCharArray)
        tagwriter.Flush()
        tagwriter.Close()
        tagreader.Close()
        End Using
    End Sub
    ''' <summary>
    ''' Scans byte by byte for 0xFF followed by a byte with its top three bits set, then copies the
    ''' next 24 bits into m_objHeaderBits. It then reads four bytes after the side information; for
    ''' a "xing" or "info" marker, it parses the following 116 bytes into m_objXingHeader. Returns
    ''' True only when a header was found.
    ''' </summary>
    Private Function MP3Headers(ByVal FileName As String) As Boolean
        Dim z As Integer
        Dim x As Integer
        Dim y As Integer
        Dim rs(2) As Byte
        Dim bHdr As Boolean = False
        Dim bWork(3) As Byte
        Dim bVersion(3) As Byte
        Dim bLenght(3) As Byte
        Dim bTemp(3) As Byte
        Dim LameVer(3) As Byte
        Dim LameVerByte(116) As Byte
        Dim XingVbrScale() As Integer
        Dim intSize As Integer
        Dim intCnt As Integer
        Dim iOffset As Integer
        Dim objHeaderBits As BitArray
        Dim utfTemp As New UTF8Encoding
        Dim Count As Integer
        Dim i As Integer
        ReDim XingVbrScale(99)
        Dim fs As FileStream

        Try
            fs = New FileStream(FileName, FileMode.Open, FileAccess.Read, FileShare.Read)
            If fs.CanRead = True Then
                fs.Position = 0
            Else
                Throw New IO.IOException("Can't read file.")
            End If
        Catch ex As Exception
            Throw New IO.IOException("An error occurred while trying to open the file.")
        End Try
        Try
            While fs.Position + 4 <= fs.Length
                If fs.ReadByte = &HFF Then
                    'Then we might have a header.
                    fs.Read(rs, 0, 3)
                    ' BitArray numbers bits from the least significant bit of rs(0), so indexes 7,
                    ' 6 and 5 are the top three bits of the byte after 0xFF.
                    objHeaderBits = New BitArray(rs)
                    If objHeaderBits(7) And objHeaderBits(6) And objHeaderBits(5) Then
                        'Then we have a frame sync.
                        iOffset = fs.Position

                        intCnt = 0
                        intSize = 0
                        ' Reverses the bit order within each byte, so index k holds bit 7 - (k Mod
                        ' 8) of rs(k \ 8). This is the most-significant-first order that
                        ' BitsToString reads.
                        For x = 0 To 2
                            For y = 7 To 0 Step -1
                                m_objHeaderBits(intCnt) = objHeaderBits(intSize + y)
                                intCnt += 1

                            Next
                            intSize += 8
                        Next

                        bHdr = True
                        Exit While
                    End If

                    'Not valid, so rewind and continue scanning:
                    fs.Position -= 3
                End If
            End While
            ' z is the side information size in bytes, counted from iOffset, which is just past
            ' the four-byte header. It is 32 for MPEG1 with two channels, 17 for MPEG1 mono, 17
            ' for other versions with two channels, and 9 for their mono.
            If MPEGVersion = MPEGVersionEnum.MPEG1 Then
                If ChannelMode = ChannelModeEnum.SingleChannel Then
                    z = 17
                Else
                    z = 32
                End If
            Else
                If ChannelMode = ChannelModeEnum.SingleChannel Then
                    z = 9
                Else
                    z = 17
                End If
            End If

            'Check for Xing/Lame Vbr headers:
            fs.Position = iOffset + z 'Seek to beginning of xing header:
            fs.Read(bWork, 0, 4)
            If utfTemp.GetString(bWork).ToLower = "xing" Or utfTemp.GetString(bWork).ToLower = "info" Then
                fs.Read(LameVerByte, 0, 116)
                If utfTemp.GetString(bWork).ToLower = "xing" Then
                End If
                ' Reverses each four-byte big-endian field so that BitConverter, on a
                ' little-endian machine, reads its value. Example: bytes 00 00 01 2C become 2C 01
                ' 00 00, read as 300.
                For i = 3 To 0 Step -1
                    bVersion(3 - i) = LameVerByte(i)
                    bLenght(3 - i) = LameVerByte(4 + i)
                    LameVer(3 - i) = LameVerByte(8 + i)
                    bTemp(3 - i) = LameVerByte(112 + i)
                Next i
                For i = 0 To 99
                    XingVbrScale(i) = LameVerByte(12 + i)
                Next i
                ' Fields come from fixed positions: bytes 0-3 go to Flags, 4-7 to FrameCount, 8-11
                ' to FileLenght, 12-111 to the 100 TOC entries and 112-115 to Quality.
                m_objXingHeader.Flags = BitConverter.ToInt32(bVersion, 0)
                m_objXingHeader.FileLenght = BitConverter.ToInt32(LameVer, 0)
                m_objXingHeader.FrameCount = BitConverter.ToInt32(bLenght, 0)
                m_objXingHeader.TOC = XingVbrScale
                m_objXingHeader.Quality = BitConverter.ToInt32(bTemp, 0)

            End If


            'Check for vbri header:
            fs.Position = iOffset + 32 'Seek to beginning of vbri header
            fs.Read(bWork, 0, 4)    'Read the header into the buffer.
            If utfTemp.GetString(bWork).ToLower = "vbri" Then
                'Then a VBRI tag exists.
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message)
        Finally
            fs.Close()
        End Try

        Return bHdr
    End Function
    ''' <summary>
    ''' Decodes Byty as ASCII. Both optional arguments default to 0, so a call without them decodes
    ''' the whole buffer, while a positive length decodes that many bytes starting at SkadStart.
    ''' </summary>
    Private Function CvtByteToString(Optional ByVal SkadStart As Integer = Nothing, Optional ByVal Dlugosc As Integer = Nothing) As String
        ' If decoding fails, for example when Byty was never filled, the error is skipped and the
        ' function returns Nothing.
        On Error Resume Next
        If Dlugosc > 0 Then
            CvtByteToString = System.Text.Encoding.ASCII.GetString(Byty, SkadStart, Dlugosc)
        Else
            CvtByteToString = System.Text.Encoding.ASCII.GetString(Byty)
        End If
    End Function
    Private Byty() As Byte
    ''' <summary>
    ''' Holds the 24 bits after the 0xFF sync byte, most significant first; all stay False until
    ''' MP3Headers finds a header.
    ''' </summary>
    Private m_objHeaderBits As New BitArray(24)
    Private Function BitsToString(ByVal objBitArray As BitArray, ByVal intStart As Integer, ByVal intEnd As Integer) As String
        Dim strTemp As String = ""

        Dim i As Integer
        For i = intStart To intEnd
            strTemp &= CStr(IIf(objBitArray(i), "1", "0"))
        Next i

        Return strTemp

    End Function
End Class
End Namespace
