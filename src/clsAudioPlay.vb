' Reads a PCM WAVE file for transmission. Open parses and checks the RIFF header and leaves the
' stream at the start of the audio. Repeated GetData calls then hand out fixed-size audio blocks,
' each paired with a block from a CW area stored after the audio data. Open must succeed before
' GetData returns data, Close releases the stream, and Open first closes any file it still holds,
' sharing the stream, audio length and CW-area flag with GetData.
Option Strict On
Option Explicit On 

Friend Class clsAudioPlay
#Region "Declarations"
    Private Const WAVE_FORMAT_PCM As Long = 1
    Private Structure WaveFileHader
        Dim FileType As String
        Dim FileSize As Integer
        Dim FileID As String

        Dim FormatID As String
        Dim FormatSize As Integer
        Dim Format As Short
        Dim Channels As Short
        Dim SampleRate As Integer
        Dim BytePerSecond As Integer
        Dim BitsPerSample As Short
        Dim Depth As Short

        Dim DataID As String
        Dim DataSize As Integer
    End Structure
    ''' <summary>
    ''' Offset of the first audio byte when the fmt chunk is 16 bytes long; GetData measures audio
    ''' positions from here.
    ''' </summary>
    Private Const WAVE_FILE_HEADER_LENGTH As Integer = 44

    Private fs As IO.FileStream = Nothing
    ''' <summary>
    ''' Audio byte count taken from the data chunk, or 0 when the header failed the checks.
    ''' </summary>
    Private AudioBufferLength As Integer
    ''' <summary>
    ''' True when the file holds bytes beyond the header and audio, which is where recorded CW
    ''' blocks are kept.
    ''' </summary>
    Private IsCwAreaExist As Boolean
#End Region

    ''' <summary>
    ''' Returns True only for an existing file whose name ends in lowercase ".wav" and whose header
    ''' is valid PCM with a format GetWaveFormatType accepts; once the stream opens, the ByRef
    ''' outputs are set, to WAVE_FORMAT_INVALID and 0 on failure, and the stream is closed again.
    ''' </summary>
    Friend Function Open(ByVal Name As String, ByRef WaveFormatType As WaveFormatType, ByRef DataSize As Integer) As Boolean
        Dim lcFileHader As WaveFileHader = Nothing
        Dim lcIsError As Boolean = False
        Dim lcFormat As WaveFormatType = TrxClient.WaveFormatType.WAVE_FORMAT_INVALID
        Dim lcDataSize As Integer = 0
        Dim lcPostion As Long

        If IsNothing(fs) = False Then Me.Close()
        'Name ">= 4" passed
        If Name.Length >= 4 Then
            'Format checkup
            If Name.Substring(Name.Length - 4) = ".wav" Then
                'File Check
                If New System.IO.FileInfo(Name).Exists = True Then
                    Try
                        fs = New IO.FileStream(Name, IO.FileMode.Open, IO.FileAccess.Read)
                    Catch
                        ' A file that cannot be opened returns False with the ByRef outputs left
                        ' untouched.
                        Return False
                    End Try
                    'Ok.
                    If IsNothing(fs) = False Then
                        ' Fields are read in file order, each advancing the stream; failures
                        ' accumulate in lcIsError instead of stopping the sequence.
                        lcIsError = lcIsError Or Not ReadBinary(lcFileHader.FileType)
                        lcIsError = lcIsError Or Not ReadBinary(lcFileHader.FileSize)
                        lcIsError = lcIsError Or Not ReadBinary(lcFileHader.FileID)

                        lcIsError = lcIsError Or Not ReadBinary(lcFileHader.FormatID)
                        lcIsError = lcIsError Or Not ReadBinary(lcFileHader.FormatSize)
                        lcIsError = lcIsError Or Not ReadBinary(lcFileHader.Format)
                        lcIsError = lcIsError Or Not ReadBinary(lcFileHader.Channels)
                        lcIsError = lcIsError Or Not ReadBinary(lcFileHader.SampleRate)
                        lcIsError = lcIsError Or Not ReadBinary(lcFileHader.BytePerSecond)
                        ' In the layout clsAudioRecord writes, the two bytes at offset 32 read
                        ' here hold the block align, and Depth at offset 34 holds the bits per
                        ' sample, which is what the format lookup receives.
                        lcIsError = lcIsError Or Not ReadBinary(lcFileHader.BitsPerSample)
                        lcIsError = lcIsError Or Not ReadBinary(lcFileHader.Depth)

                        'レギュラファイルの場合
                        fs.Seek(20 + lcFileHader.FormatSize, IO.SeekOrigin.Begin)
                        ' The data chunk header is found by skipping the fmt chunk from offset 20,
                        ' so a 16-byte fmt chunk puts it at 36 and the audio at 44.
                        lcIsError = lcIsError Or Not ReadBinary(lcFileHader.DataID)
                        lcIsError = lcIsError Or Not ReadBinary(lcFileHader.DataSize)

                        ' All four tags and the PCM format code must match, otherwise lcFormat
                        ' stays invalid and Open fails below.
                        If lcIsError = False And _
                            lcFileHader.FileType = "RIFF" And _
                            lcFileHader.FileID = "WAVE" And _
                            lcFileHader.FormatID = "fmt " And _
                            lcFileHader.Format = WAVE_FORMAT_PCM And _
                            lcFileHader.DataID = "data" Then

                            lcFormat = clsAudioFunctions.GetWaveFormatType(lcFileHader.Channels, lcFileHader.SampleRate, lcFileHader.Depth)
                            lcDataSize = lcFileHader.DataSize
                        End If
                        AudioBufferLength = lcDataSize
                    End If

                    WaveFormatType = lcFormat
                    DataSize = lcDataSize
                    ' Anything past header plus audio counts as a CW area; for example, DataSize
                    ' 8000 in an 8124-byte file leaves 80 bytes of CW data.
                    lcPostion = fs.Position
                    'Cw area exist check
                    IsCwAreaExist = fs.Length > (DataSize + WAVE_FILE_HEADER_LENGTH)
                    'Format "RIFF" ... OK?
                    If lcIsError Or lcFormat = TrxClient.WaveFormatType.WAVE_FORMAT_INVALID Then
                        Me.Close()
                        Return False
                    Else
                        Return True
                    End If
                Else
                    Return False
                End If
                'Format ".wav" ... NG
            Else
                Return False
            End If
            'Not setting file name, or name not enough length ... NG
        Else
            Return False
        End If
    End Function
    'Tx用データ取得
    Friend Function GetData(ByRef Data() As Byte, ByRef CwData() As Byte) As Boolean
        ' Returns False once the position reaches the end of the audio or no file is open;
        ' otherwise it fills Data from the current position and fills CwData with the CW block
        ' whose index equals the number of whole Data blocks already read.
        Dim lcPostion As Long
        Dim lcSegment As Integer
        Dim lcptr As Long
        Dim i As Integer
        Dim lcRead As Integer

        GetData = False
        If IsNothing(fs) = False Then
            'End check
            If fs.Position < (AudioBufferLength + WAVE_FILE_HEADER_LENGTH) Then
                If IsCwAreaExist Then
                    'Save IO Postion
                    lcPostion = fs.Position
                    ' Example: with 1600-byte Data and 8-byte CwData at position 3244, the segment
                    ' is 2 and the CW block is read from 44 + AudioBufferLength + 16; the saved
                    ' position is restored afterwards so the audio read is unaffected.
                    lcSegment = CInt((lcPostion - WAVE_FILE_HEADER_LENGTH) \ Data.Length)
                    lcptr = AudioBufferLength + WAVE_FILE_HEADER_LENGTH + (lcSegment * CwData.Length)
                    ' A CW block that would run past the end of the file is not partly read; the
                    ' whole buffer is zeroed instead.
                    If fs.Length >= (lcptr + CwData.Length) Then
                        fs.Seek(lcptr, IO.SeekOrigin.Begin)
                        fs.Read(CwData, 0, CwData.Length)
                        fs.Seek(lcPostion, IO.SeekOrigin.Begin)
                    Else
                        For i = LBound(CwData) To UBound(CwData)
                            CwData(i) = 0
                        Next i
                    End If
                Else
                    For i = LBound(CwData) To UBound(CwData)
                        CwData(i) = 0
                    Next i
                End If

                ' The count is capped at the bytes left before the audio end, so CW bytes never
                ' come back as audio; with 500 bytes left and 1600-byte Data, 500 are read and the
                ' other 1100 are zeroed.
                lcRead = fs.Read(Data, 0, CInt(Math.Min(Data.Length, AudioBufferLength + WAVE_FILE_HEADER_LENGTH - fs.Position)))
                For i = lcRead To UBound(Data)
                    Data(i) = 0
                Next i
                GetData = True
            End If
        End If
    End Function
    ''' <summary>
    ''' Does nothing when no file is open.
    ''' </summary>
    Friend Sub Close()

        If IsNothing(fs) = False Then
            fs.Close()
            fs.Dispose()
            fs = Nothing
        End If
    End Sub

#Region "Private Functions"
    ''' <summary>
    ''' Assembles two bytes little-endian, low byte first; the result is True whenever a stream is
    ''' open, so reading past the end is not reported here.
    ''' </summary>
    Private Function ReadBinary(ByRef Data As Short) As Boolean
        Dim i As Integer

        Data = 0
        If IsNothing(fs) = False Then
            For i = 0 To 1
                Data = CShort(Data + fs.ReadByte * (2 ^ (i * 8)))
            Next i
        End If
        Return (Not IsNothing(fs))
    End Function
    ''' <summary>
    ''' Same little-endian assembly over four bytes.
    ''' </summary>
    Private Function ReadBinary(ByRef Data As Integer) As Boolean
        Dim i As Integer

        Data = 0
        If IsNothing(fs) = False Then
            For i = 0 To 3
                Data = CInt(Data + fs.ReadByte * (2 ^ (i * 8)))
            Next i
        End If
        Return (Not IsNothing(fs))
    End Function
    ''' <summary>
    ''' Builds a four-character tag, one character per byte code, for comparison with the RIFF chunk
    ''' IDs.
    ''' </summary>
    Private Function ReadBinary(ByRef Data As String) As Boolean
        Dim i As Integer

        Data = ""
        If IsNothing(fs) = False Then
            For i = 0 To 3
                Data = Data & ChrW(fs.ReadByte)
            Next i
        End If
        Return (Not IsNothing(fs))
    End Function
#End Region

End Class
