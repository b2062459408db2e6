Option Compare Text
Imports System
Imports System.Text
Imports System.IO
Namespace Video
''' <summary>
''' Each instance owns one SWF reader and one FLV reader, created together with it.
''' </summary>
Public Class Flash

    Public SWF_Info As New SWFMetaDataReader
    Public FLV_Info As New FLVMetaDataReader
#Region "FLV Info"

    Public Class FLVMetaDataReader


        ''' <summary>
        ''' The offset is relative to the current stream position. The count returned by Read is not
        ''' checked, so a short read at end of file leaves the remaining elements of RawData as
        ''' zero.
        ''' </summary>
        Private Function GetNextDouble(ByVal fileStream As FileStream, ByVal offset As Integer, ByVal length As Integer) As Double

            ' Set the position of the in stream to be
            ' offset bytes after the current position
            fileStream.Seek(offset, SeekOrigin.Current)

            ' Initialize a byte array of size length to 
            ' hold the data we want to read.
            Dim RawData(length - 1) As Byte
            Dim Read As Integer = fileStream.Read(RawData, 0, length)

            ' FLV stores its doubles big-endian, while BitConverter follows machine byte order
            ' (little-endian on x86), so the bytes are reversed first.
            Return ByteArrayToDouble(RawData, True)
        End Function

        ''' <summary>
        ''' Each byte maps straight to the character with the same code (0 to 255), with no text
        ''' encoding applied; for example {65, 66} gives "AB".
        ''' </summary>
        Private Function ByteArrayToString(ByVal bytes() As Byte) As String

            Dim newString As String = String.Empty
            ' Loop through each byte in the array converting it to a char
            ' and adding it to the string
            Dim b As Byte
            For Each b In bytes
                newString += Convert.ToChar(b).ToString
            Next b

            ' Return the converted string
            Return newString
        End Function

        Private Function ByteArrayToDouble(ByVal bytes() As Byte, ByVal readInReverse As Boolean) As Double
            On Error Resume Next
            If bytes.Length <> 8 Then
                Throw New Exception("bytes must be exactly 8 in Length")
            End If

            ' Array.Reverse works in place, so the caller's array is left reversed after this
            ' call.
            If readInReverse Then
                Array.Reverse(bytes)
            End If
            Nstr = Encoding.ASCII.GetString(bytes)
            Return BitConverter.ToDouble(bytes, 0)
        End Function
    End Class
#End Region

