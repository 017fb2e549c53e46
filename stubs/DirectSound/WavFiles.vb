' Stand-in for Managed DirectX DirectSound: the WAV files that take the place of the sound card.
' TRX_OUTPUT_WAV names the file the output mix is appended to (16-bit PCM); TRX_CAPTURE_WAV names
' the file whose samples capture delivers in a loop (silence when unset). The stand-in station
' server links this file for its receive and transmit audio files.
Imports System.IO

Namespace Global.Microsoft.DirectX.DirectSound

    Friend Module WavOutput
        Friend Const OutputVariable As String = "TRX_OUTPUT_WAV"
        Private Stream As FileStream
        Private FileChannels As Integer
        Private FileRate As Integer
        Private DataBytes As Long

        Friend Function FileName() As String
            Return Environment.GetEnvironmentVariable(OutputVariable)
        End Function

        ''' <summary>
        ''' Appends 16-bit PCM frames to the file name and patches the RIFF and data sizes, so the
        ''' file is valid after every call. The first call creates the file; a later call with
        ''' another channel count or rate starts it anew in that format. Called under one lock.
        ''' </summary>
        Friend Sub Append(ByVal name As String, ByVal channels As Integer, ByVal rate As Integer, ByVal pcm() As Byte)
            If Stream Is Nothing OrElse channels <> FileChannels OrElse rate <> FileRate Then
                If Stream IsNot Nothing Then Stream.Dispose()
                Stream = New FileStream(name, FileMode.Create, FileAccess.Write, FileShare.ReadWrite)
                FileChannels = channels
                FileRate = rate
                DataBytes = 0
                Dim w As New BinaryWriter(Stream)
                w.Write(Text.Encoding.ASCII.GetBytes("RIFF"))
                w.Write(36I)
                w.Write(Text.Encoding.ASCII.GetBytes("WAVEfmt "))
                w.Write(16I)
                w.Write(CShort(1))                          ' PCM
                w.Write(CShort(channels))
                w.Write(rate)
                w.Write(rate * channels * 2)                ' bytes per second
                w.Write(CShort(channels * 2))               ' block align
                w.Write(CShort(16))
                w.Write(Text.Encoding.ASCII.GetBytes("data"))
                w.Write(0I)
                w.Flush()
            End If
            Stream.Seek(0, SeekOrigin.End)
            Stream.Write(pcm, 0, pcm.Length)
            DataBytes += pcm.Length
            Stream.Seek(4, SeekOrigin.Begin)
            Stream.Write(BitConverter.GetBytes(CInt(36 + DataBytes)), 0, 4)
            Stream.Seek(40, SeekOrigin.Begin)
            Stream.Write(BitConverter.GetBytes(CInt(DataBytes)), 0, 4)
            Stream.Flush()
        End Sub
    End Module

    Friend Module CaptureSource
        Friend Const CaptureVariable As String = "TRX_CAPTURE_WAV"

        ''' <summary>
        ''' Samples of the WAV file name converted to format (nearest sample for another rate,
        ''' first channel repeated / extra channels dropped, 8/16 bit), or Nothing when name is
        ''' empty.
        ''' </summary>
        Friend Function Load(ByVal name As String, ByVal format As WaveFormat) As Byte()
            If String.IsNullOrEmpty(name) Then Return Nothing
            Dim file() As Byte = IO.File.ReadAllBytes(name)
            If file.Length < 12 OrElse Text.Encoding.ASCII.GetString(file, 0, 4) <> "RIFF" OrElse Text.Encoding.ASCII.GetString(file, 8, 4) <> "WAVE" Then
                Throw New InvalidDataException(name & " is not a RIFF/WAVE file")
            End If
            Dim srcChannels, srcRate, srcBits As Integer
            Dim dataStart As Integer = -1
            Dim dataLen As Integer = 0
            Dim p As Integer = 12
            While p + 8 <= file.Length
                Dim id As String = Text.Encoding.ASCII.GetString(file, p, 4)
                Dim size As Integer = BitConverter.ToInt32(file, p + 4)
                If id = "fmt " Then
                    srcChannels = BitConverter.ToInt16(file, p + 10)
                    srcRate = BitConverter.ToInt32(file, p + 12)
                    srcBits = BitConverter.ToInt16(file, p + 22)
                ElseIf id = "data" Then
                    dataStart = p + 8
                    dataLen = Math.Min(size, file.Length - dataStart)
                    Exit While
                End If
                p += 8 + size + (size And 1)
            End While
            If dataStart < 0 OrElse srcChannels < 1 OrElse srcRate < 1 OrElse (srcBits <> 8 AndAlso srcBits <> 16) Then
                Throw New InvalidDataException(name & ": need 8 or 16 bit PCM with fmt and data chunks")
            End If
            Dim srcBlock As Integer = srcChannels * srcBits \ 8
            Dim srcFrames As Long = dataLen \ srcBlock
            Dim dstFrames As Long = srcFrames * format.SamplesPerSecond \ srcRate
            If dstFrames = 0 Then Return Nothing
            Dim dstBytes As Integer = format.BitsPerSample \ 8
            Dim result(CInt(dstFrames * format.BlockAlign) - 1) As Byte
            For j As Long = 0 To dstFrames - 1
                Dim srcFrame As Long = j * srcRate \ format.SamplesPerSecond
                For c As Integer = 0 To format.Channels - 1
                    Dim srcPos As Integer = CInt(dataStart + srcFrame * srcBlock + Math.Min(c, srcChannels - 1) * (srcBits \ 8))
                    Dim sample As Integer
                    If srcBits = 8 Then sample = (file(srcPos) - 128) * 256 Else sample = BitConverter.ToInt16(file, srcPos)
                    Dim dstPos As Integer = CInt(j * format.BlockAlign + c * dstBytes)
                    If dstBytes = 1 Then
                        result(dstPos) = CByte((sample >> 8) + 128)
                    Else
                        result(dstPos) = CByte(sample And &HFF)
                        result(dstPos + 1) = CByte((sample >> 8) And &HFF)
                    End If
                Next
            Next
            Return result
        End Function
    End Module

End Namespace