#Region "FLV Duration"
    ''' <summary>
    ''' The last 4 bytes of an FLV hold the big-endian size of the final tag. For a 1000-byte file
    ''' whose size field reads 15, the tag starts at 1000-4-15 = 981, and 1000-15 = 985 lands 4
    ''' bytes into that tag, on its 24-bit millisecond timestamp.
    ''' </summary>
    Public Function getFLVDuration(ByVal flv As String) As Double
        ' When the file does not exist, the function falls through and returns 0.
        If File.Exists(flv) Then

            ' FileShare.Read lets other readers open the file at the same time. Its own Using
            ' closes this stream even when a file under 4 bytes makes the first seek throw.
            Using tmp As FileStream = New FileStream(flv, FileMode.Open, FileAccess.Read, FileShare.Read)
            tmp.Position = tmp.Length - 4

            Using r As BinaryReader = New BinaryReader(tmp)
                Dim lastTagSize() As Byte = r.ReadBytes(4)
                Array.Reverse(lastTagSize)

                Dim lastTagPos As Int32 = BitConverter.ToInt32(lastTagSize, 0)

                tmp.Position = tmp.Length - lastTagPos

                Dim lastTime() As Byte = r.ReadBytes(3)
                Array.Reverse(lastTime)

                ' The array is grown to 4 bytes with a zero high byte so ToInt32 reads the 24-bit
                ' value. For example, 00 3A 98 is reversed and padded to 98 3A 00 00, which gives
                ' 15000 ms. The extended timestamp byte is never read, so the result caps at
                ' 16,777,215 ms.
                ReDim Preserve lastTime(3)
                lastTime(3) = 0

                Dim iLastTime As Int32 = BitConverter.ToInt32(lastTime, 0)
                ' "/" always yields a Double in VB, so 15000 gives 15.0 seconds and 1500 gives
                ' 1.5.
                Return iLastTime / 1000
            End Using
            End Using
        End If
    End Function
#End Region

#Region "SWF Info"
    Partial Public Class SWFMetaDataReader

        ' Properties to be used later on

        Public ReadOnly Property Version() As Integer

            Get
                Return mVersion
            End Get
        End Property
        Public ReadOnly Property isCompressed() As Boolean

            Get
                Return mIsCompressed
            End Get
        End Property

        Private mVersion As Integer = 0
        Private mIsCompressed As Boolean = False
        Private mbErrorSignature As Boolean
        Private data() As Byte
        Private currentIndex As Integer

        ''' <summary>
        ''' Reads the whole file into memory and returns False unless the signature is "FWS". A
        ''' "CWS" file is flagged too, because everything after its first 8 bytes is
        ''' zlib-compressed.
        ''' </summary>
        Public Function GetHeaderData(ByVal filename As String) As Boolean
            On Error Resume Next
            ' These values are reset here so the same reader can be reused for another file.
            currentIndex = 0
            mbErrorSignature = False
            mIsCompressed = False
            data = Nothing
            Dim fstream As IO.FileStream = IO.File.OpenRead(filename)
            ReDim data(fstream.Length - 1)
            fstream.Read(data, 0, data.Length)
            fstream.Close()
            ParseHeader()

            Return Not mbErrorSignature
        End Function

        ' Read in the header data
        Private Sub ParseHeader()
            On Error Resume Next
            ReadSignature()
            mVersion = GetNextByte()
            ' The rest of a compressed or unknown file is no header to read.
            If mbErrorSignature Then Exit Sub
            ReadFileLength()
            ReadFrameSize()
            ReadFrameRate()
            ReadFrameCount()
        End Sub

        ' Get the signature word and any
        ' other data necessary from it
        Private Sub ReadSignature()
            On Error Resume Next
            ' Check byte 1
            Dim bTemp As Byte = GetNextByte()

            ' Are we compressed?
            If Chr(bTemp).ToString = "C" Then
                mIsCompressed = True
                mbErrorSignature = True
            End If

            ' If not FWS or CFW give error
            If Chr(bTemp).ToString <> "F" AndAlso Chr(bTemp).ToString <> "C" Then
                mbErrorSignature = True
            End If

            ' Check byte 2
            bTemp = GetNextByte()
            If Chr(bTemp).ToString <> "W" Then
                mbErrorSignature = True
            End If

            ' Check byte 3
            bTemp = GetNextByte()
            If Chr(bTemp).ToString <> "S" Then
                mbErrorSignature = True
            End If

        End Sub

        ' Get the frame rate from the movie header
        Private Sub ReadFrameRate()
            On Error Resume Next
            ' Skip the bytes of no concern to us
            Dim bLow As Byte = GetNextByte()
            Dim bHi As Byte = GetNextByte()
            ' CInt rounds to the nearest value, with ties going to even. For example, bHi 23 with
            ' bLow 250 gives 23.98, which rounds to 24.
            MediaInfo.MediaInfos.FrameRate = CInt(bHi + (bLow / 256))
        End Sub

        ' Get the movie frame count from the movie header
        Private Sub ReadFrameCount()
            On Error Resume Next
            Dim count As Integer = 0
            For iIndex As Integer = 0 To 1
                ' Little-endian UI16: the bytes 0x2C then 0x01 give 44 + 256 = 300.
                count = count + (CInt(GetNextByte()) << (8 * iIndex))
            Next
            MediaInfo.MediaInfos.FrameCount = count
        End Sub

        ''' <summary>
        ''' These 4 bytes are read only to move currentIndex past the UI32 length field.
        ''' </summary>
        Private Sub ReadFileLength()
            On Error Resume Next
            ' Size is a UI32, so 4 bytes, which is 32 bits
            ' Skip them as we're not interested in obtaining their values

            Dim bTemp As Byte = GetNextByte()
            bTemp = GetNextByte()
            bTemp = GetNextByte()
            bTemp = GetNextByte()

        End Sub

        ' Gets the next available byte and moves to the
        ' next index ready for the following byte get
        Private Function GetNextByte() As Byte
            On Error Resume Next
            ' Past the end of the data, the index error is skipped, so bRetVal stays 0 while
            ' currentIndex still advances.
            Dim bRetVal As Byte = data(currentIndex)
            currentIndex = currentIndex + 1
            Return bRetVal
        End Function
    End Class
#End Region
End Class
End Namespace
